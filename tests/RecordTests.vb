Imports System.Xml.Serialization
Imports RenleTro.CabineTRACK.Omega

Public Class RecordTests
    ''' <summary>
    ''' XmlSerializer carries only public read/write members and needs a parameterless constructor,
    ''' so each record type passed here must offer both.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(ByVal value As T) As T
        Dim serializer As New XmlSerializer(GetType(T))
        Using writer As New IO.StringWriter()
            serializer.Serialize(writer, value)
            Using reader As New IO.StringReader(writer.ToString())
                Return CType(serializer.Deserialize(reader), T)
            End Using
        End Using
    End Function

    <Fact>
    Public Sub StationCopyTakesEveryFieldButTheTime()
        Dim station As New Station() With {.StationNum = 4, .Name = "Sanding", .remake = True, .char900 = "Q"c,
            .DisplayLine13 = "wood", .DisplayLine20 = "notes", .StationPrinter = "127.0.0.1", .Label01 = "bar_code", .Label12 = "stain",
            .ErrCode = CabineTRACKData.ErrorCode.Success, .ModifyDate = #3/4/2025#}
        ' The copy constructor takes every field but CurrentTime, which stays Date.MinValue. Once
        ' that is copied by hand, the two ToString results must match.
        Dim copy As New Station(station)
        Assert.Equal(Date.MinValue, copy.CurrentTime)
        copy.CurrentTime = station.CurrentTime
        Assert.Equal(station.ToString(), copy.ToString())
        Assert.False(copy.IsError)
        ' A new Station counts as an error, and a Success ErrCode is what clears IsError.
        Assert.True(New Station().IsError)
    End Sub

    <Fact>
    Public Sub RecordsSurviveXml()
        Dim station As Station = RoundTrip(New Station() With {.StationNum = 9, .Name = "Paint", .Label05 = "wood", .ErrCode = CabineTRACKData.ErrorCode.Success})
        Assert.Equal(9, station.StationNum)
        Assert.Equal("wood", station.Label05)

        Dim daily As DailyRecord = RoundTrip(New DailyRecord() With {.Bar_Code = "1234567", .LineNum = 3, .Length = 12.5, .Scan_Date = #5/6/2026#, .Scan_Time = "7:13:45 PM", .comp_type = "D"c, .tag_id = "E2"})
        Assert.Equal("1234567", daily.Bar_Code)
        Assert.Equal(12.5, daily.Length)
        Assert.Equal(#5/6/2026#, daily.Scan_Date)
        ' ScanTimestamp joins Scan_Date with the Scan_Time text, so "7:13:45 PM" gives 19:13:45.
        ' ScanTimeAsInt is seconds since midnight, 69225, and a 24-hour "08:30:00" parses too.
        Assert.Equal(#5/6/2026 7:13:45 PM#, daily.ScanTimestamp)
        Assert.Equal(19 * 3600 + 13 * 60 + 45, daily.ScanTimeAsInt)
        daily.Scan_Time = "08:30:00"
        Assert.Equal(#5/6/2026 8:30:00 AM#, daily.ScanTimestamp)
        Assert.Equal("D"c, daily.comp_type)

        Dim reasons As New WhyReworkResult(CabineTRACKData.ErrorCode.Success, "")
        ' The Records array survives the round trip with each record's description.
        reasons.Records = {New WhyReworkRecord() With {.Why = 3, .Description = "Chipped"}}
        Dim back As WhyReworkResult = RoundTrip(reasons)
        Assert.Equal("Chipped", back.Records.Single().Description)

        Dim inspector As InspectdrRecord = RoundTrip(New InspectdrRecord() With {.insp_code = "AB", .valid_stn = "4, 9"})
        Assert.Equal("4, 9", inspector.valid_stn)
    End Sub

    <Fact>
    Public Sub ErrorConstructorsCarryTheCodeAndMessage()
        ' The error constructors keep code and message through XML and leave Records null.
        ' Station's ToString starts with "Station error! " followed by the message.
        Dim daily As New DailyRecord(CabineTRACKData.ErrorCode.NotFound, "no such bar code")
        Assert.Equal(CabineTRACKData.ErrorCode.NotFound, daily.ErrCode)
        Assert.Equal("no such bar code", RoundTrip(daily).ErrMsg)
        Dim why As New WhyReworkResult(CabineTRACKData.ErrorCode.DatabaseError, "db down")
        Assert.Equal(CabineTRACKData.ErrorCode.DatabaseError, RoundTrip(why).ErrCode)
        Assert.Null(why.Records)
        Dim inspector As New InspectdrRecord(CabineTRACKData.ErrorCode.GeneralError, "x")
        Assert.Equal("x", inspector.ErrMsg)
        Dim station As New Station(CabineTRACKData.ErrorCode.InvalidAuthToken, "expired")
        Assert.StartsWith("Station error! expired", station.ToString())
    End Sub
End Class
