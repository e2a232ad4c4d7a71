' Declares the process form's controls (status labels, action buttons, menu items, four timers, an
' error panel and twenty numbered label pairs) and the state it keeps about the reader, host,
' trigger, tags and sounds. Several flags, a counter and the antenna array take their starting
' values from the configuration number table while the form is being constructed, before the
' constructor body runs. The constructor then calls InitializeComponent, and Dispose releases the
' component container before handing off to the base form.
Namespace CabineTRACK_Mobile
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class frmProcess
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The form owns this container and disposes it in Dispose; it may stay Nothing, which is
        ''' why Dispose checks it first.
        ''' </summary>
        Private _components As System.ComponentModel.IContainer

        Private _mainMenu As System.Windows.Forms.MainMenu
        ''' <summary>
        ''' Because these fields are WithEvents, handlers declared with Handles are attached
        ''' whenever a control is assigned to the field and detached when it is replaced or cleared.
        ''' </summary>
        Friend WithEvents tmrFlash As System.Windows.Forms.Timer
        Friend WithEvents lblReaderStatus As System.Windows.Forms.Label
        Friend WithEvents lblHostStatus As System.Windows.Forms.Label
        Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
        Friend WithEvents btnRemake As System.Windows.Forms.Button
        Friend WithEvents btnRework As System.Windows.Forms.Button
        Friend WithEvents btnReject As System.Windows.Forms.Button
        Friend WithEvents lblMsg As System.Windows.Forms.Label
        Friend WithEvents tmrMsg As System.Windows.Forms.Timer
        Friend WithEvents mnuClearScreen As System.Windows.Forms.MenuItem
        Friend WithEvents btnUpdate As System.Windows.Forms.Button
        Friend WithEvents btnNext As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents tmrClearLastTag As System.Windows.Forms.Timer
        Friend WithEvents btnPrint As System.Windows.Forms.Button
        Friend WithEvents tmrErrorFlash As System.Windows.Forms.Timer
        Friend WithEvents pnlErrorMsg As System.Windows.Forms.Panel
        Friend WithEvents lblError As System.Windows.Forms.Label
        ''' <summary>
        ''' Labels come in pairs sharing a suffix from 01 to 20, a caption label lblDnn and a value
        ''' label lblValDnn.
        ''' </summary>
        Friend WithEvents lblD01 As System.Windows.Forms.Label
        Friend WithEvents lblValD01 As System.Windows.Forms.Label
        Friend WithEvents lblD02 As System.Windows.Forms.Label
        Friend WithEvents lblValD02 As System.Windows.Forms.Label
        Friend WithEvents lblD03 As System.Windows.Forms.Label
        Friend WithEvents lblValD03 As System.Windows.Forms.Label
        Friend WithEvents lblD04 As System.Windows.Forms.Label
        Friend WithEvents lblValD04 As System.Windows.Forms.Label
        Friend WithEvents lblD05 As System.Windows.Forms.Label
        Friend WithEvents lblValD05 As System.Windows.Forms.Label
        Friend WithEvents lblD06 As System.Windows.Forms.Label
        Friend WithEvents lblValD06 As System.Windows.Forms.Label
        Friend WithEvents lblD07 As System.Windows.Forms.Label
        Friend WithEvents lblValD07 As System.Windows.Forms.Label
        Friend WithEvents lblD08 As System.Windows.Forms.Label
        Friend WithEvents lblValD08 As System.Windows.Forms.Label
        Friend WithEvents lblD09 As System.Windows.Forms.Label
        Friend WithEvents lblValD09 As System.Windows.Forms.Label
        Friend WithEvents lblD10 As System.Windows.Forms.Label
        Friend WithEvents lblValD10 As System.Windows.Forms.Label
        Friend WithEvents lblD11 As System.Windows.Forms.Label
        Friend WithEvents lblValD11 As System.Windows.Forms.Label
        Friend WithEvents lblD12 As System.Windows.Forms.Label
        Friend WithEvents lblValD12 As System.Windows.Forms.Label
        Friend WithEvents lblD13 As System.Windows.Forms.Label
        Friend WithEvents lblValD13 As System.Windows.Forms.Label
        Friend WithEvents lblD14 As System.Windows.Forms.Label
        Friend WithEvents lblValD14 As System.Windows.Forms.Label
        Friend WithEvents lblD15 As System.Windows.Forms.Label
        Friend WithEvents lblValD15 As System.Windows.Forms.Label
        Friend WithEvents lblD16 As System.Windows.Forms.Label
        Friend WithEvents lblValD16 As System.Windows.Forms.Label
        Friend WithEvents lblD17 As System.Windows.Forms.Label
        Friend WithEvents lblValD17 As System.Windows.Forms.Label
        Friend WithEvents lblD18 As System.Windows.Forms.Label
        Friend WithEvents lblValD18 As System.Windows.Forms.Label
        Friend WithEvents lblD19 As System.Windows.Forms.Label
        Friend WithEvents lblValD19 As System.Windows.Forms.Label
        Friend WithEvents lblD20 As System.Windows.Forms.Label
        Friend WithEvents lblValD20 As System.Windows.Forms.Label

        Private _hostControl As RenleTro.CabineTRACK.Omega.HostControl
        ''' <summary>
        ''' Field initializers like this one run during construction, so App.Configuration must be
        ''' readable whenever a frmProcess is created. Any nonzero table value gives True and only
        ''' zero gives False.
        ''' </summary>
        Private _stationEnabled As Boolean = App.Configuration.NumberTable.Literals(5716) <> 0
        Private _llrpControl As LLRPControl
        Private _isReadingTag As Boolean = App.Configuration.NumberTable.Literals(5720) <> 0
        Private _readerConnected As Boolean = App.Configuration.NumberTable.Literals(5724) <> 0
        Private _triggerPressed As Boolean = App.Configuration.NumberTable.Literals(5728) <> 0
        ''' <summary>
        ''' Starting the tag, TID and action strings at String.Empty rather than Nothing lets
        ''' comparisons and Length checks run without a null check.
        ''' </summary>
        Private _pendingTag As String = String.Empty
        ''' <summary>
        ''' The table value is used as a count: VB array bounds are inclusive, so a value of N minus
        ''' 1 gives N elements, indexed 0 to N-1. A value of 0 gives an empty array (upper bound
        ''' -1), and all elements start as False.
        ''' </summary>
        Private _antennaEnabled As Boolean() = New Boolean(App.Configuration.NumberTable.Literals(5732) - 1) {}
        ''' <summary>
        ''' Taken from the table as a plain Integer, with no comparison to zero.
        ''' </summary>
        Private _clearScrnDisplay As Integer = App.Configuration.NumberTable.Literals(5736)
        Private _dailyRecord As RenleTro.CabineTRACK.Omega.DailyRecord
        Private _reworkReason As RenleTro.CabineTRACK.Omega.WhyReworkRecord
        Private _trigger As Symbol.ResourceCoordination.Trigger
        Private _currentTag As RenleTro.CabineTRACK.Omega.OMEGA128
        ''' <summary>
        ''' Explicitly Nothing, unlike _currentTag, which is left at its default.
        ''' </summary>
        Private _pendingOmegaTag As RenleTro.CabineTRACK.Omega.OMEGA128 = Nothing
        Private _pendingTid As String = String.Empty
        Private _pendingAction As String = String.Empty
        Private _lastTid As String = String.Empty
        Private _tagReadSound As System.Media.SoundPlayer
        Private _tagObservedSound As System.Media.SoundPlayer
        Private _alertSound As System.Media.SoundPlayer

        Public Sub New()
            InitializeComponent()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Managed components are released only on an explicit Dispose (disposing True). The
            ' finalizer path passes False and leaves them alone.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
            ' Runs in every case, including when the container was never created, so the base form
            ' always releases its own resources.
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
