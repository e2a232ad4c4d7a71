Namespace CabineTRACK_Mobile
Partial Class frmProcess
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._mainMenu = New System.Windows.Forms.MainMenu
        Me.FirstMenuItem = New System.Windows.Forms.MenuItem
        Me.ProcessMenuEntry = New System.Windows.Forms.MenuItem
        Me.PollTimer2 = New System.Windows.Forms.Timer
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.ConnectionStatusLabel = New System.Windows.Forms.Label
        Me.FirstButton = New System.Windows.Forms.Button
        Me.ActionButton1 = New System.Windows.Forms.Button
        Me.ActionButton2 = New System.Windows.Forms.Button
        Me.StatusLabel2 = New System.Windows.Forms.Label
        Me.PollTimer = New System.Windows.Forms.Timer
        Me.ActionButton3 = New System.Windows.Forms.Button
        Me.ActionButton4 = New System.Windows.Forms.Button
        Me.ActionButton5 = New System.Windows.Forms.Button
        Me.ReadTimer = New System.Windows.Forms.Timer
        Me.ActionButton6 = New System.Windows.Forms.Button
        Me.RefreshTimer3 = New System.Windows.Forms.Timer
        Me.AlertPanel = New System.Windows.Forms.Panel
        Me.AlertLabel = New System.Windows.Forms.Label
        Me.AlertPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_mainMenu
        '
        Me._mainMenu.MenuItems.Add(Me.FirstMenuItem)
        Me._mainMenu.MenuItems.Add(Me.ProcessMenuEntry)
        '
        'FirstMenuItem
        '
        Me.FirstMenuItem.Text = App.Configuration.StringTable.GetString(1522)
        '
        'ProcessMenuEntry
        '
        Me.ProcessMenuEntry.Text = App.Configuration.StringTable.GetString(6756)
        '
        'PollTimer2
        '
        Me.PollTimer2.Interval = App.Configuration.NumberTable.Literals(3652)
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.Color.Red
        Me.StatusLabel.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3656), App.Configuration.NumberTable.Literals(3660))
        Me.StatusLabel.Name = App.Configuration.StringTable.GetString(1531)
        Me.StatusLabel.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3664), App.Configuration.NumberTable.Literals(3668))
        Me.StatusLabel.Text = App.Configuration.StringTable.GetString(1562)
        Me.StatusLabel.TextAlign = CType(App.Configuration.NumberTable.Literals(3672), System.Drawing.ContentAlignment)
        '
        'ConnectionStatusLabel
        '
        Me.ConnectionStatusLabel.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3676), App.Configuration.NumberTable.Literals(3680))
        Me.ConnectionStatusLabel.Name = App.Configuration.StringTable.GetString(1666)
        Me.ConnectionStatusLabel.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3684), App.Configuration.NumberTable.Literals(3688))
        Me.ConnectionStatusLabel.Text = App.Configuration.StringTable.GetString(6781)
        '
        'FirstButton
        '
        Me.FirstButton.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3692), App.Configuration.NumberTable.Literals(3696))
        Me.FirstButton.Name = App.Configuration.StringTable.GetString(6794)
        Me.FirstButton.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3700), App.Configuration.NumberTable.Literals(3704))
        Me.FirstButton.TabIndex = App.Configuration.NumberTable.Literals(3708)
        Me.FirstButton.Text = App.Configuration.StringTable.GetString(6813)
        '
        'ActionButton1
        '
        Me.ActionButton1.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3712), App.Configuration.NumberTable.Literals(3716))
        Me.ActionButton1.Name = App.Configuration.StringTable.GetString(6824)
        Me.ActionButton1.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3720), App.Configuration.NumberTable.Literals(3724))
        Me.ActionButton1.TabIndex = App.Configuration.NumberTable.Literals(3728)
        Me.ActionButton1.Text = App.Configuration.StringTable.GetString(6843)
        '
        'ActionButton2
        '
        Me.ActionButton2.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3732), App.Configuration.NumberTable.Literals(3736))
        Me.ActionButton2.Name = App.Configuration.StringTable.GetString(6854)
        Me.ActionButton2.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3740), App.Configuration.NumberTable.Literals(3744))
        Me.ActionButton2.TabIndex = App.Configuration.NumberTable.Literals(3748)
        Me.ActionButton2.Text = App.Configuration.StringTable.GetString(6873)
        '
        'StatusLabel2
        '
        Me.StatusLabel2.BackColor = System.Drawing.Color.Wheat
        Me.StatusLabel2.Font = New System.Drawing.Font(App.Configuration.StringTable.GetString(713), App.Configuration.NumberTable.SingleLiterals(3752), CType(App.Configuration.NumberTable.Literals(3756), System.Drawing.FontStyle))
        Me.StatusLabel2.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3760), App.Configuration.NumberTable.Literals(3764))
        Me.StatusLabel2.Name = App.Configuration.StringTable.GetString(6884)
        Me.StatusLabel2.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3768), App.Configuration.NumberTable.Literals(3772))
        Me.StatusLabel2.Text = App.Configuration.StringTable.GetString(6897)
        '
        'PollTimer
        '
        Me.PollTimer.Interval = App.Configuration.NumberTable.Literals(3776)
        '
        'ActionButton3
        '
        Me.ActionButton3.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3780), App.Configuration.NumberTable.Literals(3784))
        Me.ActionButton3.Name = App.Configuration.StringTable.GetString(6908)
        Me.ActionButton3.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3788), App.Configuration.NumberTable.Literals(3792))
        Me.ActionButton3.TabIndex = App.Configuration.NumberTable.Literals(3796)
        Me.ActionButton3.Text = App.Configuration.StringTable.GetString(6927)
        '
        'ActionButton4
        '
        Me.ActionButton4.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3800), App.Configuration.NumberTable.Literals(3804))
        Me.ActionButton4.Name = App.Configuration.StringTable.GetString(6936)
        Me.ActionButton4.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3808), App.Configuration.NumberTable.Literals(3812))
        Me.ActionButton4.TabIndex = App.Configuration.NumberTable.Literals(3816)
        Me.ActionButton4.Text = App.Configuration.StringTable.GetString(6951)
        '
        'ActionButton5
        '
        Me.ActionButton5.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3820), App.Configuration.NumberTable.Literals(3824))
        Me.ActionButton5.Name = App.Configuration.StringTable.GetString(6960)
        Me.ActionButton5.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3828), App.Configuration.NumberTable.Literals(3832))
        Me.ActionButton5.TabIndex = App.Configuration.NumberTable.Literals(3836)
        Me.ActionButton5.Text = App.Configuration.StringTable.GetString(6979)
        '
        'ReadTimer
        '
        Me.ReadTimer.Interval = App.Configuration.NumberTable.Literals(3840)
        '
        'ActionButton6
        '
        Me.ActionButton6.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3844), App.Configuration.NumberTable.Literals(3848))
        Me.ActionButton6.Name = App.Configuration.StringTable.GetString(4415)
        Me.ActionButton6.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3852), App.Configuration.NumberTable.Literals(3856))
        Me.ActionButton6.TabIndex = App.Configuration.NumberTable.Literals(3860)
        Me.ActionButton6.Text = App.Configuration.StringTable.GetString(5936)
        '
        'RefreshTimer3
        '
        Me.RefreshTimer3.Interval = App.Configuration.NumberTable.Literals(3864)
        '
        'AlertPanel
        '
        Me.AlertPanel.BackColor = System.Drawing.Color.Red
        Me.AlertPanel.Controls.Add(Me.AlertLabel)
        Me.AlertPanel.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3868), App.Configuration.NumberTable.Literals(3872))
        Me.AlertPanel.Name = App.Configuration.StringTable.GetString(6992)
        Me.AlertPanel.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3876), App.Configuration.NumberTable.Literals(3880))
        '
        'AlertLabel
        '
        Me.AlertLabel.Font = New System.Drawing.Font(App.Configuration.StringTable.GetString(713), App.Configuration.NumberTable.SingleLiterals(3884), CType(App.Configuration.NumberTable.Literals(3888), System.Drawing.FontStyle))
        Me.AlertLabel.ForeColor = System.Drawing.Color.White
        Me.AlertLabel.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3892), App.Configuration.NumberTable.Literals(3896))
        Me.AlertLabel.Name = App.Configuration.StringTable.GetString(7015)
        Me.AlertLabel.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3900), App.Configuration.NumberTable.Literals(3904))
        Me.AlertLabel.Text = App.Configuration.StringTable.GetString(820)
        Me.AlertLabel.TextAlign = CType(App.Configuration.NumberTable.Literals(3908), System.Drawing.ContentAlignment)
        '
        'frmProcess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(App.Configuration.NumberTable.SingleLiterals(3912), App.Configuration.NumberTable.SingleLiterals(3916))
        Me.AutoScaleMode = CType(App.Configuration.NumberTable.Literals(3920), System.Windows.Forms.AutoScaleMode)
        Me.AutoScroll = App.Configuration.NumberTable.Literals(3924) <> 0
        Me.ClientSize = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3928), App.Configuration.NumberTable.Literals(3932))
        Me.Controls.Add(Me.AlertPanel)
        Me.Controls.Add(Me.ActionButton6)
        Me.Controls.Add(Me.ActionButton5)
        Me.Controls.Add(Me.ActionButton4)
        Me.Controls.Add(Me.ActionButton3)
        Me.Controls.Add(Me.StatusLabel2)
        Me.Controls.Add(Me.ActionButton2)
        Me.Controls.Add(Me.ActionButton1)
        Me.Controls.Add(Me.FirstButton)
        Me.Controls.Add(Me.ConnectionStatusLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3936), App.Configuration.NumberTable.Literals(3940))
        Me.Menu = Me._mainMenu
        Me.Name = App.Configuration.StringTable.GetString(7032)
        Me.Tag = App.Configuration.StringTable.GetString(7053)
        Me.Text = App.Configuration.StringTable.GetString(7076)
        Me.AlertPanel.ResumeLayout(App.Configuration.NumberTable.Literals(3944) <> 0)
        Me.ResumeLayout(App.Configuration.NumberTable.Literals(3948) <> 0)

    End Sub

    Friend WithEvents PollTimer2 As System.Windows.Forms.Timer
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectionStatusLabel As System.Windows.Forms.Label
    Friend WithEvents FirstMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FirstButton As System.Windows.Forms.Button
End Class
End Namespace
