' Models a 128-bit tag whose filter lives in the AFI bits of the Gen2 protocol-control word and
' whose serial is stored as zero-padded character bytes in the EPC data. A tag is built from a
' filter and serial, whose property setters write the PC word and encode the EPC field. It can
' also be built from a raw PC word plus eight data words, whose AFI is checked first. URI text is
' matched against strict regex patterns, split, and handed to the filter/serial constructor. Hex
' and word-array conversions go through EPCEncodingFactory and keep the result only when it is an
' OMEGA128. Encoding and decoding of the serial are shared functions passed as delegates to the
' base field accessors, so both directions apply the same 11-to-14 character rule.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.Text.RegularExpressions
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.Utility

''' <summary>
''' Represents a OMEGA-128 tag.
''' </summary>
<CLSCompliant(False)> _
Public Class OMEGA128
  Inherits MelleLio.MelleLioTag
  Implements IComparable(Of OMEGA128)
  Implements IEquatable(Of OMEGA128)

  ''' <summary>
  ''' The PC-word constructor accepts only SingleItem, Grouping and Pallet, while
  ''' ValidateFilterValue accepts all eight members from 0 to 7.
  ''' </summary>
  Public Enum FilterValues As Byte
    SingleItem = 0
    Grouping = 1
    Pallet = 2
    _Reserved_3 = 3
    _Reserved_4 = 4
    _Reserved_5 = 5
    _Reserved_6 = 6
    _Reserved_7 = 7
  End Enum

#Region "Fields"

  ' <summary>The number of bits that an OMEGA-128 Tag Body contains.</summary>
  ' <remarks>This includes the Header as well as all Data Fields.</remarks>
  Public Const NumBits As Integer = 128

  ' <summary>The Tag Encoding scheme string.</summary>
  Public Const EncodingScheme As String = "OMEGA-128"

  ' <summary>The Tag Type Uri string.</summary>
  Public Const UriTagType As String = "OMEGA-128"

  ' <summary>The URI Regex pattern prefix.</summary>
  ' <remarks>Always matched in a case-insensitive fashion.</remarks>
  Public Const UriRegexPatternPrefix As String = "urn:mellelio:tag:OMEGA-128:"

  ''' <summary>
  ''' These fragments are compiled into the tag-body pattern, so a URI parses only with filter digit
  ''' 0 to 3 and 11 to 14 upper-case letters or digits, even though the enum and ValidateFilterValue
  ''' allow filters up to 7.
  ''' </summary>
  Private Const FilterValueRegex As String = "[0-3]"
  Private Const SerialNumberRegex As String = "[A-Z0-9]{11,14}"

  ' <summary>The URI Regex pattern for the Tag Body portion.</summary>
  ' <remarks>
  ' This pattern may be used in User created Regular Expressions.
  ' This pattern will not match cases other than upper-case.
  ' </remarks>
  Public Const UriRegexPatternTagBody As String = FilterValueRegex & "\." & SerialNumberRegex

  ' <summary>The strict URI Regex pattern; let it match a complete string.</summary>
  ' <remarks>
  ' The prefix "urn:mellelio:tag:OMEGA-128:" is matched case-insensitive,
  ' the Tag Body that follows is matched case-sensitive.
  ' </remarks>
  Public Const UriRegexPatternTag As String = "^(?i)" & _
                                        UriRegexPatternPrefix & "(?-i)" & UriRegexPatternTagBody & "$"

  ' <summary>The short URI Regex pattern.</summary>
  ' <remarks>
  ' Like the Tag Pattern but does not need to match the prefix "urn:mellelio:tag:".
  ' </remarks>
  Public Const UriRegexPatternTagShort As String = "^(?i)" & _
                                        UriTagType & "(?-i):" & UriRegexPatternTagBody & "$"

  ''' <summary>
  ''' Bounds used by ValidateFilterValue; because the enum is an unsigned Byte, only the upper bound
  ''' of 7 can ever reject a value.
  ''' </summary>
  Public Const MinFilterValue As Byte = 0
  Public Const MaxFilterValue As Byte = 7

  ''' <summary>
  ''' The same bounds apply to the text given to EncodeSerialNumber and to the byte array given to
  ''' DecodeSerialNumber, which is why encoding pads the bytes out to 14.
  ''' </summary>
  Public Const MinSerialNumberRefLength As Integer = 11
  Public Const MaxSerialNumberRefLength As Integer = 14
  ''' <summary>
  ''' 48 and 90 are the ASCII codes of '0' and 'Z'; the range also admits ':' through '@' (58 to
  ''' 64), which only the final regex in DecodeSerialNumber rejects.
  ''' </summary>
  Public Const MinSerialAlphaCodeValue As Integer = 48
  Public Const MaxSerialAlphaCodeValue As Integer = 90
#End Region ' Fields

#Region "Ctors"

  ''' <summary>
  ''' Rebuilds the copy from the source's PC word and EPC data, so the AFI check of the protected
  ''' constructor runs again on the copy.
  ''' </summary>
  Public Sub New(ByVal OMEGATag As OMEGA128)
    Me.New(OMEGATag.ProtocolControl, OMEGATag.GetEPCData())
  End Sub

  ''' <summary>
  ''' The base starts with the AFI of the requested filter; the two setters then overwrite the PC
  ''' word and encode the serial, so a bad serial throws from this constructor.
  ''' </summary>
  Public Sub New(ByVal FilterValue As FilterValues, ByVal SerialNumber As String)
    MyBase.New(NumBits, FilterValueToAFI(FilterValue))
    Me.FilterValue = FilterValue
    Me.SerialNumber = SerialNumber
  End Sub

  ''' <summary>
  ''' The AFI is checked before any tag state is set; the first Case is empty on purpose so the
  ''' three accepted codes fall through to InitMelleLioTag, and every other code throws
  ''' ArgumentException naming Gen2PC.
  ''' </summary>
  Protected Friend Sub New(ByVal Gen2PC As UShort, ByVal EPCData As UShort())
    Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
    Select Case AFI
      Case OMEGA128.FilterValueToAFI(FilterValues.SingleItem), _
           OMEGA128.FilterValueToAFI(FilterValues.Grouping), _
           OMEGA128.FilterValueToAFI(FilterValues.Pallet)
      Case Else
        Dim Msg As String = String.Format("AFI code 0x{0:X} is not valid for this EPC Encoding.", AFI)
        Throw New ArgumentException(Msg, "Gen2PC")
    End Select
    InitMelleLioTag(NumBits, Gen2PC, EPCData)
  End Sub

#End Region ' Ctors

#Region "Properties"

  Public Property FilterValue() As FilterValues
    Get
      ' The filter is not stored separately. It is recomputed from the PC word's AFI bits on every
      ' read (Me.AFI is the family's AFI, not this tag's).
      Dim Value As FilterValues = Gen2PCToFilterValue(mProtocolControl)
      ValidateFilterValue(Value)
      Return Value
    End Get
    Set(ByVal value As FilterValues)
      ' Setting rebuilds the whole PC word (8 EPC words, toggle bit set, new AFI) instead of
      ' patching the AFI bits, so any other PC bits carried over from a read tag are replaced.
      ValidateFilterValue(value)
      mProtocolControl = FilterValueToGen2PC(value)
    End Set
  End Property

#Region "Reserved Field"

  Public Property Reserved_1() As Byte
    Get
      ' Uses the SingleItem bit layout whatever the current filter; IsValid checks the same field
      ' against the same value constant.
      Return CByte(GetEPCField(CNE_Reserved_1, _
          CNE_Reserved_1_SingleItem_StartBit, CNE_Reserved_1_SingleItem_EndBit, _
          CNE_Reserved_1_SingleItem_NumBits, CNE_Reserved_1_SingleItem_Value))

    End Get
    Set(ByVal value As Byte)
      SetEPCField(CNE_Reserved_1, _
          CNE_Reserved_1_SingleItem_StartBit, CNE_Reserved_1_SingleItem_EndBit, _
          CNE_Reserved_1_SingleItem_NumBits, CNE_Reserved_1_SingleItem_Value, _
          value)
    End Set
  End Property

#End Region

#Region "Serial Number Field"

  Public Property SerialNumber() As String
    Get
      ' DecodeSerialNumber is handed to the base accessor, so reading a tag with malformed serial
      ' bytes throws EPCFieldInvalidException or EPCFieldOutOfRangeException from this getter.
      Return GetEPCField(CNE_Serial, _
          CNE_Serial_SingleItem_StartBit, CNE_Serial_SingleItem_EndBit, _
          CNE_Serial_SingleItem_NumBits, _
          AddressOf DecodeSerialNumber)
    End Get
    Set(ByVal value As String)
      ' EncodeSerialNumber supplies the bytes, for example an 11-character serial becomes 3 zero
      ' bytes followed by its 11 character codes.
      SetEPCField(CNE_Serial, _
          CNE_Serial_SingleItem_StartBit, CNE_Serial_SingleItem_EndBit, _
          CNE_Serial_SingleItem_NumBits, _
          AddressOf EncodeSerialNumber, value)
    End Set
  End Property
  ''' <summary>
  ''' The serial is the only field exposed here as unique data; the display and encoding strings
  ''' both use it.
  ''' </summary>
  Public ReadOnly Property UniqueData() As String
    Get
      Return SerialNumber
    End Get
  End Property
#End Region ' Serial Number Field

#End Region ' Properties

#Region "Methods - MelleLioTag Partials"

  Public Overrides Function GetEncodingString() As String
    ' The filter is written as its digit, for example "OMEGA-128:0.ABC12345678", the form
    ' ParseTagEncodingURI reads.
    Return String.Format(EncodingScheme & ":{0}.{1}", CByte(FilterValue), UniqueData)
  End Function

  Public Function GetDisplayString() As String
    Return UniqueData
  End Function

  Public Function GetDecodedString() As String
    ' Only prefixes a marker to the encoding string, for example "({unknown
    ' format})OMEGA-128:2.ABC12345678".
    Return "({unknown format})" & GetEncodingString()
  End Function

#End Region

#Region "IComparable(Of OMEGA128)"

  ''' <summary>
  ''' Any argument that is not a MelleLioTag is passed to Compare as Nothing.
  ''' </summary>
  Public Function CompareTo(ByVal obj As Object) As Integer
    Return Compare(Me, TryCast(obj, MelleLio.MelleLioTag))
  End Function

  Public Function CompareTo(ByVal other As OMEGA128) As Integer Implements IComparable(Of OMEGA128).CompareTo
    Return Compare(Me, other)
  End Function

#End Region ' IComparable(Of OMEGA128)

#Region "IEquatable(Of OMEGA128)"

  Public Overloads Function Equals(ByVal other As OMEGA128) As Boolean Implements IEquatable(Of OMEGA128).Equals
    ' Equality is the EPC-memory comparison, so two tags are equal exactly when Compare returns
    ' zero.
    Return Compare(Me, other) = 0
  End Function

#End Region ' IEquatable(Of OMEGA128)

#Region "Shared Functions"
  ''' <summary>Compare two OMEGA Tags based on their EPC memory.</summary>
  Public Shared Shadows Function Compare(ByVal v1 As RenleTro.CabineTRACK.Omega.MelleLio.MelleLioTag, _
                                         ByVal v2 As RenleTro.CabineTRACK.Omega.MelleLio.MelleLioTag) As Integer
    ' Both CompareTo overloads and Equals route through this single call, so ordering and equality
    ' always agree.
    Return EPCMemory.Compare(v1, v2)
  End Function

  Public Function IsValid() As Boolean
    Dim Result As Boolean = True

    ' The serial is read as raw bytes without the decode delegate so that IsSerialNumberValid can
    ' turn a decode failure into False instead of an exception.
    Result = Me.IsEPCFieldInRange(CNE_Reserved_1, _
          CNE_Reserved_1_SingleItem_StartBit, CNE_Reserved_1_SingleItem_EndBit, _
          CNE_Reserved_1_SingleItem_NumBits, _
          CNE_Reserved_1_SingleItem_Value)

    ' The serial is only checked when the reserved field is in range.
    If Result Then
      Result = IsSerialNumberValid(GetEPCField(CNE_Serial, _
          CNE_Serial_SingleItem_StartBit, CNE_Serial_SingleItem_EndBit, CNE_Serial_SingleItem_NumBits))
    End If

    Return Result
  End Function

#Region "TryConvertTo"

  Public Shared Function TryConvertTagDataToOMEGA128(ByVal Data As UShort()) As OMEGA128
    If Data Is Nothing Then Return Nothing
    ' Data must hold the words before WordTag0 (the PC word among them) plus exactly the 8 EPC
    ' words; any other length returns Nothing without parsing.
    If Data.Length <> Functions.WordTag0 + Functions.WordsForNumBits(OMEGA128.NumBits) Then Return Nothing
    Dim PC As UShort = Data(Functions.PCWord)
    Dim EPCData As UShort() = ArrayEx.GetSubset(Data, Functions.WordTag0, Data.Length)
    Return TryConvertTagDataToOMEGA128(PC, EPCData)
  End Function

  Public Shared Function TryConvertTagDataToOMEGA128(ByVal Gen2PC As UShort, ByVal EPCData As UShort()) As OMEGA128
    If EPCData Is Nothing Then Return Nothing
    ' Requires exactly 128 \ 16 = 8 words.
    If EPCData.Length <> Functions.WordsForNumBits(OMEGA128.NumBits) Then Return Nothing
    ' The factory may recognise the data as a different encoding; TryCast turns that into Nothing
    ' rather than an error.
    Return TryCast(TryConvertTagDataToEPCEncoding(Gen2PC, EPCData), OMEGA128)
  End Function

  Public Shared Function TryConvertTagHexToOMEGA128(ByVal HexString As String) As OMEGA128
    If String.IsNullOrEmpty(HexString) Then Return Nothing
    Return TryCast(TryConvertTagHexToEPCEncoding(HexString), OMEGA128)
  End Function

  Public Shared Function TryConvertRawURItoOMEGA128(ByVal RawURI As String) As OMEGA128
    If String.IsNullOrEmpty(RawURI) Then Return Nothing
    Return TryCast(TryConvertRawURIToEPCEncoding(RawURI), OMEGA128)
  End Function

  Public Shared Function TryConvertTagHexToEPCEncoding(ByVal TagHex As String) As EPCEncoding
    Try
      Dim Result As EPCEncoding = Nothing
      ' The Boolean result of TryParseHex is not used; Result stays Nothing on failure, and any
      ' exception is also mapped to Nothing.
      EPCEncodingFactory.TryParseHex(TagHex, Result)
      Return Result
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Shared Function TryConvertTagDataToEPCEncoding(ByVal Gen2PC As UShort, ByVal EPCData As UShort()) As EPCEncoding
    Try
      ' Builds the hex text as the PC word in four hex digits, a dot, then every data word in four
      ' hex digits with no separator, for example PC 0x1234 gives "1234." followed by 32 digits
      ' for 8 words.
      Dim TagHex As String = Gen2PC.ToString("X4") & "." & ArrayEx.AsString(EPCData, "X4", "")
      Dim Result As EPCEncoding = Nothing
      EPCEncodingFactory.TryParseHex(TagHex, Result)
      Return Result
    Catch
      Return Nothing
    End Try
  End Function

  Public Shared Function TryConvertRawURIToEPCEncoding(ByVal RawURI As String) As EPCEncoding
    Try
      Dim Result As EPCEncoding = Nothing
      EPCEncodingFactory.TryParseRawUri(RawURI, Result)
      Return Result
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

#End Region


  Public Shared Function ParseTagEncodingURI(ByVal Uri As String) As OMEGA128
    ' The short-form test is case-sensitive and allows any digit count and serial length; the
    ' strict pattern below is what enforces filter 0 to 3 and 11 to 14 characters. A Nothing Uri
    ' makes Regex.IsMatch raise ArgumentNullException.
    If Regex.IsMatch(Uri, "^OMEGA-128:\d+\.[A-Z0-9]+$") Then
      Uri = UriPrefix & Uri
    End If
    If Regex.Match(Uri, UriRegexPatternTag).Success Then
      Dim FilterValue As OMEGA128.FilterValues
      Dim ArrTxt As String() = Uri.Split(":"c)
      ' The strict pattern admits no ':' in the body, so the split always yields urn, mellelio,
      ' tag, OMEGA-128 and the body, with the body at index 4.
      Dim ArrFinal As String() = ArrTxt(4).Split("."c)
      ' For example "urn:mellelio:tag:OMEGA-128:1.ABC12345678" yields "1" and "ABC12345678",
      ' giving Grouping with that serial.
      FilterValue = CType(CByte(ArrFinal(0)), OMEGA128.FilterValues)
      Dim SerialNumber As String = ArrFinal(1)

      Try
        Return New OMEGA128(FilterValue, SerialNumber)
      Catch ex As Exception
        Throw ex
      End Try
    Else
      ' Text that fails the strict pattern, including a body with lower-case letters, throws here.
      Throw New EPCUriInvalidException(EncodingScheme, Uri)
    End If
  End Function
  Public Shared Function TryParseTagEncodingURI(ByVal Str As String, ByRef Tag As OMEGA128) As Boolean
    Try
      ' Any failure, including Nothing input or a rejected serial, returns False with Tag set to
      ' Nothing.
      Tag = ParseTagEncodingURI(Str)
      Return True
    Catch ex As Exception
      Tag = Nothing
      Return False
    End Try
  End Function

  Public Shared Function FilterValueToAFI(ByVal FilterValue As FilterValues) As Byte
    ' ORs the filter into AFI_BaseCode; AFIToFilterValue undoes this by masking, so the pair
    ' round-trips only for AFI codes that carry the base bits.
    Return CByte(OMEGA128.AFI_BaseCode Or CType(FilterValue, Byte))
  End Function

  Public Shared Function AFIToFilterValue(ByVal AFI As Byte) As FilterValues
    Return CType(AFI And OMEGA128.AFI_FilterValueBitmask, FilterValues)
  End Function

  Public Shared Function FilterValueToGen2PC(ByVal FilterValue As FilterValues) As UShort
    Dim EPCNumWords As Integer = Functions.WordsForNumBits(OMEGA128.NumBits)
    ' The PC word always declares 8 EPC words and sets the toggle bit, with the AFI derived from
    ' the filter.
    Return Functions.EncodeProtocolControl(EPCNumWords, True, FilterValueToAFI(FilterValue))
  End Function

  Public Shared Function Gen2PCToFilterValue(ByVal Gen2PC As UShort) As FilterValues
    Return AFIToFilterValue(Functions.GetAFIFromPC(Gen2PC))
  End Function

  Public Shared Shadows Function IsValidGen2PC(ByVal Gen2PC As UShort) As Boolean
    ' Three checks in order: the PC must declare 8 EPC words, the toggle bit must be set, and the
    ' AFI must survive the filter round trip.
    Dim EPCWordLength As Integer = Functions.GetNumWordsFromPC(Gen2PC)
    If EPCWordLength <> Functions.WordsForNumBits(OMEGA128.NumBits) Then Return False
    If Not Functions.GetNSIToggleBitFromPC(Gen2PC) Then Return False
    Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
    Try
      ' Masking keeps only the filter bits, so the AFI must come back whole to be this family's.
      If FilterValueToAFI(AFIToFilterValue(AFI)) <> AFI Then Return False
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function

#End Region ' Shared Functions

#Region "Methods - EPCEncoding Overridables"

  Protected Overloads Overrides ReadOnly Property _EncodingScheme() As String
    Get
      Return EncodingScheme
    End Get
  End Property

  Protected Overloads Overrides ReadOnly Property _UriTagType() As String
    Get
      Return EncodingScheme
    End Get
  End Property

#End Region ' Methods - EPCEncoding Overridables

#Region "Utility Shared Functions"

  Protected Shared Sub ValidateFilterValue(ByVal FilterValue As FilterValues)
    ' A value cast outside the members, for example CType(9, FilterValues), throws
    ' EPCFieldOutOfRangeException.
    If MinFilterValue > CByte(FilterValue) Or CByte(FilterValue) > MaxFilterValue Then
      Throw New EPCFieldOutOfRangeException(EncodingScheme, "Filter Value", _
                                            FilterValue, MinFilterValue, MaxFilterValue)
    End If
  End Sub

  Protected Shared Function EncodeSerialNumber(ByVal SerialNumber As String) As Byte()
    If String.IsNullOrEmpty(SerialNumber) Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, SerialNumber, _
                                         "Cannot be null")
    End If
    ' Length is tested before the regex so that the exception message names the length problem
    ' rather than a generic pattern failure.
    If SerialNumber.Length < MinSerialNumberRefLength Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, SerialNumber, _
                                         "Must be at least 11 characters in length")
    ElseIf SerialNumber.Length > MaxSerialNumberRefLength Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, SerialNumber, _
                                         "Cannot be greater than 14")
    End If
    If Not Regex.IsMatch(SerialNumber, "^" & SerialNumberRegex & "$") Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, SerialNumber)
    End If
    ' The regex has already limited the text to ASCII letters and digits, so UTF-8 yields one byte
    ' per character and Encoded.Length equals the string length.
    Dim Encoded As Byte() = System.Text.Encoding.UTF8.GetBytes(SerialNumber)

    ' Pad with null values for incomplete strings.
    Dim PadLength As Integer = MaxSerialNumberRefLength - Encoded.Length
    ' Padding goes in front: "ABC12345678" (11 characters) becomes 3 zero bytes plus 11 codes, 14
    ' bytes in all, while a 14-character serial gets no padding.
    If PadLength > 0 Then
      Dim Padding(0 To PadLength - 1) As Byte
      Encoded = ArrayEx.Concat(Padding, Encoded)
    End If

    Return Encoded
  End Function
  Protected Shared Function IsSerialNumberValid(ByVal EncodedSerialNumber As Byte()) As Boolean
    Dim Result As Boolean = False
    Try
      ' Any exception from decoding, whatever its type, becomes False.
      DecodeSerialNumber(EncodedSerialNumber)
      Result = True
    Catch ex As Exception
      Result = False
    End Try
    Return Result
  End Function
  Protected Shared Function DecodeSerialNumber(ByVal EncodedSerialNumber As Byte()) As String
    If EncodedSerialNumber Is Nothing Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                         "Cannot be null")
    ElseIf (EncodedSerialNumber.Length > MaxSerialNumberRefLength OrElse _
            EncodedSerialNumber.Length < MinSerialNumberRefLength) Then
      Throw New EPCFieldOutOfRangeException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                            MinSerialNumberRefLength, MaxSerialNumberRefLength)
    End If

    ' LastZero + 1 equals the length only when the final byte is zero, which rejects the all-zero
    ' array and any array with trailing zeros, since padding is only allowed in front; with no
    ' zero at all, LastZero is -1 and the test cannot match a non-empty array.
    Dim LastZero As Integer = Array.LastIndexOf(EncodedSerialNumber, CByte(0))
    If LastZero + 1 = EncodedSerialNumber.Length Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                         "All Null values are not a valid Serial Number")
    End If

    Dim Result As New StringBuilder(MaxSerialNumberRefLength)
    Dim IsFirstCharValid As Boolean = False
    Try
      For i As Integer = 0 To EncodedSerialNumber.Length - 1
        Dim b As Byte = EncodedSerialNumber(i)
        ' Leading zero bytes are skipped, but once a byte in 48 to 90 has been seen, any
        ' out-of-range byte, zero included, throws.
        If (b < MinSerialAlphaCodeValue) OrElse (b > MaxSerialAlphaCodeValue) Then
          ' Only leading null padding is tolerated.
          If (IsFirstCharValid OrElse _
              (b <> 0)) Then
            Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                               "Invalid Char Code at index " & i.ToString())
          End If
        Else
          If Not IsFirstCharValid Then
            IsFirstCharValid = True
          End If
          Result.Append(ChrW(b))
        End If
      Next
    Catch xcp As Exception
      ' Every exception from the loop, including the one naming the bad index, is replaced by this
      ' generic pattern message.
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                         "Invalid Serial Number Pattern Recognized")
    End Try
    ' Rejects codes 58 to 64 and decoded strings shorter than 11, for example 4 zero bytes plus 10
    ' characters passes the loop but fails here.
    If Not Regex.IsMatch(Result.ToString(), "^" & SerialNumberRegex & "$") Then
      Throw New EPCFieldInvalidException(EncodingScheme, EPCField.Serial, EncodedSerialNumber, _
                                         "Invalid Serial Number Pattern Recognized")
    End If

    Return Result.ToString()
  End Function

#End Region ' Utility Shared Functions

End Class
