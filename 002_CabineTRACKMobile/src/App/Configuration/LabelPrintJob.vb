' Builds a twelve-field itinerary label from the current daily record and sends it to the
' connected label printer. PrintLabel checks the printer connection and loads the current
' station's display list. It then resolves the first twelve entries of the printer's print list
' against CurrentRecord, cuts each value to 19 characters with pt_lbl_Substr, joins them into one
' label format and sends it. CurrentRecord is shared module state and must be set before
' PrintLabel is called.
Imports Microsoft.VisualBasic

Namespace App.Configuration
Friend Module LabelPrintJob
    Public ActiveStation As RenleTro.CabineTRACK.Omega.Station
    ''' <summary>
    ''' Prefix written before the method name in every critical-error log entry from this module.
    ''' </summary>
    Private ModuleName As String = "CYNOREN"
    ''' <summary>
    ''' Read by each field lookup, and its ListNum is logged. If it is still Nothing, reading
    ''' ListNum throws inside the inner Try, so the caller gets the send-error message.
    ''' </summary>
    Public CurrentRecord As RenleTro.CabineTRACK.Omega.DailyRecord = Nothing

    ''' <summary>
    ''' The outcome is reported through message: completion, send error or offline. The outer Catch
    ''' leaves message as the caller passed it. Returns True only when the label was sent.
    ''' </summary>
    Function PrintLabel(ByRef message As String) As Boolean
        Dim printed As Boolean = False
        Try

            ' When the printer is not connected, no lookup or send is attempted and only the
            ' offline message is set.
            If LabelPrinting.Printer.IsConnected Then
                Try
                    RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DetailInfo, "Displaying ""{0}"" ..", LabelPrinting.CurrentStation.Label01)
                    LabelPrinting.Printer.LoadDisplayList(LabelPrinting.CurrentStation)

                    RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DetailInfo, "Preparing Label Text (from rec {0}) ..", CurrentRecord.ListNum)
                    ' Indices 0 to 11 of alPrintList each name a field that a fresh Cmds instance
                    ' resolves against CurrentRecord. If the list has fewer than twelve entries,
                    ' the index throws and the inner Catch reports a send error.
                    Dim pt_lbl_start As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(0).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_02_tollfree As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(1).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_03_grainsample1 As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(2).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_04_grainsample2 As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(3).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_05_sealnumber As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(4).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_06_railcarnumber As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(5).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_07_railcartype As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(6).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_08_volume As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(7).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_09_product As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(8).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_10_origin As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(9).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_11_destination As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(10).ToString(), CurrentRecord), 19)
                    Dim pt_lbl_12_visualinspector As String = pt_lbl_Substr(New CabineTRACK_Mobile.clsRFID_Daily.Cmds().GetValue(LabelPrinting.Printer.alPrintList(11).ToString(), CurrentRecord), 19)

                    ' The values are passed by position, so their order must match the parameter
                    ' order of BuildLabelFormat.
                    Dim labelformat As String = CabineTRACK_Mobile.PrinterLabel.BuildLabelFormat(pt_lbl_start, pt_lbl_02_tollfree, pt_lbl_03_grainsample1, pt_lbl_04_grainsample2, pt_lbl_05_sealnumber, pt_lbl_06_railcarnumber, pt_lbl_07_railcartype, pt_lbl_08_volume, pt_lbl_09_product, pt_lbl_10_origin, pt_lbl_11_destination, pt_lbl_12_visualinspector)
                    RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.DetailInfo, "Sending Itinerary Label:{0}", labelformat)
                    LabelPrinting.Printer.SendLabelFormat(labelformat)
                    ' Set only after SendLabelFormat returns without throwing, so any earlier
                    ' failure leaves the result False.
                    printed = True
                    message = "Printer Action Complete."
                Catch ex As Exception
                    RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.CriticalError, "{0}.{1}(): {2}", ModuleName, "printlabels", ex.ToString())
                    message = "Error sending print instructions to printer. Please Try Again."
                End Try
            Else
                message = "Error: Printer is offline."
            End If

        Catch ex As Exception
            ' Reached only for exceptions raised outside the inner Try, such as from the
            ' IsConnected check.
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.CriticalError, "{0}.{1}(): {2}", ModuleName, "printlabels", ex.ToString())
        End Try
        Return printed
    End Function

    ''' <summary>
    ''' Returns s unchanged when it is at most length characters long, otherwise its first length
    ''' characters. For example, a 21-character value with length 19 keeps characters 1 to 19, while
    ''' a 19-character value is returned whole.
    ''' </summary>
    Private Function pt_lbl_Substr(ByVal s As String, ByVal length As Integer) As String
        Dim str As String = String.Empty
        Try
            If s.Length > length Then
                str = s.Substring(0, length)
            Else
                str = s
            End If
        Catch ex As Exception
            ' A Nothing input throws on s.Length and lands here, so the function returns
            ' String.Empty instead of propagating the error.
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.CriticalError, "{0}.{1}(): {2}", ModuleName, "pt_lbl_Substr", ex.ToString())
        End Try
        Return str
    End Function
End Module
End Namespace
