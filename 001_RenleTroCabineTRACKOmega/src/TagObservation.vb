' Holds one RFID tag read at a station in a form that XmlSerializer can write and read back. The
' tag is held two ways: a parsed EPCEncoding in mTagId and its hex text in mEPCData. Setting
' either EPCData or TagId updates both, while text that cannot be parsed is kept only as raw EPC
' data. Observation types are stored as an enum and can be converted to and from one-letter codes.
' Clone and ToString read the backing fields and display properties directly.
Imports System.Xml.Serialization

Imports RenleTro.RFID.EPCglobal.TDS

<Serializable()> _
<RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
<XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    <CLSCompliant(False)> _
    Public Class TagObservation

    ''' <summary>
    ''' Excluded from XML, so a deserialized observation has RecordId 0.
    ''' </summary>
    <XmlIgnore()> Public RecordId As Int64

    <XmlElement(Order:=0)> Public Timestamp As DateTime

    <XmlElement(Order:=1, IsNullable:=True)> _
        Public Property EPCData() As String
        Get
            Return mEPCData
        End Get

        Set(ByVal value As String)
            ' Clearing TagId first empties both fields. Because TagId is a property passed ByRef,
            ' VB calls its setter with whatever TryParse leaves there. A successful parse
            ' therefore stores the encoding and replaces mEPCData with its full hex string, and on
            ' failure the raw input is kept instead.
            If value IsNot Nothing Then
                Me.TagId = Nothing
                If Not EPCEncodingFactory.TryParse(value, Me.TagId) Then
                    mEPCData = value
                End If
            Else
                ' Nothing clears both the text and the parsed tag.
                mEPCData = Nothing
                mTagId = Nothing
            End If
        End Set
    End Property
    Protected mEPCData As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal Timestamp As Date, _
    ByVal EPCData As String, _
    ByVal StationNumber As Integer, _
    ByVal TagTID As String, _
    ByVal ReaderId As Integer, _
    ByVal Antenna As Integer, _
    ByVal ObsType As ObservationType)
        Me.Timestamp = Timestamp
        ' Goes through the EPCData setter, so the string is parsed and normalised when possible.
        Me.EPCData = EPCData
        Me.StationNumber = StationNumber
        Me.SerializedTID = TagTID
        Me.ReaderId = ReaderId
        Me.Antenna = Antenna
        Me.ObsType = ObsType
    End Sub

    Public Sub New(ByVal Timestamp As Date, _
    ByVal TagId As EPCEncoding, _
    ByVal StationNumber As Integer, _
    ByVal TagTID As String, _
    ByVal ReaderId As Integer, _
    ByVal Antenna As Integer, _
    ByVal ObsType As ObservationType)
        Me.Timestamp = Timestamp
        Me.TagId = TagId
        Me.StationNumber = StationNumber
        Me.SerializedTID = TagTID
        Me.ReaderId = ReaderId
        Me.Antenna = Antenna
        Me.ObsType = ObsType
    End Sub


    <XmlIgnore()> _
    Public Property TagId() As EPCEncoding
        Get
            Return Me.mTagId
        End Get
        Set(ByVal value As EPCEncoding)
            If value IsNot Nothing Then
                Me.mTagId = value
                ' Keeps the hex text in step with the parsed tag.
                Me.mEPCData = mTagId.GetHexStringFull()
            Else
                Me.mTagId = Nothing
                Me.mEPCData = Nothing
            End If
        End Set
    End Property
    Protected mTagId As EPCEncoding

    <XmlIgnore()> _
    Public ReadOnly Property OMEGATag As OMEGA128
        Get
            ' Nothing when there is no tag or when it is a different EPCEncoding type.
            Return TryCast(Me.TagId, OMEGA128)
        End Get
    End Property

    <XmlElement("TagId")> _
    Protected Property XmlTagId() As String
        Get
            If Me.mTagId Is Nothing Then
                Return Nothing
            End If
            Return mTagId.ToString
        End Get
        Set(ByVal value As String)
            ' Writes the field directly rather than through TagId, so mEPCData is not updated
            ' here.
            Me.mTagId = Nothing
            EPCEncodingFactory.TryParse(value, Me.mTagId)
        End Set
    End Property


    Public ReadOnly Property TagAsString() As String
        Get
            ' Prefers the tag URI form and falls back to the raw EPC text, which may itself be
            ' Nothing.
            If Me.mTagId IsNot Nothing Then
                Return Me.mTagId.GetTagUriString
            Else
                Return Me.mEPCData
            End If
        End Get
    End Property

    <XmlElement(Order:=2)> Public StationNumber As Integer
    <XmlElement(Order:=3)> Public ReaderId As Integer
    <XmlElement(Order:=4)> Public Antenna As Integer
    <XmlElement(Order:=5)> Public ObsType As ObservationType

    <XmlElement(Order:=6)> Public ErrorCode As Integer

    <XmlElement(Order:=7, IsNullable:=True)> Public Code1 As String

    <XmlElement(Order:=8, IsNullable:=True)> Public SerializedTID As String

    <XmlElement(Order:=9)> Public ReasonCode As Integer

    <XmlElement(Order:=10, IsNullable:=True)> Public InspectorCode As String

    '
    ' Tag Observation Types
    '
    <Serializable()> _
    <XmlType(TypeName:="TagObservation.ObservationType", [Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega")> _
    Public Enum ObservationType
        Unknown = 0
        Initialize = 1
        Visibility = 2
        Remake = 3
        Rework = 4
        Reject = 5
        Kill = 6
    End Enum

    ''' <summary>
    ''' Inverse of SetObsType for the six named types: for example, Reject gives 'J' and 'J' gives
    ''' Reject back. Unknown or any undefined value gives '?'.
    ''' </summary>
    Public Shared Function ObservationTypeToChar(ByVal ObsType As ObservationType) As Char
        Select Case ObsType
            Case ObservationType.Initialize : Return "I"c
            Case ObservationType.Visibility : Return "V"c
            Case ObservationType.Remake : Return "M"c
            Case ObservationType.Rework : Return "R"c
            Case ObservationType.Reject : Return "J"c
            Case ObservationType.Kill : Return "K"c
            Case Else : Return "?"c
        End Select
    End Function

    Public ReadOnly Property ObsTypeAsChar() As Char
        Get
            Return ObservationTypeToChar(Me.ObsType)
        End Get
    End Property

    '
    ' Support method to allow conversion from char to enum
    ' since the conversion will be more complex and should not
    ' be used for assignment
    '
    Public Sub SetObsType(ByVal Value As Char)
        Select Case Value
            Case "I"c : Me.ObsType = ObservationType.Initialize
            Case "V"c : Me.ObsType = ObservationType.Visibility
            Case "M"c : Me.ObsType = ObservationType.Remake
            Case "R"c : Me.ObsType = ObservationType.Rework
            Case "J"c : Me.ObsType = ObservationType.Reject
            Case "K"c : Me.ObsType = ObservationType.Kill
            ' Any other character, including '?', maps to Unknown, so an Unknown round trip is
            ' stable.
            Case Else
                Me.ObsType = ObservationType.Unknown
        End Select
    End Sub

    Public Function Clone() As TagObservation
        ' Copies the backing fields rather than using the EPCData or TagId setters, so nothing is
        ' re-parsed and the text and tag stay exactly as stored.
        Dim rval As New TagObservation
        rval.Timestamp = Me.Timestamp
        rval.mEPCData = Me.mEPCData
        rval.mTagId = Me.mTagId
        rval.StationNumber = Me.StationNumber
        rval.ReaderId = Me.ReaderId
        rval.Antenna = Me.Antenna
        rval.ObsType = Me.ObsType
        rval.ErrorCode = Me.ErrorCode
        rval.Code1 = Me.Code1
        rval.SerializedTID = Me.SerializedTID
        rval.ReasonCode = Me.ReasonCode
        rval.InspectorCode = Me.InspectorCode
        Return rval
    End Function

    Public Overrides Function ToString() As String
        ' Eleven placeholders in the same order as the arguments below; ObsType prints as its enum
        ' name.
        Dim sFormat As String = "Tag_Observation: T={0}; Tag={1}; Sta={2}; ?={3}; Ant={4}; Type={5}; Err={6}; 1={7}; TID={8}; Rsn={9}; Isp={10}"
        Return String.Format(sFormat, _
            Me.Timestamp, _
            Me.TagAsString, _
            Me.StationNumber.ToString, _
            Me.ReaderId, _
            Me.Antenna, _
            Me.ObsType, _
            Me.ErrorCode.ToString, _
            Me.Code1, _
            Me.SerializedTID, _
            Me.ReasonCode, _
            Me.InspectorCode)
    End Function

End Class
