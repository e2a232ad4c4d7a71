Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLocate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    Private MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocate))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BtnLocate = New System.Windows.Forms.Button()
        Me.TxtBarCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TmrTagTimeout = New System.Windows.Forms.Timer()
        Me.VerticalProgressbar1 = New VerticalProgressbar()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.CloseMenuItem = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.CloseMenuItem)
        '
        'BtnLocate
        '
        Me.BtnLocate.Location = New System.Drawing.Point(10, 67)
        Me.BtnLocate.Name = "btnLocate"
        Me.BtnLocate.Size = New System.Drawing.Size(120, 21)
        Me.BtnLocate.TabIndex = 4
        Me.BtnLocate.Text = "Locate"
        '
        'TxtBarCode
        '
        Me.TxtBarCode.Location = New System.Drawing.Point(10, 20)
        Me.TxtBarCode.MaxLength = 24
        Me.TxtBarCode.Name = "txtBarCode"
        Me.TxtBarCode.Size = New System.Drawing.Size(211, 22)
        Me.TxtBarCode.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 14)
        Me.Label1.Text = "Bar Code"
        '
        'TmrTagTimeout
        '
        Me.TmrTagTimeout.Interval = 2000
        '
        'VerticalProgressbar1
        '
        Me.VerticalProgressbar1.Location = New System.Drawing.Point(10, 102)
        Me.VerticalProgressbar1.Name = "VerticalProgressbar1"
        Me.VerticalProgressbar1.Size = New System.Drawing.Size(211, 30)
        Me.VerticalProgressbar1.TabIndex = 5
        '
        'LblVersion
        '
        Me.LblVersion.Location = New System.Drawing.Point(10, 182)
        Me.LblVersion.Name = "lblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(211, 15)
        Me.LblVersion.Tag = "V: {0}"
        Me.LblVersion.Text = "V: 1.0.0.0"
        '
        'CloseMenuItem
        '
        Me.CloseMenuItem.Text = "Close"
        '
        'frmLocate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.VerticalProgressbar1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtBarCode)
        Me.Controls.Add(Me.BtnLocate)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(1, 1)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmLocate"
        Me.Text = "frmLocate"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnLocate As System.Windows.Forms.Button
    Friend WithEvents TxtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VerticalProgressbar1 As VerticalProgressbar
    Friend WithEvents TmrTagTimeout As System.Windows.Forms.Timer
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents CloseMenuItem As System.Windows.Forms.MenuItem
End Class
End Namespace
