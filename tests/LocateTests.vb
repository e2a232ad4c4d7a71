Imports System.Reflection
Imports RenleTro.CabineTRACK.Omega
Imports CabineTRACK_Mobile

Public Class LocateTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own empty temporary
    ''' readings file, removed again in Dispose.
    ''' </summary>
    Private ReadOnly mReadings As String = IO.Path.GetTempFileName()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The variable is process-wide, so it is cleared as well as the file being deleted.
        Environment.SetEnvironmentVariable("RFID3_READINGS_FILE", Nothing)
        IO.File.Delete(mReadings)
    End Sub

    Private Shared Function BeepPeriod(ByVal form As frmLocate) As Integer
        Return CInt(GetType(frmLocate).GetField("lastBeepFreq", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
    End Function

    <Fact>
    Public Sub ReadingsMoveTheBarAndBeepUntilStopped()
        Dim hex As String = New OMEGA128(OMEGA128.FilterValues.Pallet, "ABC12345678").GetHexString()
        ' Each line is a tag's hex string, a space and a number. The pallet tag's readings of 50
        ' and 20 sit around a line for a different tag.
        IO.File.WriteAllLines(mReadings, {hex & " 50", "0000000000000000000000000000 90", hex & " 20"})
        Environment.SetEnvironmentVariable("RFID3_READINGS_FILE", mReadings)
        Using form As New frmLocate()
            form.Show()
            form.BtnLocate.PerformClick()
            Assert.Equal("Locate", form.BtnLocate.Text)

            ' The lower-case bar code still finds the tag written from "ABC12345678", and a
            ' started search turns the button into Stop.
            form.TxtBarCode.Text = "abc12345678"
            form.BtnLocate.PerformClick()
            Assert.Equal("Stop", form.BtnLocate.Text)
            Assert.True(Dialogs.PumpUntil(Function() form.VerticalProgressbar1.Value = 50))
            ' The reading of 50 leaves 184 in lastBeepFreq and the later 20 leaves 235, so a lower
            ' reading gives a larger value.
            Assert.Equal(184, BeepPeriod(form))
            Assert.True(Dialogs.PumpUntil(Function() form.VerticalProgressbar1.Value = 20))
            Assert.Equal(235, BeepPeriod(form))
            ' Once the readings stop, the timeout clears the bar.
            Assert.True(Dialogs.PumpUntil(Function() form.VerticalProgressbar1.Value = 0))

            form.BtnLocate.PerformClick()
            Assert.Equal("Locate", form.BtnLocate.Text)
            Assert.Equal(0, form.VerticalProgressbar1.Value)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvalidBarCodeIsRefused()
        Using form As New frmLocate()
            form.Show()
            form.TxtBarCode.Text = "A0001"
            ' Answer closes the message box as it opens; without it the click would wait on the
            ' modal dialog.
            Dim shown As List(Of String) = Dialogs.Answer(Sub() form.BtnLocate.PerformClick())
            Assert.Equal({"Invalid GS1 OMEGA bar code"}, shown)
            Assert.Equal("Locate", form.BtnLocate.Text)
            form.Close()
        End Using
    End Sub
End Class
