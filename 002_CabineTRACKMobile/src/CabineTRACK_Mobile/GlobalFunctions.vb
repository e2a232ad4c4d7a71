' Constants and helpers for serial-number checks and antenna flags: GetAntennaPositionsAsString
' writes one X or - per flag, and GetAntennaPositionsFromString reads such a string back into
' exactly MaxAntennas flags.
Imports System.Runtime
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Data
Imports System.Data.SqlClient
Imports RenleTro.Logger
Imports Microsoft.VisualBasic.Logging


Namespace CabineTRACK_Mobile
Module GlobalFunctions

    ''' <summary>
    ''' Matches seven digits with a nonzero first digit, or an uppercase letter plus six digits from
    ''' 000001 to 999999, e.g. 1234567 or A000123, but not A000000.
    ''' </summary>
    Public Const SPA_SN_REGEX As String = "^([1-9][0-9]{6}|[A-Z](00000[1-9]|0000[1-9][0-9]|000[1-9][0-9]{2}|00[1-9][0-9]{3}|0[1-9][0-9]{4}|[1-9][0-9]{5}))$"
    Public Const PosEnabledChar As Char = "X"c
    Public Const PosDisabledChar As Char = "-"c
    Public Const MaxAntennas As Integer = 2

    ''' <summary>
    ''' Return "XX" string based on an enabled/disabled array of bool and PosChar values - XX means all true   -- means all false
    ''' </summary>
    Public Function GetAntennaPositionsAsString(BoolArray As Boolean()) As String
        Dim res As String = ""
        For Each ant As Boolean In BoolArray
            res &= CChar(IIf(ant, PosEnabledChar, PosDisabledChar))
        Next
        Return res
    End Function

    Public Function GetAntennaPositionsFromString(Str As String) As Boolean()
        Dim res As Boolean() = New Boolean(MaxAntennas - 1) {}
        For i As Integer = 0 To Str.Length - 1
            ' Extra characters are ignored and missing ones leave flags False, e.g. "X" gives
            ' {True, False} and "-XX" gives {False, True}.
            If i >= res.Length Then Exit For
            res(i) = Str(i) = PosEnabledChar
        Next
        Return res
    End Function

End Module
End Namespace
