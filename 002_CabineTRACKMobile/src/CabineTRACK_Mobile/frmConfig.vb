' Provides a settings form that loads stored settings into its controls when it opens and writes
' them back when it closes. On load, the antenna flags, the two transmit power values and the host
' IP address are read from My.Settings, and the text fields are registered with a FormValidator.
' On closing, SetControlValues must pass before StoreControlValues saves anything; if it fails,
' the close is cancelled. A button also starts label calibration on the printer.
Imports RenleTro.Windows.Forms
Imports App.Configuration

Namespace CabineTRACK_Mobile
Public Class frmConfig
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Holds 601 antenna flags, but this form edits only positions 0 and 1. InitControlValues
    ''' replaces the array with the one parsed from settings.
    ''' </summary>
    Protected mEnabledAntennas(600) As Boolean
    Private mFV As FormValidator

#Region " Event Handlers "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The validator has to exist before InitControlValues, because that method registers the
        ' text fields with it.
        mFV = New FormValidator
        InitControlValues()

        ' The label's Tag holds a format string, and the application version is put into its
        ' placeholder.
        VersionLabel.Text = String.Format(VersionLabel.Tag.ToString, _
          My.Application.Info.Version.ToString)
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' If validation fails, the form stays open with the bad field selected. Settings are
        ' stored only after every check passes.
        If Not SetControlValues() Then
            e.Cancel = True
        Else
            StoreControlValues()
        End If
    End Sub

    Private Sub CalibrateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateButton.Click

        LabelPrinting.Printer.CalibrateLabel()

    End Sub

#End Region

#Region " Helper Functions "

    Private Sub InitControlValues()
        ' The parsed array must have at least two elements, because the first two are read
        ' straight away.
        mEnabledAntennas = GlobalFunctions.GetAntennaPositionsFromString(My.Settings.EnabledAntennas)

        Antenna1CheckBox.Checked = mEnabledAntennas(0)
        Antenna2CheckBox.Checked = mEnabledAntennas(1)

        Me.mFV.AddDouble(Me.InitPowerTextBox, My.Settings.InitTxPower_dBm, 0, 3000, 0, False, False)
        Me.mFV.AddDouble(Me.InventoryPowerTextBox, My.Settings.InventoryTxPower_dBm, 0, 3000, 0, False, False)
        Me.mFV.AddIPAddress(Me.HostIpTextBox, My.Settings.HostIPAddress)
    End Sub

    ''' <summary>
    ''' Only validates; nothing is written. Checks run in order and stop at the first failure. Each
    ''' failed text field has its text selected and gets focus.
    ''' </summary>
    Private Function SetControlValues() As Boolean

        ' Validate form.
        If Not Me.mFV.IsControlValid(Me.InitPowerTextBox) Then
            MessageBox.Show( _
              "Please enter a valid initial power.", _
              "CabineTRACK Mobile", _
              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
              MessageBoxDefaultButton.Button1)
            Me.InitPowerTextBox.SelectAll()
            Me.InitPowerTextBox.Focus()
            Return False
        End If

        ' Validate form.
        If Not Me.mFV.IsControlValid(Me.InventoryPowerTextBox) Then
            MessageBox.Show( _
              "Please enter a valid inventory power.", _
              "CabineTRACK Mobile", _
              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
              MessageBoxDefaultButton.Button1)
            Me.InventoryPowerTextBox.SelectAll()
            Me.InventoryPowerTextBox.Focus()
            Return False
        End If

        ' Validate the host IP address field.
        If Not Me.mFV.IsControlValid(Me.HostIpTextBox) Then
            MessageBox.Show( _
              "Please enter a valid host IP address.", _
              "CabineTRACK Mobile", _
              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
              MessageBoxDefaultButton.Button1)
            Me.HostIpTextBox.SelectAll()
            Me.HostIpTextBox.Focus()
            Return False
        End If

        ' A failed antenna check shows a message but moves focus nowhere.
        If Antenna1CheckBox.Checked = False And Antenna2CheckBox.Checked = False Then
            MessageBox.Show( _
              "Please select at least one antenna.", _
              "CabineTRACK Mobile", _
              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
              MessageBoxDefaultButton.Button1)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub StoreControlValues()
        mEnabledAntennas(0) = Antenna1CheckBox.Checked
        mEnabledAntennas(1) = Antenna2CheckBox.Checked
        ' Positions other than 0 and 1 keep the values parsed from settings, so they are written
        ' back unchanged.
        My.Settings.EnabledAntennas = GlobalFunctions.GetAntennaPositionsAsString(mEnabledAntennas)
        ' CDbl relies on the validator having already accepted this text in SetControlValues.
        My.Settings.InventoryTxPower_dBm = CDbl(Me.InventoryPowerTextBox.Text)
        My.Settings.InitTxPower_dBm = CDbl(Me.InitPowerTextBox.Text)
        My.Settings.HostIPAddress = Me.HostIpTextBox.Text
        My.Settings.Save()
    End Sub

#End Region


End Class
End Namespace
