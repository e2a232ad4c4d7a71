Imports CabineTRACK_Mobile

Public Class StartTests
    <Fact>
    Public Sub RefusedLicenceWritesTheActivationRequestAndSaysWhy()
        Dim request As String = IO.Path.Combine(IO.Path.GetTempPath(), "MainTerminal/TerminalFiles/RegistrationData.xml")
        ' Deleting any earlier file first means the load below proves that Main wrote it.
        If IO.File.Exists(request) Then IO.File.Delete(request)

        ' Dialogs.Answer runs Main and returns the text of each dialog shown; a refused licence
        ' must show exactly one.
        Dim shown As List(Of String) = Dialogs.Answer(Sub() Program.Main())

        Assert.Equal(1, shown.Count)
        Assert.Contains(Licensing.GetLicenseFailure(), shown(0))
        Dim doc As New Xml.XmlDocument()
        doc.Load(request)
        Dim serial As String = New Symbol.ResourceCoordination.TerminalInfo().ESN
        ' The Number element holds the terminal's ESN as UTF-8 bytes encoded in Base64.
        Assert.Equal(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(serial)), doc.SelectSingleNode("/LicenseInfo/Number").InnerText)
    End Sub
End Class
