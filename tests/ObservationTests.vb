Imports RenleTro.CabineTRACK.Omega

Public Class ObservationTests
    ''' <summary>
    ''' xUnit creates this class once per test, so the factory is registered before each test.
    ''' </summary>
    Public Sub New()
        OMEGA128Factory.Register()
    End Sub

    <Fact>
    Public Sub ObservationKeepsItsTagTypeAndReasonAndCloneCopiesThem()
        Dim tag As New OMEGA128(OMEGA128.FilterValues.SingleItem, "CAB00000001")
        Dim obs As New TagObservation(#1/2/2026 3:04:05 AM#, tag, 7, "E280TID", 1, 2, TagObservation.ObservationType.Rework)
        obs.ReasonCode = 12
        obs.InspectorCode = "INS"

        ' The observation holds the tag itself, and EPCData and TagAsString are that tag's full
        ' hex string and tag URI.
        Assert.Same(tag, obs.OMEGATag)
        Assert.Equal(tag.GetHexStringFull(), obs.EPCData)
        Assert.Equal(tag.GetTagUriString(), obs.TagAsString)

        ' Clone copies the type and reason code but shares the tag: Assert.Same proves the copy
        ' points at the same OMEGA128 object.
        Dim copy As TagObservation = obs.Clone()
        Assert.Equal(obs.ToString(), copy.ToString())
        Assert.Equal(TagObservation.ObservationType.Rework, copy.ObsType)
        Assert.Equal(12, copy.ReasonCode)
        Assert.Same(tag, copy.OMEGATag)
    End Sub

    <Fact>
    Public Sub EpcDataParsesIntoATagOrIsKeptAsText()
        Dim tag As New OMEGA128(OMEGA128.FilterValues.Grouping, "CAB00000002")
        ' Built from hex text, the observation parses an equal tag rather than the same object.
        ' Text that does not parse leaves TagId null but is kept as given.
        Dim obs As New TagObservation(Date.Now, tag.GetHexStringFull(), 1, "", 0, 0, TagObservation.ObservationType.Visibility)
        Assert.True(tag.Equals(obs.OMEGATag))
        obs.EPCData = "not a tag"
        Assert.Null(obs.TagId)
        Assert.Equal("not a tag", obs.TagAsString)
    End Sub

    <Fact>
    Public Sub ObservationTypeCharsRoundTrip()
        Dim obs As New TagObservation()
        For Each type As TagObservation.ObservationType In [Enum].GetValues(GetType(TagObservation.ObservationType))
            obs.SetObsType(TagObservation.ObservationTypeToChar(type))
            Assert.Equal(type, obs.ObsType)
        Next
        obs.SetObsType("x"c)
        Assert.Equal(TagObservation.ObservationType.Unknown, obs.ObsType)
    End Sub
End Class
