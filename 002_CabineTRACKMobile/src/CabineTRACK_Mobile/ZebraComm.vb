' Connects to a scanner over Ethernet or serial, splits its incoming byte stream into replies, and
' offers blocking request/reply calls on top. The connector's receive events feed m_Buf_DataRx,
' which files SOH…ETX frames into the shared m_ReplyQ. GetReply then takes them off that queue on
' the caller's thread, and the queue is locked on both sides. Each request method clears the
' queue, sends one command and then waits on GetReply, so calls must not overlap. The last
' received bytes are kept by RxHistoryLogger and dumped to a dated log file when unrecognised data
' arrives.
Imports System.Threading

Namespace CabineTRACK_Mobile
Public Class ZebraComm

#Region " Public Events "

    ''' <summary>
    ''' Raised only for disconnect notices from the connector, so IsConnected is always False when
    ''' it fires.
    ''' </summary>
    Public Delegate Sub ConnectionStatusChangedDelegate(sender As ZebraComm, IsConnected As Boolean)

    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate

#End Region

#Region " Class Level Variables "

    ''' <summary>
    ''' Default TCP port for ConnectEthernet when no port is given.
    ''' </summary>
    Private Const CST_LANTRONIX_PORT As Integer = 9100
    Private Const CST_BAUD_RATE As Integer = 9600

    Private m_Connector As RenleTro.Communications.ByteStreamIO
    ''' <summary>
    ''' Text of the SOH frame now being received; Nothing while outside a frame.
    ''' </summary>
    Private m_LastControl As Text.StringBuilder = Nothing
    ''' <summary>
    ''' Bytes received outside any frame; it is handed to Process_m_LastReply when an EnqStatus or
    ''' EnqConfig byte arrives.
    ''' </summary>
    Private m_LastReply As Text.StringBuilder = Nothing
    ''' <summary>
    ''' Shared between the receive thread (enqueue) and callers (clear, dequeue); every access that
    ''' changes it is under SyncLock on the queue itself.
    ''' </summary>
    Private m_ReplyQ As Queue(Of String)
    Private m_LastReplyRx As String = Nothing

    ''' <summary>
    ''' True only after a host-id request got a non-empty reply; TestComm sets it.
    ''' </summary>
    Private m_IsConnected As Boolean = False

    Private m_RxHistoryLogger As New RxHistoryLogger()

#End Region

#Region " Constructor "

    Public Sub New()
        m_ReplyQ = New Queue(Of String)(AppConfig.CST_SMALL_Q_SIZE)
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Needs an attached connector, a live link and a passed handshake, so a link that is open but
    ''' has not answered ENQ reads as not connected.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            If (m_Connector Is Nothing) OrElse (Not m_Connector.IsConnected) OrElse (Not m_IsConnected) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Uses the host-id request as a handshake and drops the link if no reply comes within
    ''' GetReply's default timeout.
    ''' </summary>
    Private Function TestComm() As Boolean

        Dim HostId As String = Nothing

        If m_Connector.IsConnected Then

            ' GetHostId is used here rather than a method that checks IsConnected, because
            ' m_IsConnected is still False at this point.
            m_IsConnected = GetHostId(HostId)

            If Not m_IsConnected Then
                ' Not what we expected.  So, disconnect.
                m_Connector.Disconnect()
            End If

        Else

            m_IsConnected = False

        End If

        Return m_IsConnected

    End Function

#End Region

#Region " Communication Methods "

    Public Sub Connect(Connector As RenleTro.Communications.ByteStreamIO)
        m_Connector = Connector
        ' Handlers are attached before connecting so that replies to the test request are not
        ' missed.
        AddHandler m_Connector.ConnectionStatusChanged, AddressOf m_Connector_ConnectionStatusChanged
        AddHandler m_Connector.DataRx, AddressOf m_Connector_DataRx
        If Not Connector.IsConnected Then
            Connector.Connect()
        End If
        TestComm()
    End Sub

    ''' <summary>
    ''' Any earlier connector is released first; the result is the handshake outcome, not just
    ''' whether the socket opened.
    ''' </summary>
    Public Function ConnectEthernet(IPAddress As String, Optional Port As Integer = CST_LANTRONIX_PORT) As Boolean

        ' Disconnect from any previous connection(s).
        Disconnect()

        Dim myConnection As New RenleTro.Communications.EthernetConnection(IPAddress, Port)
        Connect(myConnection)

        Return Me.IsConnected

    End Function

    ''' <summary>
    ''' Handshake is always None; other line settings come from the arguments.
    ''' </summary>
    Public Function ConnectSerial(ComPort As String, BaudRate As Integer, Optional Parity As System.IO.Ports.Parity = System.IO.Ports.Parity.None, Optional DataBits As Integer = 8, Optional StopBits As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One) As Boolean

        ' Disconnect from any previous connection(s).
        Disconnect()

        Dim myConnection As New RenleTro.Communications.SerialConnection(ComPort, BaudRate, Parity, DataBits, StopBits, System.IO.Ports.Handshake.None)
        Connect(myConnection)

        Return Me.IsConnected

    End Function

    Public Sub Disconnect()
        If m_Connector IsNot Nothing Then
            ' Handlers are removed before Dispose so a disposed connector cannot raise events into
            ' this instance. Calling Disconnect again with no connector does nothing.
            RemoveHandler m_Connector.ConnectionStatusChanged, AddressOf m_Connector_ConnectionStatusChanged
            RemoveHandler m_Connector.DataRx, AddressOf m_Connector_DataRx
            m_Connector.Dispose()
        End If
        ' Clearing the field makes IsConnected return False even though m_IsConnected is not
        ' reset.
        m_Connector = Nothing
    End Sub

#End Region

#Region " Interrogation "

    Public Function GetHostId(ByRef HostId As String) As Boolean

        Dim Success As Boolean = False
        HostId = Nothing

        ' Stale replies are discarded so the next reply taken is the answer to this request.
        SyncLock m_ReplyQ
            m_ReplyQ.Clear()
        End SyncLock

        If SendData(EkAsciiCodes.ENQ) Then

            HostId = GetReply()

            ' A timeout gives Nothing and an empty frame gives "", and both count as failure.
            Success = (String.IsNullOrEmpty(HostId) = False)

        End If

        Return Success

    End Function

    ''' <summary>
    ''' The status arrives as three separate frames, which are joined with FS separators.
    ''' </summary>
    Public Function GetHostStatus(ByRef HostStatus As String) As Boolean

        HostStatus = Nothing
        Dim ID1 As String = Nothing
        Dim SerialNumber As String = Nothing
        Dim ID2 As String = Nothing

        If Not Me.IsConnected Then Return False

        SyncLock m_ReplyQ
            m_ReplyQ.Clear()
        End SyncLock

        If SendData(EkAsciiCodes.ESC) Then

            ' This is a multiple part reply.
            ' Get 3 replies:  Part 1, SerialNumber, Part 2.
            ID1 = GetReply()
            ' Each later part is awaited only if the one before it arrived, so one timeout ends
            ' the sequence without further waits.
            If ID1 IsNot Nothing Then SerialNumber = GetReply()
            If SerialNumber IsNot Nothing Then ID2 = GetReply()

        End If

        If ID1 IsNot Nothing Then
            ' A missing later part joins as empty text, e.g. parts "A", Nothing, Nothing give "A"
            ' FS FS.
            HostStatus = ID1 & EkStringCodes.FS & SerialNumber & EkStringCodes.FS & ID2
        End If

        Return (String.IsNullOrEmpty(HostStatus) = False)

    End Function

    ''' <summary>
    ''' Throws when not connected; a timeout or a send/receive exception both give Nothing.
    ''' </summary>
    Public Function GetConfig() As String

        Dim Result As String = Nothing

        If Not Me.IsConnected Then
            Throw New InvalidOperationException("Attempt to retrieve config failed.  Not connected to a scanner.")
        End If

        Try
            SyncLock m_ReplyQ
                m_ReplyQ.Clear()
            End SyncLock
            Dim SendOK As Boolean = SendData(EkStringCodes.GetConfig)

            Result = GetReply()

        Catch ex As Exception

        End Try

        Return (Result)

    End Function

#End Region

#Region " Communication Support "

    ''' <summary>
    ''' Gives back the connector's send result unchanged; a connector must already be attached.
    ''' </summary>
    Public Function SendData(data As String) As Boolean
        Return m_Connector.Send(data)
    End Function

    ''' <summary>
    ''' Blocks until a reply is queued or millisecondsTimeout passes (2000 ms by default), then
    ''' returns the oldest reply or Nothing.
    ''' </summary>
    Public Function GetReply(Optional millisecondsTimeout As Integer = 2000) As String

        Dim waiting As New AutoResetEvent(False)
        ' One-shot timer: after the timeout it signals the event once and never repeats.
        Dim TimeoutTimer As New System.Threading.Timer(AddressOf Timer_AutoEvent, waiting, millisecondsTimeout, Timeout.Infinite)

        ' The wait is in slices of AppConfig.CST_TIMEOUT200 so a reply queued meanwhile is
        ' noticed. The wait returns True only when the timer has fired, which means the time is
        ' up.
        While m_ReplyQ.Count = 0
            If waiting.WaitOne(AppConfig.CST_TIMEOUT200, False) Then
                TimeoutTimer.Dispose()
                Return Nothing
            End If
        End While

        TimeoutTimer.Dispose()

        SyncLock m_ReplyQ
            Return m_ReplyQ.Dequeue
        End SyncLock

    End Function

    ''' <summary>
    ''' Timer callback; the state object is the AutoResetEvent that GetReply is waiting on.
    ''' </summary>
    Private Sub Timer_AutoEvent(stateInfo As Object)
        Dim waiting As AutoResetEvent = TryCast(stateInfo, AutoResetEvent)
        If waiting IsNot Nothing Then
            waiting.Set()
        End If

    End Sub

    Private Sub m_Connector_ConnectionStatusChanged(sender As RenleTro.Communications.ByteStreamIO, IsConnected As Boolean)

        ' See if this "false" or "disconnect" event
        ' pertains to a connection we care about.  Routers were occasionally
        ' telling us their ethernet connection went down ar at sea, when actually
        ' they just hadn't established the RADIO connection yet.
        If Not IsConnected Then
            ' Only disconnects are logged and forwarded; connect notices are ignored here. The log
            ' names the COM port or IP address when the connector type is known.
            If TypeOf sender Is RenleTro.Communications.SerialConnection Then
                RenleTro.Logger.AppLogger.LogMsg(
                                RenleTro.Logger.LogLevel.Info,
                                "RFID Reader connection status changed.",
                                DirectCast(sender, RenleTro.Communications.SerialConnection).ComPort,
                                If(IsConnected, "Connected", "Disconnected"))
            ElseIf TypeOf sender Is RenleTro.Communications.EthernetConnection Then
                RenleTro.Logger.AppLogger.LogMsg(
                                RenleTro.Logger.LogLevel.Info,
                                "RFID Reader connection status changed.",
                                DirectCast(sender, RenleTro.Communications.EthernetConnection).IPAddress,
                                If(IsConnected, "Connected", "Disconnected"))
            Else
                RenleTro.Logger.AppLogger.LogMsg(
                                RenleTro.Logger.LogLevel.Info,
                                "RFID Reader connection status changed.",
                                If(IsConnected, "Connected", "Disconnected"))
            End If
            RaiseEvent ConnectionStatusChanged(Me, IsConnected)
        End If
    End Sub

#End Region

#Region " Data Reception "

#Region " RX History "

    ''' <summary>
    ''' Keeps a rolling window of the most recent received bytes for diagnostic dumps.
    ''' </summary>
    Public Class RxHistoryLogger

        Private Const MAX_SIZE As Integer = 5000

        Private m_Log As New Queue(Of Byte)

        ''' <summary>
        ''' Trims before adding, so the window holds at most MAX_SIZE + 1 bytes, e.g. 5001 bytes
        ''' stay 5001 after each new byte.
        ''' </summary>
        Public Sub Store(b As Byte)
            While (m_Log.Count > MAX_SIZE)
                m_Log.Dequeue()
            End While
            m_Log.Enqueue(b)
        End Sub

        ''' <summary>
        ''' The bytes are copied out first, so later Store calls cannot change the dump.
        ''' </summary>
        Public Sub WriteToFile()
            ' Trying to get to the bottom of a tricky RX history issue.
            Dim outBuf(m_Log.Count - 1) As Byte
            m_Log.CopyTo(outBuf, 0)

            ' The file write runs on the thread pool, keeping disk I/O off the receive path.
            Dim success As Boolean = Threading.ThreadPool.QueueUserWorkItem(AddressOf LogWriteTask, outBuf)
        End Sub

        ''' <summary>
        ''' Writes the bytes as 32-per-line hex plus a printable-character column, appended to one
        ''' log file per day.
        ''' </summary>
        Private Sub LogWriteTask(o As Object)
            Dim OutBuf() As Byte = TryCast(o, Byte())
            If OutBuf Is Nothing Then Return

            Try
                Dim file_path As String = PP.CST_FID_CABINETRACK & PP.CST_FOLDER_LOGS
                Dim file_prefix As String = "rx_history_"
                Dim file_time As DateTime = DateTime.Now
                Dim file_name As String = file_prefix & PP.CST_SPACE & file_time.ToString("yyyy-MM-dd") & ".LOG"

                ' Trying to get to the bottom of a tricky RX history issue.
                Dim outString As String = ""
                Dim hexString As String = ""
                Dim charString As String = ""

                outString &= "RX History" & PP.CST_SPACE & file_time.ToString("yyyy-MM-dd HH:mm:ss.fffffff") & PP.CST_SEPARATOR

                For idx As Integer = 0 To OutBuf.Length - 1
                    ' Every 32 bytes, the finished line is flushed with FS as the line separator;
                    ' e.g. 40 bytes give one full line and one of 8.
                    If ((idx Mod 32) = 0) And (idx <> 0) Then
                        outString = outString & hexString & vbTab & charString & EkStringCodes.FS
                        hexString = ""
                        charString = ""
                    End If
                    Dim ThisByte As Byte = OutBuf(idx)
                    ' Each byte takes 3 characters ("1F "), so a full line of hex is 96
                    ' characters.
                    hexString &= ThisByte.ToString("X2") & PP.CST_SPACE
                    ' Only printable ASCII 0x20–0x7E is shown as itself; other bytes are shown as
                    ' a dot.
                    If (&H20 <= ThisByte) And (ThisByte <= &H7E) Then
                        charString &= Chr(ThisByte)
                    Else
                        charString &= PP.CST_DOT
                    End If
                Next

                ' Handle remainder of data in buffer.
                hexString = hexString.PadRight(96, " "c)
                ' The last line is padded to 96 characters so its text column lines up; e.g. 8
                ' bytes fill 24 characters, and 72 spaces are added.
                outString = outString & hexString & vbTab & charString & EkStringCodes.FS

                ' Ensure log folder exists.
                If Not file_path.EndsWith(PP.CST_BACKSLASH) Then file_path &= PP.CST_BACKSLASH
                If Not IO.Directory.Exists(file_path) Then
                    Dim di As IO.DirectoryInfo = IO.Directory.CreateDirectory(file_path)
                End If
                ' Safe to open file for writing.
                Static syncer As New Object
                ' A Static local in an instance method exists once per logger instance, so
                ' overlapping pool tasks from this logger append to the file one at a time.
                SyncLock syncer
                    Dim sw As IO.StreamWriter = IO.File.AppendText(file_path & file_name)
                    Try
                        sw.WriteLine(outString)
                    Finally
                        sw.Close()
                    End Try
                    sw = Nothing
                End SyncLock
            Catch ex As Exception
                ' Errors are logged and not rethrown, so a failed write cannot escape on a
                ' thread-pool thread.
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.ErrorsOnly, "Exception!" & ex.Message)
            End Try
        End Sub

    End Class

#End Region ' RX History

#Region " Data Reception "

        Private Sub m_Connector_DataRx(sender As RenleTro.Communications.ByteStreamIO, Buffer() As Byte, numRead As Integer)
            ' Parsing errors are logged here so they do not reach the connector's receive loop.
            Try
                m_Buf_DataRx(Buffer, numRead)
            Catch ex As Exception
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.ErrorsOnly, "Exception!", ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Scans byte by byte; state carries across calls, so a frame may span several receive
        ''' events.
        ''' </summary>
        Private Sub m_Buf_DataRx(Buffer As Byte(), numRead As Integer)

            For idx As Integer = 0 To numRead - 1

                Dim b As Byte = Buffer(idx)

                ' Trying to get to the bottom of a tricky RX history issue.
                m_RxHistoryLogger.Store(b)

                ' Case order matters: SOH, ETX and the two Enq codes are tested before the 0–127
                ' range. Bytes above 127 that match none of these are dropped.
                Select Case b
                    ' A new SOH while a frame is open queues the partial frame as a reply before
                    ' starting again.
                    Case EkAsciiCodes.SOH
                        If Not (m_LastControl Is Nothing) Then
                            EnqueueLastReply(m_LastControl.ToString)
                        End If
                        m_LastControl = New Text.StringBuilder()
                    ' ETX ends the frame and queues it; an ETX outside a frame is ignored.
                    Case EkAsciiCodes.ETX
                        If Not (m_LastControl Is Nothing) Then
                            EnqueueLastReply(m_LastControl.ToString)
                        End If
                        m_LastControl = Nothing
                    ' Inside a frame these bytes are plain data; outside one they end the unframed
                    ' text.
                    Case EnqAsciiCodes.EnqStatus, EnqAsciiCodes.EnqConfig
                        If Not (m_LastControl Is Nothing) Then
                            m_LastControl.Append(Chr(b))
                        ElseIf Not (m_LastReply Is Nothing) Then
                            m_LastReplyRx = m_LastReply.ToString
                            m_LastReply = Nothing
                            Process_m_LastReply(m_LastReplyRx)
                        End If

                    ' Plain bytes go into the open frame, or else into the unframed text, which
                    ' starts a new buffer if none exists.
                    Case 0 To 127
                        If Not (m_LastControl Is Nothing) Then
                            m_LastControl.Append(Chr(b))
                        Else
                            If (m_LastReply Is Nothing) Then
                                m_LastReply = New Text.StringBuilder()
                            End If
                            m_LastReply.Append(Chr(b))
                        End If
                End Select

            Next idx

        End Sub

        Private Sub EnqueueLastReply(thevalue As String)
            ' Keeps the queue at CST_SMALL_Q_SIZE by dropping the oldest reply. The lock keeps the
            ' caller's thread from clearing or taking from the queue meanwhile.
            SyncLock m_ReplyQ
                If (m_ReplyQ.Count >= AppConfig.CST_SMALL_Q_SIZE) Then
                    Dim removed As String = m_ReplyQ.Dequeue
                End If
                m_ReplyQ.Enqueue(thevalue)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Checks unframed text; text too short to recognise is logged and the receive history is
        ''' dumped.
        ''' </summary>
        Private Sub Process_m_LastReply(thevalue As String)
            If (thevalue.Length < AppConfig.CST_BUF_SIZE_6) Then
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "Unrecognized data from scanner. '" & thevalue.ToString & "'", "")
                m_RxHistoryLogger.WriteToFile()
            ElseIf (thevalue.Substring(0, AppConfig.CST_NOT_FOUND1) = EkStringCodes.EXT_ACE) Then
                If (thevalue.Length() < AppConfig.CST_BUF_SIZE_8) Then
                    RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "Verbose verification error.", thevalue.ToString)
                ElseIf (thevalue.Substring(5, AppConfig.CST_VER_ERR_END_CHAR_SUBSTR_LEN) = EkStringCodes.END_VER_ERR_PT2) Then
                End If

            End If
        End Sub

#End Region ' Data Reception

#End Region

End Class
End Namespace
