Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogOn
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows(R) Form Designer
    Private components As System.ComponentModel.IContainer

    Private MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem
        Me.EnterIdLabel = New System.Windows.Forms.Label
        Me.UserIdTextBox = New System.Windows.Forms.TextBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.NameValueLabel = New System.Windows.Forms.Label
        Me.GetUserButton = New System.Windows.Forms.Button
        Me.LogOffMenuItem = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.ExitMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.LogOffMenuItem)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Text = "E&xit"
        '
        'EnterIdLabel
        '
        Me.EnterIdLabel.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Regular)
        Me.EnterIdLabel.Location = New System.Drawing.Point(8, 16)
        Me.EnterIdLabel.Name = "lblEnterID"
        Me.EnterIdLabel.Size = New System.Drawing.Size(224, 40)
        Me.EnterIdLabel.Tag = "Location # ""{0}"""
        Me.EnterIdLabel.Text = "Location # ""{0}"""
        '
        'UserIdTextBox
        '
        Me.UserIdTextBox.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.UserIdTextBox.Location = New System.Drawing.Point(8, 48)
        Me.UserIdTextBox.Name = "txtUserID"
        Me.UserIdTextBox.Size = New System.Drawing.Size(224, 37)
        Me.UserIdTextBox.TabIndex = 4
        '
        'NameLabel
        '
        Me.NameLabel.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Regular)
        Me.NameLabel.Location = New System.Drawing.Point(8, 136)
        Me.NameLabel.Name = "lblName"
        Me.NameLabel.Size = New System.Drawing.Size(56, 32)
        Me.NameLabel.Tag = "Name"
        Me.NameLabel.Text = "Name"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NameValueLabel
        '
        Me.NameValueLabel.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Regular)
        Me.NameValueLabel.Location = New System.Drawing.Point(64, 136)
        Me.NameValueLabel.Name = "lblNameValu"
        Me.NameValueLabel.Size = New System.Drawing.Size(168, 32)
        Me.NameValueLabel.Text = ""
        Me.NameValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GetUserButton
        '
        Me.GetUserButton.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Regular)
        Me.GetUserButton.Location = New System.Drawing.Point(8, 96)
        Me.GetUserButton.Name = "btnGetUser"
        Me.GetUserButton.Size = New System.Drawing.Size(224, 32)
        Me.GetUserButton.TabIndex = 5
        Me.GetUserButton.Tag = "Setup Location # ""{0}"""
        Me.GetUserButton.Text = "Setup Location # ""{0}"""
        '
        'LogOffMenuItem
        '
        Me.LogOffMenuItem.Text = "&Back"
        '
        'frmLogOn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 204)
        Me.Controls.Add(Me.GetUserButton)
        Me.Controls.Add(Me.NameValueLabel)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.UserIdTextBox)
        Me.Controls.Add(Me.EnterIdLabel)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmLogOn"
        Me.Text = "LogOn"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EnterIdLabel As System.Windows.Forms.Label
    Friend WithEvents UserIdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents NameValueLabel As System.Windows.Forms.Label
    Friend WithEvents GetUserButton As System.Windows.Forms.Button
    Friend WithEvents LogOffMenuItem As System.Windows.Forms.MenuItem
End Class
End Namespace
