Option Strict On
Option Explicit On
Option Infer Off

Imports RenleTro
Imports RenleTro.CabineTRACK.Omega
Imports App.Configuration

Namespace CabineTRACK_Mobile
Partial Public Class frmProcess
    Inherits Form

    ''' <summary>
    ''' Adds a caption and value label pair to the form for each non-header line of
    ''' LabelPrinting.DisplayItems, up to twenty pairs. dcLine is the row number handed to the label
    ''' helpers, and intY picks which pair of form fields receives the new labels.
    ''' </summary>
    Private Sub BuildStationLabels()
        Dim intY As Integer = NumberTable.Literals(4060)
        Dim strLastHeader As String = String.Empty
        Dim strCurrent As String = String.Empty
        ' Starting flag for the blank-line rule at 45. It governs how blank lines at the top of
        ' the list affect dcLine.
        Dim blnNewHeader As Boolean = CBool(NumberTable.Literals(4064))
        Dim dcLine As Decimal = 0
        Dim txtLine As String
        Dim objStation As Station

        Try
            ' objStation is only assigned here and cleared at 211. Nothing in this method reads it
            ' in between.
            objStation = LabelPrinting.CurrentStation
            '
            ' Loop through all display lines.
            '
            If LabelPrinting.DisplayItems Is Nothing = False Then
                ' Lists whose Count does not exceed this threshold build no labels at all.
                If LabelPrinting.DisplayItems.Count > NumberTable.Literals(4068) Then
                    '
                    ' For each line, lets load it in.
                    '
                    For Each txtLine In LabelPrinting.DisplayItems
                        '
                        ' Check to see if we have a blank line. If we do, we will just update
                        ' the line count if we can.
                        '
                        If String.IsNullOrEmpty(txtLine.Trim) = True Then
                            '
                            ' Make sure we previously did not have a blank line, else we will only
                            ' add one line for this.
                            '
                            If blnNewHeader = False Then
                                ' dcLine is widened to Double for the addition and then turned
                                ' back into Decimal, so this step is done in Double arithmetic.
                                dcLine = CDec(CDbl(dcLine) + NumberTable.DoubleLiterals(4072))
                            End If
                            ' Each blank line updates the flag whether or not it added to dcLine.
                            blnNewHeader = CBool(NumberTable.Literals(4080))
                        Else
                            '
                            ' Header lines get no labels. Every other line gets a caption and a value label.
                            '
                            If Not ((txtLine.ToUpper = StringTable.Literals(7225)) Or _
                                (txtLine.ToUpper = StringTable.Literals(7232)) Or _
                                (txtLine.ToUpper = StringTable.Literals(7243))) Then
                                ' Only lines that get labels add a whole step to dcLine. Header
                                ' lines add nothing here.
                                dcLine = dcLine + 1D
                                '
                                ' Implement.
                                '
                                Select Case intY - NumberTable.Literals(4108)
                                    ' Only offsets 0 to 19 have a case, and there is no Case Else.
                                    ' A line whose offset falls outside that range is counted in
                                    ' dcLine but gets no labels, so at most twenty pairs appear.
                                    Case 0
                                        DetailLabel3 = New Label
                                        DetailLabel4 = New Label
                                        ' The caption is built first because its Width, read after
                                        ' AddCaptionLabel runs, is passed on to position or size
                                        ' the value label.
                                        AddCaptionLabel(DetailLabel3, txtLine, CInt(dcLine))
                                        ' CInt rounds a fractional dcLine to the nearest whole
                                        ' number, with halves going to the even neighbour: 2.5
                                        ' gives 2 and 3.5 gives 4. Two lines can therefore share a
                                        ' row number.
                                        AddFieldLabel(DetailLabel4, txtLine, CInt(dcLine), DetailLabel3.Width)
                                        Me.Controls.Add(DetailLabel3)
                                        Me.Controls.Add(DetailLabel4)
                                    Case 1
                                        DetailLabel5 = New Label
                                        DetailLabel6 = New Label
                                        AddCaptionLabel(DetailLabel5, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel6, txtLine, CInt(dcLine), DetailLabel5.Width)
                                        Me.Controls.Add(DetailLabel5)
                                        Me.Controls.Add(DetailLabel6)
                                    Case 2
                                        DetailLabel7 = New Label
                                        DetailLabel8 = New Label
                                        AddCaptionLabel(DetailLabel7, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel8, txtLine, CInt(dcLine), DetailLabel7.Width)
                                        Me.Controls.Add(DetailLabel7)
                                        Me.Controls.Add(DetailLabel8)
                                    Case 3
                                        DetailLabel9 = New Label
                                        DetailLabel10 = New Label
                                        AddCaptionLabel(DetailLabel9, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel10, txtLine, CInt(dcLine), DetailLabel9.Width)
                                        Me.Controls.Add(DetailLabel9)
                                        Me.Controls.Add(DetailLabel10)
                                    Case 4
                                        DetailLabel11 = New Label
                                        DetailLabel12 = New Label
                                        AddCaptionLabel(DetailLabel11, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel12, txtLine, CInt(dcLine), DetailLabel11.Width)
                                        Me.Controls.Add(DetailLabel11)
                                        Me.Controls.Add(DetailLabel12)
                                    Case 5
                                        DetailLabel13 = New Label
                                        DetailLabel14 = New Label
                                        AddCaptionLabel(DetailLabel13, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel14, txtLine, CInt(dcLine), DetailLabel13.Width)
                                        Me.Controls.Add(DetailLabel13)
                                        Me.Controls.Add(DetailLabel14)
                                    Case 6
                                        DetailLabel15 = New Label
                                        DetailLabel16 = New Label
                                        AddCaptionLabel(DetailLabel15, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel16, txtLine, CInt(dcLine), DetailLabel15.Width)
                                        Me.Controls.Add(DetailLabel15)
                                        Me.Controls.Add(DetailLabel16)
                                    Case 7
                                        DetailLabel17 = New Label
                                        DetailLabel18 = New Label
                                        AddCaptionLabel(DetailLabel17, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel18, txtLine, CInt(dcLine), DetailLabel17.Width)
                                        Me.Controls.Add(DetailLabel17)
                                        Me.Controls.Add(DetailLabel18)
                                    Case 8
                                        DetailLabel19 = New Label
                                        DetailLabel20 = New Label
                                        AddCaptionLabel(DetailLabel19, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel20, txtLine, CInt(dcLine), DetailLabel19.Width)
                                        Me.Controls.Add(DetailLabel19)
                                        Me.Controls.Add(DetailLabel20)
                                    Case 9
                                        DetailLabel21 = New Label
                                        DetailLabel22 = New Label
                                        AddCaptionLabel(DetailLabel21, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel22, txtLine, CInt(dcLine), DetailLabel21.Width)
                                        Me.Controls.Add(DetailLabel21)
                                        Me.Controls.Add(DetailLabel22)
                                    Case 10
                                        DetailLabel23 = New Label
                                        DetailLabel24 = New Label
                                        AddCaptionLabel(DetailLabel23, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel24, txtLine, CInt(dcLine), DetailLabel23.Width)
                                        Me.Controls.Add(DetailLabel23)
                                        Me.Controls.Add(DetailLabel24)
                                    Case 11
                                        DetailLabel25 = New Label
                                        DetailLabel26 = New Label
                                        AddCaptionLabel(DetailLabel25, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel26, txtLine, CInt(dcLine), DetailLabel25.Width)
                                        Me.Controls.Add(DetailLabel25)
                                        Me.Controls.Add(DetailLabel26)
                                    Case 12
                                        DetailLabel27 = New Label
                                        DetailLabel28 = New Label
                                        AddCaptionLabel(DetailLabel27, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel28, txtLine, CInt(dcLine), DetailLabel27.Width)
                                        Me.Controls.Add(DetailLabel27)
                                        Me.Controls.Add(DetailLabel28)
                                    Case 13
                                        DetailLabel29 = New Label
                                        DetailLabel30 = New Label
                                        AddCaptionLabel(DetailLabel29, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel30, txtLine, CInt(dcLine), DetailLabel29.Width)
                                        Me.Controls.Add(DetailLabel29)
                                        Me.Controls.Add(DetailLabel30)
                                    Case 14
                                        DetailLabel31 = New Label
                                        DetailLabel32 = New Label
                                        AddCaptionLabel(DetailLabel31, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel32, txtLine, CInt(dcLine), DetailLabel31.Width)
                                        Me.Controls.Add(DetailLabel31)
                                        Me.Controls.Add(DetailLabel32)
                                    Case 15
                                        DetailLabel33 = New Label
                                        DetailLabel34 = New Label
                                        AddCaptionLabel(DetailLabel33, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel34, txtLine, CInt(dcLine), DetailLabel33.Width)
                                        Me.Controls.Add(DetailLabel33)
                                        Me.Controls.Add(DetailLabel34)
                                    Case 16
                                        DetailLabel35 = New Label
                                        DetailLabel36 = New Label
                                        AddCaptionLabel(DetailLabel35, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel36, txtLine, CInt(dcLine), DetailLabel35.Width)
                                        Me.Controls.Add(DetailLabel35)
                                        Me.Controls.Add(DetailLabel36)
                                    Case 17
                                        DetailLabel37 = New Label
                                        DetailLabel38 = New Label
                                        AddCaptionLabel(DetailLabel37, txtLine, CInt(dcLine))
                                        AddFieldLabel(DetailLabel38, txtLine, CInt(dcLine), DetailLabel37.Width)
                                        Me.Controls.Add(DetailLabel37)
                                        Me.Controls.Add(DetailLabel38)
                                    Case 18
                                        DetailLabel39 = New Label
                                        ' The last two slots store into LblValD19, LblD20 and
                                        ' LblValD20 instead of DetailLabel fields. Code that walks
                                        ' these fields by name must include them.
                                        LblValD19 = New Label
                                        AddCaptionLabel(DetailLabel39, txtLine, CInt(dcLine))
                                        AddFieldLabel(LblValD19, txtLine, CInt(dcLine), DetailLabel39.Width)
                                        Me.Controls.Add(DetailLabel39)
                                        Me.Controls.Add(LblValD19)
                                    Case 19
                                        LblD20 = New Label
                                        LblValD20 = New Label
                                        AddCaptionLabel(LblD20, txtLine, CInt(dcLine))
                                        AddFieldLabel(LblValD20, txtLine, CInt(dcLine), LblD20.Width)
                                        Me.Controls.Add(LblD20)
                                        Me.Controls.Add(LblValD20)
                                End Select
                                ' The flag is updated only after a labelled line. Header lines
                                ' leave it as it was.
                                blnNewHeader = CBool(NumberTable.Literals(4112))
                            End If
                        End If

                        ' intY moves on for every item, blank and header lines included. So the
                        ' slot picked below follows the item's position in DisplayItems, not the
                        ' count of labelled lines.
                        intY = intY + NumberTable.Literals(4116)
                    Next
                End If
            End If
            objStation = Nothing
        Catch ex As Exception
            ' Any exception stops the loop. Labels already added stay on the form, and later lines
            ' get none. A Nothing item in DisplayItems fails at txtLine.Trim and ends up here too.
            Logger.AppLogger.LogMsgUncond(CType(NumberTable.Literals(4120), Logger.LogLevel), StringTable.Literals(2084), Me.Name, StringTable.Literals(7256), ex.ToString)
        End Try
    End Sub
End Class
End Namespace
