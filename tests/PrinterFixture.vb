Imports Zebra

''' <summary>The printer stand-in on 127.0.0.1:9100, with a fresh labels file per test.</summary>
Public Class PrinterFixture
    Implements IDisposable

    ''' <summary>
    ''' Initializers run in order, so the temporary file exists, empty, before the stub gets its
    ''' path, and Received reads "" until data arrives.
    ''' </summary>
    Public ReadOnly LabelFile As String = IO.Path.GetTempFileName()
    ''' <summary>
    ''' The port is fixed, so only one fixture can listen at a time; a second one's Start throws.
    ''' </summary>
    Private ReadOnly mPrinter As New ZebraPrinterStub(9100, LabelFile)

    Public Sub New()
        mPrinter.Start()
    End Sub

    Public Function Received() As String
        Return IO.File.ReadAllText(LabelFile)
    End Function

    Public Function WaitFor(ByVal text As String) As Boolean
        Return Dialogs.PumpUntil(Function() Received().Contains(text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mPrinter.Dispose()
        IO.File.Delete(LabelFile)
    End Sub
End Class
