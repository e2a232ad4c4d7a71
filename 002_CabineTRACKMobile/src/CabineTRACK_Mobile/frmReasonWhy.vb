Imports App.Configuration
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger

Namespace CabineTRACK_Mobile
Public Class frmReasonWhy

#Region "mCapabilities - Compile Option Support Bit-Mask"

    Private mCapabilities As Boolean = NumberTable.Literals(6144) <> 0

#End Region 'mCapabilities

#Region "frmReasonWhy"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region 'frmReasonWhy

#Region "Form Class Data Members - Declaration"

    Private currentWhyCodeRow As WhyReworkRecord

    Private reasonsDT As System.Data.DataTable

    Private listWhyCodes As List(Of WhyReworkRecord)

    ''' <summary>
    ''' the why code chosen by the user
    ''' </summary>
    ''' <remarks></remarks>
    Public mCurrentReasonCodeRow As WhyReworkRecord
    Public mHostCtrl As HostControl

#End Region 'Form Class Data Members - Declaration

#Region "Form Class Data Properties - Validation"

    ''' <summary>
    ''' gets and sets the data member for the HostControl object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HostControl As HostControl
        Get
            Return mHostCtrl
        End Get
        Set(value As HostControl)
            mHostCtrl = value
        End Set
    End Property

#End Region 'Form Class Data Properties - Validation

#Region "Form Class GUI Event Methods - Overloads"

    Private Sub frmReasonWhy_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' This runs on every close, whether the worker selected or cancelled, so the host control
        ' reference is dropped either way. The form is already closing.
        Me.HostControl = Nothing

    End Sub

    Private Sub frmReasonWhy_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Item As ListViewItem
        Dim reason As WhyReworkRecord

        Try
            AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.LoadString)

            OMEGA128Factory.Register()

            listWhyCodes = New List(Of WhyReworkRecord)

            ' Fetch the why codes from the DataBase.
            ' PLEASE DO NOT add code to this method.
            ' Keep it entirely generic. Your specific app-code
            ' can be crafted within the DataBase method in the HostControl.
            AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.PrepareWhyCodesList)
            ' With no host control, a failed fetch or an empty table, the list stays empty, but
            ' the filter box still gets focus.
            If Not mHostCtrl Is Nothing Then
                AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.GetWhyCodesTableMsg)
                If mHostCtrl.GetWhyReworkTable(listWhyCodes) Then
                    AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, StringTable.GetString(10582))
                    AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.CheckingAvailableMsg & listWhyCodes.Count.ToString)
                    If listWhyCodes.Count > 0 Then
                        AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.WhyCodesFoundInfo)
                        For Each reason In listWhyCodes

                            ' Build the listViewItem structures...
                            Dim itemStrs(1) As String

                            itemStrs(0) = reason.Why.ToString
                            itemStrs(1) = reason.Description
                            Item = New ListViewItem(itemStrs)
                            ' The record is kept in Tag so the select handler can read it back
                            ' without a lookup.
                            Item.Tag = reason
                            Me.ReasonsListView.Items.Add(Item)
                        Next  ' reason
                        AppLogger.LogMsg(LogLevel.VERBOSE, prop.EnterMeth, Me.Name, prop.FrmReasonWhy, prop.TotalWhyCodesInfo & Me.ReasonsListView.Items.Count.ToString)
                    End If
                End If
            End If
            Me.FilterTextBox.Focus()
            Me.FilterTextBox.SelectAll()
        Catch ex As Exception
            ' Any rows added before the exception stay in the list, and the form still opens.
            AppLogger.LogMsgUncond(LogLevel.ERROR, prop.ExcCaughtErrMeth, Me.Name, StringTable.GetString(7194), ex.ToString)
        End Try
    End Sub

#End Region 'Form Class GUI Event Methods - Overloads

#Region "Form Class GUI Event Methods - ReasonsListView"

    Private Sub ReasonsListView_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ReasonsListView.SelectedIndexChanged
    End Sub

#End Region 'Form Class GUI Event Methods - ReasonsListView

#Region "Form Class GUI Event Methods - mnuCancel"

    Private Sub CancelMenuItem_Click(sender As Object, e As System.EventArgs) Handles CancelMenuItem.Click

        ' Cancel clears any earlier choice, so Nothing means no reason was picked.
        mCurrentReasonCodeRow = Nothing
        Me.Close()

    End Sub

#End Region 'Form Class GUI Event Methods - mnuCancel

#Region "Form Class GUI Event Methods - OK Command Button"

    Private Sub SelectMenuItem_Click(sender As Object, e As System.EventArgs) Handles SelectMenuItem.Click
        Try

            Dim cntSelected As Integer = 0
            Dim itemSelected As ListViewItem = Nothing

            ' Double check only one line was selected...
            Dim itemLSV As ListViewItem
            ' Every item is scanned so that no selection and a multiple selection each get their
            ' own message. Only a count of exactly one gets past this point.
            For Each itemLSV In Me.ReasonsListView.Items
                If itemLSV.Selected Then
                    cntSelected += 1
                    itemSelected = itemLSV
                End If
            Next

            If cntSelected = 0 Then

                MsgBox(prop.WhyCodeCheck0, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, prop.MustChoseWhy)

            ElseIf cntSelected = 1 Then
                ' Set the global row...
                Dim selectedWhyCodeRow As WhyReworkRecord = CType(itemSelected.Tag, WhyReworkRecord)
                ' Code zero is refused only when the current label printing action equals this
                ' configured value. The form then stays open with focus back in the filter box,
                ' and no row is stored.
                If selectedWhyCodeRow.Why = 0 And CInt(LabelPrinting.CurrentAction) = NumberTable.Literals(6064) Then
                    ' alert user that the why code is not selectable...
                    MsgBox(ToolConf.NotSelectableWhyCodeMSG0, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, ToolConf.NotSelectableWhyCodeTTLE)
                    Me.FilterTextBox.Focus()
                    Me.FilterTextBox.SelectAll()
                    Exit Sub
                End If

                ' This is set only after the code zero check has passed. A caller reading it after
                ' the form closes gets Nothing when the worker cancelled.
                mCurrentReasonCodeRow = selectedWhyCodeRow

                Me.Close()
            Else
                ' Force the user to select a row before proceeding...
                MsgBox(prop.WhyCodeCheck1, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, prop.MustChoseWhy)

            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, prop.ExcCaughtErrMeth, Me.Name, StringTable.GetString(7194), ex.ToString)
        End Try
    End Sub

#End Region 'Form Class GUI Event Methods - OK Command Button

#Region "Form Class GUI Event Methods - int WhyReasonCode txtbox"

    Private Sub FilterTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles FilterTextBox.TextChanged

        Try
            'Suggestion
            If Me.FilterTextBox.Text.Trim > "" Then
                ' A blank or whitespace-only filter leaves the current focus and scroll unchanged.
                Dim item As ListViewItem
                For Each item In Me.ReasonsListView.Items
                    ' The match is exact and untrimmed against the first column, which holds
                    ' Why.ToString, so " 5" does not match "5". Typing a code only focuses and
                    ' scrolls to the row. It never selects it, so the worker must still select it
                    ' before choosing Select.
                    If item.SubItems(0).Text = Me.FilterTextBox.Text Then
                        item.Selected = False
                        item.Focused = True
                        Me.ReasonsListView.EnsureVisible(item.Index)
                    End If
                Next
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, prop.ExcCaughtErrMeth, Me.Name, prop.TextChangeMeth, ex.ToString)
        End Try
    End Sub

#End Region 'Form Class GUI Event Methods - int WhyReasonCode txtbox

End Class 'frmReasonWhy
End Namespace
