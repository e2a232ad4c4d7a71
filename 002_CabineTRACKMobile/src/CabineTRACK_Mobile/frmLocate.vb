' Drives an RFID reader to find one tag. The typed GS1 code is parsed into an OMEGA128 value, and
' its hex string starts a tag-locationing search on one antenna. Reader events arrive off the UI
' thread and are re-posted to it. There, each location reading sets the progress bar and retunes a
' repeating beep timer, so beeps quicken as the relative distance value rises. A half-second
' timeout, restarted on every reading, silences the beeps and clears the bar once readings stop;
' OnLoad sets the reader and audio up and OnClosing releases them.
Imports Symbol.Audio
Imports Symbol.RFID3
Imports Symbol.RFID3.Events
Imports CabineTRACK_Mobile.VerticalProgressbar
Imports RenleTro
Imports RenleTro.CabineTRACK.Omega
Imports App.Configuration
Namespace CabineTRACK_Mobile
Public Class frmLocate
    Private Audio As Device
    Private AudioCtrl As Controller
    Private m_RFIDReader As RFIDReader
    ''' <summary>
    ''' Acts as the toggle state of the Locate/Stop button; its start value comes from GlobalVars
    ''' rather than being fixed to False.
    ''' </summary>
    Private locating As Boolean = GlobalVars.byPass
    ''' <summary>
    ''' Repeating beep timer whose period is the gap between beeps in milliseconds; a due time of -1
    ''' keeps it stopped.
    ''' </summary>
    Private tmrEmitBeep As System.Threading.Timer
    ''' <summary>
    ''' Last period given to the beep timer, so a reading yielding the same period does not restart
    ''' it; reset to the start value whenever beeping stops.
    ''' </summary>
    Private lastBeepFreq As Integer = GlobalVars.startBeepFreq

    Private currentBarCode As OMEGA128

#Region "Form Routines"

    ''' <summary>
    ''' Order matters: the reader is released first so no more reading events retune the timer, then
    ''' the timer is disposed, then the audio controller it plays through.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            MyBase.OnClosing(e)
            ' Disconnect the RFIDReader object (necessary for unmanaged code objects)
            Me.DisconnectRFID()
            If Me.tmrEmitBeep IsNot Nothing Then Me.tmrEmitBeep.Dispose()
            Me.TeardownAudio()
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "OnClosing", ex.ToString)
        End Try

    End Sub

    Private Sub frmLocate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs from the Load event, which the base OnLoad raises before the rest of OnLoad, so
        ' OMEGA128 is registered before any code is parsed.
        OMEGA128Factory.Register()
    End Sub


    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            ' The label's Tag holds a format string whose {0} receives the application version.
            Me.LblVersion.Text = String.Format(Me.LblVersion.Tag.ToString, My.Application.Info.Version.ToString)

            Logger.AppLogger.Add(New Logger.FileLogger( _
                                  Logger.LogLevel.Info, _
                                  My.Application.PersistentAppDataDirectory, _
                                  GlobalVars.LogFname))

            Me.InitRFID()
            Me.InitAudio()
            ' Created stopped (due time -1); location readings start it through Change.
            tmrEmitBeep = New System.Threading.Timer(AddressOf Me.tmrEmitBeep_Elapsed, Nothing, -1, 100)

            VerticalProgressbar1.Value = 0
            ' A gap between readings longer than this half second counts as the tag being lost.
            TmrTagTimeout.Interval = 500
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "OnLoad", ex.ToString)
        End Try
    End Sub
#End Region

#Region "Beepers"

    Private Function InitAudio() As Boolean
        Dim Result As Boolean = False
        Try
            ' The device is made once, but a new controller is built on each call.
            If Audio Is Nothing Then
                Audio = New Device(Device.Types.BEEPER1, Device.Types.BEEPER1, AudioType.Beeper)   ' default beeper  beeper1   beepLED1
            End If
            If Audio IsNot Nothing Then
                AudioCtrl = New Controller(Audio)   'Controller class to play specified default wave file
                Result = True
            End If
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "InitAudio exception: '{0}'.", ex.Message)
        End Try
        Return Result
    End Function

    Private Sub TeardownAudio()
        If AudioCtrl IsNot Nothing Then
            AudioCtrl.Dispose()
        End If
    End Sub

#End Region

#Region "RFID"

    Private Function InitRFID() As Boolean
        Try
            If Me.m_RFIDReader Is Nothing Then
                ' Created only once; later calls reuse this object but always connect again.
                Me.m_RFIDReader = New Symbol.RFID3.RFIDReader("169.254.1.1", 1969, 500)
            End If
            Try
                '  RFIDReader.IsConnected property does not work if controller is not reset when logging on after logging off during test; so cannot be used here
                '  Instead, always connect to controller
                Me.m_RFIDReader.Connect()
                With Me.m_RFIDReader.Events
                    ' Tag data comes attached to read events, and Events_ReadNotify then collects
                    ' it with GetReadTags.
                    .AttachTagDataWithReadEvent = True

                    ' Pass-through events registration
                    AddHandler .ReadNotify, AddressOf Events_ReadNotify
                    AddHandler .StatusNotify, AddressOf Events_StatusNotify
                    .NotifyBufferFullWarningEvent = True
                    .NotifyBufferFullEvent = True
                    .NotifyReaderDisconnectEvent = True
                    .NotifyAccessStartEvent = True
                    .NotifyAccessStopEvent = True
                    .NotifyInventoryStartEvent = True
                    .NotifyInventoryStopEvent = True
                    .NotifyReaderExceptionEvent = True
                End With

            Catch ipex As OperationFailureException
            End Try
            ' An OperationFailureException from connecting or registering is caught above, so the
            ' result reports the connection state instead of throwing.
            Return Me.m_RFIDReader.IsConnected
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "InitRFID", ex.ToString)
        End Try
        Return False
    End Function


    Private Sub DisconnectRFID()
        Try
            ' Disconnect reader if connected
            If Me.m_RFIDReader IsNot Nothing Then
                If Me.m_RFIDReader.IsConnected Then
                    Me.m_RFIDReader.Disconnect()
                End If
            End If
            If Me.m_RFIDReader IsNot Nothing Then
                ' Dropping the reference makes the next InitRFID build a fresh reader.
                Me.m_RFIDReader = Nothing
            End If

        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "DisconnectRFID", ex.ToString)
        End Try
    End Sub

    Private Sub btnLocate_Click(sender As Object, e As EventArgs) Handles BtnLocate.Click
        Try
            If Not Me.locating Then
                If String.IsNullOrEmpty(Me.TxtBarCode.Text) Then
                    Return
                End If
                '  Search for the specified tag
                Dim ANTENNAS() As UInt16 = New UInt16() {&H2}
                Dim OPERATIONS() As OPERATION_QUALIFER = New OPERATION_QUALIFER() {OPERATION_QUALIFER.FOR_PC_BITS}
                Dim antInfo As New AntennaInfo(ANTENNAS, OPERATIONS)
                ' Input is upper-cased before parsing; a Nothing result means the code was
                ' rejected.
                Dim barCode As OMEGA128 = Me.GetBarCodeGS1(Me.TxtBarCode.Text.ToUpper)
                If barCode IsNot Nothing Then
                    Me.BtnLocate.Text = "Stop"
                    Me.locating = True
                    ' Results of the search arrive through Events_ReadNotify.
                    Me.m_RFIDReader.Actions.TagLocationing.Perform(barCode.GetHexString, antInfo)
                Else
                    Dim answer As MsgBoxResult = MsgBox("Invalid GS1 OMEGA bar code", 327712, "Cabinet Locate")
                    Dim y = Me.TxtBarCode.Focus()
                    Me.TxtBarCode.SelectAll()
                End If
            Else
                ' Stop branch: ends the search and returns the button, bar and beep period to
                ' their idle state.
                Me.m_RFIDReader.Actions.TagLocationing.Stop()
                Me.BtnLocate.Text = "Locate"
                Me.locating = False
                Me.VerticalProgressbar1.Value = 0
                ' Stops the beep timer so no beeps continue after the search ends; the next
                ' search's first reading starts it again whatever its period.
                Me.tmrEmitBeep.Change(-1, 100)
                Me.lastBeepFreq = GlobalVars.startBeepFreq
            End If

        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "btnLocate_Click", ex.ToString)
        End Try
    End Sub

    Private Function GetBarCodeGS1(bcStr As String) As OMEGA128
        Try

            ' Long scans are cut to 24 characters starting at index 2; for example, a 32-character
            ' scan keeps characters 2 through 25. Strings of 30 characters or fewer pass whole.
            If bcStr.Length > 30 Then
                bcStr = bcStr.Substring(2, 24)
            End If
            Me.currentBarCode = New OMEGA128(OMEGA128.FilterValues.Pallet, bcStr)
            If Me.currentBarCode IsNot Nothing Then
                Return Me.currentBarCode
            End If
            Return Nothing
        Catch ex As Exception
            ' A code that OMEGA128 rejects by throwing ends here, logged, and the Nothing below
            ' makes the caller show the invalid-code message.
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "GetBarCodeGS1", ex.ToString)
        End Try
        Return Nothing
    End Function

    Private Sub Events_ReadNotify(ByVal sendr As Object, ByVal earg As ReadEventArgs)
        Dim ted As TagData()
        Dim prop As TagData


        Const defaultBeepFreq As Integer = 268

        Dim iRSSI As Integer
        Dim iFreq As Integer
        Dim perc As Short

        Try
            ' Reader events come on a non-UI thread, so the call is re-posted to the form's thread
            ' before any control is touched.
            If Me.InvokeRequired Then
                Dim asyncResult As IAsyncResult = Me.BeginInvoke(New ReadNotifyHandler(AddressOf Events_ReadNotify), sendr, earg)
            Else
                'Retrieve all the tags that were read...
                ted = Me.m_RFIDReader.Actions.GetReadTags(500)

                For Each prop In ted
                    If prop.ContainsLocationInfo Then
                        ' Stopped while the reading is handled and enabled again afterwards, which
                        ' restarts its half-second countdown.
                        Me.TmrTagTimeout.Enabled = False

                        perc = prop.LocationInfo.RelativeDistance
                        iFreq = defaultBeepFreq
                        Me.VerticalProgressbar1.Value = perc

                        ' Maps distance to a beep period. For example, perc 0 gives 268, perc 50
                        ' gives 268 - 84 = 184, and perc 100 gives 268 - 168 = 100, so higher
                        ' values beep faster.
                        iRSSI = defaultBeepFreq - ((perc * 168) \ 100)
                        ' A reading equal to sameTargetReading switches to the fixed
                        ' sameTargetBeepFreq period. It restarts the timer on each such reading
                        ' and leaves lastBeepFreq unchanged.
                        If perc = GlobalVars.sameTargetReading Then
                            Me.tmrEmitBeep.Change(0, GlobalVars.sameTargetBeepFreq)
                        Else
                            ' The period never drops below startBeepFreq, whatever perc is.
                            If iRSSI < GlobalVars.startBeepFreq Then iRSSI = GlobalVars.startBeepFreq
                            ' Change with due time 0 beeps at once and restarts the cycle, so it
                            ' is called only when the period actually differs.
                            If Not Me.lastBeepFreq = iRSSI Then
                                Me.lastBeepFreq = iRSSI
                                Me.tmrEmitBeep.Change(0, iRSSI)
                            End If

                        End If
                        ' Restarts the timeout, so it ticks only once readings stop coming.
                        Me.TmrTagTimeout.Enabled = True
                    End If
                Next

            End If
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Text, "Events_ReadNotify", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Pass-through EventHandlers
    ''' </summary>
    Public Sub Events_StatusNotify(ByVal sender As Object, ByVal args As StatusEventArgs)
        Try
            If Me.InvokeRequired Then
                Dim asyncResult As IAsyncResult = Me.BeginInvoke(New StatusNotifyHandler(AddressOf Events_StatusNotify), sender, args)
            Else

                ' Each listed status type is matched but takes no action, and other types fall
                ' through the same way.
                Select Case args.StatusEventData.StatusEventType
                    Case STATUS_EVENT_TYPE.ACCESS_START_EVENT
                    Case STATUS_EVENT_TYPE.ACCESS_STOP_EVENT
                    Case STATUS_EVENT_TYPE.ANTENNA_EVENT
                    Case STATUS_EVENT_TYPE.BUFFER_FULL_EVENT
                    Case STATUS_EVENT_TYPE.BUFFER_FULL_WARNING_EVENT
                    Case STATUS_EVENT_TYPE.DISCONNECTION_EVENT
                    Case STATUS_EVENT_TYPE.GPI_EVENT
                    Case STATUS_EVENT_TYPE.HANDHELD_TRIGGER_EVENT
                    Case STATUS_EVENT_TYPE.INVENTORY_START_EVENT
                    Case STATUS_EVENT_TYPE.INVENTORY_STOP_EVENT
                End Select

            End If
        Catch ex As Exception
            Logger.AppLogger.LogMsgUncond(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Name, "Events_StatusNotify", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread once per period; each call plays the configured wave file
    ''' through the controller from InitAudio.
    ''' </summary>
    Private Sub tmrEmitBeep_Elapsed(ByVal state As Object)
        Try
            Me.AudioCtrl.PlayWaveFile(GlobalVars.beepWaveFile)

        Catch ex As Exception
            Logger.AppLogger.LogMsgUncond(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Name, "tmrEmitBeep_Elapsed", ex.ToString)
        End Try
    End Sub

    Private Sub tmrTagTimeout_Tick(sender As Object, e As EventArgs) Handles TmrTagTimeout.Tick
        Try
            ' Reached only when no location reading has restarted the timeout for half a second;
            ' stops beeping and resets the period and bar while the search itself keeps running.
            Me.TmrTagTimeout.Enabled = False
            Me.tmrEmitBeep.Change(-1, 100)
            Me.lastBeepFreq = GlobalVars.startBeepFreq
            Me.VerticalProgressbar1.Value = 0

        Catch ex As Exception
            Logger.AppLogger.LogMsgUncond(Logger.LogLevel.Error, "{0}.{1} exception: '{2}'.", Me.Name, "tmrTagTimeout_Tick", ex.ToString)
        End Try
    End Sub

#End Region

    Private Sub CloseMenuItem_Click(sender As Object, e As EventArgs) Handles CloseMenuItem.Click
        ' Closing runs OnClosing, which releases the reader, timer and audio.
        Me.Close()
    End Sub
End Class
End Namespace
