Imports System.ServiceModel


''' <summary>
''' This class supports all of the communications to the CabineTRACK host server.
''' </summary>
Public Class HostComm

    Private _HostUri As Uri
    Private _BasicHttpEndpoint As EndpointAddress

    Private _IsConnected As Boolean = False
    Private _StationNumber As String = ""
    Private _BasicHttpBinding As ServiceModel.Channels.Binding

    ''' <summary>
    ''' This class supports all of the communications to the CabineTRACK host server.
    ''' </summary>
    ''' <param name="HostUri">The Host uri comes from the BootStrap code. It indicates where in the host server to send all messages to.</param>
    Public Sub New(ByVal HostUri As Uri)
        _HostUri = HostUri
        _BasicHttpEndpoint = New System.ServiceModel.EndpointAddress(_HostUri)
        _BasicHttpBinding = CabineTRACKDataClient.CreateDefaultBinding()
        ' Marks the station connected without contacting the server. The flag only becomes
        ' meaningful after the first call, since every call overwrites it with its own
        ' outcome.
        _IsConnected = True
    End Sub
    Public Sub SetHostUri(ByVal HostUri As Uri)
        _HostUri = HostUri
        _BasicHttpEndpoint = New System.ServiceModel.EndpointAddress(_HostUri)
        ' Only the endpoint is rebuilt, and the binding made in the constructor is kept. Like
        ' the constructor, this marks the station connected without a server call.
        _IsConnected = True
    End Sub
    ''' <summary>
    ''' Reflects the outcome of the last call made through this instance, not a live check of
    ''' the host.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _IsConnected
        End Get
    End Property

    ''' <summary>
    ''' Returns True on success with Version holding the server reply. On any exception Version
    ''' is set to "error" and IsConnected becomes False.
    ''' </summary>
    Public Function GetVersion(ByRef Version As String) As Boolean
        Dim RetVal As Boolean = False
        Dim dc As CabineTRACKDataClient
        ' Each call builds a new client from the current binding and endpoint, so a host uri
        ' changed through SetHostUri applies from the next call on.
        dc = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Try
            Version = dc.GetVersion()
            RetVal = True
        Catch ex As Exception
            Version = "error"
            RetVal = False
        End Try
        dc = Nothing
        _IsConnected = RetVal
        Return RetVal
    End Function

    ''' <summary>
    ''' Authenticate the new station. All stations must be registered prior to being used. 
    ''' </summary>
    ''' <param name="ActivationKey">This is a short key phrase that can be configured from within the Host web site.</param>
    ''' <returns>The AuthenticationReply object</returns>
    Public Function AuthenticateStation(ByVal ActivationKey As String) As AuthenticationReply
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim LogOnResult As AuthenticationReply = Nothing
        Try
            LogOnResult = SvcProxy.AuthenticateStation(ActivationKey)
            ' The clock is updated from the reply before any error flag is checked, so even an
            ' error reply moves the clock. A Nothing reply throws here and is caught below,
            ' and then the method returns Nothing, so callers must test for Nothing.
            UpdateClock(LogOnResult.CurrentTime, 1)
            If LogOnResult.IsError = False Then
            End If
            ' Only IsTxError decides IsConnected. A reply with IsError set still leaves the
            ' station marked as connected.
            RetVal = Not LogOnResult.IsTxError
        Catch ex As Exception
            'ex  Error on opening, Airplane Connection?
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return LogOnResult
    End Function

    ''' <summary>
    ''' During this call, the Host is asked to validate the station number and return the current status information for its operation.
    ''' </summary>
    Public Function StationLogOn(ByVal AuthToken As String, ByVal StationNumber As Integer) As Station
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim LogOnResult As Station = Nothing
        Try
            LogOnResult = SvcProxy.StationLogOn(AuthToken, StationNumber)
            ' As in AuthenticateStation, the clock is set before errors are checked, and a
            ' Nothing reply makes the method return Nothing.
            UpdateClock(LogOnResult.CurrentTime, 1)
            If LogOnResult.IsError = False Then
            End If
            RetVal = Not LogOnResult.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return LogOnResult
    End Function

    ''' <summary>
    ''' When exiting the app, or moving to another user, this call will notify the Host that the current user has left.
    ''' </summary>
    Public Function StationLogOff(ByVal AuthToken As String) As AuthenticationReply
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim LogOffResult As AuthenticationReply = Nothing
        Try
            LogOffResult = SvcProxy.StationLogOff(AuthToken)
            UpdateClock(LogOffResult.CurrentTime, 1)
            If LogOffResult.IsError = False Then
                'all done.
            End If
            RetVal = Not LogOffResult.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return LogOffResult
    End Function

    ''' <summary>
    ''' When the app is closing, you can ask the Host to disconnect. This is a nice way to close the session. The Track remains logged on until everyone logs back on.
    ''' </summary>
    Public Function StationDisconnect(ByVal AuthToken As String) As AuthenticationReply
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim DisconnectResult As AuthenticationReply = Nothing
        Try
            DisconnectResult = SvcProxy.StationDisconnect(AuthToken)
            UpdateClock(DisconnectResult.CurrentTime, 1)
            If DisconnectResult.IsError = False Then
                'all done.
            End If
            RetVal = Not DisconnectResult.IsTxError
        Catch ex As Exception
            'ex  Error on opening, Airplane Connection?
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return DisconnectResult
    End Function

    ''' <summary>
    ''' Each time we start, we pass the UpTime as a string made of its days, hours, minutes, seconds and milliseconds.
    ''' </summary>
    Public Function SetStationStatus(ByVal AuthToken As String, ByVal UpTime As TimeSpan, ByVal StnStatus As StationStatus) As AuthenticationReply
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        Dim StatusResult As AuthenticationReply = Nothing
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Try
            ' Fields are unpadded and joined with spaces. For example, 1 day 2 h 3 min 4 s 5
            ' ms gives "Dy:1 Hr:2 Mn:3 Sc:4 Ms:5". Hours never exceed 23 because whole days go
            ' into Dy.
            Dim DurAsStr As String = "Dy:" & UpTime.Days.ToString & " Hr:" & UpTime.Hours.ToString & " Mn:" & UpTime.Minutes.ToString & " Sc:" & UpTime.Seconds & " Ms:" & UpTime.Milliseconds & ""
            StatusResult = SvcProxy.SetStationStatus(AuthToken, DurAsStr, StnStatus.IsEnabled, StnStatus.IsRunning, StnStatus.ReaderOnLine)
            UpdateClock(StatusResult.CurrentTime, 1)
            RetVal = Not StatusResult.IsTxError
        Catch ex As Exception
            ' Any failure, including a Nothing reply from the service, is replaced by a
            ' saveFailed reply. So this method never returns Nothing, unlike the log on and
            ' lookup calls.
            StatusResult = New AuthenticationReply(CabineTRACKData.ErrorCode.saveFailed, "Unable to send a Station update.")
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return StatusResult
    End Function

    Public Function SendTagObservation(ByVal AuthToken As String, ByVal TagObs As TagObservation) As AuthenticationReply
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        Dim ObsResult As AuthenticationReply = Nothing
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Try
            ObsResult = SvcProxy.LogTagObservation(AuthToken, TagObs)
            RetVal = Not ObsResult.IsTxError
        Catch ex As Exception
            ' Same rule as SetStationStatus: this never returns Nothing. Tag observation
            ' replies do not update the clock.
            ObsResult = New AuthenticationReply(CabineTRACKData.ErrorCode.saveFailed, "Unable to save this entry.")
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return ObsResult
    End Function

    Public Function GetWhyReasonCodeTable(ByVal AuthToken As String) As WhyReworkResult
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim WhyReasonResult As WhyReworkResult = Nothing
        Try
            ' Returns Nothing when the call throws or the service returns Nothing, and
            ' IsConnected is False in both cases. The daily table, daily record and inspector
            ' lookups follow the same rule.
            WhyReasonResult = SvcProxy.GetWhyReasonCodeTable(AuthToken)
            RetVal = Not WhyReasonResult.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return WhyReasonResult
    End Function

    Public Function GetDailyTable(ByVal AuthToken As String, ByVal BarCode As String, ByVal TagTID As String) As DailyTable
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim ResultTable As DailyTable = Nothing
        Try
            ResultTable = SvcProxy.GetDailyTable(AuthToken, BarCode, TagTID)
            RetVal = Not ResultTable.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return ResultTable
    End Function

    Public Function GetDailyRecord(ByVal AuthToken As String, ByVal BarCode As String, ByVal TagTID As String) As DailyRecord
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim ResultTable As DailyRecord = Nothing
        Try
            ResultTable = SvcProxy.GetDailyRecord(AuthToken, BarCode, TagTID)
            RetVal = Not ResultTable.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return ResultTable
    End Function

    Public Function GetInspectorRecord(ByVal AuthToken As String, ByVal InspectorCode As String) As InspectdrRecord
        Dim RetVal As Boolean = False
        Dim SvcProxy As CabineTRACKDataClient
        SvcProxy = New CabineTRACKDataClient(_BasicHttpBinding, _BasicHttpEndpoint)
        Dim InspectorInfo As InspectdrRecord = Nothing
        Try
            InspectorInfo = SvcProxy.GetInspectorRecord(AuthToken, InspectorCode)
            RetVal = Not InspectorInfo.IsTxError
        Catch ex As Exception
            RetVal = False
        End Try
        SvcProxy = Nothing
        _IsConnected = RetVal
        Return InspectorInfo
    End Function

    ''' <summary>
    ''' Sets the device clock to the server time when the two differ by more than TimeDrift_sec
    ''' seconds, in either direction. Every caller passes 1, so a device at 10:00:00 that
    ''' receives 10:00:02 is reset, while a gap of exactly 1 second is left alone. It is Shared,
    ''' so it needs no HostComm instance.
    ''' </summary>
    Public Shared Sub UpdateClock(ByVal CurrentDateTime As Date, ByVal TimeDrift_sec As Integer)
        'This adjusts the clock if the current gen time is different than our internal clock. 
        '   Resource: http://www.codeproject.com/KB/smart/ChangeWinSysClock.aspx
        If (Math.Abs(CurrentDateTime.Subtract(Date.Now).TotalSeconds) > TimeDrift_sec) Then
            'Set the time if the drift is larger than the allowed drift. 
            OpenNETCF.WindowsCE.DateTimeHelper.LocalTime = CurrentDateTime
        End If
    End Sub

    ''' <summary>
    ''' Carries the three flags that SetStationStatus sends, in the order IsEnabled, IsRunning,
    ''' ReaderOnLine.
    ''' </summary>
    Public Class StationStatus
        Public IsEnabled As Boolean
        Public IsRunning As Boolean
        Public ReaderOnLine As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnline As Boolean)
            Me.IsEnabled = IsEnabled
            Me.IsRunning = IsRunning
            Me.ReaderOnLine = ReaderOnline
        End Sub
    End Class
End Class
