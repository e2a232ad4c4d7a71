Imports CabineTRACK_Mobile
Imports AppSettings = My.AppSettings

''' <summary>Keeps the settings file as it was before a test and puts it back after.</summary>
Public Class SettingsBackup
    Implements IDisposable

    ''' <summary>
    ''' Nothing here means no settings file existed when the test began, so Dispose deletes whatever
    ''' the test wrote; otherwise the captured text is written back.
    ''' </summary>
    Private ReadOnly mSaved As String

    ''' <summary>
    ''' xUnit makes a new instance of SettingsTests for each test, so this base constructor
    ''' snapshots the file before every test body runs.
    ''' </summary>
    Public Sub New()
        Dim path As String = AppSettings.Default.Path
        If IO.File.Exists(path) Then mSaved = IO.File.ReadAllText(path)
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test of a class that implements IDisposable, so every test
    ''' gets the file back as it was.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim path As String = AppSettings.Default.Path
        If mSaved Is Nothing Then
            IO.File.Delete(path)
        Else
            IO.File.WriteAllText(path, mSaved)
        End If
        ' Reloading makes the shared Default instance match the restored file, so later code does
        ' not see values left in memory by the test.
        AppSettings.Default.Load()
    End Sub
End Class

Public Class SettingsTests
    Inherits SettingsBackup

    <Fact>
    Public Sub SettingsSaveAndLoadEveryValue()
        ' No save call is made before a second instance loads, so the test relies on each setter
        ' writing the file.
        Dim settings As New AppSettings()
        settings.LicenseKey = "KEY-1"
        settings.EnabledAntennas = "-X"
        settings.InventoryTxPower_dBm = 21.5
        settings.InitTxPower_dBm = 12.25
        settings.HostIPAddress = "127.0.0.1"
        settings.HostPort = 8080

        Dim loaded As New AppSettings()
        Assert.True(loaded.Load())
        ' The file is named after the running program, in its folder under the persistent store.
        Dim name As String = AppDomain.CurrentDomain.FriendlyName.Split("."c)(0)
        Assert.Equal(IO.Path.Combine("\Application", name, name & ".config"), loaded.Path)
        Assert.Equal(IO.Path.Combine("\Application Data", name), RenleTro.CabineTRACK.Omega.My.AppBase.Default.AppDataDirectory)
        Assert.Equal("KEY-1", loaded.LicenseKey)
        Assert.Equal("-X", loaded.EnabledAntennas)
        Assert.Equal(21.5, loaded.InventoryTxPower_dBm)
        Assert.Equal(12.25, loaded.InitTxPower_dBm)
        Assert.Equal("http://127.0.0.1:8080/CabineTRACK/CabineTRACKData_mobile", loaded.HostUriStr)
    End Sub

    <Fact>
    Public Sub CorruptValueGivesTheDefaultsAndUnreadableFileChangesNothing()
        Dim settings As New AppSettings()
        settings.HostIPAddress = "10.1.2.3"
        ' Only the power value is malformed, yet the test expects every value to go back to its
        ' default, including LicenseKey becoming Nothing although the file holds K.
        IO.File.WriteAllText(settings.Path, "<My><LicenseKey>K</LicenseKey><EnabledAntennas>-X</EnabledAntennas><InventoryTxPower_dBm>loud</InventoryTxPower_dBm></My>")
        Assert.True(settings.Load())
        Assert.Equal(AppSettings.DefaultHostIPAddress, settings.HostIPAddress)
        Assert.Equal(AppSettings.DefaultEnabledAntennas, settings.EnabledAntennas)
        Assert.Equal(AppSettings.DefaultInitInventoryTxPower_dBm, settings.InventoryTxPower_dBm)
        Assert.Null(settings.LicenseKey)

        settings.HostPort = 1
        IO.File.WriteAllText(settings.Path, "not xml")
        ' A file that is not XML makes Load return False and leaves the values in memory alone, so
        ' HostPort stays 1.
        Assert.False(settings.Load())
        Assert.Equal(1, settings.HostPort)
    End Sub
End Class
