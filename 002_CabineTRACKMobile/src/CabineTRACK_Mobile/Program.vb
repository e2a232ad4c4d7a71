Imports RenleTro.CabineTRACK.Omega
Imports App.Configuration

Namespace CabineTRACK_Mobile
''' <summary>
''' The start: settings, then the licence, then the host session, the station log-on and the scan
''' screen.
''' </summary>
Module Program
    <STAThread()> _
    Public Sub Main()
        ' Settings are loaded first because the host address used below is read from them.
        My.Settings.Load()
        ' On a failed licence check, the activation file is written and Main returns before any
        ' host session exists, so nothing needs shutting down.
        If Not Licensing.CheckLicense() Then
            Licensing.WriteActivationFile()
            MessageBox.Show("The licence is not valid: " & Licensing.GetLicenseFailure(), "CabineTRACK Mobile", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' The host is built and started outside the Try, so if either step throws, the Finally
        ' below never calls Shutdown.
        Dim host As New HostControl(My.Settings.HostUri, Licensing.GetActivationKey())
        host.Start()
        Try
            Using logOn As New frmLogOn()
                logOn.HostControl = host
                Application.Run(logOn)
            End Using
            ' The scan screen opens only when a current station is set after the log-on form
            ' closes; otherwise the app ends here.
            If LabelPrinting.CurrentStation IsNot Nothing Then
                LabelPrinting.Printer = New PrinterControl(New ZebraConfig(LabelPrinting.CurrentStation.StationPrinter, False))
                LabelPrinting.Printer.Start()
                Using process As New frmProcess()
                    process.HostControl = host
                    Application.Run(process)
                End Using
            End If
        Finally
            ' Printer is Nothing unless a station was set, hence the check; the host is shut down
            ' after it.
            If LabelPrinting.Printer IsNot Nothing Then LabelPrinting.Printer.Shutdown()
            host.Shutdown()
        End Try
    End Sub
End Module
End Namespace
