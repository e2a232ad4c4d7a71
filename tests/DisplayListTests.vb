Imports RenleTro.CabineTRACK.Omega
Imports CabineTRACK_Mobile
Imports App.Configuration

Public Class DisplayListTests
    Private Shared Function NewStation() As Station
        Dim station As New Station()
        For line As Integer = 1 To 20
            GetType(Station).GetField("DisplayLine" & line.ToString("00")).SetValue(station, "line" & line.ToString())
        Next
        station.DisplayLine05 = Nothing
        station.DisplayLine13 = ""
        Return station
    End Function

    <Fact>
    Public Sub EmptyLinesKeepTheirPlaces()
        Dim fromGlobals As Station = NewStation()
        Globals.LoadDisplayList(fromGlobals)
        Dim fromLabels As Station = NewStation()
        LabelPrinting.LoadDisplayList(fromLabels)

        For Each result In {Tuple.Create(Globals.alDisplayList, fromGlobals), Tuple.Create(LabelPrinting.DisplayItems, fromLabels)}
            Dim list As ArrayList = result.Item1
            Assert.Equal(20, list.Count)
            Assert.Equal("", list(4))
            Assert.Equal("", result.Item2.DisplayLine05)
            Assert.Equal("line12", list(11))
            Assert.Equal("", list(12))
            Assert.Equal("line14", list(13))
            Assert.Equal("line20", list(19))
        Next

        ' A station row read from the database lays out its display list the same way.
        Dim table As New Data.DataTable()
        For Each column As String In {"StationNum", "Name", "active", "toHistory", "misc_log1", "misc_log2", "misc_log3", "misc_int2", "warehouse", "Location",
                                      "WaitMsg", "CreateBy", "CreateDate", "CreateTime", "ModifyBy", "ModifyDate", "ModifyTime", "Remake", "Rework", "Associate", "Char900", "Barcode", "Reject", "stn_prt"}
            table.Columns.Add(column)
        Next
        For line As Integer = 1 To 20
            ' Columns added by name alone hold strings, and NewRow fills each display column from
            ' its default. That includes "line13" until it is set to DBNull below, which must come
            ' out as "" at index 12.
            table.Columns.Add("DisplayList_" & line.ToString("00")).DefaultValue = "line" & line.ToString()
        Next
        Dim row As Data.DataRow = table.NewRow()
        row("StationNum") = 3
        row("DisplayList_13") = DBNull.Value
        Dim fromDatabase As New clsStation.Row(row)
        Assert.Equal(20, fromDatabase.alDisplayList.Count)
        Assert.Equal("", fromDatabase.alDisplayList(12))
        Assert.Equal("line14", fromDatabase.alDisplayList(13))
    End Sub
End Class
