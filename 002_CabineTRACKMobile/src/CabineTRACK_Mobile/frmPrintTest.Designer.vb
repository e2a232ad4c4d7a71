Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.ListTextBox = New System.Windows.Forms.TextBox
        Me.PrintButton = New System.Windows.Forms.Button
        Me.PrinterStatusLabel = New System.Windows.Forms.Label
        Me.IpAddressLabel = New System.Windows.Forms.Label
        Me.IpAddressTextBox = New System.Windows.Forms.TextBox
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem
        Me.CalibrateMenuItem = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.ExitMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.CalibrateMenuItem)
        '
        'ListTextBox
        '
        Me.ListTextBox.Location = New System.Drawing.Point(128, 8)
        Me.ListTextBox.Name = "txtList"
        Me.ListTextBox.Size = New System.Drawing.Size(168, 22)
        Me.ListTextBox.TabIndex = 0
        '
        'PrintButton
        '
        Me.PrintButton.Location = New System.Drawing.Point(128, 128)
        Me.PrintButton.Name = "btnPrint"
        Me.PrintButton.Size = New System.Drawing.Size(168, 24)
        Me.PrintButton.TabIndex = 1
        Me.PrintButton.Text = "Print!"
        '
        'PrinterStatusLabel
        '
        Me.PrinterStatusLabel.Location = New System.Drawing.Point(128, 32)
        Me.PrinterStatusLabel.Name = "lblPrinterStatus"
        Me.PrinterStatusLabel.Size = New System.Drawing.Size(168, 80)
        Me.PrinterStatusLabel.Text = "Printer Status"
        Me.PrinterStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IpAddressLabel
        '
        Me.IpAddressLabel.Location = New System.Drawing.Point(8, 8)
        Me.IpAddressLabel.Name = "lblIPAddress"
        Me.IpAddressLabel.Size = New System.Drawing.Size(72, 16)
        Me.IpAddressLabel.Text = "IP Address:"
        Me.IpAddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IpAddressTextBox
        '
        Me.IpAddressTextBox.Location = New System.Drawing.Point(88, 6)
        Me.IpAddressTextBox.Name = "txtIPAddress"
        Me.IpAddressTextBox.Size = New System.Drawing.Size(152, 22)
        Me.IpAddressTextBox.TabIndex = 4
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Text = "Exit"
        '
        'CalibrateMenuItem
        '
        Me.CalibrateMenuItem.Text = "Calibrate"
        '
        'frmPrintTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.ListTextBox)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.PrinterStatusLabel)
        Me.Controls.Add(Me.IpAddressLabel)
        Me.Controls.Add(Me.IpAddressTextBox)
        Me.Location = New System.Drawing.Point(8, 8)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmPrintTest"
        Me.Text = "frmPrintTest"
        Me.ResumeLayout(False)
    End Sub
    Private MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ListTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents PrinterStatusLabel As System.Windows.Forms.Label
    Friend WithEvents IpAddressLabel As System.Windows.Forms.Label
    Friend WithEvents IpAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CalibrateMenuItem As System.Windows.Forms.MenuItem
End Class
End Namespace
