' Stand-in for the maker's RenleTro.RFID.EPCglobal library (not served by any registry): the base
' types of a tag encoding, Gen2 protocol-control helpers and the factories that turn hex or URI
' text into a registered tag encoding. It knows no encoding of its own: parsing goes through the
' sub-factories registered with NonEPCTagFactory.
Imports System.Text.RegularExpressions

Namespace RenleTro.RFID.EPCglobal.TDS
    Public Enum EPCField
        Reserved
        Serial
    End Enum

    ''' <summary>Application Family Identifiers.</summary>
    Public Enum AFI As Byte
        General = 0
    End Enum

    Public Class EPCUriInvalidException
        Inherits ArgumentException
        Public Sub New(ByVal EncodingScheme As String, ByVal Uri As String)
            MyBase.New(String.Format("'{0}' is not a valid {1} URI.", Uri, EncodingScheme))
        End Sub
    End Class

    Public Class EPCFieldInvalidException
        Inherits ArgumentException
        Public Sub New(ByVal EncodingScheme As String, ByVal Field As EPCField, ByVal Value As Object, Optional ByVal Reason As String = "Invalid value")
            MyBase.New(String.Format("{0} {1} field: {2}.", EncodingScheme, Field, Reason))
        End Sub
    End Class

    Public Class EPCFieldOutOfRangeException
        Inherits ArgumentOutOfRangeException
        Public Sub New(ByVal EncodingScheme As String, ByVal Field As Object, ByVal Value As Object, ByVal MinValue As Object, ByVal MaxValue As Object)
            MyBase.New(Convert.ToString(Field), String.Format("{0} {1} field must lie between {2} and {3}.", EncodingScheme, Field, MinValue, MaxValue))
        End Sub
    End Class

    ''' <summary>The Gen2 protocol-control (PC) word: bits 15-11 hold the EPC length in words, bit 8
    ''' the numbering-system toggle, bits 7-0 the AFI when the toggle is set.</summary>
    Public NotInheritable Class Functions
        Public Const PCWord As Integer = 0
        Public Const WordTag0 As Integer = 1

        Private Sub New()
        End Sub

        Public Shared Function WordsForNumBits(ByVal NumBits As Integer) As Integer
            Return (NumBits + 15) \ 16
        End Function

        Public Shared Function GetNumWordsFromPC(ByVal PC As UShort) As Integer
            Return PC >> 11
        End Function

        Public Shared Function GetNSIToggleBitFromPC(ByVal PC As UShort) As Boolean
            Return (PC And &H100US) <> 0
        End Function

        Public Shared Function GetAFIFromPC(ByVal PC As UShort) As Byte
            Return CByte(PC And &HFFUS)
        End Function

        Public Shared Function EncodeProtocolControl(ByVal NumWords As Integer, ByVal Toggle As Boolean, ByVal AFI As Byte) As UShort
            Return CUShort(((NumWords And &H1F) << 11) Or If(Toggle, &H100, 0) Or AFI)
        End Function
    End Class

    Public MustInherit Class EPCEncoding
        ''' <summary>The most EPC bits a Gen2 tag holds: 31 words.</summary>
        Public Const TOTAL_EPC_BITS As Integer = 496

        Protected MustOverride ReadOnly Property _EncodingScheme() As String
        Protected MustOverride ReadOnly Property _UriTagType() As String
        Public MustOverride Function GetEncodingString() As String
        Public MustOverride Function GetTagUriString() As String
        ''' <summary>The EPC words as hex.</summary>
        Public MustOverride Function GetHexString() As String
        ''' <summary>The PC word, a dot, then the EPC words, all as hex.</summary>
        Public MustOverride Function GetHexStringFull() As String

        Public Overrides Function ToString() As String
            Return GetTagUriString()
        End Function
    End Class

    Public MustInherit Class EPCMemory
        Inherits EPCEncoding

        Public MustOverride ReadOnly Property ProtocolControl() As UShort
        Public MustOverride Function GetEPCData() As UShort()

        ''' <summary>Orders by PC word, then word by word; Nothing sorts first.</summary>
        Public Shared Function Compare(ByVal v1 As EPCMemory, ByVal v2 As EPCMemory) As Integer
            If v1 Is v2 Then Return 0
            If v1 Is Nothing Then Return -1
            If v2 Is Nothing Then Return 1
            Dim result As Integer = v1.ProtocolControl.CompareTo(v2.ProtocolControl)
            If result <> 0 Then Return result
            Dim d1 As UShort() = v1.GetEPCData(), d2 As UShort() = v2.GetEPCData()
            For i As Integer = 0 To Math.Min(d1.Length, d2.Length) - 1
                result = d1(i).CompareTo(d2(i))
                If result <> 0 Then Return result
            Next
            Return d1.Length.CompareTo(d2.Length)
        End Function
    End Class

    Public MustInherit Class NonEPCTag
        Inherits EPCMemory

        Public Overridable Function IsValid() As Boolean
            Return GetEPCData() IsNot Nothing
        End Function
    End Class

    Public MustInherit Class NonEPCTagSubFactory
        Public MustOverride Function IsValidAFI(ByVal AFI As Byte) As Boolean
        Public MustOverride Function IsValidTagEncoding(ByVal Uri As String) As Boolean
        Public MustOverride Function Create(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As NonEPCTag
        Public MustOverride Function Create(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As NonEPCTag
        Public MustOverride Function ParseTagEncodingUri(ByVal Uri As String) As NonEPCTag
    End Class

    Public NotInheritable Class NonEPCTagFactory
        Private Shared ReadOnly mFactories As New List(Of NonEPCTagSubFactory)

        Private Sub New()
        End Sub

        ''' <summary>Registering the same factory twice keeps one entry.</summary>
        Public Shared Sub Register(ByVal Factory As NonEPCTagSubFactory)
            SyncLock mFactories
                If Not mFactories.Contains(Factory) Then mFactories.Add(Factory)
            End SyncLock
        End Sub

        Friend Shared Function Registered() As NonEPCTagSubFactory()
            SyncLock mFactories
                Return mFactories.ToArray()
            End SyncLock
        End Function
    End Class

    Public NotInheritable Class EPCEncodingFactory
        Private Shared ReadOnly HexPattern As New Regex("^[0-9A-Fa-f]{4}\.([0-9A-Fa-f]{4})+$")

        Private Sub New()
        End Sub

        ''' <summary>Hex in the form of GetHexStringFull ("3000.1234..."), or a tag URI.</summary>
        Public Shared Function TryParse(ByVal Text As String, ByRef Result As EPCEncoding) As Boolean
            If Text IsNot Nothing AndAlso HexPattern.IsMatch(Text) Then Return TryParseHex(Text, Result)
            Return TryParseRawUri(Text, Result)
        End Function

        Public Shared Function TryParseHex(ByVal TagHex As String, ByRef Result As EPCEncoding) As Boolean
            Result = Nothing
            If TagHex Is Nothing OrElse Not HexPattern.IsMatch(TagHex) Then Return False
            Dim parts As String() = TagHex.Split("."c)
            Dim pc As UShort = Convert.ToUInt16(parts(0), 16)
            Dim words(parts(1).Length \ 4 - 1) As UShort
            For i As Integer = 0 To words.Length - 1
                words(i) = Convert.ToUInt16(parts(1).Substring(i * 4, 4), 16)
            Next
            For Each factory As NonEPCTagSubFactory In NonEPCTagFactory.Registered()
                If Functions.GetNSIToggleBitFromPC(pc) AndAlso factory.IsValidAFI(Functions.GetAFIFromPC(pc)) Then
                    Try
                        Result = factory.Create(pc, words)
                    Catch ex As ArgumentException
                        Result = Nothing
                    End Try
                    If Result IsNot Nothing Then Return True
                End If
            Next
            Return False
        End Function

        Public Shared Function TryParseRawUri(ByVal Uri As String, ByRef Result As EPCEncoding) As Boolean
            Result = Nothing
            If String.IsNullOrEmpty(Uri) Then Return False
            For Each factory As NonEPCTagSubFactory In NonEPCTagFactory.Registered()
                Try
                    Result = factory.ParseTagEncodingUri(Uri)
                Catch ex As ArgumentException
                    Result = Nothing
                End Try
                If Result IsNot Nothing Then Return True
            Next
            Return False
        End Function
    End Class
End Namespace
