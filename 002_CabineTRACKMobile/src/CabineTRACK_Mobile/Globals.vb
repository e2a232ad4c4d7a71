' Process-wide state for the mobile client: the signed-in user, the current station and its
' display lines, the processing mode and the screen-clear delay, plus a sound helper and a cached
' program folder. Any code can read or change these shared values, so they act as a single state
' for the whole application. LoadDisplayList copies a station's twenty display lines into the
' shared alDisplayList. alDisplayList stays Nothing until LoadDisplayList has run at least once.
Imports System
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger

Namespace CabineTRACK_Mobile
Module Globals

    ''' <summary>
    ''' Flags are combined with Or, e.g. SND_ASYNC Or SND_FILENAME Or SND_NODEFAULT gives
    ''' &amp;H20003: lpszName is treated as a file path, the call does not wait for playback, and no
    ''' default sound is played.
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
    ''' Index 0 holds DisplayLine01 through index 19 holding DisplayLine20 after a full load.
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

    Public Sub PlayWave(ByVal wav As String)
        Try
            ' The call is asynchronous, so it returns while the sound is still playing. Because
            ' SND_NODEFAULT is set, a missing file stays silent instead of playing the system
            ' default sound.
            PlaySound(wav, Nothing, SND_ASYNC Or SND_FILENAME Or SND_NODEFAULT)
        Catch ex As Exception
            ' Any exception, such as the native library or entry point being unavailable, is shown
            ' to the user in a message box instead of being thrown to the caller.
            MsgBox("Error in Utilities.PlayWave:  " & ex.ToString)
        End Try
    End Sub

    Public Function GetAppProgramPath() As String
        ' The Static local keeps its value across calls, so DirectoryPath is read only on the
        ' first call and later calls return the cached string.
        Static appPath As String = Nothing
        If (appPath Is Nothing) Then
            appPath = My.Application.Info.DirectoryPath
        End If
        Return appPath
    End Function

    ''' <summary>
    ''' The list is replaced in place. A NullReferenceException on pStation is caught below after
    ''' the list has already been cleared, so the list is left empty.
    ''' </summary>
    Public Sub LoadDisplayList(pStation As RenleTro.CabineTRACK.Omega.Station)
        Try


            ' An existing list is cleared rather than replaced, so other references to the same
            ' ArrayList see the new contents.
            If Not alDisplayList Is Nothing Then
                alDisplayList.Clear()
            Else
                alDisplayList = New System.Collections.ArrayList
            End If

            With pStation

                ' Null lines are written back to the station as empty strings, so this changes
                ' pStation itself. Each line adds exactly one entry, which keeps list index n-1
                ' aligned with DisplayLine n even when a line is blank.
                If String.IsNullOrEmpty(.DisplayLine01) Then
                    .DisplayLine01 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine01)

                If String.IsNullOrEmpty(.DisplayLine02) Then
                    .DisplayLine02 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine02)

                If String.IsNullOrEmpty(.DisplayLine03) Then
                    .DisplayLine03 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine03)

                If String.IsNullOrEmpty(.DisplayLine04) Then
                    .DisplayLine04 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine04)

                If String.IsNullOrEmpty(.DisplayLine05) Then
                    .DisplayLine05 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine05)

                If String.IsNullOrEmpty(.DisplayLine06) Then
                    .DisplayLine06 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine06)

                If String.IsNullOrEmpty(.DisplayLine07) Then
                    .DisplayLine07 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine07)

                If String.IsNullOrEmpty(.DisplayLine08) Then
                    .DisplayLine08 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine08)

                If String.IsNullOrEmpty(.DisplayLine09) Then
                    .DisplayLine09 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine09)

                If String.IsNullOrEmpty(.DisplayLine10) Then
                    .DisplayLine10 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine10)

                If String.IsNullOrEmpty(.DisplayLine11) Then
                    .DisplayLine11 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine11)

                If String.IsNullOrEmpty(.DisplayLine12) Then
                    .DisplayLine12 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine12)

                If String.IsNullOrEmpty(.DisplayLine13) Then
                    .DisplayLine13 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine13)

                If String.IsNullOrEmpty(.DisplayLine14) Then
                    .DisplayLine14 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine14)

                If String.IsNullOrEmpty(.DisplayLine15) Then
                    .DisplayLine15 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine15)

                If String.IsNullOrEmpty(.DisplayLine16) Then
                    .DisplayLine16 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine16)

                If String.IsNullOrEmpty(.DisplayLine17) Then
                    .DisplayLine17 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine17)

                If String.IsNullOrEmpty(.DisplayLine18) Then
                    .DisplayLine18 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine18)

                If String.IsNullOrEmpty(.DisplayLine19) Then
                    .DisplayLine19 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine19)

                If String.IsNullOrEmpty(.DisplayLine20) Then
                    .DisplayLine20 = String.Empty
                End If
                alDisplayList.Add(.DisplayLine20)

            End With

        Catch ex As Exception
            ' Errors are logged and not rethrown. A failure partway through leaves alDisplayList
            ' holding only the lines added before it.
            AppLogger.LogMsg(LogLevel.Error, "Error in Globals.LoadDisplayList:  Error={0}", ex.ToString)
        End Try
    End Sub
End Module
End Namespace
