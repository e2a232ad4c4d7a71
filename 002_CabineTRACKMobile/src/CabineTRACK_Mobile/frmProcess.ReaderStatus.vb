' Keeps the reader status label and flash timer in step with LLRP control state changes, and
' starts or stops tag reading as the main form's active state changes. Status changes raised off
' the UI thread are re-posted to it before any control is touched, and exceptions in both handlers
' are logged rather than rethrown.
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger

Namespace CabineTRACK_Mobile

Partial Public Class frmProcess
    Inherits System.Windows.Forms.Form

    Private Sub HandleStatusChange(ByVal sender As LLRPControl, ByVal Status As LLRPControl.CtrlState)
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke queues this same handler on the UI thread and returns without
                ' waiting, so the label and timer are only changed from that thread.
                Me.BeginInvoke(New LLRPControl.StatusChangeDelegate(AddressOf HandleStatusChange), sender, Status)
            Else
                AppLogger.LogMsg(LogLevel.Fine, "LLRP Status Changed : " & Status.ToString)
                Select Case Status
                    Case LLRPControl.CtrlState.Idle
                        tmrFlash.Enabled = True
                        ' Idle turns the label green only while connected; otherwise the label
                        ' keeps its previous colour.
                        If _llrpControl.IsConnected Then lblReaderStatus.BackColor = Color.LimeGreen
                    Case LLRPControl.CtrlState.Faulted
                        lblReaderStatus.BackColor = Color.Red
                        tmrFlash.Enabled = False
                    Case LLRPControl.CtrlState.Stopped
                        tmrFlash.Enabled = True
                        lblReaderStatus.BackColor = Color.Red
                    Case LLRPControl.CtrlState.ReadingTag
                        lblReaderStatus.BackColor = Color.LimeGreen
                        tmrFlash.Enabled = False
                    ' WritingTag leaves the label colour unchanged.
                    Case LLRPControl.CtrlState.WritingTag
                        tmrFlash.Enabled = False
                    Case Else
                        tmrFlash.Enabled = False
                End Select
            End If
        Catch ex As System.Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Exception in {0} {1}() : {2}", Me.Name, "StatusChanged", ex.ToString)
        End Try
    End Sub

    Private Sub SetReadingTag(ByVal MainFormIsActive As Boolean)
        Try
            ' _isReadingTag holds the previous active state, so reading starts or stops only on
            ' a change.
            If MainFormIsActive And _isReadingTag = False Then
                AppLogger.LogMsg(LogLevel.Fine, "Started tag read due to active form.")
                _llrpControl.StartReadTag()
            End If
            If MainFormIsActive <> True And _isReadingTag = True Then
                AppLogger.LogMsg(LogLevel.Fine, "Stopped tag read due to inactive form.")
                _llrpControl.StopReadTag()
            End If

            ' Stored only after the start or stop call succeeds, so if either call throws, the
            ' next call with the same value tries again. For example, the sequence True, True,
            ' False starts reading once and then stops it once.
            _isReadingTag = MainFormIsActive
        Catch ex As System.Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Exception in {0} {1}() : {2}", Me.Name, "MainFormActivated", ex.ToString())
        End Try
    End Sub

End Class

End Namespace
