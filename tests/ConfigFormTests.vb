Imports CabineTRACK_Mobile
Imports AppSettings = My.AppSettings

''' <summary>
''' Every check goes through frmConfig's close. A refused close shows one message box and keeps the
''' form open, and only an accepted close writes the entries back to the settings.
''' </summary>
Public Class ConfigFormTests
    Inherits SettingsBackup

    <Fact>
    Public Sub ShowsSettingsRefusesBadEntriesAndStoresAValidClose()
        AppSettings.Default.InitTxPower_dBm = 18
        AppSettings.Default.InventoryTxPower_dBm = 28
        AppSettings.Default.HostIPAddress = "192.168.0.50"
        ' The antenna setting holds one character per antenna, antenna 1 first, with X for
        ' enabled. "XX" checks both boxes, and at the end antenna 1 off with antenna 2 on is
        ' stored as "-X".
        AppSettings.Default.EnabledAntennas = "XX"
        Using form As New frmConfig()
            form.Show()
            Assert.Equal("18", form.InitPowerTextBox.Text)
            Assert.Equal("28", form.InventoryPowerTextBox.Text)
            Assert.Equal("192.168.0.50", form.HostIpTextBox.Text)
            Assert.True(form.Antenna1CheckBox.Checked AndAlso form.Antenna2CheckBox.Checked)

            Dim refusals As New List(Of String)
            ' The changes build on each other: each one fixes the previous refusal and trips the
            ' next check. The order of the messages therefore shows the order of validation:
            ' initial power, inventory power, host address, antennas. Both an empty initial power
            ' and 3001 are refused.
            For Each change As Action In New Action() {
                Sub() form.InitPowerTextBox.Text = "",
                Sub() form.InitPowerTextBox.Text = "3001",
                Sub()
                    form.InitPowerTextBox.Text = "20"
                    form.InventoryPowerTextBox.Text = "-1"
                End Sub,
                Sub()
                    form.InventoryPowerTextBox.Text = "25"
                    form.HostIpTextBox.Text = "256.0.0.1"
                End Sub,
                Sub()
                    form.HostIpTextBox.Text = "127.0.0.1"
                    form.Antenna2CheckBox.Checked = False
                    form.Antenna1CheckBox.Checked = False
                End Sub}
                change()
                refusals.AddRange(Dialogs.Answer(Sub() form.Close()))
                Assert.True(form.Visible)
            Next
            Assert.Equal({"Please enter a valid initial power.", "Please enter a valid initial power.",
                          "Please enter a valid inventory power.", "Please enter a valid host IP address.",
                          "Please select at least one antenna."}, refusals)
            ' After five refused closes the stored inventory power is still 28, so a refused close
            ' saves nothing.
            Assert.Equal(28.0, AppSettings.Default.InventoryTxPower_dBm)

            form.Antenna2CheckBox.Checked = True
            Assert.Empty(Dialogs.Answer(Sub() form.Close()))
            Assert.False(form.Visible)
        End Using
        Assert.Equal(20.0, AppSettings.Default.InitTxPower_dBm)
        Assert.Equal(25.0, AppSettings.Default.InventoryTxPower_dBm)
        Assert.Equal("127.0.0.1", AppSettings.Default.HostIPAddress)
        Assert.Equal("-X", AppSettings.Default.EnabledAntennas)
    End Sub
End Class
