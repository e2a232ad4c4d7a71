Imports App.Configuration

Namespace CabineTRACK_Mobile
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmReasonWhy
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If (disposing) Then
            If componentCollection IsNot Nothing Then
                Me.componentCollection.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private componentCollection As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.mainMnu = New System.Windows.Forms.MainMenu()
        Me.CancelMenuItem = New System.Windows.Forms.MenuItem()
        Me.SelectMenuItem = New System.Windows.Forms.MenuItem()
        Me.ReasonsListView = New System.Windows.Forms.ListView()
        Me.WhyColumn = New System.Windows.Forms.ColumnHeader()
        Me.DescriptionColumn = New System.Windows.Forms.ColumnHeader()
        Me.FilterTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'mainMnu
        '
        Dim locMainMnuCnt As Integer = Me.mainMnu.MenuItems.Add(Me.CancelMenuItem)
        Dim locMainMnuCnt1 As Integer = Me.mainMnu.MenuItems.Add(Me.SelectMenuItem)
        '
        'CancelMenuItem
        '
        Me.CancelMenuItem.Text = StringTable.GetString(6979)
        '
        'SelectMenuItem
        '
        Me.SelectMenuItem.Text = StringTable.GetString(10305)
        '
        'ReasonsListView
        '
        Dim locLsvReasonsCnt As Integer = Me.ReasonsListView.Columns.Add(Me.WhyColumn)
        Me.ReasonsListView.Columns.Add(Me.DescriptionColumn)
        Me.ReasonsListView.Font = _
            New System.Drawing.Font(StringTable.GetString(713), NumberTable.SingleLiterals(5744), _
            System.Drawing.FontStyle.Regular)
        Me.ReasonsListView.FullRowSelect = True
        Me.ReasonsListView.Location = New System.Drawing.Point(NumberTable.Literals(5756), NumberTable.Literals(5760))
        Me.ReasonsListView.Name = NameOf(Me.ReasonsListView)
        Me.ReasonsListView.Size = New System.Drawing.Size(NumberTable.Literals(5764), NumberTable.Literals(5768))
        Me.ReasonsListView.TabIndex = NumberTable.Literals(5772)
        Me.ReasonsListView.View = System.Windows.Forms.View.Details
        '
        'WhyColumn
        '
        Me.WhyColumn.Text = prop.ProductionModeTag
        Me.WhyColumn.Width = NumberTable.Literals(5780)
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.Text = prop.WhyText
        Me.DescriptionColumn.Width = NumberTable.Literals(5784)
        '
        'FilterTextBox
        '
        Me.FilterTextBox.Font = _
            New System.Drawing.Font(StringTable.GetString(713), NumberTable.SingleLiterals(5788), _
            System.Drawing.FontStyle.Regular)
        Me.FilterTextBox.Location = New System.Drawing.Point(NumberTable.Literals(5796), NumberTable.Literals(5800))
        Me.FilterTextBox.Name = NameOf(Me.FilterTextBox)
        Me.FilterTextBox.Size = New System.Drawing.Size(NumberTable.Literals(5804), NumberTable.Literals(5808))
        Me.FilterTextBox.TabIndex = NumberTable.Literals(5812)
        '
        'frmReasonWhy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(NumberTable.SingleLiterals(5816), NumberTable.SingleLiterals(5820))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = False
        Me.ClientSize = New System.Drawing.Size(NumberTable.Literals(5832), NumberTable.Literals(5836))
        Me.ControlBox = False
        Me.Controls.Add(Me.FilterTextBox)
        Me.Controls.Add(Me.ReasonsListView)
        Me.Font = _
            New System.Drawing.Font(StringTable.GetString(713), NumberTable.SingleLiterals(5844), _
            System.Drawing.FontStyle.Regular)
        Me.Location = New System.Drawing.Point(NumberTable.Literals(5852), NumberTable.Literals(5856))
        Me.Menu = Me.mainMnu
        Me.Name = StringTable.GetString(10374)
        Me.Text = "frmReasonWhy"
        Me.ResumeLayout(False)

    End Sub

    Private mainMnu As System.Windows.Forms.MainMenu
    Friend WithEvents ReasonsListView As System.Windows.Forms.ListView
    Friend WithEvents WhyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents DescriptionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents CancelMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SelectMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FilterTextBox As System.Windows.Forms.TextBox

End Class
End Namespace
