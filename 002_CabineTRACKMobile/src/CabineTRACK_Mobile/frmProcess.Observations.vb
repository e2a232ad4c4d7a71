' Records tag observations for the current station and adjusts the form to that station. A scan
' goes to ProcessTagRead, which logs a Visibility observation through _hostControl and, when the
' station has a printer, prints a label via LabelPrintJob and shows routing feedback. The rework,
' reject and remake buttons are shown by ConfigureStationButtons from the station's flags, and
' btnUpdate logs the chosen pending action. All paths share LabelPrinting.CurrentStation,
' _dailyRecord and the _clearScrnDisplay pause, and most finish by calling ResetScreen.
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.Logger
Imports App.Configuration

Namespace CabineTRACK_Mobile
    Partial Public Class frmProcess
        Inherits System.Windows.Forms.Form








#Region " Methods - Process "

        ''' <summary>
        ''' This logs a Visibility observation for the scanned tag at the current station. When the
        ''' station has a printer, it also tries to print and route the tag.
        ''' </summary>
        Private Sub ProcessTagRead(ByVal r As OMEGA128, ByVal tid As String)
            Dim TagObs As TagObservation
            Try
                ' Both numeric arguments are passed as zero here, as in the button handler.
                TagObs = New TagObservation(Now, r, _
                                            LabelPrinting.CurrentStation.StationNum, tid, 0, 0, _
                                            TagObservation.ObservationType.Visibility)
                ' On failure only a message box is shown, and the screen is not reset, so the
                ' operator still sees the failed scan.
                If _hostControl.LogTagObservation(TagObs) = True Then
                    lblMsg.Text = "Tag Observed"
                    _tagObservedSound.Play()
                    Application.DoEvents()
                    AppLogger.LogMsg(LogLevel.Info, "{0}: {1} - {2}", Name, "Exception occured {0}", "Tag observed into " & LabelPrinting.CurrentStation.StationPrinter.Trim())
                    ' A blank or all-space printer name skips printing, and the screen still
                    ' clears after the same pause.
                    If LabelPrinting.CurrentStation.StationPrinter.Trim() <> String.Empty Then
                        Dim nextStation As String = String.Empty
                        ' Station and daily record are assigned to the shared LabelPrintJob before
                        ' PrintLabel is called.
                        LabelPrintJob.ActiveStation = LabelPrinting.CurrentStation
                        LabelPrintJob.CurrentRecord = _dailyRecord
                        ' Only a False result shows the "Send to" alert with nextStation and
                        ' starts tmrMsg. A True result reports that there is no routing
                        ' information.
                        If LabelPrintJob.PrintLabel(nextStation) = False Then
                            lblError.Text = String.Format("Send to {0} from {1}", nextStation, _currentTag.SerialNumber)
                            pnlErrorMsg.Visible = True
                            tmrMsg.Enabled = True
                            lblMsg.Text = "Ready for Scan"
                        Else
                            lblMsg.Text = "No routing information"
                        End If
                        ' DoEvents lets the new label text paint before Sleep blocks the UI thread
                        ' for _clearScrnDisplay milliseconds.
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(_clearScrnDisplay)
                        ResetScreen()
                    Else
                        System.Threading.Thread.Sleep(_clearScrnDisplay)
                        ResetScreen()
                    End If
                Else
                    MsgBox("Failed to process scan " & _hostControl.LastErrorMessage, MsgBoxStyle.OkCancel, "Error")
                End If
            Catch ex As Exception
                ' Any exception is only logged, so ResetScreen is skipped and the display keeps
                ' its last state.
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try

        End Sub

        ''' <summary>
        ''' This logs the pending rework, reject or remake action against _pendingOmegaTag, using
        ''' _pendingTid as the tag id.
        ''' </summary>
        Private Sub OnObservationButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
            Try
                ' Visibility is the default when no known action is pending.
                Dim obsType As TagObservation.ObservationType = TagObservation.ObservationType.Visibility

                ' These are exact, case-sensitive matches. Any other value, including Nothing,
                ' keeps the observation type Visibility.
                If _pendingAction = "Rework" Then
                    obsType = TagObservation.ObservationType.Rework
                ElseIf _pendingAction = "Reject" Then
                    obsType = TagObservation.ObservationType.Reject
                ElseIf _pendingAction = "Remake" Then
                    obsType = TagObservation.ObservationType.Remake
                End If

                Dim TagObs As TagObservation
                TagObs = New TagObservation(Now, _pendingOmegaTag, _
                                            LabelPrinting.CurrentStation.StationNum, _pendingTid, 0, 0, _
                                            obsType)
                ' The reason code is attached whenever a rework reason exists, whatever the chosen
                ' observation type.
                If Not _reworkReason Is Nothing Then
                    TagObs.ReasonCode = _reworkReason.Why
                End If
                ' On success the pause keeps "Tag Observed" visible before the screen resets.
                If _hostControl.LogTagObservation(TagObs) = True Then
                    lblMsg.Text = "Tag Observed"
                    _tagObservedSound.Play()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(_clearScrnDisplay)
                Else
                    MsgBox("Failed to process scan.", MsgBoxStyle.Exclamation, "Error")
                    _alertSound.Play()
                    Application.DoEvents()
                End If
                ' Unlike ProcessTagRead, the screen is reset after both a logged and a failed
                ' observation.
                ResetScreen()
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Fills each display label with its value from _dailyRecord and sizes it to fit. A control
        ''' matches when its name is gcLabel_ID_Prefix followed by a display item name.
        ''' </summary>
        Private Sub ApplyStationLabels()
            Dim x As String
            Dim ctrl1 As Control
            Try
                For Each x In LabelPrinting.DisplayItems
                    For Each ctrl1 In Controls
                        Try

                            ' Only direct children of the form are searched, not controls inside
                            ' panels.
                            If ctrl1.Name = gcLabel_ID_Prefix & x Then
                                ' A new Cmds instance is created for each matching control to read
                                ' the item value.
                                ctrl1.Text = New clsRFID_Daily.Cmds().GetValue(x, _dailyRecord)
                                ' Width is a fixed 15 pixels per character, so a 5-character value
                                ' gives a 75-pixel label.
                                ctrl1.Width = ctrl1.Text.Length * 15
                            End If
                        Catch ex As Exception
                            ' A failure on one control is logged and the scan moves on to the next
                            ' control.
                            AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Unable to locate object {0}", ex.ToString())
                        End Try
                    Next
                Next

            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Unable to reset display {0}", ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Shows only the action buttons the current station allows and lays them out.
        ''' </summary>
        Private Sub ConfigureStationButtons()
            Try
                ' With no current station, the buttons keep whatever visibility they had.
                If Not LabelPrinting.CurrentStation Is Nothing Then
                    ' All three are hidden first, so a button disabled for this station does not
                    ' stay visible from an earlier one.
                    btnReject.Visible = False
                    btnRemake.Visible = False
                    btnRework.Visible = False
                    Dim sta As Station = LabelPrinting.CurrentStation
                    If sta.remake = True Then
                        ' btnRemake spans 30 to 260 across and 30 to 255 down, which overlaps
                        ' both small buttons placed at top 10. Remake is brought to front first,
                        ' so the rework and reject buttons stay on top of it.
                        btnRemake.Height = 225
                        btnRemake.Width = 230
                        btnRemake.Top = 30
                        btnRemake.Left = 30
                        btnRemake.Visible = True
                        btnRemake.BringToFront()
                    End If
                    If sta.rework = True Then
                        ' Rework covers 135 to 200 across and 10 to 75 down.
                        btnRework.Height = 65
                        btnRework.Width = 65
                        btnRework.Top = 10
                        btnRework.Left = 135
                        btnRework.Visible = True
                        btnRework.BringToFront()
                    End If

                    If sta.reject = True Then
                        ' Reject covers 220 to 285 across, leaving a 20-pixel gap after rework at
                        ' the same height.
                        btnReject.Height = 65
                        btnReject.Width = 65
                        btnReject.Top = 10
                        btnReject.Left = 220
                        btnReject.Visible = True
                        btnReject.BringToFront()
                    End If
                    sta = Nothing
                End If
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Hides the three action buttons without touching their size or position.
        ''' </summary>
        Private Sub HideActionButtons()
            Try
                btnRemake.Visible = False
                btnRework.Visible = False
                btnReject.Visible = False
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

#End Region

    End Class
End Namespace
