' Reads the RFID_WhyRwrk table, whose records pair an integer Why with a Description.
' WhyReworkDataSet builds an empty DataSet of that shape, GetAll returns every record ordered by
' Why, and GetByWhy maps one matching record into the nested Row class. Both queries connect with
' clsStation.ConnString, and their exceptions are logged through AppLogger instead of being
' thrown.
Imports System.Data.SqlClient
Imports NA = RenleTro

Imports RenleTro.Logger

Namespace CabineTRACK_Mobile
Public Class clsRFIDWhyRwrk

    Private Const clsName As String = "clsRFIDWhyRwrk"

    ''' <summary>
    ''' Shared, so a string passed to any instance's constructor replaces it for all instances; the
    ''' queries below read clsStation.ConnString instead.
    ''' </summary>
    Public Shared ConnString As String = String.Empty                 ' Connection String

    Public Sub New()
    End Sub

    Public Sub New(ByVal pConnectionString As String)
        ConnString = pConnectionString
    End Sub

    ''' <summary>
    ''' No data is loaded: the result holds one table, WhyReworkTable, with an Integer Why column
    ''' and a String Description column, the same two columns Row reads.
    ''' </summary>
    Public Function WhyReworkDataSet() As DataSet

        Dim objWhyReworkDataSet As New DataSet
        Dim objWhy As New DataColumn
        Dim objWhyDescription As New DataColumn

        objWhy.DataType = GetType(Integer)
        objWhy.ColumnName = "Why"

        objWhyDescription.DataType = GetType(String)
        objWhyDescription.ColumnName = "Description"

        objWhyReworkDataSet.Tables.Add("WhyReworkTable")
        objWhyReworkDataSet.Tables(0).Columns.Add(objWhy)
        objWhyReworkDataSet.Tables(0).Columns.Add(objWhyDescription)

        Return objWhyReworkDataSet
    End Function
    Public Function GetAll() As DataTable

        Dim dstResults As New DataSet("RFID_WhyRwrk")

        Try
            ' Fill opens and closes the connection itself, so no explicit Open is needed.
            Dim dscmd As New SqlDataAdapter("SELECT * FROM RFID_WHYRwrk ORDER BY Why", clsStation.ConnString)

            dscmd.SelectCommand.CommandText = "SELECT * FROM RFID_WHYRwrk ORDER BY Why"

            dscmd.SelectCommand.CommandType = CommandType.Text

            dscmd.Fill(dstResults)

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "GetAll", ex.ToString)
        End Try

        Return dstResults.Tables(0)
    End Function

    ''' <summary>
    ''' Returns a Row for the first record whose Why equals pWhy, or Nothing when none matches or
    ''' the query throws.
    ''' </summary>
    Public Function GetByWhy(ByVal pWhy As Integer) As Row
        Dim dstResults As New DataSet("RFID_WhyRwrk")
        Dim objRow As Row = Nothing

        Try
            Dim dscmd As New SqlDataAdapter("SELECT * FROM RFID_WhyRwrk WHERE Why = @Why ", clsStation.ConnString)

            dscmd.SelectCommand.CommandText = "SELECT * FROM RFID_WhyRwrk WHERE Why = @Why "

            dscmd.SelectCommand.CommandType = CommandType.Text

            ' Add Parameters to SELECT command
            Dim parmNumber As New SqlParameter("@Why", SqlDbType.Int)
            parmNumber.Direction = ParameterDirection.Input
            parmNumber.Value = pWhy
            dscmd.SelectCommand.Parameters.Add(parmNumber)

            dscmd.Fill(dstResults)

            If dstResults IsNot Nothing Then
                ' Populate business object.

                If dstResults.Tables(0).Rows.Count > 0 Then
                    objRow = New Row(dstResults.Tables(0).Rows(0))
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.{1}:  {2}", clsName, "GetByWhy", ex.ToString)
        End Try

        Return objRow
    End Function

#Region "Row Class Variables"
    Public Class Row
        Public Why As Integer = 0
        Public Description As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Both columns go through the SqlConnectionManager helpers with 0 and String.Empty as
        ''' fallbacks; any exception is discarded, leaving the remaining fields at their defaults.
        ''' </summary>
        Public Sub New(ByVal rwWhyRework As DataRow)
            Try

                With rwWhyRework
                    Why = NA.Data.SqlConnectionManager.GetIntegerValue(.Item("Why"), 0)
                    Description = NA.Data.SqlConnectionManager.GetStringValue(.Item("Description"), String.Empty, True)
                End With

            Catch ex As Exception

            End Try
        End Sub
    End Class
#End Region
End Class
End Namespace
