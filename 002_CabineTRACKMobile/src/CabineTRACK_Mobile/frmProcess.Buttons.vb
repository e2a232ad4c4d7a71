' Lays out and shows the bottom button row of the process form, and handles the button, menu and
' timer events that clear the screen, close the form or print. All of the row's buttons sit at Top
' 243: btnNext or btnUpdate on the left at Left 3, and btnCancel on the right at Left 172. Cancel
' and the clear-screen menu both blank _lastTid before calling ResetScreen, while tmrClearLastTag
' blanks it without a reset. Printing passes the current station and _dailyRecord to a modal print
' form, then resets the screen.
Imports App.Configuration
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal
Namespace CabineTRACK_Mobile
Partial Public Class frmProcess
   Inherits System.Windows.Forms.Form


''' <summary>
''' Puts btnNext and btnCancel on one row at Top 243, at Left 3 and Left 172. At width 65
''' each, the row spans 3–68 and 172–237.
''' </summary>
Private Sub ArrangeButtons()
   Try
      With btnNext
         .Height = 22
         .Width = 65
         .Top = 243
         .Left = 3
         .Visible = True
         .BringToFront()
      End With

      With btnCancel
         .Height = 22
         .Width = 65
         .Top = 243
         .Left = 172
         .Visible = True
         .BringToFront()
      End With
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "EnableControls", ex.ToString)
      Return
   End Try
End Sub

''' <summary>
''' Only changes visibility and z-order, so the buttons appear wherever they were last placed, for
''' example by ArrangeButtons.
''' </summary>
Private Sub ShowActionButtons()
   Try
      btnNext.Visible = True
      btnNext.BringToFront()

      btnCancel.Visible = True
      btnCancel.BringToFront()
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "ShowBackspace", ex.ToString)
      Return
   End Try
End Sub

''' <summary>
''' btnUpdate takes the same spot as btnNext (Left 3, Top 243). Whichever was brought to
''' front last sits on top if both are visible.
''' </summary>
Private Sub ArrangeNavButtons()
   Try
      With btnUpdate
         .Height = 22
         .Width = 65
         .Top = 243
         .Left = 3
         .Visible = True
         .BringToFront()
      End With

      With btnCancel
         .Height = 22
         .Width = 65
         .Top = 243
         .Left = 172
         .Visible = True
         .BringToFront()
      End With
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "EnableAllControls", ex.ToString)
      Return
   End Try
End Sub

''' <summary>
''' Sets visibility only, without BringToFront, so another visible control in the same spot can
''' still cover these buttons.
''' </summary>
Private Sub ShowPrintButtons()
   Try
      btnPrint.Visible = True
      btnCancel.Visible = True
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "ShowRTMsOrCRs", ex.ToString)
      Return
   End Try
End Sub

''' <summary>
''' btnUpdate shares btnNext's spot, so if btnNext is still visible, whichever was brought to front
''' last is the one seen.
''' </summary>
Private Sub ShowNavButtons()
   Try
      btnUpdate.Visible = True
      btnCancel.Visible = True
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "ShowCRcontrols", ex.ToString)
      Return
   End Try
End Sub

Private Sub InitializeProcess(ByVal processName As String)
   Try
      ' Order matters: everything is hidden first, then ArrangeButtons places btnNext and
      ' btnCancel and makes them visible again.
      HideActionButtons()
      ArrangeButtons()
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.TRACE, "{0}.{1}(): {2}", Me.Name, "InitializeProcess", ex.ToString)
      Return
   End Try
End Sub

Private Sub ResetAlert(ByVal sender As Object, ByVal e As EventArgs) Handles tmrMsg.Tick
   ' Puts the alert panel back to red with white text, so the next alert starts from these
   ' defaults.
   lblMsg.Text = String.Empty
   pnlErrorMsg.Visible = False
   pnlErrorMsg.BackColor = Color.Red
   lblError.ForeColor = Color.White
   lblError.Text = String.Empty
   ' Disabling here makes each start of tmrMsg clear the alert only once.
   tmrMsg.Enabled = False
   ' The screen reset runs on every tick that reaches here, after the alert fields are cleared.
   ResetScreen()
End Sub

Private Sub ClearSearch(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
   _lastTid = String.Empty
   ResetScreen()
End Sub

Private Sub ResetFilter(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClearScreen.Click
   _lastTid = String.Empty
   ResetScreen()
End Sub

Private Sub CloseForm(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
   Close()
End Sub

Private Sub ToggleReadTimer(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClearLastTag.Tick
   _lastTid = String.Empty
   ' Stopping the timer here means each start blanks _lastTid once, after one interval.
   tmrClearLastTag.Enabled = False
End Sub

Private Sub PrintRecord(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
   Try
      ' The Using block disposes the print form once its modal dialog returns. ResetScreen then
      ' runs only if nothing in the block threw.
      Using frm As New frmPrint()
         AppLogger.LogMsg(LogLevel.TRACE, "Printing label {0}", LabelPrinting.CurrentStation.Label01)
         AppLogger.LogMsg(LogLevel.TRACE, "Printing for station {0}", LabelPrinting.CurrentStation.Name)
         frm.mStationRw = LabelPrinting.CurrentStation
         frm.IPAddressBox.Text = LabelPrinting.CurrentStation.StationPrinter
         frm.mDailyRecrd = _dailyRecord
         frm.ShowDialog()
      End Using
      ResetScreen()
   Catch ex As Exception
      AppLogger.LogMsgUncond(LogLevel.Error, "{0}: {1} {2}", Name, "PrintRecord", ex.ToString())
   End Try
End Sub

''' <summary>
''' Holds one tag read: its activity, the serialized ID string and a signal strength that defaults
''' to 0 when not given.
''' </summary>
Public Class TheTagRead
   Public TheTag As LLRPControl.TagActivity = Nothing
   Public SerializedTIDString As String = String.Empty
   Public RSSI As Integer = 0

   Public Sub New(ByVal Tag As LLRPControl.TagActivity, ByVal ID As String, Optional ByVal SigStrgh As Integer = 0)
      TheTag = Tag
      SerializedTIDString = ID
      RSSI = SigStrgh
   End Sub
End Class

End Class
End Namespace
