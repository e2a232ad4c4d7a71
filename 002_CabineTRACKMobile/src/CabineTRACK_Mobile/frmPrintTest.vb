Namespace CabineTRACK_Mobile
Public Class frmPrintTest


    Private Sub frmPrintTest_Closing(ByVal sender As Object, _
                                   ByVal e As System.ComponentModel.CancelEventArgs) _
                                   Handles MyBase.Closing
        'we are closing the form down- unwire
        Try
            ' The shared printer holds these handlers, so they are removed here to stop it calling
            ' this form once it has closed.
            RemoveHandler Global.App.Configuration.LabelPrinting.Printer.ConnectionStatusChanged, AddressOf Me.OnConnectionStatusChanged
            RemoveHandler Global.App.Configuration.LabelPrinting.Printer.LabelPrinted, AddressOf Me.OnLabelPrinted
            RemoveHandler Global.App.Configuration.LabelPrinting.Printer.PrintQueueEmpty, AddressOf Me.OnPrintQueueEmpty
            RemoveHandler Global.App.Configuration.LabelPrinting.Printer.StatusChange, AddressOf Me.OnStatusChanged
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "frmPrintTest_Closing", ex.ToString)
        End Try
    End Sub



    Private Sub frmPrintTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load, IpAddressTextBox.Validated
        Try
            ' An empty box starts with the shared printer's address, and an entered address that
            ' the shared printer has already changes nothing.
            If Me.IpAddressTextBox.Text = "" AndAlso Global.App.Configuration.LabelPrinting.Printer IsNot Nothing Then Me.IpAddressTextBox.Text = Global.App.Configuration.LabelPrinting.Printer.PrinterAddress
            If sender Is Me.IpAddressTextBox AndAlso Global.App.Configuration.LabelPrinting.Printer IsNot Nothing AndAlso Me.IpAddressTextBox.Text = Global.App.Configuration.LabelPrinting.Printer.PrinterAddress Then Exit Sub
            'create a new printer, wire up, then start
            Dim p_Config As New ZebraConfig(Me.IpAddressTextBox.Text, False)
            ' This replaces the shared printer, which is stopped, with one built from the address in
            ' the text box when the form loads and when the address is entered.
            If Global.App.Configuration.LabelPrinting.Printer IsNot Nothing Then Global.App.Configuration.LabelPrinting.Printer.Shutdown()
            Global.App.Configuration.LabelPrinting.Printer = New PrinterControl(p_Config)
            AddHandler Global.App.Configuration.LabelPrinting.Printer.ConnectionStatusChanged, AddressOf Me.OnConnectionStatusChanged
            AddHandler Global.App.Configuration.LabelPrinting.Printer.LabelPrinted, AddressOf Me.OnLabelPrinted
            AddHandler Global.App.Configuration.LabelPrinting.Printer.PrintQueueEmpty, AddressOf Me.OnPrintQueueEmpty
            AddHandler Global.App.Configuration.LabelPrinting.Printer.StatusChange, AddressOf Me.OnStatusChanged

            ' Handlers are wired before Start so no early connection or print event is missed.
            Global.App.Configuration.LabelPrinting.Printer.Start()
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "frmPrintTest_Load", ex.ToString)
        End Try
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        'exit
        Me.Close()
    End Sub

    Private Sub CalibrateMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateMenuItem.Click
        'calibrate
        Global.App.Configuration.LabelPrinting.Printer.CalibrateLabel()
    End Sub

    ''' <summary>
    ''' This empty handler keeps the AddHandler and RemoveHandler pairs matched.
    ''' </summary>
    Private Sub OnPrintQueueEmpty(ByVal sender As PrinterControl)
    End Sub

    Private Sub OnConnectionStatusChanged(ByVal sender As PrinterControl, ByVal p_Connected As Boolean)
        'handle the status change (connect or connection) from the printer
        If Me.InvokeRequired Then
            ' Printer events can arrive on another thread, so this re-posts the same handler onto
            ' the UI thread, where InvokeRequired is false and the else branch runs.
            Me.BeginInvoke(New PrinterControl.ConnectionStatusChangedDelegate(AddressOf Me.OnConnectionStatusChanged), sender, p_Connected)
        Else
            ' The p_Connected argument is not passed on, because OnDoConnStatus reads IsConnected
            ' again and shows the state at the time the UI thread gets to it.
            Me.OnDoConnStatus()
        End If
    End Sub

    Private Sub OnDoConnStatus()
        Try
            Dim p_Connected As Boolean = False
            ' With no printer set, the screen shows "NOT connected!" in white on red.
            If Not Global.App.Configuration.LabelPrinting.Printer Is Nothing Then
                If Global.App.Configuration.LabelPrinting.Printer.IsConnected Then
                    'we are connected
                    p_Connected = True
                Else
                    p_Connected = False
                End If
            End If 'if the printer is not nothing
            Dim p_status As String
            p_status = String.Format("Printer {0}", If(p_Connected, "Connected", "NOT connected!"))
            Me.PrinterStatusLabel.Text = p_status

            If p_Connected Then
                Me.PrinterStatusLabel.ForeColor = Color.Black
            Else
                Me.PrinterStatusLabel.ForeColor = Color.White
            End If 'if connected

            Me.PrinterStatusLabel.BackColor = If(p_Connected, Color.LimeGreen, Color.Red)
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "OnDoConnStatus", ex.ToString)
        End Try
    End Sub

    Private Sub OnLabelPrinted(ByVal sender As PrinterControl, ByVal p_LabelResult As Boolean, ByVal p_Data As String)
        'handle a print event
        If Me.InvokeRequired Then
            Me.BeginInvoke(New PrinterControl.LabelPrintedDelegate(AddressOf Me.OnLabelPrinted), sender, p_LabelResult, p_Data)
        Else
            Me.OnDoLabelPrinted(p_LabelResult, p_Data)
        End If
    End Sub

    Private Sub OnDoLabelPrinted(ByVal p_LabelResult As Boolean, ByVal p_Data As String)
        'frmPrintTest gets note of the label result
        Try
            Dim temp_count As Integer

            'don't update the count, unless this worked and we are waiting for a print clear
            If p_LabelResult And String.IsNullOrEmpty(p_Data) = False Then
                'this is a clear type, let's see where the labels on hand is at here.
                Dim parts As String() = p_Data.Split(":"c)
                temp_count = 0 'set to zero
                ' Data with no colon or with more than one colon does not split into two parts and
                ' is ignored.
                If parts.Length = 2 Then
                    If parts(0) = "CLR" Then
                        'looks promising, we will use the next digit as the labels on hand
                        Me.PrinterStatusLabel.ForeColor = Color.Black

                        If IsNumeric(parts(1)) Then
                            ' A value too large for Integer throws here and is logged by the Catch
                            ' below.
                            temp_count = CInt(parts(1))
                        End If

                        ' A zero, negative or non-numeric count appends nothing, but the text
                        ' colour has already been set to black.
                        If temp_count > 0 Then
                            ' This appends rather than replaces, so repeated CLR results stack up
                            ' until the next connection change rewrites the text.
                            Me.PrinterStatusLabel.Text &= "Labels (" & temp_count & ") left."
                        End If
                    End If
                End If
            End If 'if the label printing worked well enough
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "OnDoLabelPrinted", ex.ToString)
        End Try
    End Sub


    Private Sub OnStatusChanged(ByVal sender As PrinterControl, ByVal p_State As PrinterControl.CtrlState)
        'handle state changes from the printer 'NOP
    End Sub

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        'we will build a fully expanded label, and then send it to the printer
        Try
            ' When not connected, Print silently does nothing. A missing printer throws and the
            ' exception is logged.
            If Not Global.App.Configuration.LabelPrinting.Printer.IsConnected Then Exit Sub
            Me.BuildFullLabel()
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "btnPrint_Click", ex.ToString)
        End Try
    End Sub

    Private Sub BuildFullLabel()
        Try
            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DEBUG, "{0}() enter.", "BuildFullLabel")
            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DEBUG, "Label format: {0}", "TEST-FORMAT")
            'get a full thing version.
            Dim f_str As String = PrinterLabel.BuildLabelFormat("TEST-FORMAT", "TEST-EPC", "TEST-OID", CStr(1), _
                                                                "TEST-RX", "TEST-SERIAL", "TEST-DISPENSER", "1", _
                                                                "1", "TEST-REPACK", "1", "1")
            RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DEBUG, "f_str: {0}", f_str)
            Global.App.Configuration.LabelPrinting.Printer.SendLabelFormat(f_str)
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.ERROR, "{0}-{1} INTERNAL ERROR: {2}", Me.Name, "BuildFullLabel", ex.ToString)
        End Try
    End Sub


End Class
End Namespace
