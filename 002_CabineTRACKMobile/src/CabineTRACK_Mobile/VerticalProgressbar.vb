Namespace CabineTRACK_Mobile
''' <summary>
''' A bar that fills from the bottom up in proportion to Value, from 0 to 100.
''' </summary>
Public Class VerticalProgressbar
    Inherits System.Windows.Forms.Control

    Private mValue As Integer

    Public Sub New()
        ' These styles make OnPaint draw the whole control in one pass, and double buffering keeps
        ' each repaint from flickering.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>Values outside 0 to 100 are clamped.</summary>
    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are clamped, so 150 gives 100 and -5 gives 0, and each change
            ' repaints.
            mValue = Math.Max(0, Math.Min(100, value))
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Integer division: with Height 200 and Value 37, filled is 7400 \ 100 = 74, drawn from y
        ' 126 to the bottom.
        Dim filled As Integer = (Me.Height * mValue) \ 100
        e.Graphics.Clear(Me.BackColor)
        Using brush As New SolidBrush(Color.LimeGreen)
            e.Graphics.FillRectangle(brush, 0, Me.Height - filled, Me.Width, filled)
        End Using
        ' The border uses Width - 1 and Height - 1 so the right and bottom edges stay inside the
        ' control.
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
End Class
End Namespace
