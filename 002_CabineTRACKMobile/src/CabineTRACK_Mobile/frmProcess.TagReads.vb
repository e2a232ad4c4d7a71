Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.CabineTRACK.Omega.OMEGA128
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Logger
Imports System.Media
Imports App.Configuration

Namespace CabineTRACK_Mobile
Partial Public Class frmProcess
    Inherits System.Windows.Forms.Form


    Private Sub ProcessTagReads(ByVal mReader As LLRPControl, ByVal MyTagReadData As List(Of LLRPControl.TagActivity))
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke queues this same handler on the UI thread with the same list
                ' reference and returns at once, so only the UI-thread pass does any work.
                Me.BeginInvoke(New LLRPControl.RFIDTagsReadDelegate(AddressOf ProcessTagReads), mReader, MyTagReadData)
            Else
                Dim strTag As String = String.Empty
                Dim blnNewTagRead As Boolean = True
                Dim listuniqueTags As New List(Of LLRPControl.TagActivity)()

                'insert the tags into a work list
                'add the tag to the list if it doesn't exist
                If MyTagReadData.Count > 0 Then
                    ' Keeps one entry per SerializedTIDString, in first-seen order. For example,
                    ' reads A, A, B give A, B. The flag is reset after each read so the next one
                    ' starts out as new.
                    For Each uniquetag In MyTagReadData
                        If listuniqueTags IsNot Nothing AndAlso listuniqueTags.Count > 0 Then
                            For Each addeduniquetag In listuniqueTags
                                If addeduniquetag.SerializedTIDString = uniquetag.SerializedTIDString Then
                                    blnNewTagRead = False
                                    Exit For
                                End If
                            Next
                            If blnNewTagRead Then
                                listuniqueTags.Add(uniquetag)
                            End If
                            blnNewTagRead = True
                        ElseIf listuniqueTags IsNot Nothing Then
                            listuniqueTags.Add(uniquetag)
                        End If
                    Next
                End If
                ' When more than one distinct tag answers, the batch is not processed at all. Only
                ' the warning is shown, and the alert panel and tmrMsg stay on until the screen
                ' is reset.
                If listuniqueTags.Count > 1 Then
                    Me.SetReadingTag(True)
                    ' The count in the alert message is the raw number of reads, including
                    ' duplicates, not the number of distinct tags.
                    lblMsg.Text = My.Resources.PROMPT_MULTI_TAG_READ
                    _alertSound.Play()
                    Application.DoEvents()
                    lblError.Text = String.Format(My.Resources.PROMPT_MULTI_TAG_WARNING_MSG, MyTagReadData.Count.ToString)
                    Me.pnlErrorMsg.Visible = True
                    Me.tmrMsg.Enabled = True
                    Exit Sub
                Else
                    For Each objTagActivity In listuniqueTags
                        If objTagActivity Is Nothing Then Continue For

                        'Tag string
                        strTag = String.Empty

                        ' If reading the TID throws, only this entry is skipped and the rest of
                        ' the batch goes on.
                        Try
                            If Not String.IsNullOrEmpty(objTagActivity.SerializedTIDString) Then
                                strTag = objTagActivity.SerializedTIDString
                            Else
                                strTag = String.Empty
                            End If
                        Catch ex As Exception
                            'bypass
                            Continue For
                        End Try

                        ' _lastTid holds the last TID acted on, so repeated reads of the same
                        ' tag are ignored until another tag is read. Reads with a blank TID are
                        ' ignored too.
                        If (Me._lastTid <> strTag) And (strTag.Trim <> String.Empty) Then
                            Me._lastTid = strTag

                            Me.tmrClearLastTag.Enabled = True

                            'Reset the current tag record object
                            Me._currentTag = Nothing

                            Try
                                ' A conversion that throws is swallowed and treated as an invalid
                                ' tag.
                                Me._currentTag = TryConvertTagHexToOMEGA128(objTagActivity.EPCTag.GetHexStringFull)
                            Catch ex As Exception
                                'just bypass
                            End Try

                            ' Only a tag that converts to OMEGA128 gets the read sound and the
                            ' daily-record lookup.
                            If Not Me._currentTag Is Nothing Then
                                Call Me.SetReadingTag(True)

                                Try
                                    Me._tagReadSound.Play()
                                    Me.lblMsg.Text = My.Resources.PROMPT_OMEGA_TAG
                                    Windows.Forms.Application.DoEvents()
                                Catch ex As Exception

                                End Try

                                'Retrieve the daily record for this cabinet
                                If Me._hostControl.GetDailyRecord(Me._currentTag.SerialNumber, strTag, Me._dailyRecord) Then

                                    Call Me.ClearInputControls()
                                    Call Me.ApplyStationLabels()

                                    ' The UI is flushed twice so the cleared controls and station
                                    ' labels are drawn before the UI thread blocks in the 750 ms
                                    ' pause.
                                    Windows.Forms.Application.DoEvents()
                                    Windows.Forms.Application.DoEvents()

                                    'If load mode is selected, skip this block of code.
                                    If LabelPrinting.CurrentStation.StationNum <> StationNumber.Loading Then

                                        'check if the tag is empty (new)
                                        If (String.IsNullOrEmpty(Me._dailyRecord.tag_id.Trim)) Then
                                            'New TAG:  display error     
                                            Me.lblError.Text = String.Format(My.Resources.PROMPT_OMEGA_TAG_ERROR, Me._currentTag.SerialNumber)
                                            ' Every alert path shows the panel and enables
                                            ' tmrMsg. ResetScreen is where both are turned off
                                            ' again.
                                            Me.pnlErrorMsg.Visible = True
                                            Me.tmrMsg.Enabled = True

                                            'play sound
                                            Me._alertSound.Play()

                                            'flush display
                                            Windows.Forms.Application.DoEvents()

                                        Else

                                            'check if the tag is E
                                            If (Me._dailyRecord.tag_id <> strTag) Then
                                                'TAG Mismatch. Display Error
                                                Me.lblError.Text = String.Format(My.Resources.PROMPT_TAG_MISMATCH, Me._currentTag.SerialNumber)
                                                ' The emptiness test trims tag_id, but this
                                                ' comparison does not. A tag_id with padding
                                                ' therefore counts as a mismatch.
                                                Me.pnlErrorMsg.Visible = True
                                                Me.tmrMsg.Enabled = True

                                                'play sound
                                                Me._alertSound.Play()

                                                'flush display
                                                Windows.Forms.Application.DoEvents()
                                            Else
                                                'Need to insert a brief pause here or else the control unit will complain that the host sent two commands, back-to-back. The control unit requires a second to process a request before it can accept another 

                                                Threading.Thread.Sleep(750)

                                                ' Clears pending state before each action, so a tag
                                                ' from an earlier scan is never carried into this
                                                ' one. CheckIn and the default case leave these
                                                ' fields empty.
                                                Me._pendingOmegaTag = Nothing
                                                Me._pendingTid = String.Empty
                                                Me._pendingAction = String.Empty

                                                'Take different actions based on process mode
                                                Select Case LabelPrinting.CurrentAction
                                                    ' Load, Paint and Shipping hold the tag, TID and
                                                    ' title in the pending fields before
                                                    ' InitializeProcess. CheckIn goes straight to
                                                    ' ProcessOmegaRequest.
                                                    Case LabelPrinting.ScanAction.Remake

                                                        'control process (checkout)
                                                        Me.lblMsg.Text = My.Resources.PROCESS_TITLE_OUT_ROT

                                                        'Set operable object
                                                        Me._pendingOmegaTag = Me._currentTag
                                                        Me._pendingTid = strTag

                                                        Me._pendingAction = My.Resources.PROCESS_TITLE_OUT_ROT
                                                        Call Me.InitializeProcess(My.Resources.PROCESS_TITLE_OUT_ROT)

                                                    Case LabelPrinting.ScanAction.Rework

                                                        'control process (Paint)
                                                        Me.lblMsg.Text = My.Resources.PROCESS_TITLE_PAINT

                                                        'Set operable object
                                                        Me._pendingOmegaTag = Me._currentTag
                                                        Me._pendingTid = strTag

                                                        Me._pendingAction = My.Resources.PROCESS_TITLE_PAINT
                                                        Call Me.InitializeProcess(My.Resources.PROCESS_TITLE_PAINT)

                                                    Case LabelPrinting.ScanAction.Reject

                                                        'control process (Shipping)
                                                        Me.lblMsg.Text = My.Resources.PROCESS_TITLE_SHIPPING

                                                        'Set operable object
                                                        Me._pendingOmegaTag = Me._currentTag
                                                        Me._pendingTid = strTag

                                                        Me._pendingAction = My.Resources.PROCESS_TITLE_SHIPPING
                                                        Call Me.InitializeProcess(My.Resources.PROCESS_TITLE_SHIPPING)

                                                    Case LabelPrinting.ScanAction.RegularScan

                                                        'control process (In)
                                                        Call Me.ProcessOmegaRequest(Me._currentTag, strTag)

                                                    Case Else

                                                        'unable to support yet
                                                        Me.tmrMsg.Enabled = True
                                                        ' Any action not listed is handled the same way as
                                                        ' CheckIn, but with tmrMsg switched on first.
                                                        Call Me.ProcessOmegaRequest(Me._currentTag, strTag)
                                                End Select
                                            End If
                                        End If
                                    Else

                                        'check if the tag is empty (new)
                                        If (String.IsNullOrEmpty(Me._dailyRecord.tag_id.Trim)) Then
                                            'New TAG:  display error     
                                            Me.lblError.Text = String.Format(My.Resources.PROMPT_OMEGA_TAG_ERROR, Me._currentTag.SerialNumber)
                                            ' At the loading station only new and mismatched tags
                                            ' are reported. A matching tag ends with no alert and
                                            ' no action started.
                                            Me.pnlErrorMsg.Visible = True
                                            Me.tmrMsg.Enabled = True

                                            'play sound
                                            Me._alertSound.Play()

                                            'flush display
                                            Windows.Forms.Application.DoEvents()

                                        ElseIf (Me._dailyRecord.tag_id <> strTag) Then
                                            'TAG Mismatch. Display Error
                                            Me.lblError.Text = String.Format(My.Resources.PROMPT_TAG_MISMATCH, Me._currentTag.SerialNumber)
                                            Me.pnlErrorMsg.Visible = True
                                            Me.tmrMsg.Enabled = True

                                            'play sound
                                            Me._alertSound.Play()

                                            'flush display
                                            Windows.Forms.Application.DoEvents()
                                        End If
                                    End If
                                Else

                                    'TAG Not Found
                                    Me.lblError.Text = String.Format(My.Resources.PROMPT_MSG_DATA_NOT_RETRIEVED, Me._currentTag.SerialNumber)
                                    Me.pnlErrorMsg.Visible = True
                                    Me.tmrMsg.Enabled = True

                                    'play a tag read and status (error) beep
                                    Me._alertSound.Play()

                                    'flush display
                                    Windows.Forms.Application.DoEvents()

                                End If
                            Else

                                Me.lblError.Text = My.Resources.PROMPT_TAG_NOT_VALID
                                Me.pnlErrorMsg.Visible = True
                                Me.tmrMsg.Enabled = True

                                'play sound
                                Me._alertSound.Play()

                                'flush display
                                Windows.Forms.Application.DoEvents()
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any other exception is logged and swallowed, and the reads after the failing one in
            ' this batch are not processed.
            AppLogger.LogMsgUncond(LogLevel.Error, CabineTRACK_Mobile_BAK.cModule, Me.Name, "[modProcess] Error occurred in handleQueueDelegate method. More Information:{0}", ex.ToString)
        End Try
    End Sub


#Region "*************************************** Helper Methods "

    ''' <summary>
    ''' Each tick swaps the status label between LimeGreen with black text and DarkGreen with white
    ''' text. If it starts in any other color, the first tick sets LimeGreen.
    ''' </summary>
    Private Sub ToggleIndicatorColor(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFlash.Tick
        Try
            If lblReaderStatus.BackColor = Color.LimeGreen Then
                lblReaderStatus.BackColor = Color.DarkGreen
                lblReaderStatus.ForeColor = Color.White

            Else
                lblReaderStatus.BackColor = Color.LimeGreen
                lblReaderStatus.ForeColor = Color.Black

            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, CabineTRACK_Mobile_BAK.cModule, Me.Name, "[modProcess.testsound] Error occurred. Error:{0}", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to the waiting-for-scan state: alert hidden, inputs cleared, tmrMsg
    ''' off and scan action unassigned.
    ''' </summary>
    Private Sub ResetScreen()
        Try
            'reset
            Me.pnlErrorMsg.Visible = False

            'set the form text
            Me.Text = String.Format(Me.Tag.ToString, LabelPrinting.ReportPrefix)

            Call Me.ClearInputControls()
            Me.tmrMsg.Enabled = False

            'notify user
            Me.lblMsg.Text = My.Resources.PROMPT_SCAN

            'always switch the scan action back to the unassigned value for a fresh start
            LabelPrinting.CurrentAction = LabelPrinting.ScanAction.None

            ' At the loading station all three buttons are re-enabled before the button groups are
            ' shown. Other stations let ConfigureStationButtons decide.
            If LabelPrinting.CurrentStation.StationNum = StationNumber.Loading Then

                Me.btnReject.Enabled = True
                Me.btnRemake.Enabled = True
                Me.btnRework.Enabled = True

                ' Hiding before showing makes the action buttons start from a known hidden state.
                Call Me.HideActionButtons()
                Call Me.ShowActionButtons()
                Call Me.ShowNavButtons()
                Call Me.ShowPrintButtons()
            Else

                Call Me.ConfigureStationButtons()
                Call Me.ShowActionButtons()
                Call Me.ShowNavButtons()
                Call Me.ShowPrintButtons()

            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, CabineTRACK_Mobile_BAK.cModule, Me.Name, "[modProcess.resetTagReadFXns] Error occurred. Error:{0}", ex.ToString)
        End Try
    End Sub
#End Region
End Class
End Namespace
