' Builds the station screen's field rows on frmProcess by walking LabelPrinting.DisplayItems once,
' in order, and giving each line that is neither blank nor a header a caption label and a value
' label in Me.Controls. Two counters move together through the loop. intY advances one fixed step
' for every entry and picks which of the twenty lblD/lblValD pairs receives the line. dcLine
' counts display rows and is handed to AddCaptionLabel and AddFieldLabel as the pair's row. Blank
' lines add spacing, and the blnNewHeader flag decides whether a run of blanks adds it more than
' once; thresholds, steps and header texts all come from NumberTable and StringTable.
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
    ''' LabelPrinting.DisplayItems must be filled before this runs; when it is Nothing, or holds no
    ''' more entries than NumberTable entry 4068, the method adds no labels and returns without
    ''' error.
    ''' </summary>
    Private Sub BuildStationLabels()
        ' intY is a slot cursor, not a pixel position: it starts at entry 4060, and its only use
        ' is to choose the Select Case branch after entry 4108 is subtracted from it.
        Dim intY As Integer = NumberTable.Literals(4060)
        Dim strLastHeader As String = String.Empty
        Dim strCurrent As String = String.Empty
        ' Spacing for a blank line is added only while this flag is False. It is set from entry
        ' 4064 here, from 4080 after each blank line and from 4112 after each labelled line, so
        ' those entries decide whether consecutive blanks each add spacing.
        Dim blnNewHeader As Boolean = CBool(NumberTable.Literals(4064))
        ' dcLine is a Decimal so that a fractional spacing step can build up across rows; it is
        ' rounded with CInt only when passed as a row, and CInt rounds halves to even, so 2.5
        ' gives row 2 and 3.5 gives row 4.
        Dim dcLine As Decimal = 0
        Dim txtLine As String
        Dim objStation As Station

        Try
            objStation = LabelPrinting.CurrentStation
            '
            ' Loop through all display lines.
            '
            If LabelPrinting.DisplayItems Is Nothing = False Then
                ' Only lists with more entries than entry 4068 are laid out, so a count equal to
                ' it adds nothing. A Nothing entry in the list throws at Trim, and the catch then
                ' stops the loop.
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
                                ' Header lines leave both dcLine and the flag untouched, so a
                                ' blank, then a header, then another blank is treated exactly like
                                ' two blanks in a row.
                                dcLine = CDec(CDbl(dcLine) + NumberTable.DoubleLiterals(4072))
                            End If
                            ' The flag is set on every blank line, not only the first of a run, so
                            ' it holds its blank-line value until a labelled line sets it again
                            ' from entry 4112.
                            blnNewHeader = CBool(NumberTable.Literals(4080))
                        Else
                            '
                            ' Header lines get no labels. Every other line gets a caption and a value label.
                            '
                            If Not ((txtLine.ToUpper = StringTable.Literals(7225)) Or _
                                (txtLine.ToUpper = StringTable.Literals(7232)) Or _
                                (txtLine.ToUpper = StringTable.Literals(7243))) Then
                                ' A line whose upper-cased text equals one of the three
                                ' StringTable header texts gets no labels and does not move
                                ' dcLine. Each other line takes one whole row after any spacing:
                                ' with dcLine at 2 and a spacing step of 0.5, a blank line then a
                                ' field put the field at 3.5, which CInt passes on as row 4.
                                dcLine = dcLine + 1D
                                '
                                ' Implement.
                                '
                                Select Case intY - NumberTable.Literals(4108)
                                    ' A difference of 0 to 19 fills pairs lblD01 to lblD20 in that
                                    ' order. Any other difference builds no labels even though
                                    ' dcLine has already advanced, so that row stays empty.
                                    Case 0
                                        lblD01 = New Label
                                        lblValD01 = New Label
                                        ' The caption is filled first because AddFieldLabel is
                                        ' passed lblD01.Width, read only after AddCaptionLabel has
                                        ' run on it. Swapping the two calls would pass the width
                                        ' of a freshly created Label instead; every branch keeps
                                        ' the same order.
                                        AddCaptionLabel(lblD01, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD01, txtLine, CInt(dcLine), lblD01.Width)
                                        Me.Controls.Add(lblD01)
                                        Me.Controls.Add(lblValD01)
                                    Case 1
                                        lblD02 = New Label
                                        lblValD02 = New Label
                                        AddCaptionLabel(lblD02, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD02, txtLine, CInt(dcLine), lblD02.Width)
                                        Me.Controls.Add(lblD02)
                                        Me.Controls.Add(lblValD02)
                                    Case 2
                                        lblD03 = New Label
                                        lblValD03 = New Label
                                        AddCaptionLabel(lblD03, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD03, txtLine, CInt(dcLine), lblD03.Width)
                                        Me.Controls.Add(lblD03)
                                        Me.Controls.Add(lblValD03)
                                    Case 3
                                        lblD04 = New Label
                                        lblValD04 = New Label
                                        AddCaptionLabel(lblD04, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD04, txtLine, CInt(dcLine), lblD04.Width)
                                        Me.Controls.Add(lblD04)
                                        Me.Controls.Add(lblValD04)
                                    Case 4
                                        lblD05 = New Label
                                        lblValD05 = New Label
                                        AddCaptionLabel(lblD05, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD05, txtLine, CInt(dcLine), lblD05.Width)
                                        Me.Controls.Add(lblD05)
                                        Me.Controls.Add(lblValD05)
                                    Case 5
                                        lblD06 = New Label
                                        lblValD06 = New Label
                                        AddCaptionLabel(lblD06, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD06, txtLine, CInt(dcLine), lblD06.Width)
                                        Me.Controls.Add(lblD06)
                                        Me.Controls.Add(lblValD06)
                                    Case 6
                                        lblD07 = New Label
                                        lblValD07 = New Label
                                        AddCaptionLabel(lblD07, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD07, txtLine, CInt(dcLine), lblD07.Width)
                                        Me.Controls.Add(lblD07)
                                        Me.Controls.Add(lblValD07)
                                    Case 7
                                        lblD08 = New Label
                                        lblValD08 = New Label
                                        AddCaptionLabel(lblD08, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD08, txtLine, CInt(dcLine), lblD08.Width)
                                        Me.Controls.Add(lblD08)
                                        Me.Controls.Add(lblValD08)
                                    Case 8
                                        lblD09 = New Label
                                        lblValD09 = New Label
                                        AddCaptionLabel(lblD09, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD09, txtLine, CInt(dcLine), lblD09.Width)
                                        Me.Controls.Add(lblD09)
                                        Me.Controls.Add(lblValD09)
                                    Case 9
                                        lblD10 = New Label
                                        lblValD10 = New Label
                                        AddCaptionLabel(lblD10, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD10, txtLine, CInt(dcLine), lblD10.Width)
                                        Me.Controls.Add(lblD10)
                                        Me.Controls.Add(lblValD10)
                                    Case 10
                                        lblD11 = New Label
                                        lblValD11 = New Label
                                        AddCaptionLabel(lblD11, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD11, txtLine, CInt(dcLine), lblD11.Width)
                                        Me.Controls.Add(lblD11)
                                        Me.Controls.Add(lblValD11)
                                    Case 11
                                        lblD12 = New Label
                                        lblValD12 = New Label
                                        AddCaptionLabel(lblD12, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD12, txtLine, CInt(dcLine), lblD12.Width)
                                        Me.Controls.Add(lblD12)
                                        Me.Controls.Add(lblValD12)
                                    Case 12
                                        lblD13 = New Label
                                        lblValD13 = New Label
                                        AddCaptionLabel(lblD13, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD13, txtLine, CInt(dcLine), lblD13.Width)
                                        Me.Controls.Add(lblD13)
                                        Me.Controls.Add(lblValD13)
                                    Case 13
                                        lblD14 = New Label
                                        lblValD14 = New Label
                                        AddCaptionLabel(lblD14, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD14, txtLine, CInt(dcLine), lblD14.Width)
                                        Me.Controls.Add(lblD14)
                                        Me.Controls.Add(lblValD14)
                                    Case 14
                                        lblD15 = New Label
                                        lblValD15 = New Label
                                        AddCaptionLabel(lblD15, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD15, txtLine, CInt(dcLine), lblD15.Width)
                                        Me.Controls.Add(lblD15)
                                        Me.Controls.Add(lblValD15)
                                    Case 15
                                        lblD16 = New Label
                                        lblValD16 = New Label
                                        AddCaptionLabel(lblD16, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD16, txtLine, CInt(dcLine), lblD16.Width)
                                        Me.Controls.Add(lblD16)
                                        Me.Controls.Add(lblValD16)
                                    Case 16
                                        lblD17 = New Label
                                        lblValD17 = New Label
                                        AddCaptionLabel(lblD17, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD17, txtLine, CInt(dcLine), lblD17.Width)
                                        Me.Controls.Add(lblD17)
                                        Me.Controls.Add(lblValD17)
                                    Case 17
                                        lblD18 = New Label
                                        lblValD18 = New Label
                                        AddCaptionLabel(lblD18, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD18, txtLine, CInt(dcLine), lblD18.Width)
                                        Me.Controls.Add(lblD18)
                                        Me.Controls.Add(lblValD18)
                                    Case 18
                                        lblD19 = New Label
                                        lblValD19 = New Label
                                        AddCaptionLabel(lblD19, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD19, txtLine, CInt(dcLine), lblD19.Width)
                                        Me.Controls.Add(lblD19)
                                        Me.Controls.Add(lblValD19)
                                    Case 19
                                        lblD20 = New Label
                                        lblValD20 = New Label
                                        AddCaptionLabel(lblD20, txtLine, CInt(dcLine))
                                        AddFieldLabel(lblValD20, txtLine, CInt(dcLine), lblD20.Width)
                                        Me.Controls.Add(lblD20)
                                        Me.Controls.Add(lblValD20)
                                End Select
                                ' This is set only after a labelled line, so the next blank line's
                                ' spacing depends on entry 4112 rather than on any earlier blank
                                ' run.
                                blnNewHeader = CBool(NumberTable.Literals(4112))
                            End If
                        End If

                        ' This runs for every entry, whether blank, header or labelled. With a
                        ' step of 1 and intY starting equal to entry 4108, the fifth entry of
                        ' DisplayItems maps to Case 4 whatever it holds, and a blank fifth entry
                        ' leaves lblD05 unbuilt.
                        intY = intY + NumberTable.Literals(4116)
                    Next
                End If
            End If
            objStation = Nothing
        Catch ex As Exception
            ' Any exception is logged unconditionally, with the form name and full exception text,
            ' at the level cast from entry 4120. This includes one from a Nothing entry or from
            ' AddCaptionLabel or AddFieldLabel. It is not rethrown, so the pairs added before it
            ' stay on the form and later entries get none.
            Logger.AppLogger.LogMsgUncond(CType(NumberTable.Literals(4120), Logger.LogLevel), StringTable.Literals(2084), Me.Name, StringTable.Literals(7256), ex.ToString)
        End Try
    End Sub
End Class
End Namespace
