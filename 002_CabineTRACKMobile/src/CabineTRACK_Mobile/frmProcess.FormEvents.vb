' Partial form code that wires up the hardware trigger, RFID reader and sounds when the form
' loads, and tears the reader down when it closes. Loading registers a model factory, claims a
' trigger, optionally subscribes to its stage-2 notifications, prepares labels and antenna
' settings, starts the reader, then loads three sound players and resets the screen. Closing stops
' the reader and polls until it halts, escalating to a forced shutdown and finally dropping the
' controller reference. Both handlers log any exception and swallow it, so a failure never
' propagates out of the event.
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Imports System.Threading
Imports System.IO
Imports System.Text

Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.RFID
Imports RenleTro.RFID.Motorola
Imports RenleTro.RFID.EPCglobal


Imports Symbol.ResourceCoordination
Imports Symbol.Audio


Imports System.Media

Imports App.Configuration

Namespace CabineTRACK_Mobile
Partial Public Class frmProcess
    Inherits System.Windows.Forms.Form


#Region "Properties"

    ''' <summary>
    ''' Plain pass-through to _hostControl with no checks; after the form closes, the closing
    ''' handler has cleared the field, so the getter returns Nothing.
    ''' </summary>
    Public Property HostControl() As RenleTro.CabineTRACK.Omega.HostControl
        Get
            Return _hostControl
        End Get
        Set(ByVal value As RenleTro.CabineTRACK.Omega.HostControl)
            _hostControl = value
        End Set
    End Property

    ''' <summary>
    ''' Stores and returns the integer without validation or side effects.
    ''' </summary>
    Public Property ClearScrnDisplay() As Integer
        Get
            Return _clearScrnDisplay
        End Get
        Set(ByVal value As Integer)
            _clearScrnDisplay = value
        End Set
    End Property

#End Region


#Region "Form Events"

#Region "Form Closing"

    ''' <summary>
    ''' Performs Form Closing event actions
    ''' </summary>
    ''' <param name="sender">The object that raises this event.</param>
    ''' <param name="e">An object representing the arguments.</param>
    ''' <remarks>Need to be careful here; do not access variables
    ''' that persist after app end. If application crashes, the cleanup will not get called.</remarks>
    Private Sub HandleFormClosing(ByVal sender As Object, _
                                  ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Cancel is never set, so the close always proceeds, even when cleanup throws and is only
        ' logged.
        Try

            ' The counter starts at a table value and advances by a fixed table step on each
            ' polling pass; it decides when to force shutdown and when to give up waiting.
            Dim tShutdownCount As Short = CShort(NumberTable.Literals(3952))

            ' Both timer Enabled flags, like the SetReadingTag argument below, come from comparing
            ' a table value with zero.
            tmrMsg.Enabled = NumberTable.Literals(3956) <> 0
            tmrFlash.Enabled = NumberTable.Literals(3960) <> 0

            If _llrpControl IsNot Nothing Then

                ' Tag-reading state is changed only while the controller reports a connection.
                If _llrpControl.IsConnected Then SetReadingTag(NumberTable.Literals(3964) <> 0)

                If _llrpControl.IsRunning Then
                    StopReader()
                End If

                ' Each pass sleeps, then advances the counter. Once the counter reaches the first
                ' threshold, Shutdown is called again on every later pass. Once it reaches the
                ' second threshold, the loop stops waiting, so closing cannot hang indefinitely as
                ' long as the step moves the counter toward the thresholds.
                Do While _llrpControl.IsRunning


                    Thread.Sleep(NumberTable.Literals(3968))

                    tShutdownCount = CShort(tShutdownCount + NumberTable.Literals(3972))

                    If (tShutdownCount >= NumberTable.Literals(3976)) Then

                        'Forcefully shutdown processes
                        _llrpControl.Shutdown()
                    End If

                    If (tShutdownCount >= NumberTable.Literals(3980)) Then
                        ' Exit Do is required after clearing the reference, because the loop
                        ' condition would otherwise dereference Nothing and throw.
                        _llrpControl = Nothing
                        Exit Do
                    End If
                Loop
            End If

            If _hostControl IsNot Nothing Then
                _hostControl = Nothing
            End If

        Catch ex As Exception
            ' The array size and slot indices come from the table; the slots hold the form name, a
            ' context string and the full exception text.
            Dim logArgs As Object() = New Object(NumberTable.Literals(3988) - 1) {}
            logArgs(NumberTable.Literals(3992)) = Me.Name
            logArgs(NumberTable.Literals(3996)) = StringTable.GetString(7109)
            logArgs(NumberTable.Literals(4000)) = ex.ToString()
            AppLogger.LogMsgUncond(CType(NumberTable.Literals(3984), LogLevel), _
            StringTable.GetString(2084), logArgs)
        End Try
    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' Performs Form Load event actions
    ''' </summary>
    ''' <param name="sender">The object that raises this event.</param>
    ''' <param name="e">An object representing the arguments.</param>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any load failure is logged and swallowed, and whatever steps ran before the exception
        ' remain in effect.
        Try

            'Register Omega 128 model
            RenleTro.CabineTRACK.Omega.OMEGA128Factory.Register()

            ' The trigger wraps one entry of AvailableTriggers, chosen by a table index.
            _trigger = New Trigger(TriggerDevice.AvailableTriggers(NumberTable.Literals(4004)))        'Get Exclusive dibs on Trigger!!!

            ' When IsExclusive is True, Exit Try skips everything below: labels, antennas, reader
            ' start, sounds and ResetScreen.
            If (_trigger.IsExclusive) Then

                AppLogger.LogMsg(CType(NumberTable.Literals(4008), LogLevel), StringTable.GetString(1764), _
                    New Object(NumberTable.Literals(4012) - 1) {})
                Exit Try
            End If

            ' OnTriggerStateChanged is attached only when stage 2 is supported and not already in
            ' use; the other two cases just log.
            If (_trigger.IsStage2Supported) Then

                If (_trigger.IsStage2InUse) Then

                    AppLogger.LogMsg(CType(NumberTable.Literals(4016), LogLevel), _
                        StringTable.GetString(1865), _
                        New Object(NumberTable.Literals(4020) - 1) {})
                Else

                    AppLogger.LogMsg(CType(NumberTable.Literals(4024), LogLevel), StringTable.GetString(1946), _
                        New Object(NumberTable.Literals(4028) - 1) {})

                    AddHandler _trigger.Stage2Notify, _
                        AddressOf OnTriggerStateChanged

                End If

            Else
                AppLogger.LogMsg(CType(NumberTable.Literals(4032), LogLevel), _
                    StringTable.GetString(2001), _
                    New Object(NumberTable.Literals(4036) - 1) {})
            End If

            BuildStationLabels()
            ' The enabled antenna positions are parsed from the EnabledAntennas setting string.
            _antennaEnabled = GlobalFunctions.GetAntennaPositionsFromString(My.Settings.EnabledAntennas)

            ' The status label is set to red with white text before StartReader runs.
            lblReaderStatus.BackColor = Color.Red
            lblReaderStatus.ForeColor = Color.White

            StartReader()

            ' Sound files resolve against the LabelPrinting directory; if any constructor throws,
            ' the later players and ResetScreen are skipped.
            _tagReadSound = New SoundPlayer(Path.Combine(LabelPrinting.GetDirectoryPath(), StringTable.GetString(2053)))
            _tagObservedSound = New SoundPlayer(Path.Combine(LabelPrinting.GetDirectoryPath(), StringTable.GetString(7146)))
            _alertSound = New SoundPlayer(Path.Combine(LabelPrinting.GetDirectoryPath(), StringTable.GetString(7173)))
            ResetScreen()

        Catch ex As Exception
            Dim logArgs As Object() = New Object(NumberTable.Literals(4044) - 1) {}
            logArgs(NumberTable.Literals(4048)) = Me.Name
            logArgs(NumberTable.Literals(4052)) = StringTable.GetString(7194)
            logArgs(NumberTable.Literals(4056)) = ex.ToString()
            AppLogger.LogMsgUncond(CType(NumberTable.Literals(4040), LogLevel), _
            StringTable.GetString(2084), logArgs)
        End Try
    End Sub

#End Region

#End Region


End Class
End Namespace
