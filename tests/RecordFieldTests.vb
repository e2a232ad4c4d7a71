Imports RenleTro.CabineTRACK.Omega
Imports CabineTRACK_Mobile

Public Class RecordFieldTests
    <Fact>
    Public Sub FieldsOfEveryKindByNameAndUnknownNamesEmpty()
        Dim record As New DailyRecord() With {.Bar_Code = "A000123", .LineNum = 42, .Length = 30.5, .Scan_Date = #7/8/2026#, .orphan = True, .section = "S2"}
        Dim cmds As New clsRFID_Daily.Cmds()

        ' GetValue matches names in any case and knows "line#" for LineNum. It turns numbers,
        ' dates and booleans into text in the current culture, so the expected strings are built
        ' the same way. An unknown name, a null record or a null name gives "".
        Assert.Equal("A000123", cmds.GetValue("BAR_CODE", record))
        Assert.Equal("42", cmds.GetValue("line#", record))
        Assert.Equal((30.5).ToString(), cmds.GetValue("Length", record))
        Assert.Equal(#7/8/2026#.ToShortDateString(), cmds.GetValue("scan_date", record))
        Assert.Equal("True", cmds.GetValue("orphan", record))
        Assert.Equal("S2", cmds.GetValue("section", record))
        Assert.Equal("", cmds.GetValue("no_such_field", record))
        Assert.Equal("", cmds.GetValue("bar_code", Nothing))
        Assert.Equal("", cmds.GetValue(Nothing, record))
    End Sub
End Class
