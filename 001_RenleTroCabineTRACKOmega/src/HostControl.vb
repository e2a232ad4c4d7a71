Option Explicit On
Option Strict On
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports RenleTro.Logger
Imports System.Threading
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports System.IO
Imports OpenNETCF
Imports Support

''' <summary>
''' Implements a thread that handles communication with the CabineTRACK host service.
''' </summary>
''' <remarks></remarks>
<CLSCompliant(False)> _
Public Class HostControl
    Inherits ThreadManager
#Region " Control Events "
    ' maps to HostComm calls
    Public Enum CtrlEventId As Integer
        StationLogOn = 0
        StationLogOff = 1
        SetStationStatus = 2
        LogTagObservation = 3
        GetDailyRecord = 4
        GetWhyRework = 5
        GetInspectorCode = 6
    End Enum
    Public Enum CtrlState As Integer
        Stopped = 0
        Authenticating = 1
        Idle = 2
        Faulted = 3
    End Enum
    Public Class CtrlEvent
        Public EventId As CtrlEventId
        Public Data As Object
        Public EventProcessed As ManualResetEvent
        Public ErrCode As Integer = 0
        Public ErrMsg As String = ""

        Public Sub New(ByVal EventId As CtrlEventId)
            Me.New(EventId, Nothing)
        End Sub
        Public Sub New(ByVal EventId As CtrlEventId, ByVal Data As Object)
            Me.EventId = EventId
            Me.Data = Data
            EventProcessed = New ManualResetEvent(False)
        End Sub
        Public Overrides Function ToString() As String
            Dim Result As String = EventId.ToString
            If Me.Data IsNot Nothing Then
                Result = Result & ": " & Me.Data.ToString
            End If
            Return Result
        End Function
        ''' <summary>
        ''' Clearing the error fields makes a late success read as clean. EventProcessed is a
        ''' manual-reset event that is never reset, so each CtrlEvent serves one request only.
        ''' </summary>
        Public Sub SetFinished()
            ErrCode = 0
            ErrMsg = ""
            EventProcessed.Set()
        End Sub
        Public Sub SetError(ByVal ErrCode As Integer, ByVal ErrMsg As String)
            Me.ErrCode = ErrCode
            Me.ErrMsg = ErrMsg
            EventProcessed.Set()
        End Sub
        Public ReadOnly Property IsError() As Boolean
            Get
                ' Only codes greater than Success count as errors.
                Return (ErrCode > CabineTRACKData.ErrorCode.Success)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' IsTableRequest selects GetDailyTable over GetDailyRecord on the host thread.
    ''' </summary>
    Private NotInheritable Class DailyRecordRequest
        Public BarCode As String
        Public TagTid As String
        Public IsTableRequest As Boolean
        Public Sub New(ByVal BarCode As String, ByVal TagTid As String, ByVal IsTableRequest As Boolean)
            Me.BarCode = BarCode
            Me.TagTid = TagTid
            Me.IsTableRequest = IsTableRequest
        End Sub
    End Class
#End Region

#Region " Public Interface "
    Public Sub New(ByVal Host As String, ByVal Port As Integer, ByVal SerialNumber As String)
        Me.New(New Uri(MakeHostUriString(Host, Port)), SerialNumber)
    End Sub
    Public Sub New(ByVal HostUri As Uri, ByVal SerialNumber As String)
        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1860)
        m_HostControlState = CtrlState.Stopped

        m_ForceConnectionReset = New ManualResetEvent(False)

        m_LastErrCode = CabineTRACKData.ErrorCode.Success
        m_LastErrMsg = ""
        m_AutoLogOnStation = ConstantPool.GetInt32(1876) <> 0
        m_ReportedStationStatus = New HostComm.StationStatus(ConstantPool.GetInt32(1880) <> 0, ConstantPool.GetInt32(1884) <> 0, ConstantPool.GetInt32(1888) <> 0)

        m_DeviceSerialNumber = EncodeDeviceSerialNumber(SerialNumber)

        m_TagObservationQueue = New BlockingQueue(Of TagObservation)(ConstantPool.GetInt32(1892))
        m_ControlEvents = New BlockingQueue(Of CtrlEvent)(ConstantPool.GetInt32(1896))
        m_TagObservationCounter = New TagObservationCounter(m_TagObservationQueue)

        m_RestartEvent = New ManualResetEvent(False)
        m_ForceNeedStatusUpdateEvent = New ManualResetEvent(False)

        m_HostUri = HostUri
        ' HostComm is created last, with the address given here. Restart later changes the
        ' address through SetHostUri.
        m_Comm = New HostComm(m_HostUri)
    End Sub
    ''' <summary>
    ''' Returns a path to a common folder where an application
    ''' can save data which should be preserved across reboots.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCommonAppDataPath() As String
        ' The path is read on the first call and cached. Later changes to
        ' PersistentAppDataDirectory are not seen.
        Static m_CommonAppDataPath As String = Nothing
        If m_CommonAppDataPath Is Nothing Then
            m_CommonAppDataPath = MyApplication.App.PersistentAppDataDirectory
        End If
        Return m_CommonAppDataPath
    End Function
    ''' <summary>
    ''' UTF-8 bytes in Base64. For example, "AB" becomes bytes 0x41 0x42, which encodes as
    ''' "QUI=". On an exception the result is Nothing.
    ''' </summary>
    Private Function EncodeDeviceSerialNumber(ByVal SerialNumber As String) As String
        Dim Encoded As String = Nothing
        Try
            Dim Bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(SerialNumber)
            Encoded = Convert.ToBase64String(Bytes)
        Catch ex As Exception
            AppLogger.LogMsg( _
            LogLevel.Err, _
            "Exception encoding serial number '{0}': {1}", _
            SerialNumber, _
            ex.Message)
        End Try
        Return Encoded
    End Function
    Private Shared Function MakeHostUriString(ByVal Server As String, ByVal Port As Integer) As String
        Return "net.tcp://" & Server & ":" & Port.ToString & "/"
    End Function
    Public Sub Restart(ByVal Host As String, ByVal Port As Integer)
        Me.Restart(New Uri(MakeHostUriString(Host, Port)))
    End Sub
    Public Sub Restart(ByVal HostUri As Uri)
        ' The address is stored before the event is signaled, so the host thread reads the new
        ' address when it handles the reset.
        m_HostUri = HostUri
        m_ForceConnectionReset.Set()
    End Sub
    ''' <summary>
    ''' Fired when a connection is established or detected as lost
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    ''' <summary>
    ''' Fired when a connection is active, and an attempt to authenticate the station is succeeds or fails
    ''' </summary>
    ''' <remarks></remarks>
    Public Event AuthenticationChanged As AuthenticationChangedDelegate
    ''' <summary>
    ''' Fired when StationLogOn completes
    ''' </summary>
    ''' <remarks></remarks>
    Public Event StationLogOnChanged As StationLogOnChangedDelegate

    Public Event TagObservationSent As TagObservationSentDelegate

    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' Connected means both the transport is up and the last authentication reply
            ' carries no error. A missing reply counts as not connected.
            Return (m_Comm IsNot Nothing) AndAlso _
            m_Comm.IsConnected AndAlso _
            (m_AuthReplyCode IsNot Nothing) AndAlso _
            (Not m_AuthReplyCode.IsError)
        End Get
    End Property
    Public Property AutoLogOnStation() As Boolean
        Get
            Return m_AutoLogOnStation
        End Get
        Set(ByVal value As Boolean)
            m_AutoLogOnStation = value
        End Set
    End Property
    Public ReadOnly Property LastErrorCode() As CabineTRACKData.ErrorCode
        Get
            Return m_LastErrCode
        End Get
    End Property
    Public ReadOnly Property LastErrorMessage() As String
        Get
            Return m_LastErrMsg
        End Get
    End Property
    ''' <summary>
    ''' Returns the number of TagObservations queued
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TagObservationCount() As Integer
        Get
            Return m_TagObservationCounter.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns the amount of time the device has been up (as a TimeSpan structure)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UpTime() As TimeSpan
        Get
            ' TickCount is milliseconds since boot. For example, 90,000 gives 1 minute 30
            ' seconds.
            Return TimeSpan.FromMilliseconds(System.Math.Abs(OpenNETCF.Environment2.TickCount))
        End Get
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "HostControl"
        End Get
    End Property

    ''' <summary>
    ''' Log on a station. 
    ''' For StationNumber:
    ''' 0 (zero) ==> Auto-assign station number.
    ''' N > 0 ==> Use station number N and ignore local Station Enabled status
    ''' On successful completion, return true and set StnInfo to StationInfo.
    ''' On error, return false and only set LastErrorMessage and LastErrorCode.
    ''' </summary>
    ''' <param name="StationNumber"></param>
    ''' <param name="StnInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StationLogOn(ByVal StationNumber As Integer, ByRef StnInfo As Station) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent(CtrlEventId.StationLogOn, StationNumber)
        ' Requests go through the host thread. The caller blocks until that thread signals
        ' EventProcessed or the wait times out.
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1320), False) Then
            ' LastErrorCode and LastErrorMessage are shared fields. Concurrent callers
            ' overwrite each other's values.
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            If Not CtrlEvent.IsError Then
                ' TryCast yields Nothing if Data is not a Station. StnInfo is left untouched
                ' when the call fails.
                StnInfo = TryCast(CtrlEvent.Data, Station)
            End If
            Return (Not CtrlEvent.IsError)
        End If
        'no response from HostControl thread
        m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
        m_LastErrMsg = "No response from HostControl thread"
        Return False
    End Function

    ''' <summary>
    ''' Logs off current station. Return true if successful, otherwise false (and
    ''' set LastErrorMessage and LastErrorCode)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StationLogOff() As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent(CtrlEventId.StationLogOff)
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1344), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            Return (Not CtrlEvent.IsError)
        End If
        'no response from HostControl thread
        m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
        m_LastErrMsg = "No response from HostControl thread"
        Return False
    End Function

    ''' <summary>
    ''' Sets the station status values and signals that a status update
    ''' should be sent to the host.
    ''' </summary>
    ''' <param name="IsEnabled"></param>
    ''' <param name="IsRunning"></param>
    ''' <param name="ReaderOnLine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetStationStatus(ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As Boolean
        ' These fields are written on the caller's thread and read by the host thread on its
        ' next status send. The flag makes that send happen on the next connected pass.
        m_ReportedStationStatus.IsEnabled = IsEnabled
        m_ReportedStationStatus.IsRunning = IsRunning
        m_ReportedStationStatus.ReaderOnLine = ReaderOnLine
        m_ForceNeedStatusUpdateEvent.Set()
        Return True
    End Function
    ''' <summary>
    ''' Queue a tag observation. Does not ensure the observation gets sent
    ''' to the host. Returns true on success, and false if TagObs is nothing 
    ''' or the collection is full.
    ''' </summary>
    ''' <param name="TagObs">Tag observation</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QueueTagObservation(ByVal TagObs As TagObservation) As Boolean
        ' The full check and the enqueue are separate steps. The enqueue itself still waits
        ' with a timeout.
        If TagObs Is Nothing Then Return False
        If Not m_TagObservationQueue.IsFull Then
            ' The queue holds the result of Clone, not the caller's object.
            m_TagObservationQueue.Enqueue(TagObs.Clone, ConstantPool.GetInt32(1364))
            Return True
        Else : AppLogger.LogMsgUncond( _
            LogLevel.Warn, _
            "TagObservation collection has overflowed: Count = " & m_TagObservationQueue.Count.ToString)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Send a TagObservation immediately to the host.
    ''' Returns true on success and false on error.
    ''' </summary>
    ''' <param name="TagObs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LogTagObservation(ByVal TagObs As TagObservation) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent(CtrlEventId.LogTagObservation, TagObs)
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1388), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            Return (Not CtrlEvent.IsError)
        End If
        'no response from HostControl thread
        m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
        m_LastErrMsg = "No response from HostControl thread"
        Return False
    End Function
    ''' <summary>
    ''' Return the daily record for BarCode. When TagTID is not an empty
    ''' string, then only records with a BarCode value matching TagTID are returned.
    ''' Returns true if there is no error (LastErrorCodeand LastErrorMessage are then set to NoError and empty string, respectively,
    ''' and false if there is an error (LastErrorCode is not NoError and LastErrorMessage is set). 
    ''' </summary>
    ''' <param name="BarCode">Barcode (daily number)</param>
    ''' <param name="TagTID">Tag identifier (if found in daily table)</param>
    ''' <param name="DailyRec"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDailyRecord(ByVal BarCode As String, ByVal TagTID As String, ByRef DailyRec As DailyTable) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent( _
        CtrlEventId.GetDailyRecord, _
        New DailyRecordRequest(BarCode, TagTID, True))
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1416), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            If Not CtrlEvent.IsError Then
                DailyRec = CType(CtrlEvent.Data, DailyTable)
                Return True
            Else
                DailyRec = Nothing
                Return False
            End If
        Else : m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
            m_LastErrMsg = "No response from HostControl thread"
            Return False
        End If
    End Function
    Public Function GetDailyRecord(ByVal BarCode As String, ByVal TagTID As String, ByRef DailyRec As DailyRecord) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent( _
        CtrlEventId.GetDailyRecord, _
        New DailyRecordRequest(BarCode, TagTID, False))
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1448), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            If Not CtrlEvent.IsError Then
                DailyRec = CType(CtrlEvent.Data, DailyRecord)
                Return True
            Else
                DailyRec = Nothing
                Return False
            End If
        Else : m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
            m_LastErrMsg = "No response from HostControl thread"
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the full table (List of WhyReworkRecords)
    ''' </summary>
    ''' <param name="WhyReworkRecs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWhyReworkTable(ByRef WhyReworkRecs As List(Of WhyReworkRecord)) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent(CtrlEventId.GetWhyRework)
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1476), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            If CtrlEvent.Data IsNot Nothing Then
                WhyReworkRecs = New List(Of WhyReworkRecord)
                ' The records are copied into a new list owned by the caller, not shared with
                ' the host thread.
                WhyReworkRecs.AddRange(CType(CtrlEvent.Data, IEnumerable(Of WhyReworkRecord)))
                Return True
            Else : Return False
            End If
        Else : m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
            m_LastErrMsg = "No response from HostControl thread"
            Return False
        End If
    End Function
    ''' <summary>
    ''' Attempts to read the inspector record on the host for InspectorCode.
    ''' Returns true if no error and false if an error (LastErrorCode errorCode and LastErrorMessage are updated in either case).
    ''' InspectorRec is nothing unless the return value is true.
    ''' </summary>
    ''' <param name="InspectorCode">Inspector code read from tag.</param>
    ''' <param name="InspectorRec">InspectorRecord that contains state of the record in the database.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInspectorCodeRecord(ByVal InspectorCode As String, ByRef InspectorRec As InspectdrRecord) As Boolean
        ' send control event 
        Dim CtrlEvent As New CtrlEvent(CtrlEventId.GetInspectorCode, InspectorCode)
        m_ControlEvents.Enqueue(CtrlEvent)
        ' wait for response
        If CtrlEvent.EventProcessed.WaitOne(ConstantPool.GetInt32(1504), False) Then
            m_LastErrCode = CType(CtrlEvent.ErrCode, CabineTRACKData.ErrorCode)
            m_LastErrMsg = CtrlEvent.ErrMsg
            If CtrlEvent.Data IsNot Nothing Then
                InspectorRec = CType(CtrlEvent.Data, InspectdrRecord)
                Return True
            Else
                InspectorRec = Nothing
                Return False
            End If
        Else : m_LastErrCode = CabineTRACKData.ErrorCode.GeneralError
            m_LastErrMsg = "No response from HostControl thread"
            Return False
        End If
    End Function
#End Region
#Region " Private Interface "
#Region " Private Members "
    ''' <summary>
    ''' Returns true if m_AuthReplyCode is set and does not have an error.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsAuthenticated() As Boolean
        Return (m_AuthReplyCode IsNot Nothing) AndAlso _
            (Not m_AuthReplyCode.IsError)

    End Function
    Private m_RetryWaitMilliseconds As Integer
    Private m_HostControlState As CtrlState

    Private m_ControlEvents As BlockingQueue(Of CtrlEvent)
    Private m_TagObservationQueue As BlockingQueue(Of TagObservation)

    Private m_ForceConnectionReset As ManualResetEvent

    Private m_HostUri As Uri
    Private m_Comm As HostComm
    Private m_DeviceSerialNumber As String
    Private m_AuthReplyCode As AuthenticationReply
    Private m_SubscriberStationInfo As Station
    Private m_LastErrCode As CabineTRACKData.ErrorCode
    Private m_LastErrMsg As String
    ''' <summary>
    ''' Timestamp indicating time the host control thread was started
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ResetTimestamp As DateTime
    Private m_LastLogOnTimestamp As DateTime
    Private m_AutoLogOnStation As Boolean
    Private m_RestartEvent As ManualResetEvent
    Private m_ForceNeedStatusUpdateEvent As ManualResetEvent
    Private m_ReportedStationStatus As HostComm.StationStatus
    Private m_TagObservationCounter As TagObservationCounter
#End Region
#Region " Private Methods "
    Protected Overrides Sub ThreadMain()
        ' This records when the host thread started.
        m_ResetTimestamp = Date.Now
        Dim RetryTimer As Stopwatch
        Dim Signaled, WasConnected, Finished As Boolean
        Dim TagObsSent As Integer
        Dim NextStatusUpdate As DateTime
        Dim StatusUpdateWait As Integer
        Dim WaitHandles() As WaitHandle
        Dim Index As Integer
        ' The TimeSpan is built from three constants taken as hours, minutes and seconds.
        m_LastLogOnTimestamp = Date.Now.Subtract(New TimeSpan(ConstantPool.GetInt32(1536), ConstantPool.GetInt32(1540), ConstantPool.GetInt32(1544)))
        WaitHandles = New WaitHandle() { _
            m_ControlEvents.WaitDequeue, _
            m_RestartEvent, _
            m_TagObservationQueue.WaitDequeue, _
            m_ForceNeedStatusUpdateEvent, _
            m_ForceConnectionReset, _
            ShutdownEvent}
        Finished = False
        WasConnected = ConstantPool.GetInt32(1584) <> 0
        ' This first wait applies until a connected pass sets the connected interval.
        StatusUpdateWait = ConstantPool.GetInt32(1588)
        TagObsSent = 0
        RetryTimer = New Stopwatch()
        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1596)
        RetryTimer.Start()
        NextStatusUpdate = Now
        Signaled = False
        Do
            Try
                ' Continue Do goes straight to the loop test, which ends the loop now that
                ' Finished is set.
                If ShutdownEvent.WaitOne(ConstantPool.GetInt32(1604), False) Then
                    Finished = True
                    Continue Do
                End If
                If m_ForceConnectionReset.WaitOne(ConstantPool.GetInt32(1616), False) Then
                    ' These are manual-reset events, so each must be reset once handled. An
                    ' event left set would end every wait at once and spin the loop.
                    m_ForceConnectionReset.Reset()
                    RaiseEvent ConnectionStatusChanged(Me, False)
                    ' Disconnect uses the current token, and only while authenticated. The new
                    ' address is applied afterwards, so the next pass reconnects to it.
                    If IsConnected Then
                        m_Comm.StationDisconnect(m_AuthReplyCode.AuthToken)
                    End If
                    m_Comm.SetHostUri(m_HostUri)
                End If
                If Not IsConnected Then
                    If WasConnected Then
                        RetryTimer = Stopwatch.StartNew()
                        RaiseEvent ConnectionStatusChanged(Me, False)
                        WasConnected = False
                    End If
                    ' A stopped, reset timer reads zero and never passes this test; every path
                    ' that must retry calls StartNew again.
                    If RetryTimer.ElapsedMilliseconds > m_RetryWaitMilliseconds Then
                        ' The timer stops here. On a successful authentication it stays
                        ' stopped at zero until the link drops and the WasConnected branch
                        ' restarts it.
                        RetryTimer.Reset()
                        m_AuthReplyCode = m_Comm.AuthenticateStation(m_DeviceSerialNumber)
                        If m_AuthReplyCode Is Nothing Then
                            RetryTimer = Stopwatch.StartNew()
                        Else
                            ' Events are raised on the host thread. Handlers run
                            ' synchronously, and no queue is served until they return.
                            RaiseEvent AuthenticationChanged(Me, m_AuthReplyCode)
                            If m_AuthReplyCode.IsError Then
                                ' The retry delay depends on the rejection code, measured as
                                ' an offset from a base code: offsets 0, 1, 3 and 5 each get
                                ' their own delay. Any other code keeps the delay from the
                                ' last failure.
                                Select Case CInt(m_AuthReplyCode.ErrCode) - ConstantPool.GetInt32(1636)
                                    Case 0
                                        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1640)
                                    Case 1
                                        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1644)
                                    Case 3
                                        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1648)
                                    Case 5
                                        m_RetryWaitMilliseconds = ConstantPool.GetInt32(1652)
                                End Select
                                RetryTimer = Stopwatch.StartNew()
                            ElseIf AutoLogOnStation Then
                                ' auto logon code
                                m_SubscriberStationInfo = m_Comm.StationLogOn(m_AuthReplyCode.AuthToken, m_AuthReplyCode.AssignedStationNumber)
                                If m_SubscriberStationInfo.IsError Then
                                    m_RetryWaitMilliseconds = ConstantPool.GetInt32(1656)

                                    ' The station's logon error is copied into the
                                    ' authentication reply so that IsConnected and
                                    ' IsAuthenticated turn false. The next pass then
                                    ' re-authenticates instead of serving requests with a
                                    ' station that is not logged on.
                                    m_AuthReplyCode.ErrCode = m_SubscriberStationInfo.ErrCode
                                    m_AuthReplyCode.ErrMsg = m_SubscriberStationInfo.ErrMsg

                                    RaiseEvent AuthenticationChanged(Me, m_AuthReplyCode)
                                    RetryTimer = Stopwatch.StartNew()
                                Else
                                    WasConnected = True
                                    ' The flag is set so the first connected pass reports
                                    ' station status straight away.
                                    m_ForceNeedStatusUpdateEvent.Set()
                                    RaiseEvent StationLogOnChanged(Me, m_SubscriberStationInfo)
                                    RaiseEvent ConnectionStatusChanged(Me, True)
                                End If
                            Else
                                WasConnected = True
                                m_ForceNeedStatusUpdateEvent.Set()
                                RaiseEvent ConnectionStatusChanged(Me, True)
                            End If
                        End If
                    End If
                Else
                    If m_ForceNeedStatusUpdateEvent.WaitOne(ConstantPool.GetInt32(1676), False) Then
                        ' Reset before sending, so a status change made during the send sets
                        ' the flag again and is sent on the next pass.
                        m_ForceNeedStatusUpdateEvent.Reset()
                        SendOnlineStatusUpdate()
                    End If
                    TagObsSent = 0
                    ' At most a fixed number of sends are tried per pass, so the control
                    ' events below still get served while a long backlog drains. Failed
                    ' attempts count toward that cap too.
                    Do While (Not m_TagObservationQueue.IsEmpty) AndAlso (TagObsSent < ConstantPool.GetInt32(1692))
                        TagObsSent += 1
                        ' The head is only peeked, and is dequeued only after the host accepts
                        ' it. A failed observation stays first and is tried again, which keeps
                        ' queued reads in their original order.
                        If SendTagObservation(m_TagObservationQueue.Peek()) Then
                            m_TagObservationQueue.Dequeue()
                            RaiseEvent TagObservationSent(Me, m_TagObservationQueue.Count)
                        End If
                    Loop
                    ' Control events are served only while connected and authenticated. While
                    ' the link is down they stay queued, and callers give up when their own
                    ' wait times out. An event whose caller already gave up is still sent
                    ' later.
                    Do While Not m_ControlEvents.IsEmpty
                        Me.ProcessControlEvent(m_ControlEvents.Dequeue())
                    Loop
                    StatusUpdateWait = ConstantPool.GetInt32(1696)
                End If
                Signaled = False
                NextStatusUpdate = Now.AddMilliseconds(StatusUpdateWait)
                ' Each handle gets a short wait in turn because the handles are polled rather
                ' than waited on together. Any signal, or passing NextStatusUpdate, ends the
                ' wait and starts a new pass of the outer loop.
                Do
                    For Index = 0 To WaitHandles.Count() - 1
                        ' OrElse stops polling the remaining handles once one has fired.
                        Signaled = Signaled OrElse WaitHandles(Index).WaitOne(ConstantPool.GetInt32(1712), False)
                        If Signaled Then
                            Exit Do
                        End If
                    Next
                    ' Reaching the status deadline also ends the wait. A status update goes
                    ' out only while connected; otherwise the pass only re-runs the reconnect
                    ' check.
                    If Now.CompareTo(NextStatusUpdate) > 0 Then
                        Signaled = True
                        If IsConnected Then
                            SendOnlineStatusUpdate()
                        End If
                    End If
                Loop While Not Signaled
            Catch ex As Exception
                ' Exceptions are logged and the loop keeps running, so one failed pass does
                ' not stop host communication.
                AppLogger.LogMsg(CType(ConstantPool.GetInt32(1740), LogLevel), StringPool.GetString(5057), ex)
            End Try
        Loop While Not Finished
        ' The station disconnects only after the loop ends, when the shutdown event has been
        ' seen.
        If m_Comm.IsConnected Then
            m_Comm.StationDisconnect(m_AuthReplyCode.AuthToken)
        End If
    End Sub
    ''' <summary>
    ''' Dispatches a control event to the matching host call.
    ''' </summary>
    ''' <param name="ctrlEvent"></param>
    ''' <remarks></remarks>
    Private Sub ProcessControlEvent(ByVal ctrlEvent As CtrlEvent)
        ' Every queued request needs a valid authentication. Answering with an error, rather
        ' than dropping the event, releases the caller that is waiting on EventProcessed.
        If (m_AuthReplyCode Is Nothing) OrElse m_AuthReplyCode.IsError Then
            ctrlEvent.SetError(ConstantPool.GetInt32(1752), StringPool.GetString(5146))
        Else
            ' SetStationStatus has no case here. Status travels through
            ' m_ForceNeedStatusUpdateEvent and SendOnlineStatusUpdate instead of the control
            ' queue.
            Select Case ctrlEvent.EventId
                Case CtrlEventId.StationLogOn
                    SendStationLogOn(ctrlEvent)
                Case CtrlEventId.StationLogOff
                    SendStationLogOff(ctrlEvent)
                Case CtrlEventId.GetDailyRecord
                    SendGetDailyRecord(ctrlEvent)
                Case CtrlEventId.GetInspectorCode
                    SendGetInspectorCodeRecord(ctrlEvent)
                Case CtrlEventId.LogTagObservation
                    ' Overload resolution picks the CtrlEvent version, which signals the
                    ' caller. The TagObservation version returns a Boolean for the queue
                    ' drain.
                    SendTagObservation(ctrlEvent)
                Case CtrlEventId.GetWhyRework
                    SendGetWhyRework(ctrlEvent)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Authenticates the station again and logs on StationNumber (or the assigned
    ''' station number when StationNumber is less than 1). Returns true on success.
    ''' </summary>
    ''' <param name="StationNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReauthenticateOnLostConnection(ByVal StationNumber As Integer) As Boolean
        Dim Result As Boolean = False
        ' This overwrites the shared authentication reply. The token used on the retry in each
        ' caller comes from here.
        m_AuthReplyCode = m_Comm.AuthenticateStation(m_DeviceSerialNumber)
        If Not m_AuthReplyCode.IsError Then
            ' A number below 1 means auto-assign, matching StationLogOn's rule that 0 takes
            ' the number the host assigns.
            If StationNumber < 1 Then
                StationNumber = m_AuthReplyCode.AssignedStationNumber
            End If
            m_SubscriberStationInfo = m_Comm.StationLogOn(m_AuthReplyCode.AuthToken, StationNumber)
            If Not m_SubscriberStationInfo.IsError Then
                Result = True
                m_ForceNeedStatusUpdateEvent.Set()
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Makes the station known to the host as online. Only needs to work when
    ''' the reader goes offline and online, after a session has already been established.
    ''' Does not raise any events.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SendOnlineStatusUpdate()
        Try
            ' send StationUpTime (validates authentication)
            m_AuthReplyCode = m_Comm.SetStationStatus(m_AuthReplyCode.AuthToken, UpTime, m_ReportedStationStatus)
            If m_AuthReplyCode.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    m_AuthReplyCode = m_Comm.SetStationStatus(m_AuthReplyCode.AuthToken, UpTime, m_ReportedStationStatus)
                End If
            End If

        Catch ex As Exception
            ' An exception is turned into an error reply so that the connection is treated as
            ' lost, not left in an unknown state.
            m_AuthReplyCode = New AuthenticationReply(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
    End Sub
    ''' <summary>
    ''' Logs off the current station and cleans up any temporary state variables
    ''' </summary>
    ''' <param name="ctrlEvent"></param>
    ''' <remarks></remarks>
    Private Sub SendStationLogOff(ByVal ctrlEvent As CtrlEvent)
        Try
            ' always try station logoff
            m_AuthReplyCode = m_Comm.StationLogOff(m_AuthReplyCode.AuthToken)
            If m_AuthReplyCode.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    m_AuthReplyCode = m_Comm.StationLogOff(m_AuthReplyCode.AuthToken)
                End If
            End If
        Catch ex As Exception
            m_AuthReplyCode = New AuthenticationReply(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
        ' Whichever path was taken, the event is always signaled, so a caller never waits past
        ' this point.
        If m_AuthReplyCode.IsError Then
            ctrlEvent.SetError(CInt(m_AuthReplyCode.ErrCode), m_AuthReplyCode.ErrMsg)
        Else
            ctrlEvent.SetFinished()
        End If
    End Sub

    Private Sub SendStationLogOn(ByVal ctrlEvent As CtrlEvent)
        Try
            ' Data holds the requested station number (0 for auto-assign). On success it is
            ' replaced with the Station result.
            m_SubscriberStationInfo = m_Comm.StationLogOn(m_AuthReplyCode.AuthToken, DirectCast(ctrlEvent.Data, Integer))
            If m_SubscriberStationInfo.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(DirectCast(ctrlEvent.Data, Integer)) Then
                    ' force update
                    m_SubscriberStationInfo = m_Comm.StationLogOn(m_AuthReplyCode.AuthToken, DirectCast(ctrlEvent.Data, Integer))
                End If
            End If
        Catch ex As Exception
            m_SubscriberStationInfo = New Station(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
        If m_SubscriberStationInfo.IsError Then
            ctrlEvent.SetError(CInt(m_SubscriberStationInfo.ErrCode), m_SubscriberStationInfo.ErrMsg)
        Else
            ctrlEvent.Data = m_SubscriberStationInfo ' is returned upon completion
            ctrlEvent.SetFinished()
        End If
    End Sub

    Private Sub SendGetDailyRecord(ByVal ctrlEvent As CtrlEvent)
        Dim ReaderArgs As DailyRecordRequest = _
        TryCast(ctrlEvent.Data, DailyRecordRequest)
        ' The flag set by the public GetDailyRecord overload picks the whole daily table or a
        ' single record.
        If ReaderArgs.IsTableRequest Then
            Dim DailyTableRecord As DailyTable = Nothing
            Try
                DailyTableRecord = m_Comm.GetDailyTable(m_AuthReplyCode.AuthToken, _
                ReaderArgs.BarCode, _
                ReaderArgs.TagTid)
                If DailyTableRecord.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                    ' authenticate again - solves the bad AuthToken problem.
                    If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                        ' force update
                        DailyTableRecord = m_Comm.GetDailyTable(m_AuthReplyCode.AuthToken, _
                        ReaderArgs.BarCode, _
                        ReaderArgs.TagTid)
                    End If
                End If
            Catch ex As Exception
                DailyTableRecord = New DailyTable(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
            End Try
            If DailyTableRecord.IsError Then
                ctrlEvent.SetError(CInt(DailyTableRecord.ErrCode), DailyTableRecord.ErrMsg)
            Else
                ctrlEvent.Data = DailyTableRecord
                ctrlEvent.SetFinished()
            End If
        Else
            Dim DailyRecord As DailyRecord = Nothing
            Try
                DailyRecord = m_Comm.GetDailyRecord(m_AuthReplyCode.AuthToken, _
                ReaderArgs.BarCode, _
                ReaderArgs.TagTid)
                If DailyRecord.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                    ' authenticate again - solves the bad AuthToken problem.
                    If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                        ' force update
                        DailyRecord = m_Comm.GetDailyRecord(m_AuthReplyCode.AuthToken, _
                        ReaderArgs.BarCode, _
                        ReaderArgs.TagTid)
                    End If
                End If
            Catch ex As Exception
                DailyRecord = New DailyRecord(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
            End Try
            If DailyRecord.IsError Then
                ctrlEvent.SetError(CInt(DailyRecord.ErrCode), DailyRecord.ErrMsg)
            Else
                ctrlEvent.Data = DailyRecord
                ctrlEvent.SetFinished()
            End If
        End If
    End Sub

    Private Sub SendGetInspectorCodeRecord(ByVal ctrlEvent As CtrlEvent)
        Dim InspectorRecord As InspectdrRecord = Nothing
        Dim InspectorCode As String = TryCast(ctrlEvent.Data, String)
        Try
            InspectorRecord = m_Comm.GetInspectorRecord(m_AuthReplyCode.AuthToken, _
            InspectorCode)
            If InspectorRecord.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    InspectorRecord = m_Comm.GetInspectorRecord(m_AuthReplyCode.AuthToken, _
                    InspectorCode)
                End If
            End If
        Catch ex As Exception
            InspectorRecord = New InspectdrRecord(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
        If InspectorRecord.IsError Then
            ctrlEvent.SetError(CInt(InspectorRecord.ErrCode), InspectorRecord.ErrMsg)
        Else
            ctrlEvent.Data = InspectorRecord
            ctrlEvent.SetFinished()
        End If
    End Sub
    ''' <summary>
    ''' Return true if there is no error (false otherwise)
    ''' </summary>
    ''' <param name="TagObs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SendTagObservation(ByVal TagObs As TagObservation) As Boolean
        Dim ReplyCode As AuthenticationReply = Nothing
        Try
            ' A local reply is used, so a rejected observation does not mark the connection as
            ' failed. Only an InvalidAuthToken retry changes the shared reply.
            ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
            If ReplyCode.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
                End If
            ElseIf ReplyCode.ErrCode = CabineTRACKData.ErrorCode.NotAuthorized Then
                ' NotAuthorized is retried once with the same token and without
                ' re-authenticating.
                ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
            End If
        Catch ex As Exception
            ReplyCode = New AuthenticationReply(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try

        ' InvalidActivationKey (a refused serial number) counts as sent, so the caller dequeues that
        ' observation. It will not block the head of the queue on every pass.
        If ReplyCode.IsError AndAlso _
        (ReplyCode.ErrCode <> CabineTRACKData.ErrorCode.InvalidActivationKey) Then
            Return False
        End If
        Return True
    End Function
    Private Sub SendTagObservation(ByVal ctrlEvent As CtrlEvent)
        Dim ReplyCode As AuthenticationReply = Nothing
        Dim TagObs As TagObservation = TryCast(ctrlEvent.Data, TagObservation)
        Try
            ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
            If ReplyCode.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
                End If
            ElseIf ReplyCode.ErrCode = CabineTRACKData.ErrorCode.NotAuthorized Then
                ReplyCode = m_Comm.SendTagObservation(m_AuthReplyCode.AuthToken, TagObs)
            End If
        Catch ex As Exception
            ReplyCode = New AuthenticationReply(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
        If ReplyCode.IsError Then
            ctrlEvent.SetError(CInt(ReplyCode.ErrCode), ReplyCode.ErrMsg)
        Else
            ctrlEvent.SetFinished()
        End If
    End Sub

    Private Sub SendGetWhyRework(ByVal ctrlEvent As CtrlEvent)
        Dim ReworkValuesResult As WhyReworkResult = Nothing
        Try
            ReworkValuesResult = m_Comm.GetWhyReasonCodeTable(m_AuthReplyCode.AuthToken)
            If ReworkValuesResult.ErrCode = CabineTRACKData.ErrorCode.InvalidAuthToken Then
                ' authenticate again - solves the bad AuthToken problem.
                If ReauthenticateOnLostConnection(m_SubscriberStationInfo.StationNum) Then
                    ' force update
                    ReworkValuesResult = m_Comm.GetWhyReasonCodeTable(m_AuthReplyCode.AuthToken)
                End If
            End If
        Catch ex As Exception
            ReworkValuesResult = New WhyReworkResult(CabineTRACKData.ErrorCode.GeneralError, StringPool.GetString(5183))
        End Try
        If ReworkValuesResult.IsError Then
            ctrlEvent.SetError(CInt(ReworkValuesResult.ErrCode), ReworkValuesResult.ErrMsg)
        Else
            ' Only the record list is handed back. GetWhyReworkTable treats Data that is not
            ' Nothing as success, and Data starts as Nothing for this event.
            ctrlEvent.Data = ReworkValuesResult.Records
            ctrlEvent.SetFinished()
        End If
    End Sub

#End Region
#End Region

    Public Delegate Sub AuthenticationChangedDelegate(ByVal sender As Object, ByVal AuthReply As AuthenticationReply)
    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As Object, ByVal IsConnected As Boolean)
    Public Delegate Sub StationLogOnChangedDelegate(ByVal sender As Object, ByVal StationInfo As Station)
    Public Delegate Sub TagObservationSentDelegate(ByVal sender As Object, ByVal TagObsCount As Integer)

End Class
