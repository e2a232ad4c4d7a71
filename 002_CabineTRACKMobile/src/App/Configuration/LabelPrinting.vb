' Holds module-wide settings and shared state for label printing and scanning, plus helpers that
' turn station and record data into strings. Values that steer behaviour, such as the starting
' scan action, the print count, the sound arguments, the message-box style and the log codes, come
' from the numeric and string lookup tables rather than from literals, so what they mean lives in
' those tables. LoadDisplayList fills the shared DisplayItems list from a station's twenty display
' lines. GetRecordField and ReadRecordValue map a field name to the matching daily-record property
' as text. The sound, display-list and field-lookup routines catch their own exceptions and report
' them, so callers get an empty or partial result instead of an error.
Namespace App.Configuration
''' <summary>
''' Being a Module, every member is shared across the application and can be reached without
''' qualification. The field initializers that read the lookup tables run once, before the module is
''' first used.
''' </summary>
Module LabelPrinting
    ''' <summary>
    ''' Declared without explicit values, so Standard, Compact and Extended take 0, 1 and 2.
    ''' Reordering these members would change the numbers any stored setting maps to.
    ''' </summary>
    Public Enum OutputMode
        Standard
        Compact
        Extended
    End Enum
    ''' <summary>
    ''' Implicitly numbered from None = 0 up to Reject = 5. A raw integer converted to this type
    ''' picks its member by position: for example, 3 gives Remake and 5 gives Reject.
    ''' </summary>
    Public Enum ScanAction
        None
        RegularScan
        GetAssociated
        Remake
        Rework
        Reject
    End Enum
    ''' <summary>
    ''' Platform call into the Windows CE core library. The three arguments pass through unchanged:
    ''' a sound name, a module handle and a flag word. The function's integer result is discarded by
    ''' PlaySoundFile, so playback failure only shows up if the call itself throws.
    ''' </summary>
    Private Declare Function PlaySound Lib "coredll.dll" _
  Alias "PlaySound" (ByVal soundName As String, ByVal moduleHandle As Integer, _
 ByVal soundFlags As Integer) As Integer
    ''' <summary>
    ''' Flag bits for PlaySound. They can be OR-ed together because each one occupies a separate
    ''' bit, for example SND_ASYNC Or SND_FILENAME = &amp;H20001. PlaySoundFile takes its flag word
    ''' from the number table rather than from these names.
    ''' </summary>
    Private Const SND_SYNC As Integer = &H0        ' play synchronously (default)
    Private Const SND_ASYNC As Integer = &H1       ' play asynchronously
    Private Const SND_FILENAME As Integer = &H20000 ' name is a file name
    Private Const SND_NODEFAULT As Integer = &H2   ' silence if sound not found
    Private Const SND_LOOP As Integer = &H8        ' loop the sound
    Private Const SND_MEMORY As Integer = &H4      ' sound data is in memory
    ''' <summary>
    ''' These four report strings start empty and stay empty until other code assigns them. Code
    ''' that concatenates them needs no null check, as long as nothing sets them to Nothing.
    ''' </summary>
    Public ReportTitle As String = String.Empty
    Public ReportFooter As String = String.Empty
    Public ReportPrefix As String = String.Empty
    Public ReportSuffix As String = String.Empty
    ''' <summary>
    ''' Read from the string table once, when the module initializes, so later changes to the table
    ''' do not reach this field.
    ''' </summary>
    Public DefaultPrintText As String = StringTable.GetString(13167)
    ''' <summary>
    ''' CType from an integer to an enum does no range check. A table value outside 0 to 5 yields a
    ''' ScanAction that matches none of the named members, and Select Case or equality tests against
    ''' the named members will not catch it.
    ''' </summary>
    Public CurrentAction As ScanAction = CType(NumberTable.GetValue(7816), ScanAction)
    ''' <summary>
    ''' Initialized from the number table once, when the module initializes; after that it is an
    ''' ordinary shared field any code can change.
    ''' </summary>
    Public PrintCount As Integer = NumberTable.GetValue(7820)
    ''' <summary>
    ''' Plays the named sound with a module handle and flags taken from the number table, so the
    ''' table decides whether the name is treated as a file and whether playback blocks.
    ''' </summary>
    Public Sub PlaySoundFile(ByVal fileName As String)
        Try
            ' Only exceptions raised by the call itself are caught, such as the library or entry
            ' point not loading. A sound that fails to play without throwing passes silently,
            ' because the return value is not checked.
            PlaySound(fileName, NumberTable.GetValue(6184), NumberTable.GetValue(6188))
        Catch ex As Exception
            ' Shows a table-supplied prefix followed by the full exception text. The box style
            ' also comes from the table, so whether this blocks the user depends on that value.
            MsgBox(StringTable.GetString(11048) & ex.ToString(), CType(NumberTable.GetValue(6192), MsgBoxStyle))
        End Try
    End Sub
    ''' <summary>
    ''' Returns the application's install directory, reading it from My.Application only on the
    ''' first call and serving the stored copy afterwards.
    ''' </summary>
    Public Function GetDirectoryPath() As String
        ' A Static local keeps its value between calls for the life of the process, so it acts as
        ' a one-slot cache private to this function.
        Static cachedPath As String
        ' The cache test is for Nothing, not emptiness: an empty string would be cached, but a
        ' Nothing result would be looked up again on the next call.
        If cachedPath Is Nothing Then
            cachedPath = My.Application.Info.DirectoryPath
        End If
        Return cachedPath
    End Function
    ''' <summary>
    ''' Shared printer controller; it stays Nothing until other code assigns it, so users of this
    ''' module must check or assign it first.
    ''' </summary>
    Public Printer As CabineTRACK_Mobile.PrinterControl
    ''' <summary>
    ''' Shared reference to the station currently in use, Nothing until assigned. LoadDisplayList
    ''' takes its station as a parameter and does not read this field.
    ''' </summary>
    Public CurrentStation As RenleTro.CabineTRACK.Omega.Station
    ''' <summary>
    ''' Created lazily by LoadDisplayList and then reused across calls. After a successful load it
    ''' holds exactly twenty strings, where index i is display line i + 1; for example, index 0 is
    ''' DisplayLine01 and index 19 is DisplayLine20.
    ''' </summary>
    Public DisplayItems As ArrayList
    ''' <summary>
    ''' Rebuilds DisplayItems from the station's display lines in order. Along the way it writes
    ''' String.Empty back into any station line that was Nothing or empty, so the station object is
    ''' changed as well as the list.
    ''' </summary>
    Public Sub LoadDisplayList(ByVal station As RenleTro.CabineTRACK.Omega.Station)
        Try
            ' Clearing the existing list instead of replacing it keeps any other reference to the
            ' same ArrayList valid, and those holders see the new contents.
            If DisplayItems IsNot Nothing Then
                DisplayItems.Clear()
            Else
                DisplayItems = New ArrayList()
            End If
            ' If station is Nothing, the first member access inside this block throws
            ' NullReferenceException. The catch below logs it and leaves DisplayItems empty,
            ' because it was already cleared.
            With station

                ' Normalizing Nothing to String.Empty before adding means the list never holds
                ' Nothing for a line. It also means the station property is no longer Nothing
                ' after this call, which matters to any code that tests that property for Nothing
                ' later.
                If String.IsNullOrEmpty(.DisplayLine01) Then
                    .DisplayLine01 = String.Empty
                End If
                ' The order of the Add calls fixes each line's index. Moving or removing a block
                ' shifts every later index, and readers of DisplayItems locate lines by position.
                DisplayItems.Add(.DisplayLine01)


                If String.IsNullOrEmpty(.DisplayLine02) Then
                    .DisplayLine02 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine02)
                If String.IsNullOrEmpty(.DisplayLine03) Then
                    .DisplayLine03 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine03)

                If String.IsNullOrEmpty(.DisplayLine04) Then
                    .DisplayLine04 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine04)
                If String.IsNullOrEmpty(.DisplayLine05) Then
                    .DisplayLine05 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine05)


                If String.IsNullOrEmpty(.DisplayLine06) Then
                    .DisplayLine06 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine06)
                If String.IsNullOrEmpty(.DisplayLine07) Then
                    .DisplayLine07 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine07)
                If String.IsNullOrEmpty(.DisplayLine08) Then
                    .DisplayLine08 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine08)


                If String.IsNullOrEmpty(.DisplayLine09) Then
                    .DisplayLine09 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine09)
                If String.IsNullOrEmpty(.DisplayLine10) Then
                    .DisplayLine10 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine10)
                If String.IsNullOrEmpty(.DisplayLine11) Then
                    .DisplayLine11 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine11)

                If String.IsNullOrEmpty(.DisplayLine12) Then
                    .DisplayLine12 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine12)

                If String.IsNullOrEmpty(.DisplayLine13) Then
                    .DisplayLine13 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine13)

                If String.IsNullOrEmpty(.DisplayLine14) Then
                    .DisplayLine14 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine14)
                If String.IsNullOrEmpty(.DisplayLine15) Then
                    .DisplayLine15 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine15)



                If String.IsNullOrEmpty(.DisplayLine16) Then
                    .DisplayLine16 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine16)
                If String.IsNullOrEmpty(.DisplayLine17) Then
                    .DisplayLine17 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine17)
                If String.IsNullOrEmpty(.DisplayLine18) Then
                    .DisplayLine18 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine18)


                If String.IsNullOrEmpty(.DisplayLine19) Then
                    .DisplayLine19 = String.Empty
                End If
                DisplayItems.Add(.DisplayLine19)
                If String.IsNullOrEmpty(.DisplayLine20) Then
                    .DisplayLine20 = String.Empty
                End If
                ' This is the twentieth Add. A load that reaches here leaves Count = 20, while an
                ' exception partway through leaves only the lines added before it.
                DisplayItems.Add(.DisplayLine20)

            End With
        Catch ex As Exception
            ' Failures are logged, not rethrown, so a caller cannot tell a partial list from a
            ' full one except by checking DisplayItems.Count.
            RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(6212), StringTable.GetString(11109), ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the value of the named record property as a string, or String.Empty when the name
    ''' matches no case or any step throws. Numeric, boolean and date properties are converted with
    ''' ToString or ToShortDateString, so their text follows the current culture.
    ''' </summary>
    Public Function GetRecordField(ByVal fieldName As String _
                                                      , ByVal record As RenleTro.CabineTRACK.Omega.DailyRecord) As String
        ' Starting from String.Empty gives the function a defined result both for unmatched names
        ' and when an exception skips the assignment.
        Dim fieldValue As String = String.Empty
        Try
            ' The name is logged before ToLower runs, so even a Nothing fieldName is recorded
            ' before the NullReferenceException it causes is caught below.
            RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(6224), StringTable.GetString(11198), fieldName)
            With record
                ' The incoming name is lowercased with the current culture, and each Case compares
                ' it exactly against a table string. A key stored with capitals in the table could
                ' therefore never match. Cases are tested top to bottom, and the first equal key
                ' wins, so if two keys were equal only the earlier case would run.
                Select Case fieldName.ToLower
                    ' Each Case re-reads its key from the string table every time it is evaluated.
                    ' A name near the end of the list therefore costs one lookup for every case
                    ' before it.
                    Case StringTable.GetString(11261)
                        fieldValue = .Bar_Code
                    Case StringTable.GetString(11278)
                        fieldValue = .ListNum
                        ' Only this branch logs the value it found, in addition to the name logged
                        ' at the top of the function.
                        RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(6252), StringTable.GetString(11289), fieldValue)
                    Case StringTable.GetString(11368)
                        fieldValue = .KitchenNum
                    Case StringTable.GetString(11385)
                        ' Non-string properties are turned into text here. For instance, a LineNum
                        ' of 12 becomes "12", and Quantity, the dimensions and the other numeric
                        ' fields below follow the same pattern.
                        fieldValue = .LineNum.ToString
                    Case StringTable.GetString(11396)
                        fieldValue = .Door_Style
                    Case StringTable.GetString(11417)
                        fieldValue = .Profile
                    Case StringTable.GetString(11432)
                        fieldValue = .Wood
                    Case StringTable.GetString(11441)
                        fieldValue = .Stain
                    Case StringTable.GetString(11452)
                        fieldValue = .Descrip
                    Case StringTable.GetString(11467)
                        fieldValue = .Notes
                    Case StringTable.GetString(11478)
                        fieldValue = .Quantity.ToString
                    Case StringTable.GetString(11495)
                        fieldValue = .Thck_Hght.ToString
                    Case StringTable.GetString(11514)
                        fieldValue = .Wdth_Dpth.ToString
                    Case StringTable.GetString(11533)
                        fieldValue = .Length.ToString
                    Case StringTable.GetString(11546)
                        fieldValue = .Sort_Code
                    Case StringTable.GetString(11565)
                        fieldValue = .Cab_Nmbr.ToString
                    Case StringTable.GetString(11582)
                        fieldValue = .Raised_Panel_Drawers
                    Case StringTable.GetString(11623)
                        fieldValue = .Overlay
                    Case StringTable.GetString(11640)
                        fieldValue = .Laminate_Color
                    Case StringTable.GetString(11669)
                        fieldValue = .PanelWidth.ToString
                    Case StringTable.GetString(11690)
                        fieldValue = .PanelHeight.ToString
                    Case StringTable.GetString(11713)
                        fieldValue = .PanelWidth2.ToString
                    Case StringTable.GetString(11736)
                        fieldValue = .PanelHeight2.ToString
                    Case StringTable.GetString(11761)
                        fieldValue = .Double_Panel_Code
                    Case StringTable.GetString(11796)
                        fieldValue = .Bar_Code_LineNum
                    Case StringTable.GetString(11825)
                        fieldValue = .StationNum.ToString
                    Case StringTable.GetString(11842)
                        ' ToShortDateString drops the time part and formats the date with the
                        ' current culture's short pattern. The same date may therefore render
                        ' differently on devices set to different regions.
                        fieldValue = .Scan_Date.ToShortDateString
                    Case StringTable.GetString(11861)
                        fieldValue = .Scan_Time
                    Case StringTable.GetString(11880)
                        fieldValue = .Print_Precedence.ToString
                    Case StringTable.GetString(11913)
                        fieldValue = .AR_SQ
                    Case StringTable.GetString(11924)
                        fieldValue = .Bar_Code2
                    Case StringTable.GetString(11943)
                        fieldValue = .visualind
                    Case StringTable.GetString(11962)
                        fieldValue = .f_option_01
                    Case StringTable.GetString(11985)
                        fieldValue = .f_option_02
                    Case StringTable.GetString(12008)
                        fieldValue = .f_option_03
                    Case StringTable.GetString(12031)
                        fieldValue = .f_option_04
                    Case StringTable.GetString(12054)
                        fieldValue = .f_option_05
                    Case StringTable.GetString(12077)
                        fieldValue = .f_option_06
                    Case StringTable.GetString(12100)
                        fieldValue = .f_option_07
                    Case StringTable.GetString(12123)
                        fieldValue = .f_option_08
                    Case StringTable.GetString(12146)
                        fieldValue = .f_option_09
                    Case StringTable.GetString(12169)
                        fieldValue = .f_option_10
                    Case StringTable.GetString(12192)
                        fieldValue = .f_option_11
                    Case StringTable.GetString(12215)
                        fieldValue = .f_option_12
                    Case StringTable.GetString(12238)
                        fieldValue = .f_option_13
                    Case StringTable.GetString(12261)
                        fieldValue = .f_option_14
                    Case StringTable.GetString(12284)
                        fieldValue = .f_option_15
                    Case StringTable.GetString(12307)
                        fieldValue = .f_option_16
                    Case StringTable.GetString(12330)
                        fieldValue = .f_option_17
                    Case StringTable.GetString(12353)
                        fieldValue = .f_option_18
                    Case StringTable.GetString(12376)
                        fieldValue = .f_option_19
                    Case StringTable.GetString(12399)
                        fieldValue = .f_option_20
                    Case StringTable.GetString(12422)
                        fieldValue = .f_option_21
                    Case StringTable.GetString(12445)
                        fieldValue = .f_option_22
                    Case StringTable.GetString(12468)
                        fieldValue = .f_option_23
                    Case StringTable.GetString(12491)
                        fieldValue = .f_note_01
                    Case StringTable.GetString(12510)
                        fieldValue = .f_note_02
                    Case StringTable.GetString(12529)
                        fieldValue = .f_note_03
                    Case StringTable.GetString(12548)
                        fieldValue = .f_note_04
                    Case StringTable.GetString(12567)
                        fieldValue = .f_note_05
                    Case StringTable.GetString(12586)
                        fieldValue = .f_note_06
                    Case StringTable.GetString(12605)
                        fieldValue = .item_class
                    Case StringTable.GetString(12626)
                        fieldValue = .cust_no
                    Case StringTable.GetString(12641)
                        fieldValue = .run_no.ToString
                    Case StringTable.GetString(12654)
                        fieldValue = .label_no.ToString
                    Case StringTable.GetString(12671)
                        fieldValue = .s_order.ToString
                    Case StringTable.GetString(12686)
                        fieldValue = .seq.ToString
                    Case StringTable.GetString(12693)
                        fieldValue = .comp_type
                    Case StringTable.GetString(12712)
                        ' Converted with ToString, so the result is whatever that type's ToString
                        ' gives; for a Boolean that would be "True" or "False".
                        fieldValue = .more_options.ToString
                    Case StringTable.GetString(12737)
                        fieldValue = .pinner_code
                    Case StringTable.GetString(12760)
                        fieldValue = .char900
                    Case StringTable.GetString(12775)
                        fieldValue = .cart
                    Case StringTable.GetString(12784)
                        fieldValue = .section
                    Case StringTable.GetString(12797)
                        fieldValue = .position
                    Case StringTable.GetString(12814)
                        fieldValue = .orphan.ToString
                    Case StringTable.GetString(12827)
                        fieldValue = .sub2kitchenNum
                    Case StringTable.GetString(12852)
                        fieldValue = .create_date.ToShortDateString
                    Case StringTable.GetString(12875)
                        fieldValue = .assembly
                    Case StringTable.GetString(12892)
                        fieldValue = .pnltype
                    Case StringTable.GetString(12907)
                        fieldValue = .pnlprf
                    Case StringTable.GetString(12920)
                        fieldValue = .railtype
                    Case StringTable.GetString(12937)
                        fieldValue = .stiletype
                    Case StringTable.GetString(12956)
                        fieldValue = .clamp.ToString
                    Case StringTable.GetString(12967)
                        fieldValue = .stilelen.ToString
                    Case StringTable.GetString(12984)
                        fieldValue = .cab_seq
                    Case StringTable.GetString(12999)
                        fieldValue = .Prod_list
                    Case StringTable.GetString(13018)
                        fieldValue = .div
                    Case StringTable.GetString(13025)
                        fieldValue = .area
                    Case StringTable.GetString(13034)
                        fieldValue = .c_type
                    Case StringTable.GetString(13047)
                        fieldValue = .cartno.ToString
                    Case StringTable.GetString(13060)
                        fieldValue = .sectionno.ToString
                    Case StringTable.GetString(13079)
                        fieldValue = .slotno.ToString
                    Case StringTable.GetString(13092)
                        fieldValue = .R4upd.ToString
                    Case StringTable.GetString(13103)
                        ' This is the last case. Any lowercased name not equal to one of the keys
                        ' above falls through, leaving fieldValue as String.Empty with nothing
                        ' logged.
                        fieldValue = .tag_id
                End Select
            End With
        Catch ex As Exception
            ' Catches failures such as a Nothing record, a Nothing fieldName, or a property
            ' conversion throwing. The error is logged and the function still returns whatever
            ' fieldValue held, which is normally String.Empty.
            RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(7000), StringTable.GetString(3893), StringTable.GetString(13116), StringTable.GetString(13131), ex.ToString)
        End Try
        ' Because of the catch above, callers always receive a string and never an exception, so
        ' an empty result cannot be told apart from an empty property value.
        Return fieldValue
    End Function
    ''' <summary>
    ''' Performs the same name-to-property mapping as GetRecordField, with the same lowercasing,
    ''' fall-through and error behaviour. Apart from its own log codes, it differs only in the key
    ''' used for the scan-date case, so a name may select Scan_Date in one function and not in the
    ''' other.
    ''' </summary>
    Public Function ReadRecordValue(ByVal fieldName As String _
                                                      , ByVal record As RenleTro.CabineTRACK.Omega.DailyRecord) As String
        ' The default result for unmatched names and failures, as in GetRecordField.
        Dim fieldValue As String = String.Empty
        Try


            ' Logs the requested name under this function's own number-table code, so log entries
            ' show which of the two lookup functions was called.
            RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(7020), StringTable.GetString(11198), fieldName)
            With record
                ' The case keys match GetRecordField's, except for the scan-date entry, which is
                ' read from a different table string. Any change made to one list has to be copied
                ' to the other to keep them in step.
                Select Case fieldName.ToLower
                    Case StringTable.GetString(11261)
                        fieldValue = .Bar_Code
                    Case StringTable.GetString(11278)
                        fieldValue = .ListNum
                        RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(7048), StringTable.GetString(11289), fieldValue)
                    Case StringTable.GetString(11368)
                        fieldValue = .KitchenNum
                    Case StringTable.GetString(11385)
                        fieldValue = .LineNum.ToString
                    Case StringTable.GetString(11396)
                        fieldValue = .Door_Style
                    Case StringTable.GetString(11417)
                        fieldValue = .Profile
                    Case StringTable.GetString(11432)
                        fieldValue = .Wood
                    Case StringTable.GetString(11441)
                        fieldValue = .Stain
                    Case StringTable.GetString(11452)
                        fieldValue = .Descrip
                    Case StringTable.GetString(11467)
                        fieldValue = .Notes
                    Case StringTable.GetString(11478)
                        fieldValue = .Quantity.ToString
                    Case StringTable.GetString(11495)
                        fieldValue = .Thck_Hght.ToString
                    Case StringTable.GetString(11514)
                        fieldValue = .Wdth_Dpth.ToString
                    Case StringTable.GetString(11533)
                        fieldValue = .Length.ToString
                    Case StringTable.GetString(11546)
                        fieldValue = .Sort_Code
                    Case StringTable.GetString(11565)
                        fieldValue = .Cab_Nmbr.ToString
                    Case StringTable.GetString(11582)
                        fieldValue = .Raised_Panel_Drawers
                    Case StringTable.GetString(11623)
                        fieldValue = .Overlay
                    Case StringTable.GetString(11640)
                        fieldValue = .Laminate_Color
                    Case StringTable.GetString(11669)
                        fieldValue = .PanelWidth.ToString
                    Case StringTable.GetString(11690)
                        fieldValue = .PanelHeight.ToString
                    Case StringTable.GetString(11713)
                        fieldValue = .PanelWidth2.ToString
                    Case StringTable.GetString(11736)
                        fieldValue = .PanelHeight2.ToString
                    Case StringTable.GetString(11761)
                        fieldValue = .Double_Panel_Code
                    Case StringTable.GetString(11796)
                        fieldValue = .Bar_Code_LineNum
                    Case StringTable.GetString(11825)
                        fieldValue = .StationNum.ToString
                    ' This scan-date key is looked up at a different string-table entry than in
                    ' GetRecordField. The two functions select Scan_Date for the same name only if
                    ' those two table strings are equal.
                    Case StringTable.GetString(13148)
                        fieldValue = .Scan_Date.ToShortDateString
                    Case StringTable.GetString(11861)
                        fieldValue = .Scan_Time
                    Case StringTable.GetString(11880)
                        fieldValue = .Print_Precedence.ToString
                    Case StringTable.GetString(11913)
                        fieldValue = .AR_SQ
                    Case StringTable.GetString(11924)
                        fieldValue = .Bar_Code2
                    Case StringTable.GetString(11943)
                        fieldValue = .visualind
                    Case StringTable.GetString(11962)
                        fieldValue = .f_option_01
                    Case StringTable.GetString(11985)
                        fieldValue = .f_option_02
                    Case StringTable.GetString(12008)
                        fieldValue = .f_option_03
                    Case StringTable.GetString(12031)
                        fieldValue = .f_option_04
                    Case StringTable.GetString(12054)
                        fieldValue = .f_option_05
                    Case StringTable.GetString(12077)
                        fieldValue = .f_option_06
                    Case StringTable.GetString(12100)
                        fieldValue = .f_option_07
                    Case StringTable.GetString(12123)
                        fieldValue = .f_option_08
                    Case StringTable.GetString(12146)
                        fieldValue = .f_option_09
                    Case StringTable.GetString(12169)
                        fieldValue = .f_option_10
                    Case StringTable.GetString(12192)
                        fieldValue = .f_option_11
                    Case StringTable.GetString(12215)
                        fieldValue = .f_option_12
                    Case StringTable.GetString(12238)
                        fieldValue = .f_option_13
                    Case StringTable.GetString(12261)
                        fieldValue = .f_option_14
                    Case StringTable.GetString(12284)
                        fieldValue = .f_option_15
                    Case StringTable.GetString(12307)
                        fieldValue = .f_option_16
                    Case StringTable.GetString(12330)
                        fieldValue = .f_option_17
                    Case StringTable.GetString(12353)
                        fieldValue = .f_option_18
                    Case StringTable.GetString(12376)
                        fieldValue = .f_option_19
                    Case StringTable.GetString(12399)
                        fieldValue = .f_option_20
                    Case StringTable.GetString(12422)
                        fieldValue = .f_option_21
                    Case StringTable.GetString(12445)
                        fieldValue = .f_option_22
                    Case StringTable.GetString(12468)
                        fieldValue = .f_option_23
                    Case StringTable.GetString(12491)
                        fieldValue = .f_note_01
                    Case StringTable.GetString(12510)
                        fieldValue = .f_note_02
                    Case StringTable.GetString(12529)
                        fieldValue = .f_note_03
                    Case StringTable.GetString(12548)
                        fieldValue = .f_note_04
                    Case StringTable.GetString(12567)
                        fieldValue = .f_note_05
                    Case StringTable.GetString(12586)
                        fieldValue = .f_note_06
                    Case StringTable.GetString(12605)
                        fieldValue = .item_class
                    Case StringTable.GetString(12626)
                        fieldValue = .cust_no
                    Case StringTable.GetString(12641)
                        fieldValue = .run_no.ToString
                    Case StringTable.GetString(12654)
                        fieldValue = .label_no.ToString
                    Case StringTable.GetString(12671)
                        fieldValue = .s_order.ToString
                    Case StringTable.GetString(12686)
                        fieldValue = .seq.ToString
                    Case StringTable.GetString(12693)
                        fieldValue = .comp_type
                    Case StringTable.GetString(12712)
                        fieldValue = .more_options.ToString
                    Case StringTable.GetString(12737)
                        fieldValue = .pinner_code
                    Case StringTable.GetString(12760)
                        fieldValue = .char900
                    Case StringTable.GetString(12775)
                        fieldValue = .cart
                    Case StringTable.GetString(12784)
                        fieldValue = .section
                    Case StringTable.GetString(12797)
                        fieldValue = .position
                    Case StringTable.GetString(12814)
                        fieldValue = .orphan.ToString
                    Case StringTable.GetString(12827)
                        fieldValue = .sub2kitchenNum
                    Case StringTable.GetString(12852)
                        fieldValue = .create_date.ToShortDateString
                    Case StringTable.GetString(12875)
                        fieldValue = .assembly
                    Case StringTable.GetString(12892)
                        fieldValue = .pnltype
                    Case StringTable.GetString(12907)
                        fieldValue = .pnlprf
                    Case StringTable.GetString(12920)
                        fieldValue = .railtype
                    Case StringTable.GetString(12937)
                        fieldValue = .stiletype
                    Case StringTable.GetString(12956)
                        fieldValue = .clamp.ToString
                    Case StringTable.GetString(12967)
                        fieldValue = .stilelen.ToString
                    Case StringTable.GetString(12984)
                        fieldValue = .cab_seq
                    Case StringTable.GetString(12999)
                        fieldValue = .Prod_list
                    Case StringTable.GetString(13018)
                        fieldValue = .div
                    Case StringTable.GetString(13025)
                        fieldValue = .area
                    Case StringTable.GetString(13034)
                        fieldValue = .c_type
                    Case StringTable.GetString(13047)
                        fieldValue = .cartno.ToString
                    Case StringTable.GetString(13060)
                        fieldValue = .sectionno.ToString
                    Case StringTable.GetString(13079)
                        fieldValue = .slotno.ToString
                    Case StringTable.GetString(13092)
                        fieldValue = .R4upd.ToString
                    Case StringTable.GetString(13103)
                        fieldValue = .tag_id
                End Select
            End With
        Catch ex As Exception
            ' Logged with this function's own code, but with the same message strings as
            ' GetRecordField's handler. Only the code tells the two sources apart.
            RenleTro.Logger.AppLogger.LogMsg(NumberTable.GetValue(7796), StringTable.GetString(3893), StringTable.GetString(13116), StringTable.GetString(13131), ex.ToString)
        End Try
        ' Returns String.Empty for unknown names, a Nothing record, a Nothing fieldName, or any
        ' conversion failure, just as GetRecordField does.
        Return fieldValue
    End Function
End Module
End Namespace
