Option Strict On
Option Explicit On

Imports System.Text
Imports RenleTro.RFID.EPCglobal.TDS

Namespace MelleLio
    ''' <summary>
    ''' Base of the MelleLio tag family (OMEGA-128): the Gen2 PC word, whose AFI carries the family
    ''' code and the filter value, and the EPC data words. The 128-bit body holds a 16-bit reserved
    ''' field (always zero) followed by the 14-byte serial number, most significant bit first.
    ''' </summary>
    <CLSCompliant(False)> _
    Public MustInherit Class MelleLioTag
        Inherits NonEPCTag

        ''' <summary>
        ''' A decoder gets the field's raw bytes, most significant first, and exactly NumBits \ 8 of
        ''' them, as produced by the byte overload of GetEPCField.
        ''' </summary>
        Public Delegate Function FieldDecoder(ByVal Data As Byte()) As String
        ''' <summary>
        ''' An encoder must return exactly NumBits \ 8 bytes, or SetEPCField throws
        ''' EPCFieldInvalidException before writing anything.
        ''' </summary>
        Public Delegate Function FieldEncoder(ByVal Value As String) As Byte()

        ''' <summary>
        ''' GetTagUriString places this prefix before the tag type, the filter digit and the serial.
        ''' </summary>
        Public Const UriPrefix As String = "urn:mellelio:tag:"

        ''' <summary>The filter value takes the AFI's low three bits, above the family's base code.</summary>
        Public Const AFI_BaseCode As Byte = &H0
        ''' <summary>
        ''' GetTagUriString ANDs the PC's AFI with this mask to get the filter digit; for example,
        ''' AFI 2 gives 2.
        ''' </summary>
        Public Const AFI_FilterValueBitmask As Byte = &H7
        ''' <summary>The highest AFI that the family's tag data carries (filter 2); the AFIs run from
        ''' AFI_BaseCode to this one.</summary>
        Public Const AFI As Byte = AFI_BaseCode Or 2

        ''' <summary>
        ''' Each field comes as a set of constants (field id, start bit, end bit, bit count). The
        ''' GetEPCField and SetEPCField overloads take them together, and CheckField verifies that
        ''' they agree.
        ''' </summary>
        Public Const CNE_Reserved_1 As EPCField = EPCField.Reserved
        Public Const CNE_Reserved_1_SingleItem_StartBit As Integer = 0
        Public Const CNE_Reserved_1_SingleItem_EndBit As Integer = 15
        Public Const CNE_Reserved_1_SingleItem_NumBits As Integer = 16
        Public Const CNE_Reserved_1_SingleItem_Value As ULong = 0

        Public Const CNE_Serial As EPCField = EPCField.Serial
        ''' <summary>
        ''' Bit 16 begins word 1, so the serial fills words 1 to 7 and needs a body of at least
        ''' eight words.
        ''' </summary>
        Public Const CNE_Serial_SingleItem_StartBit As Integer = 16
        Public Const CNE_Serial_SingleItem_EndBit As Integer = 127
        Public Const CNE_Serial_SingleItem_NumBits As Integer = 112

        ''' <summary>
        ''' Holds the Gen2 PC word, which GetTagUriString reads the AFI from.
        ''' </summary>
        Protected mProtocolControl As UShort
        ''' <summary>
        ''' Holds the body as 16-bit words, with bit 0 as the top bit of word 0. Every field access
        ''' goes through CheckField against this array's length.
        ''' </summary>
        Protected mEPCData As UShort()

        Protected Sub New()
        End Sub

        ''' <summary>
        ''' The PC and a zero-filled body are both sized from the same WordsForNumBits count, so the
        ''' length check in InitMelleLioTag passes.
        ''' </summary>
        Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte)
            InitMelleLioTag(NumBits, Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AFI), _
                            New UShort(Functions.WordsForNumBits(NumBits) - 1) {})
        End Sub

        Protected Sub InitMelleLioTag(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData As UShort())
            ' Rejects a body whose word count differs from what NumBits needs, so that later field
            ' reads stay inside the array.
            If EPCData Is Nothing OrElse EPCData.Length <> Functions.WordsForNumBits(NumBits) Then
                Throw New ArgumentException(String.Format("{0} needs {1} EPC words.", _EncodingScheme, Functions.WordsForNumBits(NumBits)), "EPCData")
            End If
            mProtocolControl = Gen2PC
            ' A copy is kept so later changes to the caller's array cannot alter the tag;
            ' GetEPCData likewise hands out a copy.
            mEPCData = CType(EPCData.Clone(), UShort())
        End Sub

        Public Overrides ReadOnly Property ProtocolControl() As UShort
            Get
                Return mProtocolControl
            End Get
        End Property

        Public Overrides Function GetEPCData() As UShort()
            Return CType(mEPCData.Clone(), UShort())
        End Function

        Public Overrides Function GetHexString() As String
            Return RenleTro.Utility.ArrayEx.AsString(mEPCData, "X4", "")
        End Function

        Public Overrides Function GetHexStringFull() As String
            Return mProtocolControl.ToString("X4") & "." & GetHexString()
        End Function

        ''' <summary>"urn:mellelio:tag:OMEGA-128:" + filter digit + "." + serial.</summary>
        Public Overrides Function GetTagUriString() As String
            ' Leading NUL bytes are trimmed, so a serial shorter than 14 characters that is padded
            ' with zero bytes in front comes out without them. For example, twelve zero bytes
            ' followed by "AB" give "AB".
            Dim serial As String = Encoding.ASCII.GetString(GetEPCField(CNE_Serial, CNE_Serial_SingleItem_StartBit, _
                CNE_Serial_SingleItem_EndBit, CNE_Serial_SingleItem_NumBits)).TrimStart(ChrW(0))
            ' Example: an AFI of 2 ANDed with 7 gives the digit 2, which is placed between the tag
            ' type and the serial.
            Return UriPrefix & _UriTagType & ":" & (Functions.GetAFIFromPC(mProtocolControl) And AFI_FilterValueBitmask).ToString() & "." & serial
        End Function

#Region "EPC fields"

        ''' <summary>The field's bits as bytes, most significant first. NumBits must be whole bytes.</summary>
        Protected Function GetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer) As Byte()
            CheckField(Field, StartBit, EndBit, NumBits)
            ' A field of NumBits bits gives NumBits \ 8 bytes; the serial's 112 bits give 14.
            Dim result(NumBits \ 8 - 1) As Byte
            For i As Integer = 0 To result.Length - 1
                Dim bit As Integer = StartBit + i * 8
                Dim word As UShort = mEPCData(bit \ 16)
                ' A byte that starts on a 16-bit boundary is the word's high byte; any other byte
                ' is its low byte. For example, bit 16 is the high byte of word 1 and bit 24 is
                ' its low byte.
                result(i) = CByte(If(bit Mod 16 = 0, word >> 8, word And &HFFUS))
            Next
            Return result
        End Function

        Protected Function GetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal FixedValue As ULong) As ULong
            Dim result As ULong = 0
            For Each b As Byte In GetEPCField(Field, StartBit, EndBit, NumBits)
                ' The bytes are folded in most-significant first, so the 2-byte reserved field
                ' reads 0 only when both of its bytes are zero.
                result = (result << 8) Or b
            Next
            Return result
        End Function

        Protected Function GetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal Decoder As FieldDecoder) As String
            Return Decoder(GetEPCField(Field, StartBit, EndBit, NumBits))
        End Function

        Protected Sub SetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal Data As Byte())
            CheckField(Field, StartBit, EndBit, NumBits)
            ' The length is checked before anything is written, so a rejected call leaves the body
            ' unchanged.
            If Data Is Nothing OrElse Data.Length <> NumBits \ 8 Then
                Throw New EPCFieldInvalidException(_EncodingScheme, Field, Data, "Must be " & (NumBits \ 8).ToString() & " bytes")
            End If
            For i As Integer = 0 To Data.Length - 1
                Dim bit As Integer = StartBit + i * 8
                Dim index As Integer = bit \ 16
                If bit Mod 16 = 0 Then
                    ' Only the half of the word that this byte belongs to is written. The other
                    ' half is masked and kept, so a neighbouring field's bits survive.
                    mEPCData(index) = CUShort((mEPCData(index) And &HFFUS) Or (CUShort(Data(i)) << 8))
                Else
                    mEPCData(index) = CUShort((mEPCData(index) And &HFF00US) Or Data(i))
                End If
            Next
        End Sub

        ''' <summary>The field may only hold FixedValue.</summary>
        Protected Sub SetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal FixedValue As ULong, ByVal Value As ULong)
            ' Only FixedValue is accepted, and the exception reports FixedValue as both the lower
            ' and the upper bound.
            If Value <> FixedValue Then
                Throw New EPCFieldOutOfRangeException(_EncodingScheme, Field, Value, FixedValue, FixedValue)
            End If
            Dim data(NumBits \ 8 - 1) As Byte
            ' Splits the value big-endian, starting from the last byte; for example, 0 for the
            ' reserved field becomes {0, 0}.
            For i As Integer = data.Length - 1 To 0 Step -1
                data(i) = CByte(Value And &HFFUL)
                Value >>= 8
            Next
            SetEPCField(Field, StartBit, EndBit, NumBits, data)
        End Sub

        Protected Sub SetEPCField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal Encoder As FieldEncoder, ByVal Value As String)
            SetEPCField(Field, StartBit, EndBit, NumBits, Encoder(Value))
        End Sub

        Protected Function IsEPCFieldInRange(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer, ByVal FixedValue As ULong) As Boolean
            ' Compares the field's current value with the single value it may hold.
            Return GetEPCField(Field, StartBit, EndBit, NumBits, FixedValue) = FixedValue
        End Function

        Private Sub CheckField(ByVal Field As EPCField, ByVal StartBit As Integer, ByVal EndBit As Integer, ByVal NumBits As Integer)
            ' A field must start on a byte boundary, cover whole bytes, have EndBit - StartBit + 1
            ' equal to NumBits, and end inside the body. For example, the serial (16, 127, 112)
            ' passes on an eight-word body, since 127 \ 16 = 7.
            If NumBits Mod 8 <> 0 OrElse StartBit Mod 8 <> 0 OrElse EndBit - StartBit + 1 <> NumBits OrElse (EndBit \ 16) >= mEPCData.Length Then
                Throw New ArgumentOutOfRangeException(Field.ToString(), "Field bits do not fit the tag body.")
            End If
        End Sub

#End Region

    End Class
End Namespace
