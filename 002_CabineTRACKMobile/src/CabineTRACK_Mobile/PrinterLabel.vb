Namespace CabineTRACK_Mobile
''' <summary>
''' The ZPL format of the station label: the twelve print-list fields, one per line, in order.
''' </summary>
Module PrinterLabel
    Public Function BuildLabelFormat(ByVal Field1 As String, ByVal Field2 As String, ByVal Field3 As String, _
                                     ByVal Field4 As String, ByVal Field5 As String, ByVal Field6 As String, _
                                     ByVal Field7 As String, ByVal Field8 As String, ByVal Field9 As String, _
                                     ByVal Field10 As String, ByVal Field11 As String, ByVal Field12 As String) As String
        Dim fields As String() = {Field1, Field2, Field3, Field4, Field5, Field6, Field7, Field8, Field9, Field10, Field11, Field12}
        Dim label As New System.Text.StringBuilder("^XA")
        For i As Integer = 0 To fields.Length - 1
            label.AppendFormat("^FO20,{0}^A0N,28,28^FD{1}^FS", 20 + i * 34, fields(i))
        Next
        Return label.Append("^XZ").ToString()
    End Function
End Module

Public Class Security
    ''' <summary>The MD5 hash of the text's UTF-8 bytes, as lower-case hex.</summary>
    Public Shared Function EncryptStringMD5(ByVal Text As String) As String
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim hash As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(If(Text, String.Empty)))
            Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
        End Using
    End Function
End Class
End Namespace
