' Connects the form to the RFID reader through an LLRP control and shows reader and host
' connection state on screen. StartReader creates the control if needed, enables antenna ports 1
' and 2, attaches the status, connection and tag-read handlers, then starts it; StopReader shuts
' it down and detaches those handlers. Connection events are moved onto the UI thread, recolour
' the reader label and then call UpdateConnectionStatus, which recolours the host label and
' reports the combined station flag to the host. A trigger press re-applies only the enabled
' antennas before reading starts, and a release stops reading.
#Region " Imports "

Imports RenleTro.Logger
Imports RenleTro.RFID.Motorola.LLRP
Imports RenleTro.CabineTRACK.Omega
Imports Symbol.ResourceCoordination
Imports App.Configuration

#End Region ' Imports

Namespace CabineTRACK_Mobile

Partial Public Class frmProcess
    Inherits System.Windows.Forms.Form


#Region " AddCaptionLabel / AddFieldLabel "

    ''' <summary>
    ''' Rows are 1-based and 30 pixels apart, below lblHostStatus and lblMsg: row 1 sits directly
    ''' under them, row 3 sits 60 pixels lower. The control name is built from the raw text, before
    ''' spacing is stripped.
    ''' </summary>
    Private Sub AddCaptionLabel(ByRef sControl As Label, ByVal sText As String, ByVal nRow As Integer)
        Try
            With sControl
                .Name = "Control_" + sText
                .Font = New Drawing.Font(gControlFontName, 12, FontStyle.Regular)

                ' Each pair of spaces is replaced as a unit, so a run of three spaces still leaves
                ' one.
                sText = sText.Replace(Space(2), gEmptyString)
                sText = sText.Replace(vbTab, gEmptyString)

                .Text = sText.Trim + gNonEmptySpace
                ' Width is estimated at 15 pixels per character, counting the appended
                ' gNonEmptySpace, so a 6-character caption plus one trailing character gets 105
                ' pixels.
                .Width = .Text.Length * 15

                .Top = (nRow - 1) * 30 + lblHostStatus.Height + lblMsg.Height
            End With

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "CreateControlSet", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Field rows are 20 pixels apart, not 30 like captions, so field row n does not line up with
    ''' caption row n unless both are 1. Text starts blank.
    ''' </summary>
    Private Sub AddFieldLabel(ByRef sControl As Label, ByVal sName As String, _
                              ByVal nRow As Integer, ByVal nLeft As Integer)
        Try
            With sControl
                .Name = gcLabel_ID_Prefix + sName
                .Font = New Drawing.Font(gControlFontName, 9, FontStyle.Regular)
                .Left = nLeft + 5
                .Top = (nRow - 1) * 20 + lblHostStatus.Height + lblMsg.Height
                .Text = gEmptyString
                ' Stretches the label to 2 pixels short of the form's right edge, whatever nLeft
                ' is.
                .Width = Me.Width - .Left - 2
            End With

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "CreateControlSet2", ex.ToString)
        End Try
    End Sub

#End Region ' AddCaptionLabel / AddFieldLabel

#Region " UpdateConnectionStatus "

    Private Sub UpdateConnectionStatus()
        Dim cHostStatus As Boolean = False
        Try
            ' With no host control the host is shown as not connected and nothing is reported.
            If _hostControl IsNot Nothing Then
                cHostStatus = _hostControl.IsConnected
            End If

            '..Set the display status.
            Dim sConnectionStatus As String = String.Format(gStatusFormat, If(cHostStatus, gConnected, gNotConnected))
            lblHostStatus.Text = sConnectionStatus
            lblHostStatus.ForeColor = If(cHostStatus, Drawing.Color.Black, Drawing.Color.White)
            lblHostStatus.BackColor = If(cHostStatus, Drawing.Color.LimeGreen, Drawing.Color.Red)

            '..Update the host with device status.
            If _hostControl IsNot Nothing Then
                ' The station flag sent to the host is true only when the reader
                ' (_readerConnected) and the host are both connected.
                If _readerConnected = True And _hostControl.IsConnected = True Then
                    _stationEnabled = True
                Else
                    _stationEnabled = False
                End If

                ' Sends the combined station flag together with the host and reader states it was
                ' derived from.
                _hostControl.SetStationStatus(_stationEnabled, _hostControl.IsConnected, _readerConnected)
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "UpdateConnectionStatus", ex.ToString)
        End Try
    End Sub

#End Region ' UpdateConnectionStatus

#Region " Event Handlers "

    Private Sub OnTriggerStateChanged(ByVal sender As Object, ByVal e As TriggerEventArgs)
        Try
            Select Case e.NewState

                Case TriggerState.Pressed
                    _triggerPressed = True

                    If _llrpControl IsNot Nothing Then

                        ' Clearing first means only the ports switched on in _antennaEnabled stay
                        ' configured; index 0 maps to LLRP port 1 and index 1 to port 2.
                        _llrpControl.ClearAntennaConfiguration()

                        '..Set RP antenna ports as configured.
                        For nAntennaPort As Integer = 0 To 1
                            If _antennaEnabled(nAntennaPort) Then
                                _llrpControl.SetAntennaConfiguration(nAntennaPort + 1, My.Settings.InventoryTxPower_dBm, 0)
                            End If
                        Next

                        ' Reading starts only when a control exists, though _triggerPressed is set
                        ' either way.
                        SetReadingTag(True)

                    End If

                Case TriggerState.Released
                    If _llrpControl IsNot Nothing Then
                        SetReadingTag(False)
                    End If

                    ' Cleared after reading is stopped, so it stays true while
                    ' SetReadingTag(False) runs.
                    _triggerPressed = False

            End Select

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "TriggerEvent", ex.ToString)
        End Try
    End Sub

#End Region ' Event Handlers

#Region " StartReader() "

    Private Sub StartReader()
        Try
            If _llrpControl Is Nothing Then
                ' Created once and reused on later starts, since StopReader keeps the instance.
                _llrpControl = New LLRPControl("RPHost")
            End If

            ' Startup enables both ports at the configured power, whatever _antennaEnabled holds;
            ' a trigger press narrows this later.
            _llrpControl.ClearAntennaConfiguration()
            AppLogger.LogMsg(LogLevel.Info, "RP Power DBM [{0}]", My.Settings.InventoryTxPower_dBm.ToString, " dbm")

            '..Set RP antenna ports as configured.
            _llrpControl.SetAntennaConfiguration(1, My.Settings.InventoryTxPower_dBm, 0)
            _llrpControl.SetAntennaConfiguration(2, My.Settings.InventoryTxPower_dBm, 0)

            '..Set up device event handlers.
            AddHandler _llrpControl.StatusChange, AddressOf HandleStatusChange
            AddHandler _llrpControl.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
            AddHandler _llrpControl.RFIDTagsRead, AddressOf ProcessTagReads
            ' Handlers are attached before Start so the first connection and status events reach
            ' the form.
            _llrpControl.Start()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "RPControl_ConnectSetup", ex.ToString)
        End Try
    End Sub

#End Region ' StartReader

#Region " StopReader "

    Private Sub StopReader()
        Try
            If _llrpControl IsNot Nothing Then
                ' Handlers are removed only after shutdown returns, so events raised during
                ' shutdown still reach the form.
                _llrpControl.ShutdownWithWait(5000)

                '..Remove RP event handlers.
                RemoveHandler _llrpControl.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
                RemoveHandler _llrpControl.StatusChange, AddressOf HandleStatusChange
                RemoveHandler _llrpControl.RFIDTagsRead, AddressOf ProcessTagReads
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "RPControl_ShutdownCleanup", ex.ToString)
        End Try
    End Sub

#End Region ' StopReader

#Region " OnConnectionStatusChanged() "

    Private Sub OnConnectionStatusChanged(ByVal isConnected As Boolean)
        Try
            ' LLRP events can arrive on another thread; BeginInvoke queues this same method on the
            ' UI thread and returns at once, and the queued call passes this check and updates the
            ' labels.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.ConnectionStatusChangedDelegate(AddressOf OnConnectionStatusChanged), New Object() {isConnected})
                Return
            End If

            If isConnected Then
                _readerConnected = True

                '..Set the display status.
                lblReaderStatus.BackColor = Drawing.Color.LimeGreen
                lblReaderStatus.ForeColor = Drawing.Color.Black
            Else
                _readerConnected = False

                '..Set the display status.
                lblReaderStatus.BackColor = Drawing.Color.Red
                lblReaderStatus.ForeColor = Drawing.Color.White
            End If

            '..Update the host for any device and station status changes.
            UpdateConnectionStatus()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, gErrorLogFmt, Me.Name, "RPConnectionStatusChanged", ex.ToString)
        End Try
    End Sub

#End Region ' OnConnectionStatusChanged

End Class

End Namespace
