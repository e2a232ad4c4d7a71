' Runs a background worker that owns one connection to a label printer, over Ethernet or a serial
' port, and turns public requests into printer commands. Callers queue print or calibrate requests
' as CtrlEvent items, and the ThreadMain override handles them on its own thread. That thread
' connects through InitConnection, the ConnectEthernet overloads and InitPrinter, then hands each
' queued item to HandleEvent and SendCommand. Roughly every IDLE_TIMEOUT it also checks the
' printer with GetHostId, and drops the connection to retry when that check fails. State changes
' go through SetState, which raises StatusChange. LoadDisplayList separately fills alPrintList
' with a station's twelve labels.
Namespace CabineTRACK_Mobile
Public Class PrinterControl : Inherits RenleTro.Threading.ThreadManager


#Region " Events "

    Public Delegate Sub ConnectionStatusChangedDelegate(sender As PrinterControl, IsConnected As Boolean)
    Public Delegate Sub PrintQueueEmptyDelegate(sender As PrinterControl)
    Public Delegate Sub LabelPrintedDelegate(sender As PrinterControl, Status As Boolean, Reply As String)
    Public Delegate Sub StatusChangeDelegate(sender As PrinterControl, Status As CtrlState)

    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    Public Event PrintQueueEmpty As PrintQueueEmptyDelegate
    Public Event LabelPrinted As LabelPrintedDelegate
    Public Event StatusChange As StatusChangeDelegate

#End Region

#Region " Enumerations "

    Public Enum CtrlEventId As Integer
        PrintLabel
        Calibrate
        PrinterError
    End Enum

    Public Enum CtrlState As Integer
        Idle
        Initializing
        PrintingLabel
        Calibrating
        Stopped
        Faulted
    End Enum

#End Region

#Region " Subclasses "

    ''' <summary>
    ''' Work item passed from callers to the worker thread. Data holds the label text for
    ''' PrintLabel, a Boolean online flag for PrinterError, and Nothing for Calibrate.
    ''' </summary>
    Public Class CtrlEvent
        Public EventId As CtrlEventId
        Public Data As Object

        Public Sub New(EventId As CtrlEventId)
            Me.New(EventId, Nothing)
        End Sub

        Public Sub New(EventId As CtrlEventId, Data As Object)
            Me.EventId = EventId
            Me.Data = Data
        End Sub

        ''' <summary>
        ''' Appends Data only when present, so PrintLabel with data "ABC" gives "PrintLabel-ABC",
        ''' and Calibrate gives "Calibrate".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sRet As String = EventId.ToString()
            If (Me.Data IsNot Nothing) Then sRet &= "-" & Data.ToString()
            Return sRet
        End Function
    End Class

#End Region

#Region " Class Level Declarations "

    Private Const PRINTER_TIMEOUT As Integer = 9600
    Private Const INIT_REPLY_WAIT As Integer = 250000
    ''' <summary>
    ''' Milliseconds ThreadMain waits after a failed connection attempt, on top of InitConnection's
    ''' own 30000 ms wait on ShutdownEvent.
    ''' </summary>
    Private Const RECONNECT_INTERVAL As Integer = 60000
    ''' <summary>
    ''' Milliseconds between online checks while connected, and the wait timeout of each idle loop
    ''' pass.
    ''' </summary>
    Private Const IDLE_TIMEOUT As Integer = 10000

    ''' <summary>
    ''' Filled by LoadDisplayList with exactly twelve strings, one per station label in order, or
    ''' with fewer if an exception cuts the load short.
    ''' </summary>
    Public alPrintList As ArrayList

#End Region

#Region " Protected Class Level Declarations "

    Protected mPrinter As ZebraComm
    Protected mIPAddress As String
    Protected mPortName As String
    Protected mBaudRate As Integer
    Protected mConfig As ZebraConfig
    Protected mCurrentState As CtrlState
    ''' <summary>
    ''' Carries CtrlEvent items from the public methods, on any thread, to ThreadMain, which is the
    ''' only place they are dequeued.
    ''' </summary>
    Protected mEventQueue As RenleTro.Utility.BlockingQueue(Of CtrlEvent)

#End Region

#Region " Private Class Level Declarations "

    ''' <summary>
    ''' Set to IDLE_TIMEOUT after a good connection and to RECONNECT_INTERVAL after a failed one. It
    ''' serves both as the WaitAny timeout and as the stopwatch threshold for online checks.
    ''' </summary>
    Private mPollInterval As Integer = IDLE_TIMEOUT
    Private mWaitEvent As New Threading.ManualResetEvent(False)
    Private mStateLocker As New [Object]()
    Private mConnectSignal As Threading.Thread
    Private mInitialized As Boolean = False
    Private mNoPaperErrServiced As Boolean = False
    Private mPaperOut As Boolean = False
    Private mSerialReply As String = Nothing
    Private mEventCount As Integer = 0

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' An IP address wins over a COM port when both are set. If both are blank, neither target is
    ''' stored and every InitConnection attempt fails.
    ''' </summary>
    Public Sub New(ByVal Config As ZebraConfig)
        MyBase.New()

        If (String.IsNullOrEmpty(Config.IPAddress.Trim())) = False Then
            ' Use Ethernet
            mIPAddress = Config.IPAddress
            mPortName = Nothing
        ElseIf (String.IsNullOrEmpty(Config.ComPort.Trim()) = False) Then
            ' Use Serial
            mIPAddress = Nothing
            mPortName = Config.ComPort
            mBaudRate = Config.Baudrate
        End If
        mConfig = Config
        mEventQueue = New RenleTro.Utility.BlockingQueue(Of CtrlEvent)(30)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Printer Interface"
        End Get
    End Property

    ''' <summary>
    ''' False until the first connection attempt creates mPrinter, then follows mPrinter's own
    ''' IsConnected.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            If (mPrinter Is Nothing) OrElse (mPrinter.IsConnected = False) Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the IP address when set, otherwise the port name, which is Nothing if the
    ''' configuration gave neither.
    ''' </summary>
    Public ReadOnly Property PrinterAddress() As String
        Get
            If (String.IsNullOrEmpty(mIPAddress) = False) Then Return mIPAddress
            Return mPortName
        End Get
    End Property

    ''' <summary>
    ''' Only the port name and baud rate are stored. The serial link always opens with even parity,
    ''' 7 data bits and one stop bit, fixed in the serial ConnectEthernet overload. An IP address
    ''' from the configuration still takes precedence over the port set here.
    ''' </summary>
    Public Function SetCommPort(ByVal PortName As String, ByVal BaudRate As Integer, ByVal Parity As IO.Ports.Parity, ByVal DataBits As Integer, ByVal StopBits As IO.Ports.StopBits, ByVal Handshake As IO.Ports.Handshake) As Boolean
        mPortName = PortName
        mBaudRate = BaudRate
        Return True
    End Function

    Public Function SetCommPort(ByVal PortName As String, ByVal BaudRate As Integer) As Boolean
        Return SetCommPort(PortName, BaudRate, IO.Ports.Parity.Even, 7, IO.Ports.StopBits.One, IO.Ports.Handshake.XOnXOff)
    End Function

    Public Function SetCommPort(ByVal PortName As String) As Boolean
        Return SetCommPort(PortName, 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One, IO.Ports.Handshake.None)
    End Function

    ''' <summary>
    ''' True only when the printer is connected and both host queries succeed. HostId is cleared
    ''' when the status query fails after the id query succeeded.
    ''' </summary>
    Private Function IsHostAvailable(ByVal Printer As ZebraComm, ByRef HostId As String, ByRef HostStatus As String) As Boolean
        Dim bRet As Boolean = False

        If (Printer.IsConnected = True) Then
            If (Printer.GetHostId(HostId) = True) Then
                If (Printer.GetHostStatus(HostStatus) = True) Then
                    bRet = True
                Else
                    HostId = Nothing
                End If
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Returns once the label is queued. The result arrives later through LabelPrinted, raised on
    ''' the worker thread.
    ''' </summary>
    Public Sub SendLabelFormat(LabelFormat As String)
        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Verbose, "SendLabelFormat() enqueue label data", New Object() {})
        mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.PrintLabel, LabelFormat))
    End Sub

    Public Sub CalibrateLabel()
        mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.Calibrate))
    End Sub

    Public Function GetQueueCount() As Integer
        Return mEventCount
    End Function

    ''' <summary>
    ''' Reuses the existing list when there is one. Null labels are written back into pStation as
    ''' String.Empty before being added, so the caller's object changes. For example, a Nothing
    ''' Label03 becomes "" in pStation and at list index 2.
    ''' </summary>
    Public Sub LoadDisplayList(pStation As RenleTro.CabineTRACK.Omega.Station)
        Try
            If (Not alPrintList Is Nothing) Then
                alPrintList.Clear()
            Else
                alPrintList = New ArrayList
            End If

            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Verbose, "LoadDisplayList() Enqueue Station", pStation.Label01)
            With pStation
                If (String.IsNullOrEmpty(.Label01) = True) Then .Label01 = String.Empty
                alPrintList.Add(.Label01)
                If (String.IsNullOrEmpty(.Label02) = True) Then .Label02 = String.Empty
                alPrintList.Add(.Label02)
                If (String.IsNullOrEmpty(.Label03) = True) Then .Label03 = String.Empty
                alPrintList.Add(.Label03)
                If (String.IsNullOrEmpty(.Label04) = True) Then .Label04 = String.Empty
                alPrintList.Add(.Label04)
                If (String.IsNullOrEmpty(.Label05) = True) Then .Label05 = String.Empty
                alPrintList.Add(.Label05)
                If (String.IsNullOrEmpty(.Label06) = True) Then .Label06 = String.Empty
                alPrintList.Add(.Label06)
                If (String.IsNullOrEmpty(.Label07) = True) Then .Label07 = String.Empty
                alPrintList.Add(.Label07)
                If (String.IsNullOrEmpty(.Label08) = True) Then .Label08 = String.Empty
                alPrintList.Add(.Label08)
                If (String.IsNullOrEmpty(.Label09) = True) Then .Label09 = String.Empty
                alPrintList.Add(.Label09)
                If (String.IsNullOrEmpty(.Label10) = True) Then .Label10 = String.Empty
                alPrintList.Add(.Label10)
                If (String.IsNullOrEmpty(.Label11) = True) Then .Label11 = String.Empty
                alPrintList.Add(.Label11)
                If (String.IsNullOrEmpty(.Label12) = True) Then .Label12 = String.Empty
                alPrintList.Add(.Label12)
            End With
        Catch ex As Exception
            ' Any failure, including a Nothing pStation, is only logged, and the list may hold
            ' just the labels added before the error.
            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Exception, "LoadDisplayList() Unhandled error loading ArrayList [{0}].", ex.ToString())
        End Try
    End Sub

#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' Each pass checks for shutdown, connects if needed, drains the queue, checks whether the
    ''' printer is online, then sleeps. Exceptions are caught per pass, so the loop only ends on
    ''' shutdown.
    ''' </summary>
    Protected Overrides Sub ThreadMain()
        Dim sHostId As String = Nothing
        Dim bTerminate As Boolean
        ' WaitAny wakes on ShutdownEvent or on the queue's wait handle, whichever is signalled
        ' first, or when mPollInterval elapses.
        Dim awaiter As Threading.WaitHandle() = New Threading.WaitHandle() {ShutdownEvent, mEventQueue.WaitDequeue}
        Dim swPrinterOffline As New Stopwatch()

        ' Printer initialization loop
        Do
            Try
                ' A zero timeout only tests the event, so a pending shutdown ends the loop before
                ' any reconnect or printing.
                If (ShutdownEvent.WaitOne(0, False) = True) Then
                    ' Shutdown
                    bTerminate = True
                    Exit Try
                End If

                If (IsConnected = True) Then
                    ' Already connected
                Else
                    ' Establish printer connection
                    InitConnection()
                    If (IsConnected = True) Then
                        mPollInterval = IDLE_TIMEOUT
                        ' Starts the stopwatch that times the next online check from the moment of
                        ' connection.
                        swPrinterOffline.Start()
                    Else
                        ' Can't connect
                        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Exception, "Unable to connect to the printer. Reconnect in {0} ms.", New Object() {})

                        mPollInterval = RECONNECT_INTERVAL
                        ' A shutdown, or a set mWaitEvent, ends this wait early.
                        Threading.WaitHandle.WaitAny(New Threading.WaitHandle() {ShutdownEvent, mWaitEvent}, mPollInterval, False)
                        ' Skipping the drain leaves queued labels waiting until a connection
                        ' succeeds. After a failure the next attempt comes up to 90000 ms later:
                        ' 30000 in InitConnection plus 60000 here.
                        Exit Try
                    End If
                End If

                ' Every queued event is handled before the online check, so a burst of labels is
                ' sent back to back.
                While (mEventQueue.IsEmpty() = False)
                    HandleEvent(mEventQueue.Dequeue())
                End While

                ' Poll the printer for online status
                If (IsConnected = True) Then
                    ' With mPollInterval at 10000, a check runs once more than 10000 ms have
                    ' passed since the stopwatch started. Reset zeroes and stops it, and a
                    ' successful GetHostId restarts it from zero. Printing does not restart it, so
                    ' checks are time-based.
                    If (swPrinterOffline.ElapsedMilliseconds > mPollInterval) Then
                        swPrinterOffline.Reset()
                        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "Printer offline for {0} ms ! Check status.", New Object() {})

                        If (mPrinter.GetHostId(sHostId) = False) Then
                            ' Printer is unavailable
                            SetState(CtrlState.Faulted)
                            ProcessDisconnection()
                        Else
                            ' Printer online
                            swPrinterOffline.Start()
                        End If
                    End If
                End If
                ' Sleep until an event is queued, shutdown is asked for or the poll interval passes.
                Threading.WaitHandle.WaitAny(awaiter, mPollInterval, False)

            Catch ex As Exception
                ' The worker keeps running after an unexpected exception; only the state and the
                ' log record it.
                SetState(CtrlState.Faulted)
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Exception, "WMPrinter Thread: Unhandled exception [{0}].", ex.Message)
            End Try
        Loop Until (bTerminate = True)
        ' Releases the connection and reports Stopped only after the loop has seen the shutdown
        ' signal.
        ProcessDisconnection()
        SetState(CtrlState.Stopped)
    End Sub

    ''' <summary>
    ''' Runs only on the worker thread, so commands to the printer never overlap.
    ''' </summary>
    Private Sub HandleEvent(ThrdEvent As CtrlEvent)
        Select Case ThrdEvent.EventId
            Case CtrlEventId.PrintLabel
                SetState(CtrlState.PrintingLabel)
                Dim sReply As String = Nothing
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Verbose, "HandleEvent() calling PrintLabel()", New Object() {})
                ' TryCast yields Nothing when Data is not a string. LabelPrinted then reports the
                ' send status with a reply that is Nothing whenever the send failed.
                Dim bStatus As Boolean = SendCommand(TryCast(ThrdEvent.Data, String), sReply)
                RaiseEvent LabelPrinted(Me, bStatus, sReply)
            Case CtrlEventId.Calibrate
                SetState(CtrlState.Calibrating)
                ' The command is sent without waiting for any reply, and no event reports the
                ' outcome.
                SendCommand("~jc", Nothing)
            Case CtrlEventId.PrinterError
                SetState(CtrlState.Faulted)
                ' Data must hold a Boolean here; CType throws otherwise, and ThreadMain's catch
                ' handles it.
                PrinterError(CType(ThrdEvent.Data, Boolean))
        End Select
    End Sub

    ''' <summary>
    ''' StatusChange fires only on an actual change, on the calling thread, before the new value is
    ''' stored.
    ''' </summary>
    Protected Sub SetState(ByVal NewState As CtrlState)
        If (mCurrentState <> NewState) Then
            RaiseEvent StatusChange(Me, NewState)
        End If
        mCurrentState = NewState
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' On a failed connect the state stays Faulted and the thread blocks for up to 30000 ms, or
    ''' less if shutdown is signalled, before returning to ThreadMain.
    ''' </summary>
    Private Sub InitConnection()
        SetState(CtrlState.Initializing)
        Dim bSuccess As Boolean = False
        If (String.IsNullOrEmpty(mIPAddress) = False) Then
            bSuccess = ConnectEthernet(mIPAddress)
        ElseIf (String.IsNullOrEmpty(mPortName) = False) Then
            bSuccess = ConnectEthernet(mPortName, mBaudRate)
        End If
        If (bSuccess = False) Then
            ' Connection error
            SetState(CtrlState.Faulted)
            ShutdownEvent.WaitOne(30000, False)
        Else
            ' Connection is good
            If (InitPrinter() = True) Then
                mInitialized = True
                RaiseEvent ConnectionStatusChanged(Me, True)
                SetState(CtrlState.Idle)
            Else
                ProcessDisconnection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reuses the existing ZebraComm object, disconnecting it first. The status handler is attached
    ''' only when the object is created.
    ''' </summary>
    Private Function ConnectEthernet(ByVal PrinterIPAddress As String) As Boolean
        If (mPrinter Is Nothing) Then
            mPrinter = New ZebraComm()
            AddHandler mPrinter.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
        Else
            mPrinter.Disconnect()
        End If
        Return mPrinter.ConnectEthernet(PrinterIPAddress, 9100)
    End Function

    Private Function ConnectEthernet(ByVal PortName As String, ByVal BaudRate As Integer) As Boolean
        If (mPrinter Is Nothing) Then
            mPrinter = New ZebraComm()
            AddHandler mPrinter.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
        Else
            mPrinter.Disconnect()
        End If
        ' The serial link opens with fixed framing of even parity, 7 data bits and one stop bit.
        Return mPrinter.ConnectSerial(PortName, BaudRate, IO.Ports.Parity.Even, 7, IO.Ports.StopBits.One)
    End Function

    ''' <summary>
    ''' Raises ConnectionStatusChanged(False) even when no connection was ever made, and keeps
    ''' mPrinter so the next connect can reuse it.
    ''' </summary>
    Private Sub ProcessDisconnection()
        RaiseEvent ConnectionStatusChanged(Me, False)
        mInitialized = False

        If (mPrinter IsNot Nothing) Then
            RemoveHandler mPrinter.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
            If (mPrinter.IsConnected = True) Then mPrinter.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Sends the configuration's ReaderSetupCommand. The result is False when not connected or when
    ''' the send fails.
    ''' </summary>
    Protected Function InitPrinter() As Boolean
        Return SendCommand(mConfig.ReaderSetupCommand)
    End Function

    ''' <summary>
    ''' Never throws: it returns False when disconnected, and logs any exception from SendData
    ''' before returning False.
    ''' </summary>
    Private Function SendCommand(ByVal Command As String) As Boolean
        Dim bRet As Boolean = False
        Try
            bRet = IsConnected
            If (bRet = True) Then
                bRet = mPrinter.SendData(Command)
            End If
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Exception, "SendCommand() Unhandled Exception [{0}]", ex.Message)
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' The reply is read with GetReply(200) only after a successful send. True means the command
    ''' was sent, even if the reply is Nothing.
    ''' </summary>
    Private Function SendCommand(Command As String, ByRef Reply As String) As Boolean
        Reply = Nothing
        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Verbose, "SendCommand() executing command: " & Command, New Object() {})
        If (SendCommand(Command) = True) Then
            Reply = mPrinter.GetReply(200)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the offline case disconnects. The log uses mIPAddress, which is Nothing on a serial
    ''' connection.
    ''' </summary>
    Private Sub PrinterError(Online As Boolean)
        If (Online = True) Then
        Else
            ProcessDisconnection()
        End If
        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "Printer ({0}) is {1}.", mIPAddress, If(Online, "online", "offline"))
    End Sub

    ''' <summary>
    ''' Attached in the ConnectEthernet overloads and removed in ProcessDisconnection. It takes no
    ''' action on the notification.
    ''' </summary>
    Private Sub OnConnectionStatusChanged(sender As ZebraComm, IsConnected As Boolean)

    End Sub

    ''' <summary>
    ''' Raises PrintQueueEmpty on whatever thread calls this method.
    ''' </summary>
    Private Sub ReadyToPrint()
        RaiseEvent PrintQueueEmpty(Me)
    End Sub

    Private Sub StopPrinter()

    End Sub

#End Region

End Class
End Namespace
