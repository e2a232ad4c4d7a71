' Defines ticket-code constants and converts between Boolean arrays and strings holding one
' character per bit, with both characters and limits read from NumberTable.Literals.
Namespace App.Configuration
Module TicketCodes

    ''' <summary>
    ''' Accepts seven digits not starting with zero, or one uppercase letter and six digits that are
    ''' not all zero: "A000001" matches, "A000000" does not.
    ''' </summary>
    Public Const ValidPattern As String = "^([1-9][0-9]{6}|[A-Z](00000[1-9]|0000[1-9][0-9]|000[1-9][0-9]{2}|00[1-9][0-9]{3}|0[1-9][0-9]{4}|[1-9][0-9]{5}))$"
    Public Const Marker As Char = "X"c
    Public Const Separator As Char = "-"c
    Public Const BlockSize As Int32 = 2

    Public Function BitsToString(ByVal bits As Boolean()) As String
        Dim result As String = ""
        Dim bit As Boolean
        For Each bit In bits
            ' Each bit adds exactly one character, so an empty array gives an empty string.
            result &= CChar(IIf(bit, ChrW(NumberTable.Literals(6152)), ChrW(NumberTable.Literals(6156))))
        Next
        Return result
    End Function

    Public Function StringToBits(ByVal text As String) As Boolean()
        ' Length comes from the table, not the text; positions the loop never reaches stay False.
        Dim bits As Boolean() = New Boolean(NumberTable.Literals(6164) - 1) {}
        Dim index As Int32
        For index = NumberTable.Literals(6168) To text.Length - NumberTable.Literals(6172) Step NumberTable.Literals(6180)
            ' Text longer than the array is ignored past its end.
            If index >= bits.Length Then Exit For
            bits(index) = (AscW(text(index)) = NumberTable.Literals(6176))
        Next
        Return bits
    End Function

End Module
End Namespace
