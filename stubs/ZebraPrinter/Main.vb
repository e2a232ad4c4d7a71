' Starts the Zebra printer stand-in on 127.0.0.1 and runs until it is stopped.
Module Main
    Sub Main(ByVal Args As String())
        Dim labels As String = If(Args.Length > 0, Args(0), "labels.txt")
        Dim port As Integer = If(Args.Length > 1, Integer.Parse(Args(1)), 9100)
        Dim printer As New Zebra.ZebraPrinterStub(port, labels)
        printer.Start()
        Console.WriteLine("Zebra printer stand-in on 127.0.0.1:{0}, labels to {1}", port, IO.Path.GetFullPath(labels))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
