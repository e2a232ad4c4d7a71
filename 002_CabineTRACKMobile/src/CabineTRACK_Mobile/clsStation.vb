Imports RenleTro.Logger
Imports RenleTro.Data
Imports RenleTro.Data.SqlConnectionManager
Imports RenleTro.CabineTRACK.Omega
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Logging
Namespace CabineTRACK_Mobile
''' <summary>
''' Holds station setup read from the RFID_Station table. Row carries one record and Cmds loads it.
''' </summary>
Public Class clsStation

    ''' <summary>
    ''' Names the class in the log messages written by Row.New(rwStation), Row.SetDisplay and
    ''' Cmds.GetByStationNbr. Row and Cmds are nested in clsStation, so they read this constant
    ''' directly, and all three report as clsStation.
    ''' </summary>
    Private Const clsName As String = "clsStation"

    ''' <summary>
    ''' This is shared by all instances and read by Cmds, so constructing a clsStation with a
    ''' connection string replaces the string that every later query uses.
    ''' </summary>
    Public Shared ConnString As String = String.Empty

#Region "Class Constructors"
    ''' <summary>
    ''' Creating an instance this way leaves ConnString untouched. A Cmds query still runs against
    ''' whatever string the last clsStation(pConnectionString) call stored.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sets the shared ConnString. The parameterless constructor leaves any earlier value in place.
    ''' </summary>
    Public Sub New(ByVal pConnectionString As String)
        ' The field is Shared, so this one assignment changes the connection for every Row and
        ' Cmds user in the process. Two clsStation objects built with different strings do not
        ' keep separate connections; the later one wins.
        ConnString = pConnectionString
    End Sub
#End Region


#Region " Row Class "

    ''' <summary>
    ''' Row holds one station record as public fields that any caller may change after construction.
    ''' alDisplayList is a separate copy of the DisplayList values. Changing a DisplayList field
    ''' later does not update the list.
    ''' </summary>
    Public Class Row

#Region " Private Member Variables "

        Private SQLConnMgr As SqlConnectionManager

#End Region

#Region " Public Member Variables "

        ''' <summary>
        ''' Matches the StationNum column that Cmds.GetByStationNbr filters on. The DataRow
        ''' constructor reads it first, with a direct cast instead of a helper with a fallback.
        ''' </summary>
        Public StationNum As Int32
        Public Name As String
        Public Active As UInt16
        Public ToHistory As Boolean
        Public Misc_log1 As Boolean
        Public Misc_log2 As Boolean
        Public Misc_char1 As String
        Public Misc_char2 As String
        Public Misc_int1 As Int32
        Public Misc_int2 As Int32
        Public Warehouse As String
        Public Location As String
        Public DisplayList_01 As String
        Public DisplayList_02 As String
        Public DisplayList_03 As String
        Public DisplayList_04 As String
        Public DisplayList_05 As String
        Public DisplayList_06 As String
        Public DisplayList_07 As String
        Public DisplayList_08 As String
        Public DisplayList_09 As String
        Public DisplayList_10 As String
        Public DisplayList_11 As String
        Public DisplayList_12 As String
        Public DisplayList_13 As String
        Public DisplayList_14 As String
        Public DisplayList_15 As String
        Public DisplayList_16 As String
        Public DisplayList_17 As String
        Public DisplayList_18 As String
        Public DisplayList_19 As String
        Public DisplayList_20 As String
        Public WaitMsg As String
        Public CreateBy As String
        Public CreateDate As Date
        Public CreateTime As Int32
        Public ModifyBy As String
        Public ModifyDate As Date
        Public ModifyTime As Int32
        Public Remake As Boolean
        Public Rework As Boolean
        Public Associate As Boolean
        Public Char900 As Char
        Public Barcode As String
        Public Reject As Boolean
        Public Misc_log3 As Boolean
        Public stn_prt As String

#End Region

#Region " Class Constructors "

        ''' <summary>
        ''' Gives the same defaults as the DataRow constructor but never calls SetDisplay. A Row
        ''' made this way has alDisplayList equal to Nothing, and callers must check for that before
        ''' indexing the list.
        ''' </summary>
        Public Sub New()
            StationNum = 0
            Name = String.Empty
            Active = 0
            ToHistory = False
            Misc_log1 = False
            Misc_log2 = False
            Misc_char1 = String.Empty
            Misc_char2 = String.Empty
            Misc_int1 = 0
            Misc_int2 = 0
            Warehouse = String.Empty
            Location = String.Empty
            DisplayList_01 = String.Empty
            DisplayList_02 = String.Empty
            DisplayList_03 = String.Empty
            DisplayList_04 = String.Empty
            DisplayList_05 = String.Empty
            DisplayList_06 = String.Empty
            DisplayList_07 = String.Empty
            DisplayList_08 = String.Empty
            DisplayList_09 = String.Empty
            DisplayList_10 = String.Empty
            DisplayList_11 = String.Empty
            DisplayList_12 = String.Empty
            DisplayList_13 = String.Empty
            DisplayList_14 = String.Empty
            DisplayList_15 = String.Empty
            DisplayList_16 = String.Empty
            DisplayList_17 = String.Empty
            DisplayList_18 = String.Empty
            DisplayList_19 = String.Empty
            DisplayList_20 = String.Empty
            WaitMsg = String.Empty
            CreateBy = String.Empty
            ' Assigning Nothing to a Date gives the Date default, midnight of 1 January of year 1,
            ' not a null. Code that tests for "no date" must compare against that value.
            CreateDate = Nothing
            CreateTime = 0
            ModifyBy = String.Empty
            ModifyDate = Nothing
            ModifyTime = 0
            Remake = False
            Rework = False
            Associate = False
            ' Assigning Nothing to a Char gives the character with code 0, not an empty or null
            ' value.
            Char900 = Nothing
            Barcode = String.Empty
            Reject = False
            Misc_log3 = False
            stn_prt = String.Empty
        End Sub
        ''' <summary>
        ''' Builds a Row from one RFID_Station record. Every field is reset to its default first, so
        ''' if reading a column throws, the fields after it keep those defaults. The error is logged
        ''' and not rethrown, so the caller still gets a partly filled Row.
        ''' </summary>
        Public Sub New(ByVal rwStation As Data.DataRow)
            'Set all properties to their default values
            StationNum = 0
            Name = String.Empty
            Active = 0
            ToHistory = False
            Misc_log1 = False
            Misc_log2 = False
            Misc_char1 = String.Empty
            Misc_char2 = String.Empty
            Misc_int1 = 0
            Misc_int2 = 0
            Warehouse = String.Empty
            Location = String.Empty
            DisplayList_01 = String.Empty
            DisplayList_02 = String.Empty
            DisplayList_03 = String.Empty
            DisplayList_04 = String.Empty
            DisplayList_05 = String.Empty
            DisplayList_06 = String.Empty
            DisplayList_07 = String.Empty
            DisplayList_08 = String.Empty
            DisplayList_09 = String.Empty
            DisplayList_10 = String.Empty
            DisplayList_11 = String.Empty
            DisplayList_12 = String.Empty
            DisplayList_13 = String.Empty
            DisplayList_14 = String.Empty
            DisplayList_15 = String.Empty
            DisplayList_16 = String.Empty
            DisplayList_17 = String.Empty
            DisplayList_18 = String.Empty
            DisplayList_19 = String.Empty
            DisplayList_20 = String.Empty
            WaitMsg = String.Empty
            CreateBy = String.Empty
            CreateDate = Nothing
            CreateTime = 0
            ModifyBy = String.Empty
            ModifyDate = Nothing
            ModifyTime = 0
            Remake = False
            Rework = False
            Associate = False
            Char900 = Nothing
            Barcode = String.Empty
            Reject = False
            Misc_log3 = False
            stn_prt = String.Empty

            ' rw refers to the same DataRow object as rwStation, so every read below goes against
            ' the caller's row.
            Dim rw As DataRow
            Try
                rw = rwStation
                ' A DBNull or non-numeric StationNum throws here, before any other column is read.
                ' The whole Row then stays at its defaults and alDisplayList stays Nothing.
                StationNum = CType(rw("StationNum"), Int32)
                ' Each column is looked up by name on the DataRow. If the result set has no column
                ' with that name, the lookup throws. The fields from that point on keep the
                ' defaults set above, and the error goes to the catch block.
                Name = GetStringValue(rw("Name"), String.Empty, True)
                Active = GetBooleanValue(rw("active"), False)
                ToHistory = GetBooleanValue(rw("toHistory"), False)
                Misc_log1 = GetBooleanValue(rw("misc_log1"), False)
                Misc_log2 = GetBooleanValue(rw("misc_log2"), False)
                ' Misc_log3 is read here, ahead of its place in the field list. If a later read
                ' fails, it is already loaded even though fields declared before it may not be.
                Misc_log3 = GetBooleanValue(rw("misc_log3"), False)
                ' Misc_char1, Misc_char2 and Misc_int1 are not read from the record and keep their
                ' defaults.
                Misc_int2 = GetIntegerValue(rw("misc_int2"), 0)
                Warehouse = GetStringValue(rw("warehouse"), String.Empty, True)
                Location = GetStringValue(rw("Location"), String.Empty, True)
                ' The twenty DisplayList columns are read in order 01 to 20. SetDisplay later
                ' copies the fields in the same order, so list index n holds DisplayList_(n+1).
                DisplayList_01 = GetStringValue(rw("DisplayList_01"), String.Empty, True)
                DisplayList_02 = GetStringValue(rw("DisplayList_02"), String.Empty, True)
                DisplayList_03 = GetStringValue(rw("DisplayList_03"), String.Empty, True)
                DisplayList_04 = GetStringValue(rw("DisplayList_04"), String.Empty, True)
                DisplayList_05 = GetStringValue(rw("DisplayList_05"), String.Empty, True)
                DisplayList_06 = GetStringValue(rw("DisplayList_06"), String.Empty, True)
                DisplayList_07 = GetStringValue(rw("DisplayList_07"), String.Empty, True)
                DisplayList_08 = GetStringValue(rw("DisplayList_08"), String.Empty, True)
                DisplayList_09 = GetStringValue(rw("DisplayList_09"), String.Empty, True)
                DisplayList_10 = GetStringValue(rw("DisplayList_10"), String.Empty, True)
                DisplayList_11 = GetStringValue(rw("DisplayList_11"), String.Empty, True)
                DisplayList_12 = GetStringValue(rw("DisplayList_12"), String.Empty, True)
                DisplayList_13 = GetStringValue(rw("DisplayList_13"), String.Empty, True)
                DisplayList_14 = GetStringValue(rw("DisplayList_14"), String.Empty, True)
                DisplayList_15 = GetStringValue(rw("DisplayList_15"), String.Empty, True)
                DisplayList_16 = GetStringValue(rw("DisplayList_16"), String.Empty, True)
                DisplayList_17 = GetStringValue(rw("DisplayList_17"), String.Empty, True)
                DisplayList_18 = GetStringValue(rw("DisplayList_18"), String.Empty, True)
                DisplayList_19 = GetStringValue(rw("DisplayList_19"), String.Empty, True)
                DisplayList_20 = GetStringValue(rw("DisplayList_20"), String.Empty, True)
                WaitMsg = GetStringValue(rw("WaitMsg"), String.Empty, True)
                CreateBy = GetStringValue(rw("CreateBy"), String.Empty, True)
                ' Passing Nothing as the fallback means a missing date comes back as the Date
                ' default, the same value the reset step above gives.
                CreateDate = GetDateValue(rw("CreateDate"), Nothing)
                CreateTime = GetIntegerValue(rw("CreateTime"), 0)
                ModifyBy = GetStringValue(rw("ModifyBy"), String.Empty, True)
                ModifyDate = GetDateValue(rw("ModifyDate"), Nothing)
                ModifyTime = GetIntegerValue(rw("ModifyTime"), 0)
                Remake = GetBooleanValue(rw("Remake"), False)
                Rework = GetBooleanValue(rw("Rework"), False)
                Associate = GetBooleanValue(rw("Associate"), False)
                Char900 = GetStringValue(rw("Char900"), String.Empty, True)
                Barcode = GetStringValue(rw("Barcode"), String.Empty, True)
                Reject = GetBooleanValue(rw("Reject"), False)
                ' stn_prt is the last column read. Only after every read above succeeds does
                ' control reach SetDisplay.
                stn_prt = GetStringValue(rw("stn_prt"), String.Empty, True)
                ' This runs after all DisplayList fields are loaded, so the list reflects the
                ' record. It is skipped when an earlier read throws.
                SetDisplay()
            Catch ex As Exception
                ' The full exception text, including the stack trace, is logged under
                ' "New(rwStation)". Because nothing is rethrown, Cmds.GetByStationNbr gets a Row
                ' back even when loading stopped part way.
                AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "New(rwStation)", ex.ToString())
            End Try
        End Sub

#End Region

#Region " Public Member Variables "
        ''' <summary>
        ''' Filled by SetDisplay. It stays Nothing if construction fails before SetDisplay runs.
        ''' </summary>
        Public alDisplayList As System.Collections.ArrayList
#End Region

#Region " Class Methods "

#Region " Private Methods "

        ''' <summary>
        ''' Copies the DisplayList fields into alDisplayList in field order, replacing Nothing with
        ''' String.Empty so no entry is Nothing.
        ''' </summary>
        Private Sub SetDisplay()
            ' If Add throws part way through, the catch logs it and alDisplayList keeps only the
            ' entries added so far, so the list can be shorter than twenty.
            Try
                ' The list is built only when alDisplayList is Nothing. If it already exists, it
                ' is cleared and the method returns, leaving it empty.
                If Not alDisplayList Is Nothing Then
                    ' SetDisplay is private and is called only from the DataRow constructor. There
                    ' alDisplayList has no initializer and is still Nothing, so on that path the
                    ' Else branch below runs and the list is built.
                    alDisplayList.Clear()
                    Exit Sub
                Else
                    ' The ArrayList is untyped, so readers get Object entries and must cast them
                    ' to String. Example: DisplayList_03 ends up at index 2, as
                    ' (String)alDisplayList(2).
                    alDisplayList = New System.Collections.ArrayList
                End If


                ' Normalising the field as well as the entry keeps the two in step. After
                ' SetDisplay, a blank DisplayList field and its list slot both hold String.Empty.
                If String.IsNullOrEmpty(DisplayList_01) Then
                    DisplayList_01 = String.Empty
                End If
                ' Add appends at the end, so the order of these twenty blocks alone sets each
                ' value's index. Reordering them would shift every index that callers rely on.
                alDisplayList.Add(DisplayList_01)

                If String.IsNullOrEmpty(DisplayList_02) Then
                    DisplayList_02 = String.Empty
                End If
                alDisplayList.Add(DisplayList_02)

                If String.IsNullOrEmpty(DisplayList_03) Then
                    DisplayList_03 = String.Empty
                End If
                alDisplayList.Add(DisplayList_03)

                If String.IsNullOrEmpty(DisplayList_04) Then
                    DisplayList_04 = String.Empty
                End If
                alDisplayList.Add(DisplayList_04)

                If String.IsNullOrEmpty(DisplayList_05) Then
                    DisplayList_05 = String.Empty
                End If
                alDisplayList.Add(DisplayList_05)

                If String.IsNullOrEmpty(DisplayList_06) Then
                    DisplayList_06 = String.Empty
                End If
                alDisplayList.Add(DisplayList_06)

                If String.IsNullOrEmpty(DisplayList_07) Then
                    DisplayList_07 = String.Empty
                End If
                alDisplayList.Add(DisplayList_07)

                If String.IsNullOrEmpty(DisplayList_08) Then
                    DisplayList_08 = String.Empty
                End If
                alDisplayList.Add(DisplayList_08)

                If String.IsNullOrEmpty(DisplayList_09) Then
                    DisplayList_09 = String.Empty
                End If
                alDisplayList.Add(DisplayList_09)

                If String.IsNullOrEmpty(DisplayList_10) Then
                    DisplayList_10 = String.Empty
                End If
                alDisplayList.Add(DisplayList_10)

                If String.IsNullOrEmpty(DisplayList_11) Then
                    DisplayList_11 = String.Empty
                End If
                alDisplayList.Add(DisplayList_11)

                If String.IsNullOrEmpty(DisplayList_12) Then
                    DisplayList_12 = String.Empty
                End If
                alDisplayList.Add(DisplayList_12)

                If String.IsNullOrEmpty(DisplayList_13) Then
                    DisplayList_13 = String.Empty
                End If
                alDisplayList.Add(DisplayList_13)

                If String.IsNullOrEmpty(DisplayList_14) Then
                    DisplayList_14 = String.Empty
                End If
                alDisplayList.Add(DisplayList_14)

                If String.IsNullOrEmpty(DisplayList_15) Then
                    DisplayList_15 = String.Empty
                End If
                alDisplayList.Add(DisplayList_15)

                If String.IsNullOrEmpty(DisplayList_16) Then
                    DisplayList_16 = String.Empty
                End If
                alDisplayList.Add(DisplayList_16)

                If String.IsNullOrEmpty(DisplayList_17) Then
                    DisplayList_17 = String.Empty
                End If
                alDisplayList.Add(DisplayList_17)

                If String.IsNullOrEmpty(DisplayList_18) Then
                    DisplayList_18 = String.Empty
                End If
                alDisplayList.Add(DisplayList_18)

                If String.IsNullOrEmpty(DisplayList_19) Then
                    DisplayList_19 = String.Empty
                End If
                alDisplayList.Add(DisplayList_19)

                If String.IsNullOrEmpty(DisplayList_20) Then
                    DisplayList_20 = String.Empty
                End If
                ' When no exception occurs, the list now holds exactly twenty entries, one per
                ' DisplayList field, including blank ones. Callers can index 0 to 19 without a
                ' count check.
                alDisplayList.Add(DisplayList_20)

            Catch ex As Exception
                ' The error is logged under "SetDisplay" and swallowed, so the constructor goes on
                ' without knowing the list may be incomplete.
                AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "SetDisplay", ex.ToString())
            End Try

        End Sub

#End Region

#End Region

    End Class

#End Region

#Region " Cmds "

    ''' <summary>
    ''' Cmds keeps no state of its own. Its queries depend only on the shared clsStation.ConnString,
    ''' so any Cmds instance gives the same result once that string is set.
    ''' </summary>
    Public Class Cmds

#Region " Public Methods "
        ''' <summary>
        ''' Return a single Row by StationNum
        ''' </summary>
        Public Function GetByStationNbr(ByVal pStationNbr As Int32) As clsStation.Row

            ' Returns the first row for the station number, or Nothing when no row matches or when
            ' anything throws. Errors are logged and not raised to the caller. The query uses the
            ' shared ConnString, which must be set through the clsStation constructor beforehand.
            Dim ds As New DataSet("Station")

            ' Starting from Nothing makes Nothing the result in both the no-match case and the
            ' error case. Callers cannot tell the two apart from the return value alone.
            Dim rw As clsStation.Row = Nothing

            Try

                ' Building the adapter from a command text and a connection string makes it create
                ' its own SqlConnection. Fill below opens that connection and closes it again, so
                ' no connection outlives this call.
                Dim da As New SqlClient.SqlDataAdapter("Select * from RFID_Station WHERE StationNum = @StationNum ", ConnString)

                da.SelectCommand.CommandText = "Select * from RFID_Station WHERE StationNum = @StationNum "
                da.SelectCommand.CommandType = CommandType.Text
                ' The station number is sent as a typed Int parameter rather than joined into the
                ' SQL text.
                Dim prmStationNum As New SqlClient.SqlParameter("@StationNum", SqlDbType.Int)
                ' The parameter is typed SqlDbType.Int to match the Int32 argument, so SQL Server
                ' compares numbers, not text.
                prmStationNum.Direction = ParameterDirection.Input
                prmStationNum.Value = pStationNbr
                da.SelectCommand.Parameters.Add(prmStationNum)

                ' Fill adds one table to the "Station" DataSet holding the matching rows. When
                ' nothing matches, the table is still created with its columns but no rows, which
                ' the count check below relies on.
                da.Fill(ds)

                If Not ds Is Nothing Then
                    ' Tables(0) is the table Fill just added. A row count of zero is how an
                    ' unknown station number is detected.
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Only the first row is used if several share the station number.
                        rw = New clsStation.Row(ds.Tables(0).Rows(0))
                    End If
                End If
            Catch ex As Exception
                ' clsName here is the outer class's constant, so the log entry names clsStation
                ' and the method, not Cmds.
                AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "GetByStationNbr", ex.ToString())
            End Try

            ' Returns the loaded Row, or Nothing. A returned Row can still be partly filled if its
            ' constructor logged an error while reading columns.
            Return rw

        End Function


#End Region

    End Class

#End Region

End Class
End Namespace
