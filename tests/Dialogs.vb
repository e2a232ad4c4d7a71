Imports System.Reflection

''' <summary>
''' Runs UI code that may open message boxes, closing each one as it appears and keeping its text.
''' </summary>
Module Dialogs
    Public Function Answer(ByVal Action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer()
            timer.Interval = 50
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        Dim field As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If field IsNot Nothing AndAlso form.Visible Then
                            texts.Add(CStr(field.GetValue(form)))
                            form.DialogResult = DialogResult.OK
                            form.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            Action()
        End Using
        Return texts
    End Function

    ''' <summary>Lets queued UI work run until the condition holds or the time is up.</summary>
    Public Function PumpUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If watch.ElapsedMilliseconds > Milliseconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function
End Module
