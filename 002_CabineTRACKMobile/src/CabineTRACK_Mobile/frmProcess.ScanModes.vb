' Handlers for the form's scan modes and for confirming a tag read. Each mode button sets the form
' title, clears the label controls, resets the buttons, stores LabelPrinting.CurrentAction and
' prompts for a scan. When a tag is read, ProcessOmegaRequest checks the station and the daily
' record's user_def5 result to decide whether an inspector must confirm with a code. After that
' check it either passes the read to ProcessTagRead or resets the screen. ShowReasonWhyDialog then
' gathers the rework reason into _reworkReason. The methods share _dailyRecord, _hostControl and
' _reworkReason.
Imports RenleTro.Logger
Imports RenleTro.CabineTRACK.Omega
Imports App.Configuration

Namespace CabineTRACK_Mobile

Partial Public Class frmProcess
    Inherits System.Windows.Forms.Form


#Region " Buttons/Menu Item Handlers "

    ''' <summary>
    ''' Blanks each control whose name is the label prefix plus a DisplayItems entry, then restores
    ''' the action, navigation and station buttons; errors are logged rather than rethrown.
    ''' </summary>
    Private Sub ClearInputControls()
        Dim textboxName As String

        Try
            'clear old text form labels
            If LabelPrinting.DisplayItems IsNot Nothing Then
                For Each textboxName In LabelPrinting.DisplayItems
                    ' Me.Controls holds only the form's direct children, so matching controls
                    ' inside containers are not cleared.
                    For Each ctrl As Control In Me.Controls
                        If ctrl.Name = (gcLabel_ID_Prefix & textboxName) Then ctrl.Text = String.Empty
                    Next
                Next
            End If

            'set process buttons
            ShowActionButtons()
            ShowNavButtons()
            ConfigureStationButtons()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, gcCaption_Error, Me.Name, "frmProcess.ClearInputControls", ex.ToString())
        End Try
    End Sub

    Private Sub RunInspectionMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemake.Click
        ' The form's Tag is used as a format string, with the report prefix filled into its {0}
        ' placeholder.
        Me.Text = String.Format(Me.Tag.ToString(), LabelPrinting.ReportPrefix) & " - Inspection"

        'clear old text and set process buttons
        ClearInputControls()

        'button client
        LabelPrinting.CurrentAction = LabelPrinting.ScanAction.Remake
        lblMsg.Text = "Scan tag for inspection..."
    End Sub

    Private Sub RunReworkMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRework.Click
        Me.Text = String.Format(Me.Tag.ToString(), LabelPrinting.ReportPrefix) & " - Rework"

        'clear old text and set process buttons
        ClearInputControls()

        'button client
        LabelPrinting.CurrentAction = LabelPrinting.ScanAction.Rework
        lblMsg.Text = "Scan tag for rework..."
    End Sub

    Private Sub RunReleaseMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        Me.Text = String.Format(Me.Tag.ToString(), LabelPrinting.ReportPrefix) & " - Release"

        'clear old text and set process buttons
        ClearInputControls()

        'button client
        LabelPrinting.CurrentAction = LabelPrinting.ScanAction.Reject
        lblMsg.Text = "Scan tag for release..."
    End Sub

#End Region

#Region " Button methods "

    ''' <summary>
    ''' The result flag starts True, so confirmation is asked for only in one case. The station
    ''' location must be non-blank, a daily record must exist, and user_def5 must hold one of the
    ''' listed results. Every other read goes straight to ProcessTagRead with rdr and e unchanged.
    ''' </summary>
    Private Sub ProcessOmegaRequest(ByVal rdr As OMEGA128, ByVal e As String)
        Dim result As Boolean

        Try
            'hide action buttons until entry mode is complete
            HideActionButtons()

            'true/false flag, until user inputs correct info
            result = True

            'if the current record needs confirmation, validate the inspector first
            If Not String.IsNullOrEmpty(LabelPrinting.CurrentStation.Location.Trim) Then
                If (_dailyRecord IsNot Nothing) Then
                    AppLogger.LogMsg(LogLevel.Verbose, "Info", Me.Name, "frmProcess.ProcessOmegaRequest", "NO Current Entry Found")

                    '++ User has to verify the Inspector Login or else the transaction is discarded
                    If Not String.IsNullOrEmpty(_dailyRecord.user_def5) Then

                        ' user_def5 is upper-cased first, so a stored "released" still matches the
                        ' "RELEASED" case.
                        Select Case _dailyRecord.user_def5.ToUpper()
                            Case gcProcessResult_INSPECTION_ACCEPT,
                                 gcProcessResult_INSPECTION_REWORK,
                                 gcProcessResult_INSPECTION_FAIL,
                                 gcProcessResult_REJECTED,
                                 "RELEASED"
                                result = ValidateInspectorCode()

                            ' Other results need no inspector, and result stays True.
                            Case Else
                        End Select
                    End If
                    '++
                End If
            End If

            AppLogger.LogMsg(LogLevel.Verbose, "Info", Me.Name, "frmProcess.ProcessOmegaRequest", "SETTING ENTRY MODE")
            If result Then
                'set entry mode
                ProcessTagRead(rdr, e)
            Else
                ' A failed or canceled confirmation discards the read and resets the screen.
                MsgBox("Reworked request canceled...", MsgBoxStyle.Exclamation, "Denied request...")
                ResetScreen()
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, gcCaption_Error, Me.Name, "frmProcess.ProcessOmegaRequest", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the entered inspector's comma-separated valid_stn list holds the
    ''' trimmed ReportPrefix. For example, valid_stn "A1, B2" splits into "A1" and " B2". With
    ''' prefix "B2", the second entry trims to "B2" and matches.
    ''' </summary>
    Private Function ValidateInspectorCode() As Boolean
        Dim result As Boolean = False
        Dim inspectorCode As String
        Dim loginErr As Boolean
        Dim inspectorCodeRec As InspectdrRecord
        Dim validLocationArray() As String
        Dim index As Integer

        Try
            inspectorCode = String.Empty
            loginErr = False
            ' Despite its name, loginErr means "stop prompting". It is set by a cancel or an empty
            ' entry, and by any entered code. Only leaving the default text unchanged repeats the
            ' prompt.
            While Not loginErr
                inspectorCode = InputBox("Please confirm inspector code", "", gcProcess_Result_Comfirm)

                ' InputBox returns an empty string on Cancel, so canceling ends the loop with
                ' False.
                If String.IsNullOrEmpty(inspectorCode) Then
                    loginErr = True
                Else
                    If (inspectorCode = gcProcess_Result_Comfirm) Then
                        MsgBox("Inspector code has NOT confirmed. Please enter your correct code to confirm.", MsgBoxStyle.Exclamation, "Confirmation failed!")
                    Else
                        loginErr = True
                        'find user code record
                        inspectorCodeRec = Nothing
                        ' The lookup uses the upper-cased code and runs once. A failed lookup or a
                        ' Nothing record leaves result False with no retry.
                        If _hostControl.GetInspectorCodeRecord(inspectorCode.ToUpper, inspectorCodeRec) Then
                            'validate inspector code is valid for current station
                            If inspectorCodeRec IsNot Nothing Then
                                validLocationArray = inspectorCodeRec.valid_stn.Split(New Char() {","c})
                                If (validLocationArray.Count) > 0 Then
                                    For index = 0 To (validLocationArray.Count - 1)
                                        If (LabelPrinting.ReportPrefix.Trim = validLocationArray(index).Trim()) Then
                                            result = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            End While

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, gcCaption_Error, Me.Name, "frmProcess.ClearInputControls", ex.ToString())
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Each pass opens a new frmReasonWhy, which the Using block disposes. The pass ends one of
    ''' three ways: a reason is accepted, the user confirms inspection is finished, or the dialog
    ''' opens again.
    ''' </summary>
    Private Sub ShowReasonWhyDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim abort As Boolean
        Dim loop_done As Boolean = False
        Dim formResult As DialogResult

        abort = False
        Try
            While Not loop_done
                'display reason selection form to user
                Using whyrework As New frmReasonWhy
                    whyrework.mHostCtrl = _hostControl
                    formResult = whyrework.ShowDialog()

                    If (whyrework.mCurrentReasonCodeRow IsNot Nothing) Then
                        ' The chosen row is kept in _reworkReason even if the check below rejects
                        ' it, so the next pass overwrites it.
                        _reworkReason = whyrework.mCurrentReasonCodeRow

                        ' And evaluates both sides, so _dailyRecord must be set whenever a reason
                        ' is chosen. Pairing this reason with the laminate door style is refused,
                        ' and the dialog is shown again.
                        If (_reworkReason.Why = ReasonCodeTransitionRows.DoorStyleWaslayoutSection And _dailyRecord.Door_Style = gcModuleData_Value_LaminateDoorStyle) Then
                            MsgBox("No problem code selected!!. After assigning correct door style please continue.", MsgBoxStyle.Exclamation, "General Error...")

                        Else
                            loop_done = True
                        End If
                    Else
                        ' Answering No leaves both flags False, so the reason dialog reopens.
                        Select Case CInt(MsgBox("Are you finished all the inspection?.", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Inspection complete..."))

                            Case Microsoft.VisualBasic.MsgBoxResult.Yes
                                abort = True
                                loop_done = True
                        End Select
                    End If
                End Using

                'entry sequence canceled
                If abort Then
                    ' Finishing without a reason restores the station buttons and resets the
                    ' screen.
                    ShowActionButtons()
                    ConfigureStationButtons()
                    ResetScreen()
                ElseIf loop_done Then
                    ' On success the navigation buttons are arranged and the label shows the mode
                    ' and reason, such as "Mode: Rework - Reason: " followed by the reason name.
                    ShowActionButtons()
                    ArrangeNavButtons()
                    lblMsg.Text = "Mode: " & LabelPrinting.CurrentAction.ToString() & " - Reason: " & _reworkReason.Why.ToString()
                End If
            End While

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, gcCaption_Error, Me.Name, "frmProcess.ShowReasonWhyDialog", ex.ToString())
        End Try
    End Sub

#End Region

End Class

End Namespace
