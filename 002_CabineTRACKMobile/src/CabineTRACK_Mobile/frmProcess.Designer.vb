Namespace CabineTRACK_Mobile
Partial Class frmProcess
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._mainMenu = New System.Windows.Forms.MainMenu
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuClearScreen = New System.Windows.Forms.MenuItem
        Me.tmrFlash = New System.Windows.Forms.Timer
        Me.lblReaderStatus = New System.Windows.Forms.Label
        Me.lblHostStatus = New System.Windows.Forms.Label
        Me.btnRemake = New System.Windows.Forms.Button
        Me.btnRework = New System.Windows.Forms.Button
        Me.btnReject = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.tmrMsg = New System.Windows.Forms.Timer
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tmrClearLastTag = New System.Windows.Forms.Timer
        Me.btnPrint = New System.Windows.Forms.Button
        Me.tmrErrorFlash = New System.Windows.Forms.Timer
        Me.pnlErrorMsg = New System.Windows.Forms.Panel
        Me.lblError = New System.Windows.Forms.Label
        Me.pnlErrorMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        '_mainMenu
        '
        Me._mainMenu.MenuItems.Add(Me.mnuExit)
        Me._mainMenu.MenuItems.Add(Me.mnuClearScreen)
        '
        'mnuExit
        '
        Me.mnuExit.Text = App.Configuration.StringTable.GetString(1522)
        '
        'mnuClearScreen
        '
        Me.mnuClearScreen.Text = App.Configuration.StringTable.GetString(6756)
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = App.Configuration.NumberTable.Literals(3652)
        '
        'lblReaderStatus
        '
        Me.lblReaderStatus.BackColor = System.Drawing.Color.Red
        Me.lblReaderStatus.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3656), App.Configuration.NumberTable.Literals(3660))
        Me.lblReaderStatus.Name = App.Configuration.StringTable.GetString(1531)
        Me.lblReaderStatus.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3664), App.Configuration.NumberTable.Literals(3668))
        Me.lblReaderStatus.Text = App.Configuration.StringTable.GetString(1562)
        Me.lblReaderStatus.TextAlign = CType(App.Configuration.NumberTable.Literals(3672), System.Drawing.ContentAlignment)
        '
        'lblHostStatus
        '
        Me.lblHostStatus.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3676), App.Configuration.NumberTable.Literals(3680))
        Me.lblHostStatus.Name = App.Configuration.StringTable.GetString(1666)
        Me.lblHostStatus.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3684), App.Configuration.NumberTable.Literals(3688))
        Me.lblHostStatus.Text = App.Configuration.StringTable.GetString(6781)
        '
        'btnRemake
        '
        Me.btnRemake.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3692), App.Configuration.NumberTable.Literals(3696))
        Me.btnRemake.Name = App.Configuration.StringTable.GetString(6794)
        Me.btnRemake.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3700), App.Configuration.NumberTable.Literals(3704))
        Me.btnRemake.TabIndex = App.Configuration.NumberTable.Literals(3708)
        Me.btnRemake.Text = App.Configuration.StringTable.GetString(6813)
        '
        'btnRework
        '
        Me.btnRework.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3712), App.Configuration.NumberTable.Literals(3716))
        Me.btnRework.Name = App.Configuration.StringTable.GetString(6824)
        Me.btnRework.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3720), App.Configuration.NumberTable.Literals(3724))
        Me.btnRework.TabIndex = App.Configuration.NumberTable.Literals(3728)
        Me.btnRework.Text = App.Configuration.StringTable.GetString(6843)
        '
        'btnReject
        '
        Me.btnReject.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3732), App.Configuration.NumberTable.Literals(3736))
        Me.btnReject.Name = App.Configuration.StringTable.GetString(6854)
        Me.btnReject.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3740), App.Configuration.NumberTable.Literals(3744))
        Me.btnReject.TabIndex = App.Configuration.NumberTable.Literals(3748)
        Me.btnReject.Text = App.Configuration.StringTable.GetString(6873)
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Wheat
        Me.lblMsg.Font = New System.Drawing.Font(App.Configuration.StringTable.GetString(713), App.Configuration.NumberTable.SingleLiterals(3752), CType(App.Configuration.NumberTable.Literals(3756), System.Drawing.FontStyle))
        Me.lblMsg.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3760), App.Configuration.NumberTable.Literals(3764))
        Me.lblMsg.Name = App.Configuration.StringTable.GetString(6884)
        Me.lblMsg.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3768), App.Configuration.NumberTable.Literals(3772))
        Me.lblMsg.Text = App.Configuration.StringTable.GetString(6897)
        '
        'tmrMsg
        '
        Me.tmrMsg.Interval = App.Configuration.NumberTable.Literals(3776)
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3780), App.Configuration.NumberTable.Literals(3784))
        Me.btnUpdate.Name = App.Configuration.StringTable.GetString(6908)
        Me.btnUpdate.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3788), App.Configuration.NumberTable.Literals(3792))
        Me.btnUpdate.TabIndex = App.Configuration.NumberTable.Literals(3796)
        Me.btnUpdate.Text = App.Configuration.StringTable.GetString(6927)
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3800), App.Configuration.NumberTable.Literals(3804))
        Me.btnNext.Name = App.Configuration.StringTable.GetString(6936)
        Me.btnNext.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3808), App.Configuration.NumberTable.Literals(3812))
        Me.btnNext.TabIndex = App.Configuration.NumberTable.Literals(3816)
        Me.btnNext.Text = App.Configuration.StringTable.GetString(6951)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3820), App.Configuration.NumberTable.Literals(3824))
        Me.btnCancel.Name = App.Configuration.StringTable.GetString(6960)
        Me.btnCancel.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3828), App.Configuration.NumberTable.Literals(3832))
        Me.btnCancel.TabIndex = App.Configuration.NumberTable.Literals(3836)
        Me.btnCancel.Text = App.Configuration.StringTable.GetString(6979)
        '
        'tmrClearLastTag
        '
        Me.tmrClearLastTag.Interval = App.Configuration.NumberTable.Literals(3840)
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3844), App.Configuration.NumberTable.Literals(3848))
        Me.btnPrint.Name = App.Configuration.StringTable.GetString(4415)
        Me.btnPrint.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3852), App.Configuration.NumberTable.Literals(3856))
        Me.btnPrint.TabIndex = App.Configuration.NumberTable.Literals(3860)
        Me.btnPrint.Text = App.Configuration.StringTable.GetString(5936)
        '
        'tmrErrorFlash
        '
        Me.tmrErrorFlash.Interval = App.Configuration.NumberTable.Literals(3864)
        '
        'pnlErrorMsg
        '
        Me.pnlErrorMsg.BackColor = System.Drawing.Color.Red
        Me.pnlErrorMsg.Controls.Add(Me.lblError)
        Me.pnlErrorMsg.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3868), App.Configuration.NumberTable.Literals(3872))
        Me.pnlErrorMsg.Name = App.Configuration.StringTable.GetString(6992)
        Me.pnlErrorMsg.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3876), App.Configuration.NumberTable.Literals(3880))
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font(App.Configuration.StringTable.GetString(713), App.Configuration.NumberTable.SingleLiterals(3884), CType(App.Configuration.NumberTable.Literals(3888), System.Drawing.FontStyle))
        Me.lblError.ForeColor = System.Drawing.Color.White
        Me.lblError.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3892), App.Configuration.NumberTable.Literals(3896))
        Me.lblError.Name = App.Configuration.StringTable.GetString(7015)
        Me.lblError.Size = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3900), App.Configuration.NumberTable.Literals(3904))
        Me.lblError.Text = App.Configuration.StringTable.GetString(820)
        Me.lblError.TextAlign = CType(App.Configuration.NumberTable.Literals(3908), System.Drawing.ContentAlignment)
        '
        'frmProcess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(App.Configuration.NumberTable.SingleLiterals(3912), App.Configuration.NumberTable.SingleLiterals(3916))
        Me.AutoScaleMode = CType(App.Configuration.NumberTable.Literals(3920), System.Windows.Forms.AutoScaleMode)
        Me.AutoScroll = App.Configuration.NumberTable.Literals(3924) <> 0
        Me.ClientSize = New System.Drawing.Size(App.Configuration.NumberTable.Literals(3928), App.Configuration.NumberTable.Literals(3932))
        Me.Controls.Add(Me.pnlErrorMsg)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnReject)
        Me.Controls.Add(Me.btnRework)
        Me.Controls.Add(Me.btnRemake)
        Me.Controls.Add(Me.lblHostStatus)
        Me.Controls.Add(Me.lblReaderStatus)
        Me.Location = New System.Drawing.Point(App.Configuration.NumberTable.Literals(3936), App.Configuration.NumberTable.Literals(3940))
        Me.Menu = Me._mainMenu
        Me.Name = App.Configuration.StringTable.GetString(7032)
        Me.Tag = App.Configuration.StringTable.GetString(7053)
        Me.Text = App.Configuration.StringTable.GetString(7076)
        Me.pnlErrorMsg.ResumeLayout(App.Configuration.NumberTable.Literals(3944) <> 0)
        Me.ResumeLayout(App.Configuration.NumberTable.Literals(3948) <> 0)

    End Sub
End Class
End Namespace
