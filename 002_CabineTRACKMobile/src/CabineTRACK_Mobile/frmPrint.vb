' Shows a station's daily record and the label printer's connection state, and sends one formatted
' label to the shared printer on request. The caller must set mDailyRecrd and mStationRw before
' the form loads, because Load reads both. Load subscribes to four printer events and Closing
' removes the same four. Printer callbacks can arrive off the UI thread, so they are sent back to
' the UI thread before they touch the status label. Printing reads twelve values from the daily
' record through the printer's print list, cuts each to a fixed width and passes them to the label
' builder.
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.Logger
Imports App.Configuration

Namespace CabineTRACK_Mobile
Public Class frmPrint
    ''' <summary>
    ''' Starts as Nothing. Its ListNum fills the list box on load and its fields fill the label. If
    ''' it is still Nothing at load, the Try block stops at the first null reference and the error
    ''' is logged.
    ''' </summary>
    Public mDailyRecrd As DailyRecord = Nothing
    ''' <summary>
    ''' Its StationNum is put in front of the form caption on load.
    ''' </summary>
    Public mStationRw As Station

    Private Sub CloseMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseMenuItem.Click
        Me.Close()
    End Sub

    Private Sub CalibrateMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateMenuItem.Click
        ' Calibrates directly, with no connection check, unlike the Print button.
        LabelPrinting.Printer.CalibrateLabel()
    End Sub

    Private Sub frmPrint_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Removes each handler that Load added, so the shared printer object stops calling
            ' into this closed form. Any exception is logged and does not stop the form from
            ' closing.
            RemoveHandler LabelPrinting.Printer.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
            RemoveHandler LabelPrinting.Printer.LabelPrinted, AddressOf OnLabelPrinted
            RemoveHandler LabelPrinting.Printer.PrintQueueEmpty, AddressOf OnPrintQueueEmpty
            RemoveHandler LabelPrinting.Printer.StatusChange, AddressOf OnStatusChange
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "BEGIN ERROR", ex.ToString())
        End Try
    End Sub

    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AddHandler LabelPrinting.Printer.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
            AddHandler LabelPrinting.Printer.LabelPrinted, AddressOf OnLabelPrinted
            AddHandler LabelPrinting.Printer.PrintQueueEmpty, AddressOf OnPrintQueueEmpty
            AddHandler LabelPrinting.Printer.StatusChange, AddressOf OnStatusChange

            ' For station 4 and caption "Print", the caption becomes "4", then SPACE_CHAR, then
            ' "Print".
            Me.Text = mStationRw.StationNum.ToString & SPACE_CHAR & Me.Text

            ListNumBox.Text = mDailyRecrd.ListNum

            ' Shows the current connection state at once instead of waiting for a
            ' ConnectionStatusChanged event.
            UpdatePrinterStatus()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "FORM LOAD ERROR", ex.ToString())
        End Try
    End Sub

    Private Sub OnPrintQueueEmpty(ByVal sender As PrinterControl)

    End Sub

    Private Sub OnConnectionStatusChanged(ByVal sender As PrinterControl, ByVal isConnected As Boolean)
        ' On a worker thread, this queues the same handler on the UI thread with the same
        ' arguments and returns without waiting. That second call then takes the Else branch.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New PrinterControl.ConnectionStatusChangedDelegate(AddressOf OnConnectionStatusChanged), sender, isConnected)
        Else
            UpdatePrinterStatus()
        End If
    End Sub

    Private Sub UpdatePrinterStatus()
        Try
            Dim isConnected As Boolean = False
            ' A missing printer object counts as not connected instead of throwing.
            If LabelPrinting.Printer IsNot Nothing Then isConnected = LabelPrinting.Printer.IsConnected

            ' For example "Printer Status:Connected". This replaces the whole text, which clears
            ' any error suffix that UpdatePrinterError added earlier.
            Dim statusText As String = String.Format("Printer Status:{0}", If(isConnected, "Connected", "Not Connected"))

            PrinterStatusLabel.Text = statusText
            ' Connected shows black text on lime green, and not connected shows white text on red.
            PrinterStatusLabel.ForeColor = If(isConnected, Color.Black, Color.White)
            PrinterStatusLabel.BackColor = If(isConnected, Color.LimeGreen, Color.Red)

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "TimerIntervalElapsed ERROR", ex.ToString())
        End Try
    End Sub

    Private Sub OnLabelPrinted(ByVal sender As PrinterControl, ByVal printingCompleted As Boolean, ByVal lastError As String)
        If Me.InvokeRequired Then
            ' Same UI-thread handoff as in OnConnectionStatusChanged.
            Me.BeginInvoke(New PrinterControl.LabelPrintedDelegate(AddressOf OnLabelPrinted), sender, printingCompleted, lastError)
        Else
            UpdatePrinterError(printingCompleted, lastError)
        End If
    End Sub

    Private Sub UpdatePrinterError(ByVal printingCompleted As Boolean, ByVal lastError As String)
        Try
            ' The status label changes only when printing completed and an error string is
            ' present. IsNullOrEmpty accepts Nothing, so the non-short-circuit And cannot throw
            ' here.
            If printingCompleted And String.IsNullOrEmpty(lastError) = False Then
                Dim parts() As String = lastError.Split(":"c)
                Dim errNum As Integer = 0

                ' The string must split into exactly three colon-separated parts, the first being
                ' "rc". For example, "rc:x:5" sets errNum to 5 and turns "Printer
                ' Status:Connected" into "Printer Status:Connected, Error 5". A third part that is
                ' not numeric or is 0 leaves errNum at 0, so only the text colour changes.
                If parts.Length = 3 Then
                    If parts(0) = "rc" Then
                        PrinterStatusLabel.ForeColor = Color.Black
                        If IsNumeric(parts(2)) Then errNum = CInt(parts(2))
                        If errNum > 0 Then
                            ' The suffix is appended, so errors that repeat keep piling up until
                            ' UpdatePrinterStatus rewrites the text.
                            PrinterStatusLabel.Text &= ", Error " & CStr(errNum) & ""
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "OnLabelPrinted ERROR", ex.ToString())
        End Try
    End Sub


    Private Sub OnStatusChange(ByVal sender As PrinterControl, ByVal ctrlState As PrinterControl.CtrlState)

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Try
            ' When the printer is not connected, the click does nothing and shows no message.
            If LabelPrinting.Printer.IsConnected Then
                BuildLabels()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "OnLabelPrinted ERROR", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns at most maxLen leading characters, so "ABCDEFGHIJ" with 8 gives "ABCDEFGH" and
    ''' shorter strings come back unchanged. If it throws, for example on a Nothing input, it logs
    ''' the error and returns String.Empty.
    ''' </summary>
    Private Function ExtractStringMaxLength(ByVal labelstring As String, ByVal maxLen As Integer) As String
        Dim resultStr As String = String.Empty
        Try
            If labelstring.Length > maxLen Then
                resultStr = labelstring.Substring(0, maxLen)
            Else
                resultStr = labelstring
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "ExtractStringMaxLength ERROR", ex.ToString())
        End Try

        Return resultStr
    End Function

    Private Sub BuildLabels()
        Dim labelstr As String
        Dim truckStr As String
        Dim pilstr As String
        Dim bookingstr As String
        Dim tarestr As String
        Dim storageLocationstr As String
        Dim rowstr As String
        Dim fbestr As String
        Dim ibestr As String
        Dim product1str As String
        Dim product2str As String
        Dim product3str As String

        Try
            'Build the label string
            AppLogger.LogMsg(LogLevel.DBG, "Station:{0}", LabelPrinting.CurrentStation.Label01)
            ' Called before alPrintList is read below, with the station the values are built for.
            LabelPrinting.Printer.LoadDisplayList(LabelPrinting.CurrentStation)
            AppLogger.LogMsg(LogLevel.DBG, LOG_OBJ_PRINTED, mDailyRecrd.ListNum)
            ' Each field follows the same steps. It takes the entry at a PRINTn column of
            ' alPrintList, resolves it against the daily record through a new clsRFID_Daily.Cmds,
            ' and cuts it to a fixed width. Widths run from 16 for this first field down to 2 for
            ' the last five.
            labelstr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT1).ToString, mDailyRecrd), 16)
            truckStr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT11).ToString, mDailyRecrd), 12)
            pilstr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT12).ToString, mDailyRecrd), 8)
            bookingstr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT14).ToString, mDailyRecrd), 8)
            tarestr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT15).ToString, mDailyRecrd), 4)
            storageLocationstr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT17).ToString, mDailyRecrd), 6)
            rowstr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT18).ToString, mDailyRecrd), 8)
            fbestr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT20).ToString, mDailyRecrd), 2)
            ibestr = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT22).ToString, mDailyRecrd), 2)
            product1str = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT23).ToString, mDailyRecrd), 2)
            product2str = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT24).ToString, mDailyRecrd), 2)
            product3str = ExtractStringMaxLength(New clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(GlobalsMod.ListColumns.PRINT25).ToString, mDailyRecrd), 2)

            ' The twelve values are passed by position, so their order here decides where each one
            ' lands on the label.
            Dim labelFormat As String = PrinterLabel.BuildLabelFormat(labelstr, truckStr, pilstr, bookingstr, tarestr, storageLocationstr, rowstr, fbestr, ibestr, product1str, product2str, product3str)
            AppLogger.LogMsg(LogLevel.DBG, "Label Format:{0}", labelFormat)

            ' An exception in any step above skips this line, so no partly built label is sent.
            LabelPrinting.Printer.SendLabelFormat(labelFormat)
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, LOG_MSG_FORMAT, Me.Name, "btnPrint_Click ERROR", ex.ToString())
        End Try


    End Sub

End Class
End Namespace
