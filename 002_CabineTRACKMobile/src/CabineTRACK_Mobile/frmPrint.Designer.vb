Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mnuPrint As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuPrint = New System.Windows.Forms.MainMenu
        Me.CloseMenuItem = New System.Windows.Forms.MenuItem
        Me.CalibrateMenuItem = New System.Windows.Forms.MenuItem
        Me.IPAddressBox = New System.Windows.Forms.TextBox
        Me.IPAddressLabel = New System.Windows.Forms.Label
        Me.PrinterStatusLabel = New System.Windows.Forms.Label
        Me.PrintButton = New System.Windows.Forms.Button
        Me.ListNumBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'mnuPrint
        '
        Me.mnuPrint.MenuItems.Add(Me.CloseMenuItem)
        Me.mnuPrint.MenuItems.Add(Me.CalibrateMenuItem)
        '
        'CloseMenuItem
        '
        Me.CloseMenuItem.Text = "Close"
        '
        'CalibrateMenuItem
        '
        Me.CalibrateMenuItem.Text = "Calibrate"
        '
        'IPAddressBox
        '
        Me.IPAddressBox.Location = New System.Drawing.Point(33, 48)
        Me.IPAddressBox.Name = "txtIPAddress"
        Me.IPAddressBox.Size = New System.Drawing.Size(113, 21)
        Me.IPAddressBox.TabIndex = 0
        '
        'IPAddressLabel
        '
        Me.IPAddressLabel.Location = New System.Drawing.Point(20, 9)
        Me.IPAddressLabel.Name = "lblIPAddress"
        Me.IPAddressLabel.Size = New System.Drawing.Size(180, 20)
        Me.IPAddressLabel.Text = "Printer IP Address:"
        Me.IPAddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrinterStatusLabel
        '
        Me.PrinterStatusLabel.Location = New System.Drawing.Point(5, 271)
        Me.PrinterStatusLabel.Name = "lblPrinterStatus"
        Me.PrinterStatusLabel.Size = New System.Drawing.Size(236, 20)
        Me.PrinterStatusLabel.Text = ""
        Me.PrinterStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintButton
        '
        Me.PrintButton.Location = New System.Drawing.Point(70, 237)
        Me.PrintButton.Name = "btnPrint"
        Me.PrintButton.Size = New System.Drawing.Size(100, 28)
        Me.PrintButton.TabIndex = 2
        Me.PrintButton.Text = "Print"
        '
        'ListNumBox
        '
        Me.ListNumBox.Location = New System.Drawing.Point(154, 48)
        Me.ListNumBox.Name = "txtList"
        Me.ListNumBox.Size = New System.Drawing.Size(81, 21)
        Me.ListNumBox.TabIndex = 3
        Me.ListNumBox.Visible = False
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.ListNumBox)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.PrinterStatusLabel)
        Me.Controls.Add(Me.IPAddressLabel)
        Me.Controls.Add(Me.IPAddressBox)
        Me.Location = New System.Drawing.Point(9, 110)
        Me.Menu = Me.mnuPrint
        Me.Name = "frmPrint"
        Me.Text = "frmPrint"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IPAddressBox As System.Windows.Forms.TextBox
    Friend WithEvents IPAddressLabel As System.Windows.Forms.Label
    Friend WithEvents PrinterStatusLabel As System.Windows.Forms.Label
    Friend WithEvents CloseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CalibrateMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents ListNumBox As System.Windows.Forms.TextBox
End Class
End Namespace
