Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.RFID.EPCglobal.TDS

Public Class TagTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so the factory is registered before any test uses
    ''' OMEGA128Factory.Instance.
    ''' </summary>
    Public Sub New()
        OMEGA128Factory.Register()
    End Sub

    <Fact>
    Public Sub TagFromFilterAndSerialRoundTripsThroughUriHexAndWords()
        Dim tag As New OMEGA128(OMEGA128.FilterValues.Pallet, "ABC12345678")

        ' The URI is the prefix, then the filter number (Pallet gives 2), a dot, and the serial.
        Assert.Equal("urn:mellelio:tag:OMEGA-128:2.ABC12345678", tag.GetTagUriString())
        Assert.Equal(OMEGA128.FilterValues.Pallet, tag.FilterValue)
        Assert.Equal("ABC12345678", tag.SerialNumber)
        Assert.True(tag.IsValid())

        Assert.True(tag.Equals(OMEGA128.ParseTagEncodingURI(tag.GetTagUriString())))
        ' The parser accepts the encoding both with and without the urn prefix.
        Assert.True(tag.Equals(OMEGA128.ParseTagEncodingURI("OMEGA-128:2.ABC12345678")))
        Assert.True(tag.Equals(OMEGA128.TryConvertTagHexToOMEGA128(tag.GetHexStringFull())))
        Dim fromWords As NonEPCTag = OMEGA128Factory.Instance.Create(tag.ProtocolControl, tag.GetEPCData())
        Assert.True(tag.Equals(TryCast(fromWords, OMEGA128)))

        Assert.Equal("OMEGA-128:2.ABC12345678", tag.GetEncodingString())
        Assert.True(tag.Equals(OMEGA128.ParseTagEncodingURI(tag.GetEncodingString())))
        Assert.True(tag.Equals(OMEGA128.TryConvertTagDataToOMEGA128(tag.ProtocolControl, tag.GetEPCData())))
        ' Full is the PC word followed by the EPC words; TryConvertTagDataToOMEGA128 accepts the
        ' two either separately or joined.
        Dim full As UShort() = New UShort() {tag.ProtocolControl}.Concat(tag.GetEPCData()).ToArray()
        Assert.True(tag.Equals(OMEGA128.TryConvertTagDataToOMEGA128(full)))
        ' Seven words are too few for a tag, and the method returns Nothing rather than throwing.
        Assert.Null(OMEGA128.TryConvertTagDataToOMEGA128(full.Take(7).ToArray()))
    End Sub

    <Theory>
    <InlineData("ABC1234567")>
    <InlineData("ABC123456789012")>
    <InlineData("abc12345678")>
    <InlineData("ABC12345678x")>
    <InlineData("ABCDEFGHIJKé")>
    <InlineData("")>
    Public Sub BadSerialIsRefused(ByVal serial As String)
        ' Each case departs from the accepted 11-character uppercase serial: too short, too long,
        ' lowercase, an extra lowercase character, a non-ASCII character, or empty.
        Assert.Throws(Of EPCFieldInvalidException)(Function() New OMEGA128(OMEGA128.FilterValues.SingleItem, serial))
    End Sub

    <Fact>
    Public Sub UriOutsideThePatternIsRefused()
        ' Filter 4 does not match the URI pattern, so Parse throws, while TryParse below returns
        ' False and leaves the output Nothing.
        Assert.Throws(Of EPCUriInvalidException)(Function() OMEGA128.ParseTagEncodingURI("urn:mellelio:tag:OMEGA-128:4.ABC12345678"))
        Dim tag As OMEGA128 = Nothing
        Assert.False(OMEGA128.TryParseTagEncodingURI("urn:mellelio:tag:OMEGA-128:1.abc12345678", tag))
        Assert.Null(tag)
    End Sub

    <Fact>
    Public Sub WordsWithAnotherFamilyOrFilterAreRefused()
        Dim tag As New OMEGA128(OMEGA128.FilterValues.Grouping, "ABC12345678")
        Dim words As UShort() = tag.GetEPCData()
        ' Filter 3 is a family AFI the tag data may not carry.
        Dim reserved As UShort = OMEGA128.FilterValueToGen2PC(OMEGA128.FilterValues._Reserved_3)
        ' Create throws on a reserved filter instead of returning Nothing, which it does for a PC
        ' that is not OMEGA-128.
        Assert.Throws(Of ArgumentException)(Function() OMEGA128Factory.Instance.Create(reserved, words))
        Assert.False(OMEGA128Factory.Instance.IsValidAFI(&H5))
        ' Nor is an AFI of another family whose low bits are a filter.
        Assert.False(OMEGA128.IsValidGen2PC(Functions.EncodeProtocolControl(8, True, &H42)))
        ' A PC without the toggle bit, or with another length, is not an OMEGA-128 PC.
        Assert.Null(OMEGA128Factory.Instance.Create(CUShort(tag.ProtocolControl And Not &H100US), words))
        ' The first argument is the length; 6 instead of the 8 used above makes the PC invalid
        ' even with a proper filter AFI.
        Assert.False(OMEGA128.IsValidGen2PC(Functions.EncodeProtocolControl(6, True, OMEGA128.FilterValueToAFI(OMEGA128.FilterValues.SingleItem))))
    End Sub

    <Fact>
    Public Sub SerialFieldMustBeLeadingPaddingThenCharacters()
        Dim tag As New OMEGA128(OMEGA128.FilterValues.SingleItem, "ABC12345678")
        Dim words As UShort() = tag.GetEPCData()
        ' Word 7 is the last EPC word; keeping its high byte and clearing the low byte makes the
        ' final character zero, which puts padding after the characters.
        words(7) = CUShort(words(7) And &HFF00US)      ' last character zero
        Dim zeroAtEnd As OMEGA128 = OMEGA128Factory.Instance.Create(tag.ProtocolControl, words)
        ' Create still builds a tag from these words; only IsValid reports the misplaced padding.
        Assert.False(DirectCast(zeroAtEnd, OMEGA128).IsValid())
        words = tag.GetEPCData()
        words(0) = 1                                    ' reserved field not zero
        Assert.False(DirectCast(OMEGA128Factory.Instance.Create(tag.ProtocolControl, words), OMEGA128).IsValid())
        ' The setter checks its range and throws, unlike Create, which accepted a nonzero reserved
        ' field; setting zero leaves the tag valid.
        Assert.Throws(Of EPCFieldOutOfRangeException)(Sub() tag.Reserved_1 = 1)
        tag.Reserved_1 = 0
        Assert.True(tag.IsValid())
    End Sub
End Class
