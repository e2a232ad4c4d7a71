' Blank placeholder for literals that the source hides: like blank art for a missing picture, each
' member gives the blank value of its type (String.Empty, zero). The real values are not in this
' repository and are not to be worked out.
Namespace Global.Support
    Public NotInheritable Class StringPool
        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal Index As Integer) As String
            Return String.Empty
        End Function
    End Class

    Public NotInheritable Class ConstantPool
        Private Sub New()
        End Sub

        Public Shared Function GetInt32(ByVal Index As Integer) As Integer
            Return 0
        End Function
    End Class
End Namespace
