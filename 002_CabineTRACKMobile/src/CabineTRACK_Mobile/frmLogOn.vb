' Runs a Windows Forms log-on dialog that looks up a station from the numeric ID typed in, through
' a HostControl the caller assigns before the form is used. LogOnType has to be set before Load,
' because Load formats it into the label and button captions. A successful lookup fills the shared
' LabelPrinting state (current station, report prefix and suffix, print count and display list)
' and closes the form. A failed lookup or a log-off clears that shared state instead. Each handler
' logs its exceptions rather than rethrowing them.
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger
Imports App.Configuration

Namespace CabineTRACK_Mobile
Public Class frmLogOn

    Inherits System.Windows.Forms.Form

    Private mstrLogOnType As String = String.Empty
    Private mhcHostControl As HostControl
    Private mstnStation As Station

    Public Property LogOnType() As String
        Get
            Return mstrLogOnType
        End Get
        Set(ByVal Value As String)
            mstrLogOnType = Value
        End Set
    End Property

    Public Property HostControl() As HostControl
        Get
            Return mhcHostControl
        End Get
        Set(ByVal Value As HostControl)
            mhcHostControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Only this form's reference is cleared; any reference the caller still holds is unaffected.
    ''' </summary>
    Private Sub frmLogOn_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'We need to delete the hostcontroller.
        mhcHostControl = Nothing
    End Sub

    Private Sub frmLogOn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Each control's Tag holds a format string whose {0} receives the log-on type. If a
            ' Tag is Nothing, this throws and the captions after it keep their designer text.
            EnterIdLabel.Text = String.Format(EnterIdLabel.Tag.ToString(), mstrLogOnType)
            GetUserButton.Text = String.Format(GetUserButton.Tag.ToString(), mstrLogOnType)
            NameLabel.Text = String.Format(NameLabel.Tag.ToString(), mstrLogOnType)
            NameValueLabel.Text = String.Empty
        Catch objException As Exception
            AppLogger.LogMsg(LogLevel.Exception, "{0}.{1}, Exception: {2}", Me.Text, "frmLogOn_Load", objException.ToString)
        End Try
    End Sub

    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub btnGetUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetUserButton.Click
        Try
            ' Resetting first stops a station from an earlier attempt passing the Nothing check
            ' below.
            mstnStation = Nothing
            ' CInt throws on empty or non-numeric text such as "abc". That exception is only
            ' logged, with no message box shown to the user.
            If mhcHostControl.StationLogOn(CInt(UserIdTextBox.Text), mstnStation) Then 'got the user.....
                If Nothing IsNot mstnStation Then
                    AppLogger.LogMsg(LogLevel.Info, _
                                    "{0}.{1}(), {2}", _
                                    Me.Name, _
                                    "btnGetUser_Click", _
                                    "HostControl.StationLogOn() returned station: " & mstnStation.Name)
                    LabelPrinting.CurrentStation = mstnStation
                    LabelPrinting.ReportSuffix = mstnStation.Name
                    LabelPrinting.ReportPrefix = mstnStation.StationNum.ToString
                    ' misc_int2 is scaled by ten, so a value of 3 gives a PrintCount of 30.
                    LabelPrinting.PrintCount = (LabelPrinting.CurrentStation.misc_int2 * 10)
                    NameValueLabel.Text = LabelPrinting.ReportSuffix
                    LabelPrinting.LoadDisplayList(mstnStation)
                    ' Closing here raises frmLogOn_Closing, which drops the HostControl reference.
                    Me.Close()
                Else
                    ' Unlike the failed-lookup branch below, this path leaves the shared
                    ' LabelPrinting state and the name label unchanged.
                    MsgBox("Not a valid station.", MsgBoxStyle.Exclamation, "Invalid Station")
                End If
            Else
                MsgBox("Not a valid station.", MsgBoxStyle.Exclamation, "Invalid Station")
                NameValueLabel.Text = String.Empty
                LabelPrinting.ReportSuffix = String.Empty
                LabelPrinting.ReportPrefix = String.Empty
                LabelPrinting.CurrentStation = Nothing
                ' Focusing and selecting the ID lets the user retype it straight away.
                UserIdTextBox.Focus()
                UserIdTextBox.SelectAll()
            End If
        Catch objException As Exception
            AppLogger.LogMsg(LogLevel.Exception, _
                            "{0}.{1}, Exception: {2}", _
                            Me.Text, _
                            "btnGetUser_Click", _
                             objException.ToString _
                             )
        End Try
    End Sub

    Private Sub MenuItemLogOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOffMenuItem.Click
        Try
            ' Clears the same shared state as a failed lookup and also zeroes PrintCount, but
            ' leaves the form open.
            LabelPrinting.CurrentStation = Nothing
            LabelPrinting.ReportSuffix = String.Empty
            LabelPrinting.ReportPrefix = String.Empty
            LabelPrinting.PrintCount = 0
            NameValueLabel.Text = String.Empty
        Catch objException As Exception
        AppLogger.LogMsg(LogLevel.Exception, "{0}.{1}, Exception: {2}", Me.Text, "btnGetUser_Click", objException.ToString)
        End Try

    End Sub
End Class
End Namespace
