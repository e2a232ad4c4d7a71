Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
    Private MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Antenna1CheckBox = New System.Windows.Forms.CheckBox
        Me.Antenna2CheckBox = New System.Windows.Forms.CheckBox
        Me.InventoryPowerTextBox = New System.Windows.Forms.TextBox
        Me.InventoryPowerLabel = New System.Windows.Forms.Label
        Me.InitPowerLabel = New System.Windows.Forms.Label
        Me.InitPowerTextBox = New System.Windows.Forms.TextBox
        Me.HostIpLabel = New System.Windows.Forms.Label
        Me.HostIpTextBox = New System.Windows.Forms.TextBox
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.CalibrateButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Antenna1CheckBox
        '
        Me.Antenna1CheckBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Antenna1CheckBox.Location = New System.Drawing.Point(8, 8)
        Me.Antenna1CheckBox.Name = "cbAnt1"
        Me.Antenna1CheckBox.Size = New System.Drawing.Size(72, 20)
        Me.Antenna1CheckBox.TabIndex = 0
        Me.Antenna1CheckBox.Text = "Antenna 1"
        Me.Antenna1CheckBox.Visible = False
        '
        'Antenna2CheckBox
        '
        Me.Antenna2CheckBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Antenna2CheckBox.Location = New System.Drawing.Point(96, 8)
        Me.Antenna2CheckBox.Name = "cbAnt2"
        Me.Antenna2CheckBox.Size = New System.Drawing.Size(72, 20)
        Me.Antenna2CheckBox.TabIndex = 1
        Me.Antenna2CheckBox.Text = "Antenna 2"
        Me.Antenna2CheckBox.Visible = False
        '
        'InventoryPowerTextBox
        '
        Me.InventoryPowerTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.InventoryPowerTextBox.Location = New System.Drawing.Point(128, 72)
        Me.InventoryPowerTextBox.Name = "txtInventoryPower"
        Me.InventoryPowerTextBox.Size = New System.Drawing.Size(48, 22)
        Me.InventoryPowerTextBox.TabIndex = 2
        Me.InventoryPowerTextBox.Text = "3000"
        '
        'InventoryPowerLabel
        '
        Me.InventoryPowerLabel.Location = New System.Drawing.Point(16, 72)
        Me.InventoryPowerLabel.Name = "Label1"
        Me.InventoryPowerLabel.Size = New System.Drawing.Size(112, 20)
        Me.InventoryPowerLabel.Text = "Inventory Power:"
        '
        'InitPowerLabel
        '
        Me.InitPowerLabel.Location = New System.Drawing.Point(16, 104)
        Me.InitPowerLabel.Name = "Label2"
        Me.InitPowerLabel.Size = New System.Drawing.Size(112, 20)
        Me.InitPowerLabel.Text = "Initial Power:"
        '
        'InitPowerTextBox
        '
        Me.InitPowerTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.InitPowerTextBox.Location = New System.Drawing.Point(128, 104)
        Me.InitPowerTextBox.Name = "txtInitPower"
        Me.InitPowerTextBox.Size = New System.Drawing.Size(48, 22)
        Me.InitPowerTextBox.TabIndex = 4
        Me.InitPowerTextBox.Text = "3000"
        '
        'HostIpLabel
        '
        Me.HostIpLabel.Location = New System.Drawing.Point(88, 136)
        Me.HostIpLabel.Name = "Label3"
        Me.HostIpLabel.Size = New System.Drawing.Size(112, 20)
        Me.HostIpLabel.Text = "Host IP Address:"
        '
        'HostIpTextBox
        '
        Me.HostIpTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.HostIpTextBox.Location = New System.Drawing.Point(48, 160)
        Me.HostIpTextBox.Name = "txtHostIP"
        Me.HostIpTextBox.Size = New System.Drawing.Size(136, 22)
        Me.HostIpTextBox.TabIndex = 6
        Me.HostIpTextBox.Text = "000.000.000.000"
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(8, 200)
        Me.VersionLabel.Name = "lblVersion"
        Me.VersionLabel.Size = New System.Drawing.Size(224, 20)
        Me.VersionLabel.Tag = "CabineTRACK Mobile, Version {0}"
        Me.VersionLabel.Text = "CabineTRACK Mobile, Version"
        '
        'CalibrateButton
        '
        Me.CalibrateButton.Location = New System.Drawing.Point(80, 224)
        Me.CalibrateButton.Name = "btnCalibratePrntr"
        Me.CalibrateButton.Size = New System.Drawing.Size(72, 20)
        Me.CalibrateButton.TabIndex = 9
        Me.CalibrateButton.Text = "Calibrate"
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.CalibrateButton)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.HostIpTextBox)
        Me.Controls.Add(Me.HostIpLabel)
        Me.Controls.Add(Me.InitPowerLabel)
        Me.Controls.Add(Me.InitPowerTextBox)
        Me.Controls.Add(Me.InventoryPowerLabel)
        Me.Controls.Add(Me.InventoryPowerTextBox)
        Me.Controls.Add(Me.Antenna2CheckBox)
        Me.Controls.Add(Me.Antenna1CheckBox)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.Text = "Settings"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Antenna1CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Antenna2CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents InventoryPowerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InventoryPowerLabel As System.Windows.Forms.Label
    Friend WithEvents InitPowerLabel As System.Windows.Forms.Label
    Friend WithEvents InitPowerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HostIpLabel As System.Windows.Forms.Label
    Friend WithEvents HostIpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CalibrateButton As System.Windows.Forms.Button
End Class
End Namespace
