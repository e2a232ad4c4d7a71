''' <summary>
''' DailyTable container
''' </summary>
''' <remarks></remarks>
<Serializable(), System.CLSCompliant(False), _
 System.Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"), _
 Global.RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
Public Class DailyTable
    ''' <summary>
    ''' Error Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> _
    Public ErrCode As CabineTRACKData.ErrorCode = CType(Global.Support.ConstantPool.GetInt32(960), CabineTRACKData.ErrorCode) ' in xs:schema namespace
    ''' <summary>
    ''' Error Message (if any)
    ''' </summary>
    <Xml.Serialization.XmlElement(IsNullable:=True, Order:=1)> _
    Public ErrMsg As String = ""
    ''' <summary>
    ''' Found Daily Table records. Only Found if ErrCode = 0
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=2)> _
    Public DailyRec As System.Data.DataTable
    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New()
        ' XmlSerializer needs a public parameterless constructor and deserializes through it.
        ' Any element the reply omits keeps its initializer: ErrCode stays at the pooled
        ' default, ErrMsg stays "", and DailyRec stays Nothing.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The Server usually fills these values in.
    ''' </summary>
    Public Sub New(ByVal ErrCode As CabineTRACKData.ErrorCode, ByVal ErrMsg As String)
        ' VB runs field initializers right after MyBase.New. The pooled default ErrCode and
        ' the empty ErrMsg are set first, then replaced by the two lines below.
        MyBase.New()
        ' The parameters share the fields' names. Without Me., these lines would assign each
        ' parameter to itself and leave the fields at their initializer values.
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub
    ''' <summary>
    ''' True if an application error occurred.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsError() As Boolean
        Get
            ' ErrCode is compared as a plain Integer, so the numeric order of the ErrorCode
            ' members decides what counts as an application error. The test is strictly
            ' greater-than, so a code equal to the pooled threshold is not an error.
            ' Renumbering enum members moves codes across this line.
            Return (CInt(Me.ErrCode) > Global.Support.ConstantPool.GetInt32(948))
        End Get
    End Property
    ''' <summary>
    ''' True if an transmission error (from device firmware) was detected.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsTxError() As Boolean
        Get
            ' The comparison is turned into 1 or 0 and then matched against a second pooled
            ' integer. The result therefore depends on both pool entries. If that second entry
            ' is anything other than 0 or 1, this is always False.
            Return (If(CInt(Me.ErrCode) < Global.Support.ConstantPool.GetInt32(952), 1, 0) = Global.Support.ConstantPool.GetInt32(956))
        End Get
    End Property
End Class

''' <summary>
''' Daily Table Record container
''' </summary>
''' <remarks></remarks>
<Serializable(), System.CLSCompliant(False), _
 System.Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"), _
 Global.RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
 Public Class DailyRecord
    ''' <summary>
    ''' Error Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> _
    Public ErrCode As CabineTRACKData.ErrorCode = CType(Global.Support.ConstantPool.GetInt32(992), CabineTRACKData.ErrorCode) ' in xs:schema namespace
    ''' <summary>
    ''' Error Message (if any)
    ''' </summary>
    <Xml.Serialization.XmlElement(IsNullable:=True, Order:=1)> _
    Public ErrMsg As String = ""
    ''' <summary>
    ''' Bar_Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=2)> _
    Public Bar_Code As String
    ''' <summary>
    ''' ListNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=3)> _
    Public ListNum As String
    ''' <summary>
    ''' KitchenNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=4)> _
     Public KitchenNum As String
    ''' <summary>
    ''' LineNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=5)> _
     Public LineNum As Integer
    ''' <summary>
    ''' Door_Style
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=6)> _
     Public Door_Style As String
    ''' <summary>
    ''' Profile
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=7)> _
     Public Profile As String
    ''' <summary>
    ''' Wood
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=8)> _
     Public Wood As String
    ''' <summary>
    ''' Stain
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=9)> _
     Public Stain As String
    ''' <summary>
    ''' Descrip
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=10)> _
     Public Descrip As String
    ''' <summary>
    ''' Notes
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=11)> _
     Public Notes As String
    ''' <summary>
    ''' Quantity
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=12)> _
     Public Quantity As Integer
    ''' <summary>
    ''' Thck_Hght
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=13)> _
     Public Thck_Hght As Double
    ''' <summary>
    ''' Wdth_Dpth
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=14)> _
     Public Wdth_Dpth As Double
    ''' <summary>
    ''' Length
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=15)> _
     Public Length As Double
    ''' <summary>
    ''' Sort_Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=16)> _
     Public Sort_Code As String
    ''' <summary>
    ''' Cab_Nmbr
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=17)> _
     Public Cab_Nmbr As Integer
    ''' <summary>
    ''' Raised_Panel_Drawers
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=18)> _
     Public Raised_Panel_Drawers As Char
    ''' <summary>
    ''' Overlay
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=19)> _
     Public Overlay As String
    ''' <summary>
    ''' Laminate_Color
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=20)> _
     Public Laminate_Color As String
    ''' <summary>
    ''' PanelWidth
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=21)> _
     Public PanelWidth As Double
    ''' <summary>
    ''' PanelHeight
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=22)> _
     Public PanelHeight As Double
    ''' <summary>
    ''' PanelWidth2
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=23)> _
     Public PanelWidth2 As Double
    ''' <summary>
    ''' PanelHeight2
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=24)> _
     Public PanelHeight2 As Double
    ''' <summary>
    ''' Double_Panel_Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=25)> _
     Public Double_Panel_Code As String
    ''' <summary>
    ''' Bar_Code_LineNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=26)> _
     Public Bar_Code_LineNum As String
    ''' <summary>
    ''' StationNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=27)> _
     Public StationNum As Integer
    ''' <summary>
    ''' Scan_Date
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=28)> _
     Public Scan_Date As Date
    ''' <summary>
    ''' Scan_Time
    ''' </summary>
    ''' <remarks>time as text: "7:13:45 PM" which was apparently passed as a string in the old mobile app for a reason beyond my[sic] comprehension.</remarks>
    <Xml.Serialization.XmlElement(Order:=29)> _
    Public Scan_Time As String
    ''' <summary>
    ''' Print_Precedence
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=30)> _
     Public Print_Precedence As Integer
    ''' <summary>
    ''' AR_SQ
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=31)> _
     Public AR_SQ As String
    ''' <summary>
    ''' Bar_Code2
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=32)> _
     Public Bar_Code2 As String
    ''' <summary>
    ''' visualind
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=33)> _
     Public visualind As String
    ''' <summary>
    ''' sub2kitchenNum
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=34)> _
     Public sub2kitchenNum As String
    ''' <summary>
    ''' tag_id
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=35)> _
     Public tag_id As String
    ''' <summary>
    ''' f_option_01
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=36)> _
     Public f_option_01 As String
    ''' <summary>
    ''' f_option_02
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=37)> _
     Public f_option_02 As String
    ''' <summary>
    ''' f_option_03
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=38)> _
     Public f_option_03 As String
    ''' <summary>
    ''' f_option_04
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=39)> _
     Public f_option_04 As String
    ''' <summary>
    ''' f_option_05
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=40)> _
     Public f_option_05 As String
    ''' <summary>
    ''' f_option_06
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=41)> _
     Public f_option_06 As String
    ''' <summary>
    ''' f_option_07
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=42)> _
     Public f_option_07 As String
    ''' <summary>
    ''' f_option_08
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=43)> _
     Public f_option_08 As String
    ''' <summary>
    ''' f_option_09
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=44)> _
     Public f_option_09 As String
    ''' <summary>
    ''' f_option_10
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=45)> _
     Public f_option_10 As String
    ''' <summary>
    ''' f_option_11
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=46)> _
     Public f_option_11 As String
    ''' <summary>
    ''' f_option_12
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=47)> _
     Public f_option_12 As String
    ''' <summary>
    ''' f_option_13
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=48)> _
     Public f_option_13 As String
    ''' <summary>
    ''' f_option_14
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=49)> _
     Public f_option_14 As String
    ''' <summary>
    ''' f_option_15
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=50)> _
     Public f_option_15 As String
    ''' <summary>
    ''' f_option_16
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=51)> _
     Public f_option_16 As String
    ''' <summary>
    ''' f_option_17
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=52)> _
     Public f_option_17 As String
    ''' <summary>
    ''' f_option_18
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=53)> _
     Public f_option_18 As String
    ''' <summary>
    ''' f_option_19
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=54)> _
     Public f_option_19 As String
    ''' <summary>
    ''' f_option_20
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=55)> _
     Public f_option_20 As String
    ''' <summary>
    ''' f_option_21
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=56)> _
     Public f_option_21 As String
    ''' <summary>
    ''' f_option_22
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=57)> _
     Public f_option_22 As String
    ''' <summary>
    ''' f_option_23
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=58)> _
     Public f_option_23 As String
    ''' <summary>
    ''' f_note_01
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=59)> _
     Public f_note_01 As String
    ''' <summary>
    ''' f_note_02
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=60)> _
     Public f_note_02 As String
    ''' <summary>
    ''' f_note_03
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=61)> _
     Public f_note_03 As String
    ''' <summary>
    ''' f_note_04
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=62)> _
     Public f_note_04 As String
    ''' <summary>
    ''' f_note_05
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=63)> _
     Public f_note_05 As String
    ''' <summary>
    ''' f_note_06
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=64)> _
     Public f_note_06 As String
    ''' <summary>
    ''' item_class
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=65)> _
     Public item_class As String
    ''' <summary>
    ''' cust_no
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=66)> _
     Public cust_no As String
    ''' <summary>
    ''' run_no
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=67)> _
     Public run_no As Integer
    ''' <summary>
    ''' label_no
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=68)> _
     Public label_no As Integer
    ''' <summary>
    ''' s_order
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=69)> _
     Public s_order As Integer
    ''' <summary>
    ''' seq
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=70)> _
     Public seq As Integer
    ''' <summary>
    ''' comp_type
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=71)> _
     Public comp_type As Char
    ''' <summary>
    ''' more_options
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=72)> _
     Public more_options As Boolean
    ''' <summary>
    ''' pinner_code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=73)> _
     Public pinner_code As String
    ''' <summary>
    ''' char900
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=74)> _
     Public char900 As Char
    ''' <summary>
    ''' cart
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=75)> _
     Public cart As String
    ''' <summary>
    ''' section
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=76)> _
     Public section As String
    ''' <summary>
    ''' position
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=77)> _
     Public position As String
    ''' <summary>
    ''' orphan
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=78)> _
     Public orphan As Boolean
    ''' <summary>
    ''' create_date
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=79)> _
     Public create_date As Date
    ''' <summary>
    ''' assembly
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=80)> _
     Public assembly As String
    ''' <summary>
    ''' pnltype
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=81)> _
     Public pnltype As String
    ''' <summary>
    ''' pnlprf
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=82)> _
     Public pnlprf As String
    ''' <summary>
    ''' railtype
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=83)> _
     Public railtype As String
    ''' <summary>
    ''' stiletype
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=84)> _
     Public stiletype As String
    ''' <summary>
    ''' clamp
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=85)> _
     Public clamp As Boolean
    ''' <summary>
    ''' stilelen
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=86)> _
     Public stilelen As Double
    ''' <summary>
    ''' raillen
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=87)> _
     Public raillen As Double
    ''' <summary>
    ''' cab_seq
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=88)> _
     Public cab_seq As String
    ''' <summary>
    ''' Prod_list
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=89)> _
     Public Prod_list As String
    ''' <summary>
    ''' div
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=90)> _
     Public div As String
    ''' <summary>
    ''' area
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=91)> _
     Public area As String
    ''' <summary>
    ''' c_type
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=92)> _
     Public c_type As String
    ''' <summary>
    ''' cartno
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=93)> _
     Public cartno As Integer
    ''' <summary>
    ''' sectionno
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=94)> _
     Public sectionno As Integer
    ''' <summary>
    ''' slotno
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=95)> _
     Public slotno As Integer
    ''' <summary>
    ''' R4upd
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=96)> _
     Public R4upd As Boolean
    ''' <summary>
    ''' user_def5
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=97)> _
     Public user_def5 As String
    ''' <summary>
    ''' AppMoulding
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=98)> _
     Public AppMoulding As Boolean
    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New()
        ' This is the deserialization entry point. Members missing from the XML keep their
        ' defaults: the pooled ErrCode, "" for ErrMsg, Nothing for strings, 0 for numbers,
        ' False for Booleans, and Date.MinValue for Scan_Date and create_date. ScanTimestamp
        ' then works from Date.MinValue.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The Server usually fills these values in.
    ''' </summary>
    Public Sub New(ByVal ErrCode As CabineTRACKData.ErrorCode, ByVal ErrMsg As String)
        ' Field initializers have already run when this call returns. The assignments below
        ' override the pooled ErrCode default and the "" ErrMsg, even when the caller passes
        ' Nothing for ErrMsg.
        MyBase.New()
        ' Me. is required here because the parameter hides the field of the same name.
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub
    ''' <summary>
    ''' True if an application error occurred.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsError() As Boolean
        Get
            ' Each class reads its own pool entries for these thresholds. Changing the
            ' error-code ranges means updating every class's entries, or the classes will
            ' classify the same code differently.
            Return (CInt(Me.ErrCode) > Global.Support.ConstantPool.GetInt32(968))
        End Get
    End Property
    ''' <summary>
    ''' True if an transmission error (from device firmware) was detected.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsTxError() As Boolean
        Get
            ' The same 1-or-0 comparison shape as in DailyTable, with this class's own pool
            ' entries. Any value other than 0 or 1 in the last entry makes this always False.
            Return (If(CInt(Me.ErrCode) < Global.Support.ConstantPool.GetInt32(972), 1, 0) = Global.Support.ConstantPool.GetInt32(976))
        End Get
    End Property
    ''' <summary>
    ''' Nothing is cached, so this is recomputed from Scan_Date and Scan_Time on every read.
    ''' Changes to either field show up on the next read.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property ScanTimestamp() As Date
        Get
            ' Until assigned, ts is TimeSpan.Zero, the structure's default.
            Dim ts As TimeSpan
            ' Date keeps only the calendar day. A Scan_Date carrying 14:30 becomes midnight of
            ' the same day, so any time of day stored in Scan_Date is dropped before Scan_Time
            ' is considered.
            Dim ScanDay As Date = Scan_Date.Date
            Try
                ' The time of day of "19:13:45" or of the AM/PM form in the remarks,
                ' "7:13:45 PM": both give 19 h 13 min 45 s. A Nothing Scan_Time throws
                ' ArgumentNullException, which the Catch also takes.
                ts = Date.Parse(Scan_Time, Globalization.CultureInfo.InvariantCulture).TimeOfDay
            Catch ex As Exception
                ' The TimeSpan(Long) constructor reads its argument as 100-nanosecond ticks,
                ' not seconds. For example, 10,000,000 ticks is one second, so a pooled value
                ' meant as seconds would come out far too small. Any parse failure lands here,
                ' so a bad Scan_Time never escapes as an exception.
                ts = New TimeSpan(CLng(Global.Support.ConstantPool.GetInt32(980)))
            End Try
            Return ScanDay.Add(ts)
        End Get
    End Property
    ''' <summary>
    ''' This is derived from the serialized fields on each read and is not itself written to the
    ''' XML.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
     Public ReadOnly Property ScanTimeAsInt() As Integer
        Get
            ' ord is what this getter returns.
            Dim ord As Integer = Global.Support.ConstantPool.GetInt32(984)
            Dim ts As TimeSpan
            Try
                ' This uses the same parse as ScanTimestamp, so the same inputs (Nothing, empty)
                ' end up in the Catch.
                ts = Date.Parse(Scan_Time, Globalization.CultureInfo.InvariantCulture).TimeOfDay
            Catch ex As Exception
                ' This fallback reads a different pool entry from ScanTimestamp's, so the two
                ' getters may fall back to different spans for the same unreadable Scan_Time.
                ts = New TimeSpan(CLng(Global.Support.ConstantPool.GetInt32(988)))
            End Try
            ' The scan time in whole seconds since midnight.
            ord = CInt(ts.TotalSeconds)
            Return ord
        End Get
    End Property
End Class

''' <summary>
''' Why (Rework) result container
''' </summary>
<Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"), _
Serializable(), _
System.CLSCompliant(False), _
Global.RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
Public Class WhyReworkResult
    ''' <summary>
    ''' Error Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> _
    Public ErrCode As CabineTRACKData.ErrorCode
    ''' <summary>
    ''' Error Message (if any)
    ''' </summary>
    <Xml.Serialization.XmlElement(IsNullable:=True, Order:=1)> _
    Public ErrMsg As String
    ''' <summary>
    ''' WhyRework Records. Only Found if ErrCode = 0
    ''' </summary>
    <Xml.Serialization.XmlArray(IsNullable:=True, Order:=2)> _
    Public Records() As WhyReworkRecord
    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New()
        ' There are no field initializers in this class. A reply without an ErrCode element
        ' leaves the enum at its 0 member, and ErrMsg stays Nothing rather than "". Records
        ' stays Nothing when the array element is absent or marked nil, so callers must allow
        ' for that.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The Server usually fills these values in.
    ''' </summary>
    Public Sub New(ByVal ErrCode As CabineTRACKData.ErrorCode, ByVal ErrMsg As String)
        ' Unlike DailyTable, nothing is overwritten here, because the fields start at their
        ' type defaults.
        MyBase.New()
        ' Me. selects the field, since the parameter of the same name hides it.
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub
    ''' <summary>
    ''' True if an application error occurred.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsError() As Boolean
        Get
            ' This is a strictly greater-than test on the integer value of ErrCode, against
            ' this class's own pool entry.
            Return (CInt(Me.ErrCode) > Global.Support.ConstantPool.GetInt32(1000))
        End Get
    End Property
    ''' <summary>
    ''' True if an transmission error (from device firmware) was detected.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsTxError() As Boolean
        Get
            ' The 1-or-0 result is matched against a pooled integer, so the outcome depends on
            ' both entries read here.
            Return (If(CInt(Me.ErrCode) < Global.Support.ConstantPool.GetInt32(1004), 1, 0) = Global.Support.ConstantPool.GetInt32(1008))
        End Get
    End Property
End Class

''' <summary>
''' Why (Rework) Record
''' </summary>
<Serializable(), System.CLSCompliant(False), _
Global.RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}"), _
System.Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega")> _
Public Class WhyReworkRecord
    ''' <summary>
    ''' This exists for XmlSerializer. A record read from XML without its elements has Why = 0
    ''' and Description = Nothing, so 0 is not a reliable sign of a real reason.
    ''' </summary>
    Public Sub New()
        ' The base is Object, so this call has no effect beyond the default.
        MyBase.new()
    End Sub
    ''' <summary>
    ''' why
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> _
    Public Why As Integer
    ''' <summary>
    ''' description
    ''' </summary>
    <System.Xml.Serialization.XmlElement(IsNullable:=True, Order:=1)> _
    Public Description As String
End Class

''' <summary>
''' Inspecdr record
''' </summary>
<Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"), _
Serializable(), _
System.CLSCompliant(False), _
Global.RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
Public Class InspectdrRecord
    ''' <summary>
    ''' Error Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=0)> _
    Public ErrCode As CabineTRACKData.ErrorCode
    ''' <summary>
    ''' Error Message (if any)
    ''' </summary>
    <Xml.Serialization.XmlElement(IsNullable:=True, Order:=1)> _
    Public ErrMsg As String
    ''' <summary>
    ''' Inspector Code
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=2)> _
    Public insp_code As String
    ''' <summary>
    ''' Shop User Name 
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=3)> _
    Public shop_user As String
    ''' <summary>
    ''' Valid Test STations
    ''' </summary>
    <Xml.Serialization.XmlElement(Order:=4)> _
    Public valid_stn As String
    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New()
        ' With no field initializers, a deserialized record missing elements has ErrCode at
        ' its 0 member and Nothing in ErrMsg, insp_code, shop_user and valid_stn. Test for
        ' Nothing before using valid_stn.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The Server usually fills these values in.
    ''' </summary>
    Public Sub New(ByVal ErrCode As CabineTRACKData.ErrorCode, ByVal ErrMsg As String)
        ' Nothing is preset in this class, so the assignments below are the only values the
        ' fields receive.
        MyBase.New()
        ' The parameter hides the field, so Me. is needed for the assignment to reach the
        ' instance.
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub
    ''' <summary>
    ''' True if an application error occurred.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsError() As Boolean
        Get
            ' A code equal to the pooled threshold is not an application error. Only values
            ' strictly above it are.
            Return (CInt(Me.ErrCode) > Global.Support.ConstantPool.GetInt32(1012))
        End Get
    End Property
    ''' <summary>
    ''' True if an transmission error (from device firmware) was detected.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property IsTxError() As Boolean
        Get
            ' As in the other classes, this is true only when the 1-or-0 comparison result
            ' equals the second pooled entry, so both entries must change together.
            Return (If(CInt(Me.ErrCode) < Global.Support.ConstantPool.GetInt32(1016), 1, 0) = Global.Support.ConstantPool.GetInt32(1020))
        End Get
    End Property
End Class
