Imports RenleTro.CabineTRACK.Omega
Imports CabineTRACK_Mobile
Imports App.Configuration

Public Class PrintingTests
    Implements IDisposable

    Private ReadOnly mPrinter As New PrinterFixture()
    Private mControl As PrinterControl

    Public Sub Dispose() Implements IDisposable.Dispose
        ' mControl is kept on the latest PrinterControl the test started or the form put in place,
        ' so it is stopped first. Then the shared LabelPrinting.Printer is cleared and the stub
        ' closed.
        If mControl IsNot Nothing Then mControl.ShutdownWithWait(2000)
        LabelPrinting.Printer = Nothing
        mPrinter.Dispose()
    End Sub

    Private Function ConnectedPrinter(ByVal address As String) As PrinterControl
        mControl = New PrinterControl(New ZebraConfig(address, False))
        mControl.Start()
        Dialogs.PumpUntil(Function() mControl.IsConnected, 4000)
        Return mControl
    End Function

    ''' <summary>
    ''' The labels name the record fields to print, in the order they appear on the label, and the
    ''' printer address is the stub's.
    ''' </summary>
    Private Shared Function PrintStation() As Station
        Return New Station() With {.StationNum = 3, .Name = "Assembly", .StationPrinter = "127.0.0.1",
            .Label01 = "bar_code", .Label02 = "list#", .Label03 = "wood", .Label04 = "stain", .Label05 = "line#",
            .Label06 = "door_style", .Label07 = "profile", .Label08 = "cab-nmbr", .Label09 = "notes",
            .Label10 = "descrip", .Label11 = "sort_code", .Label12 = "kitchen#"}
    End Function

    Private Shared Function Record() As DailyRecord
        Return New DailyRecord() With {.Bar_Code = "A000777", .ListNum = "L-1", .Wood = "CHERRY", .Stain = "NATURAL",
            .LineNum = 5, .Door_Style = "SHAKER", .Profile = "OGEE", .Cab_Nmbr = 12, .Notes = "NONE",
            .Descrip = "BASE CABINET DOOR LEFT", .Sort_Code = "SC", .KitchenNum = "K9"}
    End Function

    <Fact>
    Public Sub ZebraCommTalksToThePrinterAndReportsNoPrinter()
        Dim comm As New ZebraComm()
        Assert.True(comm.ConnectEthernet("127.0.0.1", 9100))
        Dim id As String = Nothing, status As String = Nothing
        Assert.True(comm.GetHostId(id))
        Assert.Equal("ZEBRA-STUB", id)
        Assert.True(comm.GetHostStatus(status))
        ' The stub answers with SOH ... ETX frames: one for the identification and three for the
        ' status, which ZebraComm joins with character 28.
        Assert.Equal("ZPL" & ChrW(28) & "STUB0001" & ChrW(28) & "READY", status)
        Assert.True(comm.SendData("^XA^FDhello^FS^XZ"))
        ' SendData returns before the stub has written the file, so WaitFor polls for the text.
        Assert.True(mPrinter.WaitFor("^XA^FDhello^FS^XZ"))
        comm.Disconnect()
        Assert.False(comm.IsConnected)

        Assert.False(New ZebraComm().ConnectEthernet("127.0.0.2", 9100))
    End Sub

    <Fact>
    Public Sub PrinterControlConnectsPrintsAndCalibrates()
        Dim printer As PrinterControl = ConnectedPrinter("127.0.0.1")
        Assert.True(printer.IsConnected)
        printer.SendLabelFormat(PrinterLabel.BuildLabelFormat("1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"))
        ' Fields after the first go down 34 dots apiece from y 54, so the twelfth lands at 54 + 10
        ' × 34 = 394, followed by the closing ^XZ.
        Assert.True(mPrinter.WaitFor("^FO20,394^A0N,28,28^FD12^FS^XZ"))
        printer.CalibrateLabel()
        Assert.True(mPrinter.WaitFor("~jc"))

        Dim offline As New PrinterControl(New ZebraConfig("127.0.0.2", False))
        offline.Start()
        Threading.Thread.Sleep(500)
        Assert.False(offline.IsConnected)
        ' A printer that can't be reached still stops at once.
        Assert.True(offline.ShutdownWithWait(2000))
    End Sub

    <Fact>
    Public Sub PrintTestFormSendsTheFullTestLabelAndCalibrates()
        Dim running As PrinterControl = ConnectedPrinter("127.0.0.1")
        LabelPrinting.Printer = running
        Using form As New frmPrintTest()
            form.Show()
            ' The form starts with the running printer's address and takes that printer's place.
            Assert.Equal("127.0.0.1", form.IpAddressTextBox.Text)
            ' The running printer stops, and mControl moves to whatever LabelPrinting.Printer now
            ' holds, so Dispose stops that one.
            Assert.True(Dialogs.PumpUntil(Function() Not running.IsRunning))
            mControl = LabelPrinting.Printer
            Assert.True(Dialogs.PumpUntil(Function() form.PrinterStatusLabel.Text = "Printer Connected"))
            form.PrintButton.PerformClick()
            Assert.True(mPrinter.WaitFor("^FDTEST-FORMAT^FS^FO20,54^A0N,28,28^FDTEST-EPC^FS"))
            Assert.Contains("^FDTEST-REPACK^FS", mPrinter.Received())
            form.CalibrateMenuItem.PerformClick()
            Assert.True(mPrinter.WaitFor("~jc"))

            ' An address typed in is the one the form's printer then uses.
            form.IpAddressTextBox.Text = "127.0.0.2"
            ' Setting Text raises no Validated event without a focus change, so the protected
            ' OnValidated is invoked directly.
            GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.IpAddressTextBox, {EventArgs.Empty})
            Assert.Equal("127.0.0.2", LabelPrinting.Printer.PrinterAddress)
            ' Applying the new address replaces the printer again and stops the one before it.
            Assert.True(Dialogs.PumpUntil(Function() Not mControl.IsRunning))
            mControl = LabelPrinting.Printer
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PrintFormSendsTheStationsFieldsAndNothingWhenOffline()
        LabelPrinting.Printer = ConnectedPrinter("127.0.0.1")
        LabelPrinting.CurrentStation = PrintStation()
        Using form As New frmPrint()
            form.mStationRw = LabelPrinting.CurrentStation
            form.mDailyRecrd = Record()
            form.Show()
            Assert.Equal("L-1", form.ListNumBox.Text)
            form.PrintButton.PerformClick()
            ' Each field is cut to its width: 16, 12, 8, 8, 4, 6, 8, 2, 2, 2, 2, 2.
            Assert.True(mPrinter.WaitFor("^FDA000777^FS^FO20,54^A0N,28,28^FDL-1^FS^FO20,88^A0N,28,28^FDCHERRY^FS^FO20,122^A0N,28,28^FDNATURAL^FS^FO20,156^A0N,28,28^FD5^FS^FO20,190^A0N,28,28^FDSHAKER^FS^FO20,224^A0N,28,28^FDOGEE^FS^FO20,258^A0N,28,28^FD12^FS^FO20,292^A0N,28,28^FDNO^FS^FO20,326^A0N,28,28^FDBA^FS^FO20,360^A0N,28,28^FDSC^FS^FO20,394^A0N,28,28^FDK9^FS^XZ"))
            form.Close()
        End Using

        ' Dispose stops only the control in mControl, so this one is shut down before
        ' ConnectedPrinter replaces it.
        mControl.ShutdownWithWait(2000)
        LabelPrinting.Printer = ConnectedPrinter("127.0.0.2")
        Dim before As String = mPrinter.Received()
        Using form As New frmPrint()
            form.mStationRw = LabelPrinting.CurrentStation
            form.mDailyRecrd = Record()
            form.Show()
            Assert.StartsWith("Printer Status:Not Connected", form.PrinterStatusLabel.Text)
            form.PrintButton.PerformClick()
            form.Close()
        End Using
        ' Nothing should reach the stub while offline; the pause gives any stray send 300 ms to
        ' show up in the file.
        Threading.Thread.Sleep(300)
        Assert.Equal(before, mPrinter.Received())
    End Sub

    <Fact>
    Public Sub PrintJobReportsCompletionSendErrorAndOffline()
        LabelPrinting.Printer = ConnectedPrinter("127.0.0.1")
        LabelPrinting.CurrentStation = PrintStation()
        Dim message As String = Nothing

        LabelPrintJob.CurrentRecord = Record()
        ' The job takes CurrentRecord and the station's labels. "BASE CABINET DOOR LEFT", 22
        ' characters, is sent as its first 19.
        Assert.True(LabelPrintJob.PrintLabel(message))
        Assert.Equal("Printer Action Complete.", message)
        ' The job cuts every field to 19 characters.
        Assert.True(mPrinter.WaitFor("^FDBASE CABINET DOOR L^FS"))

        LabelPrintJob.CurrentRecord = Nothing
        ' With no record the job returns False with the send error, which differs from the offline
        ' message checked below.
        Assert.False(LabelPrintJob.PrintLabel(message))
        Assert.Equal("Error sending print instructions to printer. Please Try Again.", message)

        mControl.ShutdownWithWait(2000)
        LabelPrinting.Printer = ConnectedPrinter("127.0.0.2")
        Assert.False(LabelPrintJob.PrintLabel(message))
        Assert.Equal("Error: Printer is offline.", message)
    End Sub

    <Fact>
    Public Sub ConfigFormCalibrateReachesThePrinter()
        LabelPrinting.Printer = ConnectedPrinter("127.0.0.1")
        Using settings As New SettingsBackup(), form As New frmConfig()
            form.Show()
            form.CalibrateButton.PerformClick()
            Assert.True(mPrinter.WaitFor("~jc"))
            ' Hidden rather than closed, since closing frmConfig validates and stores its entries,
            ' as ConfigFormTests shows.
            form.Hide()
        End Using
    End Sub
End Class
