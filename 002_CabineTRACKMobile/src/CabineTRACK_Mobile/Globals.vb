Imports System
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger

Namespace CabineTRACK_Mobile
''' <summary>
''' Process-wide state for the signed-in user, the current station and its display list, plus the
''' sound and path helpers.
''' </summary>
Module Globals

    ''' <summary>
    ''' Windows CE PlaySound from coredll.dll. The flag constants below are its standard values.
    ''' </summary>
    Private Declare Function PlaySound Lib "coredll.dll" (ByVal lpszName As String, ByVal hMod As Integer, ByVal flags As Integer) As Integer
    Private Const SND_SYNC As Integer = &H0
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_FILENAME As Integer = &H20000
    Private Const SND_NODEFAULT As Integer = &H2
    Private Const SND_LOOP As Integer = &H8
    Private Const SND_MEMORY As Integer = &H4


    Public CurrentUserID As String = String.Empty
    Public CurrentUserName As String = String.Empty

    Public CurrentStationNbr As String = String.Empty
    Public CurrentStationName As String = String.Empty
    Public CurrentStation As clsStation
    Public CurrentStationRow As RenleTro.CabineTRACK.Omega.Station

    ''' <summary>
    ''' Shared by every caller of LoadDisplayList, so each load replaces the previous contents.
    ''' </summary>
    Public alDisplayList As ArrayList

    Enum ScreenAction
        None = 0
        TagScanned = 1
        WaitFor = 2

    End Enum

    Enum ProcessMode
        None = 0
        RegularScan = 1
        GetAssociated = 2
        Remake = 3
        Rework = 4
        Reject = 5
    End Enum

    Public DBConnectionString As String = "Data Source=dbserver.example\INSTANCE;Initial Catalog=StationDB;User ID=<user>;Password=<password>;"

    Public CurrentProcessMode As ProcessMode = ProcessMode.None

    Public CurrentClearScreenDelay As Integer = 5000

    ''' <summary>
    ''' Plays a WAV file by path. SND_ASYNC returns before playback ends, SND_FILENAME treats wav as
    ''' a file path, and SND_NODEFAULT stays silent instead of playing the system default sound. The
    ''' return value is ignored, so a failed play raises nothing; only exceptions, such as a missing
    ''' DLL, reach the message box.
    ''' </summary>
    Public Sub PlayWave(ByVal wav As String)
        Try
            PlaySound(wav, Nothing, SND_ASYNC Or SND_FILENAME Or SND_NODEFAULT)
        Catch ex As Exception
            MsgBox("Error in Utilities.PlayWave:  " & ex.ToString)
        End Try
    End Sub

    Public Function GetAppProgramPath() As String
        ' Static keeps the directory after the first call, so later calls skip the lookup.
        Static appPath As String = Nothing
        If (appPath Is Nothing) Then
            appPath = My.Application.Info.DirectoryPath
        End If
        Return appPath
    End Function

    ''' <summary>
    ''' Rebuilds alDisplayList from pStation by the same rules as clsStation.Row.SetDisplay, but an
    ''' existing list is refilled rather than left empty. Empty fields are written back to pStation
    ''' as String.Empty.
    ''' </summary>
    Public Sub LoadDisplayList(pStation As RenleTro.CabineTRACK.Omega.Station)
        Try


            If Not alDisplayList Is Nothing Then
                alDisplayList.Clear()
            Else
                alDisplayList = New System.Collections.ArrayList
            End If

            ' If pStation is Nothing, the first member access throws after the list has been
            ' cleared. The error is logged and alDisplayList stays empty.
            With pStation

                If String.IsNullOrEmpty(.DisplayList_01) Then
                    .DisplayList_01 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_01)

                If String.IsNullOrEmpty(.DisplayList_02) Then
                    .DisplayList_02 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_02)

                If String.IsNullOrEmpty(.DisplayList_03) Then
                    .DisplayList_03 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_03)

                If String.IsNullOrEmpty(.DisplayList_04) Then
                    .DisplayList_04 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_04)

                If String.IsNullOrEmpty(.DisplayList_05) Then
                    .DisplayList_05 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_05)

                If String.IsNullOrEmpty(.DisplayList_06) Then
                    .DisplayList_06 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_06)

                If String.IsNullOrEmpty(.DisplayList_07) Then
                    .DisplayList_07 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_07)

                If String.IsNullOrEmpty(.DisplayList_08) Then
                    .DisplayList_08 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_08)

                If String.IsNullOrEmpty(.DisplayList_09) Then
                    .DisplayList_09 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_09)

                If String.IsNullOrEmpty(.DisplayList_10) Then
                    .DisplayList_10 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_10)

                If String.IsNullOrEmpty(.DisplayList_11) Then
                    .DisplayList_11 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_11)

                If String.IsNullOrEmpty(.DisplayList_12) Then
                    .DisplayList_12 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_12)

                ' An empty DisplayList_13 adds no entry, shifting the later fields up one index.
                If Not String.IsNullOrEmpty(.DisplayList_13) Then


                    alDisplayList.Add(.DisplayList_13)
                End If

                If String.IsNullOrEmpty(.DisplayList_14) Then
                    .DisplayList_14 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_14)

                If String.IsNullOrEmpty(.DisplayList_15) Then
                    .DisplayList_15 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_15)

                If String.IsNullOrEmpty(.DisplayList_16) Then
                    .DisplayList_16 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_16)

                If String.IsNullOrEmpty(.DisplayList_17) Then
                    .DisplayList_17 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_17)

                If String.IsNullOrEmpty(.DisplayList_18) Then
                    .DisplayList_18 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_18)

                If String.IsNullOrEmpty(.DisplayList_19) Then
                    .DisplayList_19 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_19)

                If String.IsNullOrEmpty(.DisplayList_20) Then
                    .DisplayList_20 = String.Empty
                End If
                alDisplayList.Add(.DisplayList_20)

            End With

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Error in Globals.LoadDisplayList:  Error={0}", ex.ToString)
        End Try
    End Sub
End Module
End Namespace
