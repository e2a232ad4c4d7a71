' Blank placeholder for literals that the source hides: like blank art for a missing picture, each
' member gives the blank value of its type (String.Empty, zero). The real values are not in this
' repository and are not to be worked out.
Namespace App.Configuration
    Friend NotInheritable Class StringTable
        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal Index As Integer) As String
            Return String.Empty
        End Function

        Public Shared ReadOnly Property Literals(ByVal Index As Integer) As String
            Get
                Return String.Empty
            End Get
        End Property
    End Class

    Friend NotInheritable Class NumberTable
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Literals(ByVal Index As Integer) As Integer
            Get
                Return 0
            End Get
        End Property

        Public Shared ReadOnly Property SingleLiterals(ByVal Index As Integer) As Single
            Get
                Return 0
            End Get
        End Property

        Public Shared ReadOnly Property DoubleLiterals(ByVal Index As Integer) As Double
            Get
                Return 0
            End Get
        End Property

        Public Shared Function GetValue(ByVal Index As Integer) As Integer
            Return 0
        End Function

        Public Shared Function GetDouble(ByVal Index As Integer) As Double
            Return 0
        End Function
    End Class
End Namespace
