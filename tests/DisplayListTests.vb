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
    Public Sub EmptyLine13IsLeftOutAndOtherEmptyLinesStay()
        Dim fromGlobals As Station = NewStation()
        Globals.LoadDisplayList(fromGlobals)
        Dim fromLabels As Station = NewStation()
        LabelPrinting.LoadDisplayList(fromLabels)

        For Each result In {Tuple.Create(Globals.alDisplayList, fromGlobals), Tuple.Create(LabelPrinting.DisplayItems, fromLabels)}
            Dim list As ArrayList = result.Item1
            Assert.Equal(19, list.Count)
            Assert.Equal("", list(4))
            Assert.Equal("", result.Item2.DisplayLine05)
            Assert.Equal("line12", list(11))
            Assert.Equal("line14", list(12))
            Assert.Equal("line20", list(18))
        Next

        Dim full As Station = NewStation()
        full.DisplayLine13 = "line13"
        Globals.LoadDisplayList(full)
        Assert.Equal(20, Globals.alDisplayList.Count)
        Assert.Equal("line13", Globals.alDisplayList(12))
    End Sub
End Class
