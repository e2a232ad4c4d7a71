Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.Logger
Imports App.Configuration

Namespace CabineTRACK_Mobile
    Partial Public Class frmProcess
        Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


#Region " Variables "

#End Region

#Region " Daily Tasks "
#End Region

#Region " Rework / Reject "

#End Region

#Region " Specific - Process "

#End Region


#Region " Methods - Process "

        ''' <summary>
        ''' This logs a Visibility observation for the scanned tag at the current station. When the
        ''' station has a printer, it also tries to print and route the tag.
        ''' </summary>
        Private Sub ProcessTagRead(ByVal r As OMEGA128, ByVal tid As String)
            Dim TagObs As TagObservation
            Try
                TagObs = New TagObservation(Now, CType(r, EPCEncoding), _
                                            LabelPrinting.CurrentStation.StationNum, tid, 0, 0, _
                                            CType(TagObservation.ObservationType.Visibility, TagObservation.ObservationType))
                If _hostControl.LogTagObservation(TagObs) = True Then
                    StatusLabel2.Text = "Tag Observed"
                    _secondarySound.Play()
                    Application.DoEvents()
                    AppLogger.LogMsg(LogLevel.Info, "{0}: {1} - {2}", Name, "Exception occured {0}", "Tag observed into " & LabelPrinting.CurrentStation.StationPrinter.Trim())
                    If LabelPrinting.CurrentStation.StationPrinter.Trim() <> String.Empty Then
                        Dim nextStation As String = String.Empty
                        ' PrintLabel takes no station or record argument, so both shared
                        ' properties are set before it is called.
                        LabelPrintJob.ActiveStation = LabelPrinting.CurrentStation
                        LabelPrintJob.CurrentRecord = _dailyRecord
                        ' Only a False result shows the "Send to" alert with nextStation and
                        ' starts PollTimer. A True result reports that there is no routing
                        ' information.
                        If LabelPrintJob.PrintLabel(nextStation) = False Then
                            AlertLabel.Text = String.Format("Send to {0} from {1}", nextStation, _currentTag.SerialNumber)
                            AlertPanel.Visible = True
                            PollTimer.Enabled = True
                            StatusLabel2.Text = "Ready for Scan"
                        Else
                            StatusLabel2.Text = "No routing information"
                        End If
                        ' DoEvents lets the alert and status text repaint before Sleep blocks the
                        ' UI thread for _clearScrnDisplay milliseconds.
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(_clearScrnDisplay)
                        ResetScreen()
                    Else
                        System.Threading.Thread.Sleep(_clearScrnDisplay)
                        ResetScreen()
                    End If
                Else
                    ' On failure the screen is not reset, and the OK/Cancel choice is not acted
                    ' on.
                    Dim res As MsgBoxResult = MsgBox("Failed to process scan " & _hostControl.LastErrorMessage, MsgBoxStyle.OkCancel, "Error")
                End If
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try

        End Sub

        ''' <summary>
        ''' This logs the pending rework, reject or remake action against _pendingTag2, using
        ''' _firstText as the tag id.
        ''' </summary>
        Private Sub OnObservationButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton3.Click
            Try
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
                TagObs = New TagObservation(Now, CType(_pendingTag2, EPCEncoding), _
                                            LabelPrinting.CurrentStation.StationNum, _firstText, 0, 0, _
                                            obsType)
                ' The reason code is set only when a rework reason has been chosen. Otherwise the
                ' observation keeps its default.
                If Not _reworkReason Is Nothing Then
                    TagObs.ReasonCode = _reworkReason.Why
                End If
                If _hostControl.LogTagObservation(TagObs) = True Then
                    StatusLabel2.Text = "Tag Observed"
                    _secondarySound.Play()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(_clearScrnDisplay)
                Else
                    Dim res As MsgBoxResult = MsgBox("Failed to process scan.", MsgBoxStyle.Exclamation, "Error")
                    _alertSound.Play()
                    Application.DoEvents()
                End If
                ' The screen is reset after both a logged and a failed observation.
                ResetScreen()
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

        Private Sub ApplyStationLabels()
            Dim x As String
            Dim ctrl1 As Control
            Try
                For Each x In LabelPrinting.DisplayItems
                    For Each ctrl1 In Controls
                        ' Each field has its own Try, so one failing control does not stop the
                        ' rest of the fields.
                        Try

                            ' Here & binds tighter than =, so this tests Name = "txt_" & x. Only
                            ' direct children of the form are searched, not controls inside
                            ' panels.
                            If ctrl1.Name = "txt_" & x = True Then
                                ctrl1.Text = New clsRFID_Daily.Cmds().GetValue(x, _dailyRecord)
                                ' The width allows 15 pixels per character, so a 10-character
                                ' value gives 150. An empty value gives a width of 0.
                                ctrl1.Width = ctrl1.Text.Length * 15
                            End If
                        Catch ex As Exception
                            AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Unable to locate object {0}", ex.ToString())
                        End Try
                    Next
                Next

            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Unable to reset display {0}", ex.ToString())
            End Try
        End Sub

        Private Sub ConfigureStationButtons()
            Try
                ' All three buttons are hidden first, so only the buttons whose station flags are
                ' set reappear. With no current station, the buttons keep their previous
                ' visibility.
                If Not LabelPrinting.CurrentStation Is Nothing Then
                    ActionButton2.Visible = False
                    FirstButton.Visible = False
                    ActionButton1.Visible = False
                    Dim sta As Station = LabelPrinting.CurrentStation
                    If sta.remake = True Then
                        ' FirstButton spans 30 to 260 across and 30 to 255 down, which overlaps
                        ' both small buttons placed at top 10. Remake is brought to front first,
                        ' so the rework and reject buttons stay on top of it.
                        FirstButton.Height = 225
                        FirstButton.Width = 230
                        FirstButton.Top = 30
                        FirstButton.Left = 30
                        FirstButton.Visible = True
                        FirstButton.BringToFront()
                    End If
                    If sta.rework = True Then
                        ActionButton1.Height = 65
                        ActionButton1.Width = 65
                        ActionButton1.Top = 10
                        ActionButton1.Left = 135
                        ActionButton1.Visible = True
                        ActionButton1.BringToFront()
                    End If

                    If sta.reject = True Then
                        ActionButton2.Height = 65
                        ActionButton2.Width = 65
                        ActionButton2.Top = 10
                        ActionButton2.Left = 220
                        ActionButton2.Visible = True
                        ActionButton2.BringToFront()
                    End If
                    sta = Nothing
                End If
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

        Private Sub HideActionButtons()
            Try
                FirstButton.Visible = False
                ActionButton1.Visible = False
                ActionButton2.Visible = False
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "Exception occured {0}", ex.ToString())
            End Try
        End Sub

#End Region

    End Class
End Namespace
