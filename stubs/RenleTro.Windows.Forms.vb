' Stand-in for the maker's RenleTro.Windows.Forms library (not served by any registry): a form
' validator that fills text boxes with their values and checks what was typed into them.
Imports System.Windows.Forms

Namespace RenleTro.Windows.Forms
    Public Class FormValidator
        Private ReadOnly mRules As New Dictionary(Of Control, Func(Of String, Boolean))

        ''' <summary>Shows Value with Decimals places; a valid entry is a number from MinValue to MaxValue,
        ''' and an empty entry only when AllowEmpty.</summary>
        Public Sub AddDouble(ByVal Box As TextBox, ByVal Value As Double, ByVal MinValue As Double, ByVal MaxValue As Double, ByVal Decimals As Integer, ByVal AllowEmpty As Boolean, ByVal IsReadOnly As Boolean)
            Box.Text = Value.ToString("F" & Decimals.ToString())
            Box.ReadOnly = IsReadOnly
            mRules(Box) = Function(text)
                              If text.Trim().Length = 0 Then Return AllowEmpty
                              Dim number As Double
                              Return Double.TryParse(text, number) AndAlso number >= MinValue AndAlso number <= MaxValue
                          End Function
        End Sub

        ''' <summary>A valid entry is four dotted numbers from 0 to 255.</summary>
        Public Sub AddIPAddress(ByVal Box As TextBox, ByVal Value As String)
            Box.Text = Value
            mRules(Box) = Function(text)
                              Dim parts As String() = text.Trim().Split("."c)
                              If parts.Length <> 4 Then Return False
                              For Each part As String In parts
                                  Dim number As Integer
                                  If part.Length = 0 OrElse part.Length > 3 OrElse Not Integer.TryParse(part, Globalization.NumberStyles.None, Nothing, number) OrElse number > 255 Then Return False
                              Next
                              Return True
                          End Function
        End Sub

        ''' <summary>A control that was never added counts as valid.</summary>
        Public Function IsControlValid(ByVal Box As Control) As Boolean
            Dim rule As Func(Of String, Boolean) = Nothing
            Return Not mRules.TryGetValue(Box, rule) OrElse rule(Box.Text)
        End Function
    End Class
End Namespace
