' Loads one RFID_Daily record by bar code into typed fields, and reads named properties of a
' DailyRecord as strings. Cmds.GetByBarCode runs a parameterized SELECT of seventeen columns and
' hands the first returned DataRow to the Row constructor, which converts each column through
' SqlConnectionManager helpers and keeps a reference to the source row. GetValue does not use Row:
' it switches on a lowercased column name and turns the matching DailyRecord property into text.
' Both methods log their exceptions and return Nothing or an empty string instead of throwing.
Imports System.Data.SqlClient
Imports NA = RenleTro
Imports RenleTro.CabineTRACK.Omega
Imports CT = RenleTro.CabineTRACK
Imports RenleTro.Logger

Namespace CabineTRACK_Mobile
''' <summary>
''' Holds only the shared connection string and the clsName used in log messages; the nested Row and
''' Cmds classes do the work.
''' </summary>
Public Class clsRFID_Daily

    Private Const clsName As String = "clsRFID_Daily"

    ''' <summary>
    ''' Shared across instances; the string constructor overwrites it for every instance, while
    ''' GetByBarCode connects with clsStation.ConnString.
    ''' </summary>
    Public Shared ConnString As String = String.Empty                 ' Connection String

    Public Sub New(ByVal pConnectionString As String)
        ConnString = pConnectionString
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Every field starts at an empty string, zero or a minimum date, so a column that cannot be
    ''' read still leaves a usable value.
    ''' </summary>
    Public Class Row

#Region "Class Variables"

        Public Bar_Code As String = String.Empty
        Public ListNbr As String = String.Empty
        Public KitchenNbr As String = String.Empty
        Public LineNbr As Integer = 0
        Public Door_Style As String = String.Empty
        Public Wood As String = String.Empty
        Public Stain As String = String.Empty
        Public Descrip As String = String.Empty
        Public Width_Dpth As String = String.Empty
        Public Length As Decimal = 0.0
        Public Cab_Nmbr As Integer = 0
        Public Bar_Code_LineNbr As String = String.Empty
        Public StationNbr As Integer = 0
        ''' <summary>
        ''' Starts at SqlDateTime.MinValue, the earliest value SQL Server's datetime type can hold,
        ''' rather than Date.MinValue; the constructor falls back to the same value.
        ''' </summary>
        Public Scan_Date As Date = CDate(System.Data.SqlTypes.SqlDateTime.MinValue)
        Public Scan_Time As String = String.Empty
        Public Bar_Code2 As String = String.Empty
        Public VisualInd As String = String.Empty
        ''' <summary>
        ''' Not part of the RFID_Daily query; the DataRow constructor always sets it to an empty
        ''' string.
        ''' </summary>
        Public Finish As String = String.Empty

        ' The variables below are only used for reference and should not be read or written 
        ' to the database.
        Public rwRFIDDaily As DataRow

        Private SQLConnMgr As na.Data.SqlConnectionManager

#End Region

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each field is read from its column, whose name uses # or - where the field uses Nbr or
        ''' _. If a column is missing or a conversion throws, the exception is discarded: fields
        ''' already assigned keep their values and later ones keep their defaults.
        ''' </summary>
        Public Sub New(ByVal rwDaily As DataRow)

            Try
                ' Stored before any column is read, so the source row stays available even when a
                ' later read fails.
                Me.rwRFIDDaily = rwDaily

                With rwDaily
                    Me.Bar_Code = na.Data.SqlConnectionManager.GetStringValue(.Item("Bar_Code"), String.Empty, True)
                    Me.ListNbr = na.Data.SqlConnectionManager.GetStringValue(.Item("List#"), String.Empty, True)
                    Me.KitchenNbr = NA.Data.SqlConnectionManager.GetStringValue(.Item("Kitchen#"), String.Empty, True)
                    Me.LineNbr = na.Data.SqlConnectionManager.GetIntegerValue(.Item("Line#"), 0)
                    Me.Door_Style = na.Data.SqlConnectionManager.GetStringValue(.Item("Door_Style"), String.Empty, True)
                    Me.Wood = na.Data.SqlConnectionManager.GetStringValue(.Item("Wood"), String.Empty, True)
                    Me.Stain = na.Data.SqlConnectionManager.GetStringValue(.Item("Stain"), String.Empty, True)
                    Me.Descrip = na.Data.SqlConnectionManager.GetStringValue(.Item("Descrip"), String.Empty, True)
                    Me.Width_Dpth = na.Data.SqlConnectionManager.GetStringValue(.Item("Wdth-Dpth"), String.Empty, True)
                    Me.Length = na.Data.SqlConnectionManager.GetDecimalValue(.Item("Length"), 0.0)
                    ' The query selects Cab-nmbr; DataRow lookup falls back to a case-insensitive
                    ' match, so Cab-Nmbr still finds it.
                    Me.Cab_Nmbr = na.Data.SqlConnectionManager.GetIntegerValue(.Item("Cab-Nmbr"), 0)
                    Me.Bar_Code_LineNbr = na.Data.SqlConnectionManager.GetStringValue(.Item("Bar_Code_Line#"), String.Empty, True)
                    Me.StationNbr = na.Data.SqlConnectionManager.GetIntegerValue(.Item("Station#"), 0)
                    Me.Scan_Date = na.Data.SqlConnectionManager.GetDateValue(.Item("Scan_Date"), CDate(System.Data.SqlTypes.SqlDateTime.MinValue))
                    Me.Scan_Time = na.Data.SqlConnectionManager.GetStringValue(.Item("Scan_Time"), String.Empty, True)
                    Me.Bar_Code2 = na.Data.SqlConnectionManager.GetStringValue(.Item("Bar_Code2"), String.Empty, True)
                    Me.VisualInd = na.Data.SqlConnectionManager.GetStringValue(.Item("visualind"), String.Empty, True)
                    ' Finish has no column in the query, so it is set here.
                    Me.Finish = String.Empty
                End With

            Catch ex As Exception

            End Try

        End Sub

    End Class

    ''' <summary>
    ''' Both methods log exceptions under the outer class's clsName.
    ''' </summary>
    Public Class Cmds

        ''' <summary>
        ''' Returns the first RFID_Daily record whose Bar_Code equals pBarCode, or Nothing when none
        ''' matches or the query throws. If several records share the bar code, only the first row
        ''' returned is mapped, and no ORDER BY decides which one that is.
        ''' </summary>
        Public Function GetByBarCode(ByVal pBarCode As String) As Row
            Dim dstResults As New DataSet("RFID_Daily")
            Dim objRow As Row = Nothing

            Try
                ' The column list must stay in step with the names Row's constructor reads; a
                ' column missing here makes Row stop at that field and leave the rest at their
                ' defaults.
                Dim dscmd As New SqlDataAdapter("SELECT [Bar_Code], [List#], [Kitchen#], [Line#], [Door_Style], [Wood], [Stain], [Descrip], [Wdth-Dpth], [Length], [Cab-nmbr], [Bar_Code_Line#], [Station#], [Scan_Date], [Scan_Time], [Bar_Code2], [visualind] FROM [RFID_Daily] WHERE [Bar_Code] = @Bar_Code ", clsStation.ConnString)

                dscmd.SelectCommand.CommandText = "SELECT [Bar_Code], [List#], [Kitchen#], [Line#], [Door_Style], [Wood], [Stain], [Descrip], [Wdth-Dpth], [Length], [Cab-nmbr], [Bar_Code_Line#], [Station#], [Scan_Date], [Scan_Time], [Bar_Code2], [visualind] FROM [RFID_Daily] WHERE [Bar_Code] = @Bar_Code "

                dscmd.SelectCommand.CommandType = CommandType.Text

                ' Add Parameters to SELECT command

                Dim parmBar_Code As New SqlParameter("@Bar_Code", SqlDbType.VarChar)

                parmBar_Code.Direction = ParameterDirection.Input
                ' Sent as a parameter, so the bar code never becomes part of the SQL text and
                ' quotes in it need no escaping.
                parmBar_Code.Value = pBarCode

                dscmd.SelectCommand.Parameters.Add(parmBar_Code)

                dscmd.Fill(dstResults)

                If dstResults IsNot Nothing Then
                    ' Populate business object.

                    If dstResults.Tables(0).Rows.Count > 0 Then
                        objRow = New Row(dstResults.Tables(0).Rows(0))
                    End If
                End If
            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "GetByBarCode", ex.ToString)
            End Try

            Return objRow
        End Function

        ''' <summary>
        ''' Returns the property of rwDaily named by colName as a string. Names use the database
        ''' spelling with #, - and _, so for example 'cab-nmbr' returns Cab_Nmbr and 'list#' returns
        ''' ListNum. A name that matches no case returns an empty string.
        ''' </summary>
        Public Function GetValue(ByVal colName As String, ByVal rwDaily As DailyRecord) As String
            Dim rtnVal As String = String.Empty

            Try
                With rwDaily
                    ' Lowercasing first makes 'Bar_Code' and 'BAR_CODE' both match; a Nothing
                    ' colName makes ToLower throw, which is logged and yields the empty string.
                    Select Case colName.ToLower
                        Case "bar_code" : rtnVal = .Bar_Code
                        Case "list#" : rtnVal = .ListNum
                        Case "kitchen#" : rtnVal = .KitchenNum
                        ' Non-string properties are turned into text with ToString, so number
                        ' formatting follows the current culture.
                        Case "line#" : rtnVal = .LineNum.ToString
                        Case "door_style" : rtnVal = .Door_Style
                        Case "profile" : rtnVal = .Profile
                        Case "wood" : rtnVal = .Wood
                        Case "stain" : rtnVal = .Stain
                        Case "descrip" : rtnVal = .Descrip
                        Case "notes" : rtnVal = .Notes
                        Case "quantity" : rtnVal = .Quantity.ToString
                        Case "thck-hght" : rtnVal = .Thck_Hght.ToString
                        Case "wdth-dpth" : rtnVal = .Wdth_Dpth.ToString
                        Case "length" : rtnVal = .Length.ToString
                        Case "sort_code" : rtnVal = .sort_code
                        Case "cab-nmbr" : rtnVal = .Cab_Nmbr.ToString
                        Case "raised_panel_drawers" : rtnVal = .Raised_Panel_Drawers
                        ' The matched name keeps its trailing underscore: 'overlay_' matches,
                        ' 'overlay' does not.
                        Case "overlay_" : rtnVal = .Overlay
                        Case "laminate_color" : rtnVal = .Laminate_Color
                        Case "panelwidth" : rtnVal = .PanelWidth.ToString
                        Case "panelheight" : rtnVal = .PanelHeight.ToString
                        Case "panelwidth2" : rtnVal = .PanelWidth2.ToString
                        Case "panelheight2" : rtnVal = .PanelHeight2.ToString
                        Case "double_panel_code" : rtnVal = .Double_Panel_Code
                        Case "bar_code_line#" : rtnVal = .Bar_Code_LineNum
                        Case "station#" : rtnVal = .StationNum.ToString
                        ' ToShortDateString returns only the date part in the current culture's
                        ' short pattern; the time of day is dropped.
                        Case "scan_date" : rtnVal = .Scan_Date.ToShortDateString
                        Case "scan_time" : rtnVal = .scan_time
                        Case "print_precedence" : rtnVal = .Print_Precedence.ToString
                        Case "ar-sq" : rtnVal = .AR_SQ
                        Case "bar_code2" : rtnVal = .Bar_Code2
                        Case "visualind" : rtnVal = .visualind
                        Case "f_option_01" : rtnVal = .f_option_01
                        Case "f_option_02" : rtnVal = .f_option_02
                        Case "f_option_03" : rtnVal = .f_option_03
                        Case "f_option_04" : rtnVal = .f_option_04
                        Case "f_option_05" : rtnVal = .f_option_05
                        Case "f_option_06" : rtnVal = .f_option_06
                        Case "f_option_07" : rtnVal = .f_option_07
                        Case "f_option_08" : rtnVal = .f_option_08
                        Case "f_option_09" : rtnVal = .f_option_09
                        Case "f_option_10" : rtnVal = .f_option_10
                        Case "f_option_11" : rtnVal = .f_option_11
                        Case "f_option_12" : rtnVal = .f_option_12
                        Case "f_option_13" : rtnVal = .f_option_13
                        Case "f_option_14" : rtnVal = .f_option_14
                        Case "f_option_15" : rtnVal = .f_option_15
                        Case "f_option_16" : rtnVal = .f_option_16
                        Case "f_option_17" : rtnVal = .f_option_17
                        Case "f_option_18" : rtnVal = .f_option_18
                        Case "f_option_19" : rtnVal = .f_option_19
                        Case "f_option_20" : rtnVal = .f_option_20
                        Case "f_option_21" : rtnVal = .f_option_21
                        Case "f_option_22" : rtnVal = .f_option_22
                        Case "f_option_23" : rtnVal = .f_option_23
                        Case "f_note_01" : rtnVal = .f_note_01
                        Case "f_note_02" : rtnVal = .f_note_02
                        Case "f_note_03" : rtnVal = .f_note_03
                        Case "f_note_04" : rtnVal = .f_note_04
                        Case "f_note_05" : rtnVal = .f_note_05
                        Case "f_note_06" : rtnVal = .f_note_06
                        Case "item-class" : rtnVal = .item_class
                        Case "cust-no" : rtnVal = .cust_no
                        Case "run-no" : rtnVal = .run_no.ToString
                        Case "label-no" : rtnVal = .label_no.ToString
                        Case "s-order" : rtnVal = .s_order.ToString
                        Case "seq" : rtnVal = .seq.ToString
                        Case "comp-type" : rtnVal = .comp_type
                        Case "more-options" : rtnVal = .more_options.ToString
                        Case "pinner-code" : rtnVal = .pinner_code
                        Case "char900" : rtnVal = .char900
                        Case "cart" : rtnVal = .cart
                        Case "section" : rtnVal = .section
                        Case "position" : rtnVal = .position
                        Case "orphan" : rtnVal = .orphan.ToString
                        ' Follows the same # to Num mapping used for list#, kitchen#, line# and
                        ' station#.
                        Case "sub2kitchen#" : rtnVal = .sub2kitchenNum
                        Case "create-date" : rtnVal = .create_date.ToShortDateString
                        Case "assembly" : rtnVal = .assembly
                        Case "pnltype" : rtnVal = .pnltype
                        Case "pnlprf" : rtnVal = .pnlprf
                        Case "railtype" : rtnVal = .railtype
                        Case "stiletype" : rtnVal = .stiletype
                        Case "clamp" : rtnVal = .clamp.ToString
                        Case "stilelen" : rtnVal = .stilelen.ToString
                        Case "cab-seq" : rtnVal = .cab_seq
                        Case "prod-list" : rtnVal = .Prod_list
                        Case "div" : rtnVal = .div
                        Case "area" : rtnVal = .area
                        Case "c-type" : rtnVal = .c_type
                        Case "cartno" : rtnVal = .cartno.ToString
                        Case "sectionno" : rtnVal = .sectionno.ToString
                        Case "slotno" : rtnVal = .slotno.ToString
                        Case "r4upd" : rtnVal = .R4upd.ToString
                        Case "tag_id" : rtnVal = .tag_id
                    End Select
                End With
            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "GetValue", ex.ToString)
            End Try

            ' Empty when the name is unknown or reading the property threw.
            Return rtnVal
        End Function

    End Class

End Class
End Namespace
