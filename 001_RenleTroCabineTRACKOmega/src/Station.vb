''' <summary>
''' Holds one station record as a flat set of public fields, together with an error code and message
''' that say whether the record is valid, and renders it as a one-line text summary. XML
''' serialization writes the fields in the fixed sequence given by their Order values, under the
''' namespace set on the type. A record comes from the parameterless constructor (stamped with the
''' current time), from the error constructor (only code and message set), or as a field-by-field
''' copy of another record. IsError, IsTxError and ToString all compare ErrCode against Success, so
''' the enum's numeric order decides which branch applies.
''' </summary>
<Serializable()>
<Xml.Serialization.XmlType(Namespace:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega")>
<RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")>
<CLSCompliant(False)> _
Public Class Station
    ''' <summary>
    ''' Only this constructor sets CurrentTime, using the local clock. ErrCode keeps its Unkown
    ''' initializer, so the new record reports IsError until a caller sets a code.
    ''' </summary>
    Public Sub New()
        CurrentTime = DateTime.Now
    End Sub

    ''' <summary>
    ''' Builds an error-only record. Every data field keeps its type default (Nothing for strings,
    ''' 0, False, a zero Date), and so does CurrentTime. ErrorMsg may be Nothing, which the nullable
    ''' XML element for ErrMsg allows.
    ''' </summary>
    Public Sub New(ByVal ErrorCode As CabineTRACKData.ErrorCode, ByVal ErrorMsg As String)
        ErrCode = ErrorCode
        ErrMsg = ErrorMsg
    End Sub

    ''' <summary>
    ''' Copies every data field from StationRec one at a time, so StationRec must not be Nothing:
    ''' the first field read would throw. CurrentTime is not copied here, so a copy holds the zero
    ''' Date. A field added to the class needs its own line here too, or copies will carry the
    ''' field's default instead of its value.
    ''' </summary>
    Public Sub New(ByVal StationRec As Station)
        ErrCode = StationRec.ErrCode
        ErrMsg = StationRec.ErrMsg

        StationNum = StationRec.StationNum
        Name = StationRec.Name
        active = StationRec.active
        toHistory = StationRec.toHistory
        misc_log1 = StationRec.misc_log1
        misc_log2 = StationRec.misc_log2
        misc_char1 = StationRec.misc_char1
        misc_char2 = StationRec.misc_char2
        misc_int1 = StationRec.misc_int1
        misc_int2 = StationRec.misc_int2
        warehouse = StationRec.warehouse
        Location = StationRec.Location
        DisplayLine01 = StationRec.DisplayLine01
        DisplayLine02 = StationRec.DisplayLine02
        DisplayLine03 = StationRec.DisplayLine03
        DisplayLine04 = StationRec.DisplayLine04
        DisplayLine05 = StationRec.DisplayLine05
        DisplayLine06 = StationRec.DisplayLine06
        DisplayLine07 = StationRec.DisplayLine07
        DisplayLine08 = StationRec.DisplayLine08
        DisplayLine09 = StationRec.DisplayLine09
        DisplayLine10 = StationRec.DisplayLine10
        DisplayLine11 = StationRec.DisplayLine11
        DisplayLine12 = StationRec.DisplayLine12
        DisplayLine13 = StationRec.DisplayLine13
        DisplayLine14 = StationRec.DisplayLine14
        DisplayLine15 = StationRec.DisplayLine15
        DisplayLine16 = StationRec.DisplayLine16
        DisplayLine17 = StationRec.DisplayLine17
        DisplayLine18 = StationRec.DisplayLine18
        DisplayLine19 = StationRec.DisplayLine19
        DisplayLine20 = StationRec.DisplayLine20
        WaitMsg = StationRec.WaitMsg
        CreateBy = StationRec.CreateBy
        CreateDate = StationRec.CreateDate
        CreateTime = StationRec.CreateTime
        ModifyBy = StationRec.ModifyBy
        ModifyDate = StationRec.ModifyDate
        ModifyTime = StationRec.ModifyTime
        remake = StationRec.remake
        rework = StationRec.rework
        Associate = StationRec.Associate
        char900 = StationRec.char900
        BarCode = StationRec.BarCode
        reject = StationRec.reject
        misc_log3 = StationRec.misc_log3
        StationPrinter = StationRec.StationPrinter
        Label01 = StationRec.Label01
        Label02 = StationRec.Label02
        Label03 = StationRec.Label03
        Label04 = StationRec.Label04
        Label05 = StationRec.Label05
        Label06 = StationRec.Label06
        Label07 = StationRec.Label07
        Label08 = StationRec.Label08
        Label09 = StationRec.Label09
        Label10 = StationRec.Label10
        Label11 = StationRec.Label11
        Label12 = StationRec.Label12
    End Sub

    ''' <summary>
    ''' Every serialized member carries an explicit Order, which XmlSerializer requires once any
    ''' member uses one. A new field needs the next number (62) to keep the sequence valid.
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> Public CurrentTime As Date
    Public ReadOnly Property IsError() As Boolean
        Get
            ' Depends on the numeric order of the ErrorCode values: only codes ranked above Success
            ' count, and ToString uses the same test. Success makes both this and IsTxError false.
            Return (ErrCode > CabineTRACKData.ErrorCode.Success)
        End Get
    End Property
    Public ReadOnly Property IsTxError() As Boolean
        Get
            ' True only for codes ranked below Success. ToString's error test does not catch such
            ' records, so they still render all their fields.
            Return (ErrCode < CabineTRACKData.ErrorCode.Success)
        End Get
    End Property

    ''' <summary>
    ''' A new record starts as Unkown, which ranks above Success and so counts as IsError.
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=1)> Public ErrCode As CabineTRACKData.ErrorCode = CabineTRACKData.ErrorCode.Unkown
    ''' <summary>
    ''' IsNullable lets a Nothing message be written as an explicit nil element instead of being
    ''' dropped. The empty-string default writes an empty element.
    ''' </summary>
    <Xml.Serialization.XmlElement(IsNullable:=True, Order:=2)> Public ErrMsg As String = ""

    ''' <summary>
    ''' StationNum and Name lead the ToString summary in the form "[StationNum] Name".
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=3)> Public StationNum As Integer
    <Xml.Serialization.XmlElement(Order:=4)> Public Name As String
    <Xml.Serialization.XmlElement(Order:=5)> Public active As Boolean
    <Xml.Serialization.XmlElement(Order:=6)> Public toHistory As Boolean
    <Xml.Serialization.XmlElement(Order:=7)> Public misc_log1 As Boolean
    <Xml.Serialization.XmlElement(Order:=8)> Public misc_log2 As Boolean
    <Xml.Serialization.XmlElement(Order:=9)> Public misc_char1 As String
    <Xml.Serialization.XmlElement(Order:=10)> Public misc_char2 As String
    <Xml.Serialization.XmlElement(Order:=11)> Public misc_int1 As Integer
    <Xml.Serialization.XmlElement(Order:=12)> Public misc_int2 As Integer
    <Xml.Serialization.XmlElement(Order:=13)> Public warehouse As String
    <Xml.Serialization.XmlElement(Order:=14)> Public Location As String
    ''' <summary>
    ''' The twenty DisplayLine fields and twelve Label fields are separate scalars, not arrays. Each
    ''' one is copied, serialized and rendered on its own line, so changing their count touches the
    ''' constructor, the Order numbers and ToString.
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=15)> Public DisplayLine01 As String
    <Xml.Serialization.XmlElement(Order:=16)> Public DisplayLine02 As String
    <Xml.Serialization.XmlElement(Order:=17)> Public DisplayLine03 As String
    <Xml.Serialization.XmlElement(Order:=18)> Public DisplayLine04 As String
    <Xml.Serialization.XmlElement(Order:=19)> Public DisplayLine05 As String
    <Xml.Serialization.XmlElement(Order:=20)> Public DisplayLine06 As String
    <Xml.Serialization.XmlElement(Order:=21)> Public DisplayLine07 As String
    <Xml.Serialization.XmlElement(Order:=22)> Public DisplayLine08 As String
    <Xml.Serialization.XmlElement(Order:=23)> Public DisplayLine09 As String
    <Xml.Serialization.XmlElement(Order:=24)> Public DisplayLine10 As String
    <Xml.Serialization.XmlElement(Order:=25)> Public DisplayLine11 As String
    <Xml.Serialization.XmlElement(Order:=26)> Public DisplayLine12 As String
    <Xml.Serialization.XmlElement(Order:=27)> Public DisplayLine13 As String
    <Xml.Serialization.XmlElement(Order:=28)> Public DisplayLine14 As String
    <Xml.Serialization.XmlElement(Order:=29)> Public DisplayLine15 As String
    <Xml.Serialization.XmlElement(Order:=30)> Public DisplayLine16 As String
    <Xml.Serialization.XmlElement(Order:=31)> Public DisplayLine17 As String
    <Xml.Serialization.XmlElement(Order:=32)> Public DisplayLine18 As String
    <Xml.Serialization.XmlElement(Order:=33)> Public DisplayLine19 As String
    <Xml.Serialization.XmlElement(Order:=34)> Public DisplayLine20 As String
    <Xml.Serialization.XmlElement(Order:=35)> Public WaitMsg As String
    <Xml.Serialization.XmlElement(Order:=36)> Public CreateBy As String
    ''' <summary>
    ''' Date and time of day are stored apart: CreateDate as a Date and CreateTime as an Integer.
    ''' ModifyDate and ModifyTime use the same split.
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=37)> Public CreateDate As Date
    <Xml.Serialization.XmlElement(Order:=38)> Public CreateTime As Integer
    <Xml.Serialization.XmlElement(Order:=39)> Public ModifyBy As String
    <Xml.Serialization.XmlElement(Order:=40)> Public ModifyDate As Date
    <Xml.Serialization.XmlElement(Order:=41)> Public ModifyTime As Integer
    <Xml.Serialization.XmlElement(Order:=42)> Public remake As Boolean
    <Xml.Serialization.XmlElement(Order:=43)> Public rework As Boolean
    <Xml.Serialization.XmlElement(Order:=44)> Public Associate As Boolean
    ''' <summary>
    ''' char900 defaults to Chr(0). ToString converts it to a one-character string, so an unset
    ''' value adds a NUL character to the summary rather than nothing.
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=45)> Public char900 As Char
    <Xml.Serialization.XmlElement(Order:=46)> Public BarCode As String
    <Xml.Serialization.XmlElement(Order:=47)> Public reject As Boolean
    <Xml.Serialization.XmlElement(Order:=48)> Public misc_log3 As Boolean
    <Xml.Serialization.XmlElement(Order:=49)> Public StationPrinter As String
    <Xml.Serialization.XmlElement(Order:=50)> Public Label01 As String
    <Xml.Serialization.XmlElement(Order:=51)> Public Label02 As String
    <Xml.Serialization.XmlElement(Order:=52)> Public Label03 As String
    <Xml.Serialization.XmlElement(Order:=53)> Public Label04 As String
    <Xml.Serialization.XmlElement(Order:=54)> Public Label05 As String
    <Xml.Serialization.XmlElement(Order:=55)> Public Label06 As String
    <Xml.Serialization.XmlElement(Order:=56)> Public Label07 As String
    <Xml.Serialization.XmlElement(Order:=57)> Public Label08 As String
    <Xml.Serialization.XmlElement(Order:=58)> Public Label09 As String
    <Xml.Serialization.XmlElement(Order:=59)> Public Label10 As String
    <Xml.Serialization.XmlElement(Order:=60)> Public Label11 As String
    <Xml.Serialization.XmlElement(Order:=61)> Public Label12 As String

    ''' <summary>
    ''' Returns only the message for codes ranked above Success, the same test IsError uses. Every
    ''' other code, including those below Success, gets the full field dump.
    ''' </summary>
    Public Overrides Function ToString() As String
        If ErrCode > CabineTRACKData.ErrorCode.Success Then
            Return "Station error! " & ErrMsg
        End If
        ' Values sit at odd indices and literal separators at even ones. A Nothing string field
        ' contributes nothing through String.Concat and leaves just its surrounding quotes.
        ' Example: StationNum 5, Name "Pack", active True and toHistory False start the result as
        ' "[5] Pack (True,False), ".
        Dim parts(118) As String
        'Index of last string: 118.
        parts(0) = "["
        ' Integer and Boolean fields go through ToString, so Booleans appear as True or False.
        parts(1) = StationNum.ToString
        parts(2) = "] "
        parts(3) = Name
        parts(4) = " ("
        parts(5) = active.ToString
        parts(6) = ","
        parts(7) = toHistory.ToString
        parts(8) = "), "
        parts(9) = misc_log1.ToString
        parts(10) = ","
        parts(11) = misc_log2.ToString
        parts(12) = ",'"
        parts(13) = misc_char1
        parts(14) = "','"
        parts(15) = misc_char2
        parts(16) = "',"
        parts(17) = misc_int1.ToString
        parts(18) = ","
        parts(19) = misc_int2.ToString
        parts(20) = ",'"
        parts(21) = warehouse
        parts(22) = "','"
        parts(23) = Location
        parts(24) = "','"
        parts(25) = DisplayLine01
        parts(26) = "','"
        parts(27) = DisplayLine02
        parts(28) = "','"
        parts(29) = DisplayLine03
        parts(30) = "','"
        parts(31) = DisplayLine04
        parts(32) = "','"
        parts(33) = DisplayLine05
        parts(34) = "','"
        parts(35) = DisplayLine06
        parts(36) = "','"
        parts(37) = DisplayLine07
        parts(38) = "','"
        parts(39) = DisplayLine08
        parts(40) = "','"
        parts(41) = DisplayLine09
        parts(42) = "','"
        parts(43) = DisplayLine10
        parts(44) = "','"
        parts(45) = DisplayLine11
        parts(46) = "','"
        parts(47) = DisplayLine12
        parts(48) = "','"
        parts(49) = DisplayLine13
        parts(50) = "','"
        parts(51) = DisplayLine14
        parts(52) = "','"
        parts(53) = DisplayLine15
        parts(54) = "','"
        parts(55) = DisplayLine16
        parts(56) = "','"
        parts(57) = DisplayLine17
        parts(58) = "','"
        parts(59) = DisplayLine18
        parts(60) = "','"
        parts(61) = DisplayLine19
        parts(62) = "','"
        parts(63) = DisplayLine20
        parts(64) = "','"
        parts(65) = WaitMsg
        parts(66) = "','"
        parts(67) = CreateBy
        parts(68) = "','"
        ' Date.ToString uses the current culture, so the same record prints differently on
        ' machines with different regional settings. The Integer time beside it prints as plain
        ' digits.
        parts(69) = CreateDate.ToString
        parts(70) = "',"
        parts(71) = CreateTime.ToString
        parts(72) = ",'"
        parts(73) = ModifyBy
        parts(74) = "','"
        parts(75) = ModifyDate.ToString
        parts(76) = "',"
        parts(77) = ModifyTime.ToString
        ' From here on each value gets a short label in front of it, unlike the unlabelled
        ' positional list above.
        parts(78) = ", remake:'"
        parts(79) = remake.ToString
        parts(80) = "', rework:'"
        parts(81) = rework.ToString
        parts(82) = "', Associate:'"
        parts(83) = Associate.ToString
        parts(84) = "', char900:'"
        parts(85) = char900
        parts(86) = "', BarCode:'"
        parts(87) = BarCode
        parts(88) = "', reject:'"
        parts(89) = reject.ToString
        parts(90) = "', misc_log3:'"
        parts(91) = misc_log3.ToString
        parts(92) = "', stn_prt:'"
        parts(93) = StationPrinter
        parts(94) = "', lbl_01:'"
        parts(95) = Label01
        parts(96) = "', lbl_02:'"
        parts(97) = Label02
        parts(98) = "', lbl_03:'"
        parts(99) = Label03
        parts(100) = "', lbl_04:'"
        parts(101) = Label04
        parts(102) = "', lbl_05:'"
        parts(103) = Label05
        parts(104) = "', lbl_06:'"
        parts(105) = Label06
        parts(106) = "', lbl_07:'"
        parts(107) = Label07
        parts(108) = "', lbl_08:'"
        parts(109) = Label08
        parts(110) = "', lbl_09:'"
        parts(111) = Label09
        parts(112) = "', lbl_10:'"
        parts(113) = Label10
        parts(114) = "', lbl_11:'"
        parts(115) = Label11
        parts(116) = "', lbl_12:'"
        parts(117) = Label12
        ' Adding a field means enlarging parts and keeping the separator/value alternation, with
        ' this closing quote still in the last slot.
        parts(118) = "'"
        Return String.Concat(parts)
    End Function

End Class
