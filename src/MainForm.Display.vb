' Refreshes the form's grid of labels from the stored hearing-level arrays and then recolours
' those grids to match the toggle buttons. Re_Display is the entry point: it writes the text of
' each section (current, baseline, shift, age-corrected, age-correction values, STS, age-corrected
' STS, average HL) only when that section's View flag is set, mostly through PrintCell and
' PrintDecimalCell. It then sets the Save menu from CaseEdited and calls Highlight_Cells,
' Select_Current and Adjust_Banners in that order. Highlight_Cells picks a Highlight_ or
' Un_Highlight_ routine for each section from its button's Checked state. Every routine reads
' shared form fields (the label arrays, data-state flags, SplitLeft/SplitRight, CurrentCell and
' the colour fields), so those must be filled before Re_Display runs.
Imports System.Drawing.Printing

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Main Form Methods "

    ''' <summary>
    ''' Rebuilds every visible cell's text from the form's data arrays, then restores colours and
    ''' selection. Each region works independently, so a section whose View flag is False keeps
    ''' whatever text its labels last had.
    ''' </summary>
    Private Sub Re_Display()

        ' Column index for the current-test row. It is a Short, so CurrentLabel must have fewer
        ' than 32768 elements.
        Dim db As Short

#Region " Current Data Normalization "

        ' Index 0 is skipped; cells run from 1 to the array's upper bound inclusive. Each index is
        ' matched against the named column constants, and an index that matches none of them is
        ' left untouched.
        For db = 1 To CurrentLabel.GetUpperBound(0) Step 1

            ' Display Stored Split Sum Data
            If SplitLeft = True Then
                ' With the left 1K cell split, its two halves take their values from
                ' CurrentSplitLeft (LeftSide and RightSide), each with its own state flag, instead
                ' of from Current.
                Select Case db
                    Case CurrentLeft1KSplitLeft
                        PrintCell(CurrentLeft1KDataSplitLeftState, CurrentSplitLeft(LeftSide), CurrentLabel(db))
                        ' Continue For skips the right-ear checks and the general Select below, so
                        ' a split half is never printed twice.
                        Continue For
                    Case CurrentLeft1KSplitRight
                        PrintCell(CurrentLeft1KDataSplitRightState, CurrentSplitLeft(RightSide), CurrentLabel(db))
                        Continue For
                End Select
            Else
                ' Unsplit left 1K is printed from Current(CurrentLeft1KData). This only runs while
                ' SplitLeft is False, so the split halves and the whole cell never get text in the
                ' same pass.
                If db = CurrentLeft1K Then
                    PrintCell(CurrentLeft1KDataState, Current(CurrentLeft1KData), CurrentLabel(db))
                    Continue For
                End If
            End If
            ' The right ear uses the same pattern, reading CurrentSplitRight for the two halves
            ' when split and Current(CurrentRight1KData) otherwise.
            If SplitRight = True Then
                Select Case db
                    Case CurrentRight1KSplitLeft
                        PrintCell(CurrentRight1KDataSplitLeftState, CurrentSplitRight(LeftSide), CurrentLabel(db))
                        Continue For
                    Case CurrentRight1KSplitRight
                        PrintCell(CurrentRight1KDataSplitRightState, CurrentSplitRight(RightSide), CurrentLabel(db))
                        Continue For
                End Select
            Else
                If db = CurrentRight1K Then
                    PrintCell(CurrentRight1KDataState, Current(CurrentRight1KData), CurrentLabel(db))
                    Continue For
                End If
            End If

            ' All remaining frequencies map one-to-one: label index, Current data index and state
            ' flag share a name. Adding a frequency means adding a case here and a matching state
            ' flag.
            Select Case db
                Case CurrentLeft500
                    PrintCell(CurrentLeft500DataState, Current(CurrentLeft500Data), CurrentLabel(db))
                Case CurrentLeft2K
                    PrintCell(CurrentLeft2KDataState, Current(CurrentLeft2KData), CurrentLabel(db))
                Case CurrentLeft3K
                    PrintCell(CurrentLeft3KDataState, Current(CurrentLeft3KData), CurrentLabel(db))
                Case CurrentLeft4K
                    PrintCell(CurrentLeft4KDataState, Current(CurrentLeft4KData), CurrentLabel(db))
                Case CurrentLeft6K
                    PrintCell(CurrentLeft6KDataState, Current(CurrentLeft6KData), CurrentLabel(db))
                Case CurrentLeft8K
                    PrintCell(CurrentLeft8KDataState, Current(CurrentLeft8KData), CurrentLabel(db))
                Case CurrentRight500
                    PrintCell(CurrentRight500DataState, Current(CurrentRight500Data), CurrentLabel(db))
                Case CurrentRight2K
                    PrintCell(CurrentRight2KDataState, Current(CurrentRight2KData), CurrentLabel(db))
                Case CurrentRight3K
                    PrintCell(CurrentRight3KDataState, Current(CurrentRight3KData), CurrentLabel(db))
                Case CurrentRight4K
                    PrintCell(CurrentRight4KDataState, Current(CurrentRight4KData), CurrentLabel(db))
                Case CurrentRight6K
                    PrintCell(CurrentRight6KDataState, Current(CurrentRight6KData), CurrentLabel(db))
                Case CurrentRight8K
                    PrintCell(CurrentRight8KDataState, Current(CurrentRight8KData), CurrentLabel(db))
            End Select

        Next db

#End Region

#Region " Baseline Data Normalization "

        ' Baseline cells are written directly rather than through PrintCell, so the "NR" rule and
        ' the blank-on-no-data rule are spelled out for each column.
        If ViewBaselineState Then
            Dim cb As Short

            ' Baseline(cb) and BaselineLabel(cb) share one index, so the data array and the label
            ' array must be aligned column for column, starting at 1.
            For cb = 1 To BaselineColumns Step 1

                ' Each named column checks its own DataState flag first. When the flag is False
                ' the label is cleared to an empty string and the stored value is ignored.
                Select Case cb
                    Case BaselineLeft500
                        If BaselineLeft500DataState Then
                            ' Values strictly greater than HLMax show as "NR". A value equal to
                            ' HLMax still prints as a number, while HLMax + 1 prints "NR".
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            ' Clearing the text here keeps a value left over from an earlier
                            ' display from showing once the column's data state turns off.
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft1K
                        If BaselineLeft1KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft2K
                        If BaselineLeft2KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft3K
                        If BaselineLeft3KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft4K
                        If BaselineLeft4KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft6K
                        If BaselineLeft6KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineLeft8K
                        If BaselineLeft8KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If

                    Case BaselineRight500
                        If BaselineRight500DataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight1K
                        If BaselineRight1KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight2K
                        If BaselineRight2KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight3K
                        If BaselineRight3KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight4K
                        If BaselineRight4KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight6K
                        If BaselineRight6KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If
                    Case BaselineRight8K
                        If BaselineRight8KDataState Then
                            If Baseline(cb) > HLMax Then
                                BaselineLabel(cb).Text = "NR"
                            Else
                                BaselineLabel(cb).Text = CStr(Baseline(cb))
                            End If
                        Else
                            BaselineLabel(cb).Text = ""
                        End If


                    ' Columns that are not named constants have no state flag, so they always show
                    ' either a value or "NR", even when no data was entered.
                    Case Else
                        If Baseline(cb) > HLMax Then
                            BaselineLabel(cb).Text = "NR"
                        Else
                            BaselineLabel(cb).Text = CStr(Baseline(cb))
                        End If
                End Select
            Next cb

            ' The baseline button's tooltip joins the left and right messages with Chr(10), so
            ' they show on two lines. It is refreshed on every redraw while baselines are visible.
            ToolTip1.SetToolTip(BaselineButton, LeftBaselineToolTipMessage & Chr(10) & RightBaselineToolTipMessage)

        End If

#End Region

#Region " Shift Normalization "

        ' In the shift row, only the 2K, 3K and 4K columns of each ear carry values. Every other
        ' column index up to ShiftColumns is blanked.
        If ViewShiftState Then

            Dim sb As Short
            For sb = 1 To ShiftColumns Step 1

                ' The Or list and the Select below name the same six constants. The Case Else is
                ' empty, so a constant added to one list but not the other leaves that cell
                ' unwritten.
                If sb = ShiftLeft2K Or sb = ShiftLeft3K Or sb = ShiftLeft4K Or sb = ShiftRight2K Or _
                sb = ShiftRight3K Or sb = ShiftRight4K Then

                    Select Case sb
                        Case ShiftLeft2K
                            PrintCell(ShiftLeft2KDataState, Shift(sb), ShiftLabel(sb))
                        Case ShiftLeft3K
                            PrintCell(ShiftLeft3KDataState, Shift(sb), ShiftLabel(sb))
                        Case ShiftLeft4K
                            PrintCell(ShiftLeft4KDataState, Shift(sb), ShiftLabel(sb))
                        Case ShiftRight2K
                            PrintCell(ShiftRight2KDataState, Shift(sb), ShiftLabel(sb))
                        Case ShiftRight3K
                            PrintCell(ShiftRight3KDataState, Shift(sb), ShiftLabel(sb))
                        Case ShiftRight4K
                            PrintCell(ShiftRight4KDataState, Shift(sb), ShiftLabel(sb))
                        Case Else
                    End Select

                Else
                    ' Columns outside the six shift frequencies are cleared rather than left
                    ' alone, so they never show a stale value.
                    ShiftLabel(sb).Text = ""
                End If

            Next sb

        End If

#End Region

#Region " Age Corrected Normalization "

        ' Age-corrected shift follows the same six-column rule as the shift row, reading
        ' Corrected(rb) with per-column state flags.
        If ViewAgeCorrectedState Then

            Dim rb As Short
            For rb = 1 To AgeCorrectedColumns Step 1

                ' Must list the same constants as the Select below, or a matching cell receives no
                ' text.
                If rb = CorrectedLeft2K Or rb = CorrectedLeft3K Or rb = CorrectedLeft4K Or _
                rb = CorrectedRight2K Or rb = CorrectedRight3K Or rb = CorrectedRight4K Then

                    Select Case rb
                        Case CorrectedLeft2K
                            PrintCell(AgeCorrectedLeft2KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case CorrectedLeft3K
                            PrintCell(AgeCorrectedLeft3KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case CorrectedLeft4K
                            PrintCell(AgeCorrectedLeft4KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case CorrectedRight2K
                            PrintCell(AgeCorrectedRight2KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case CorrectedRight3K
                            PrintCell(AgeCorrectedRight3KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case CorrectedRight4K
                            PrintCell(AgeCorrectedRight4KDataState, Corrected(rb), AgeCorrectedLabel(rb))
                        Case Else
                    End Select

                Else
                    ' Non-shift columns are blanked here to keep the age-corrected row aligned
                    ' with the shift row's empty cells.
                    AgeCorrectedLabel(rb).Text = ""
                End If

            Next rb

        End If

#End Region

#Region " Age Correction Values "
        ' Age-correction values are passed to PrintCell with a constant True state, so they never
        ' depend on per-column data flags.
        If ViewAgeCorrectionValuesState Then
            Dim rb As Short
            ' rb is declared separately in this region's If block, so it does not clash with the
            ' rb in the age-corrected region.
            For rb = 1 To CurrentAgeCorrectionValuesColumns Step 1

                If rb = AgeCorrectionValuesLeft2K Or rb = AgeCorrectionValuesLeft3K Or rb = AgeCorrectionValuesLeft4K Or _
                rb = AgeCorrectionValuesRight2K Or rb = AgeCorrectionValuesRight3K Or rb = AgeCorrectionValuesRight4K Then

                    ' Left and right ears read the same CurrentAgeCorrection entries: 1 for 2K, 2
                    ' for 3K and 3 for 4K. For example, both AgeCorrectionValuesLeft3K and
                    ' AgeCorrectionValuesRight3K show CurrentAgeCorrection(2).
                    Select Case rb
                        Case AgeCorrectionValuesLeft2K
                            PrintCell(True, CurrentAgeCorrection(1), CurrentAgeCorrectionValueLabel(rb))
                        Case AgeCorrectionValuesLeft3K
                            PrintCell(True, CurrentAgeCorrection(2), CurrentAgeCorrectionValueLabel(rb))
                        Case AgeCorrectionValuesLeft4K
                            PrintCell(True, CurrentAgeCorrection(3), CurrentAgeCorrectionValueLabel(rb))
                        Case AgeCorrectionValuesRight2K
                            PrintCell(True, CurrentAgeCorrection(1), CurrentAgeCorrectionValueLabel(rb))
                        Case AgeCorrectionValuesRight3K
                            PrintCell(True, CurrentAgeCorrection(2), CurrentAgeCorrectionValueLabel(rb))
                        Case AgeCorrectionValuesRight4K
                            PrintCell(True, CurrentAgeCorrection(3), CurrentAgeCorrectionValueLabel(rb))
                        Case Else
                    End Select

                Else
                    CurrentAgeCorrectionValueLabel(rb).Text = ""
                End If

            Next rb
            ' Baseline age-correction values are written only when both this section and the
            ' baseline row are visible.
            If ViewBaselineState Then
                ' The loop reuses rb and its column constants from the current-value loop, but
                ' runs to BaselineAgeCorrectionValuesColumns.
                For rb = 1 To BaselineAgeCorrectionValuesColumns Step 1

                    If rb = AgeCorrectionValuesLeft2K Or rb = AgeCorrectionValuesLeft3K Or rb = AgeCorrectionValuesLeft4K Or _
                    rb = AgeCorrectionValuesRight2K Or rb = AgeCorrectionValuesRight3K Or rb = AgeCorrectionValuesRight4K Then

                        ' Unlike the current row, the baseline corrections come from separate
                        ' per-ear arrays. LeftBaselineAgeCorrection and RightBaselineAgeCorrection
                        ' each hold 2K, 3K and 4K at indexes 1 to 3.
                        Select Case rb
                            Case AgeCorrectionValuesLeft2K
                                PrintCell(True, LeftBaselineAgeCorrection(1), BaselineAgeCorrectionValueLabel(rb))
                            Case AgeCorrectionValuesLeft3K
                                PrintCell(True, LeftBaselineAgeCorrection(2), BaselineAgeCorrectionValueLabel(rb))
                            Case AgeCorrectionValuesLeft4K
                                PrintCell(True, LeftBaselineAgeCorrection(3), BaselineAgeCorrectionValueLabel(rb))
                            Case AgeCorrectionValuesRight2K
                                PrintCell(True, RightBaselineAgeCorrection(1), BaselineAgeCorrectionValueLabel(rb))
                            Case AgeCorrectionValuesRight3K
                                PrintCell(True, RightBaselineAgeCorrection(2), BaselineAgeCorrectionValueLabel(rb))
                            Case AgeCorrectionValuesRight4K
                                PrintCell(True, RightBaselineAgeCorrection(3), BaselineAgeCorrectionValueLabel(rb))
                            Case Else
                        End Select

                    Else
                        BaselineAgeCorrectionValueLabel(rb).Text = ""
                    End If

                Next rb

            End If

        End If

#End Region

#Region " STS Normalization "

        ' STS cells go through PrintDecimalCell rather than PrintCell, one call per ear, each with
        ' its own data-state flag.
        If ViewSTSState Then

            PrintDecimalCell(STSLeftDataState, STS(STSLeft), STSLabel(STSLeft))
            PrintDecimalCell(STSRightDataState, STS(STSRight), STSLabel(STSRight))

        End If

#End Region

#Region " Age Corrected STS Normalization "

        ' Age-corrected STS uses the same two-cell, per-ear layout as the plain STS row.
        If ViewAgeCorrectedSTSState Then

            PrintDecimalCell(AgeCorrectedSTSLeftDataState, AgeCorrectedSTS(AgeCorrectedSTSLeft), AgeCorrectedSTSLabel(AgeCorrectedSTSLeft))
            PrintDecimalCell(AgeCorrectedSTSRightDataState, AgeCorrectedSTS(AgeCorrectedSTSRight), AgeCorrectedSTSLabel(AgeCorrectedSTSRight))


        End If

#End Region

#Region " Average HL Display "

        ' Each ear's average-HL cell holds either a computed number or one of two fixed messages,
        ' decided separately for left and right.
        If ViewAverageHLState Then

            ' Any of the ear's 2K, 3K or 4K current values equal to 100 replaces the numeric
            ' average with a message. One such value is enough to take this branch.
            If Current(CurrentLeft2KData) = 100 Or Current(CurrentLeft3KData) = 100 Or Current(CurrentLeft4KData) = 100 Then
                ' Among those cases, a missing data state on any of the three frequencies gives
                ' "Insufficient Data". Only when all three states are True does the cell read
                ' "Contact Prof. Supv.".
                If CurrentLeft2KDataState = False Or CurrentLeft3KDataState = False Or CurrentLeft4KDataState = False Then
                    AverageHearingLabel(AverageHLLeft).Text = "Insufficient Data"
                Else
                    AverageHearingLabel(AverageHLLeft).Text = "Contact Prof. Supv."
                End If
            Else
                ' Convert.ToInt16 rounds to the nearest whole number with ties going to the even
                ' value, so 12.5 shows as 12 and 13.5 as 14. A value outside the Short range
                ' throws OverflowException.
                PrintCell(AverageHLLeftData, Convert.ToInt16(AverageHL(AverageHLLeft)), AverageHearingLabel(AverageHLLeft))
            End If
            ' The right ear repeats the left-ear test using its own 2K, 3K and 4K values and state
            ' flags.
            If Current(CurrentRight2KData) = 100 Or Current(CurrentRight3KData) = 100 Or Current(CurrentRight4KData) = 100 Then
                If CurrentRight2KDataState = False Or CurrentRight3KDataState = False Or CurrentRight4KDataState = False Then
                    AverageHearingLabel(AverageHLRight).Text = "Insufficient Data"
                Else
                    AverageHearingLabel(AverageHLRight).Text = "Contact Prof. Supv."
                End If
            Else
                PrintCell(AverageHLRightData, Convert.ToInt16(AverageHL(AverageHLRight)), AverageHearingLabel(AverageHLRight))
            End If

        End If

#End Region

#Region " Clean Up "

        ' Selecting a tally-table header label moves focus to the column for HL.
        If Not IsNothing(HL) Then
            ' The index is HL / 5 + 3, where "/" is floating-point division, so HL = 25 gives 25 /
            ' 5 + 3 = 8. A value of HL that is not a multiple of 5 yields a fractional index,
            ' which is rounded when it is used to index the array.
            If Not IsNothing(TallyTableHeaderLabel(HL / 5 + 3)) Then
                TallyTableHeaderLabel(HL / 5 + 3).Select()
            End If
        End If

        ' Save is enabled exactly when CaseEdited is True, so each redraw brings the menu back in
        ' line with the edit flag.
        If CaseEdited = True Then

            Menu_File_Save.Enabled = True

        Else

            Menu_File_Save.Enabled = False

        End If

#End Region

        ' Colouring runs after all text is written. Select_Current runs after Highlight_Cells, so
        ' whatever it sets on the current cell is applied last and is not overwritten by the
        ' un-highlight pass. Adjust_Banners runs last of all.
        Highlight_Cells()
        Select_Current(CurrentCell)
        Adjust_Banners()

    End Sub

    ''' <summary>
    ''' For each section button, a checked state paints that section's labels with Highlighter and
    ''' an unchecked state restores the normal colours. Each button is handled independently, so
    ''' several sections can be highlighted at once.
    ''' </summary>
    Private Sub Highlight_Cells()

        ' Every button is checked for Nothing before reading Checked, so a section whose button
        ' has not been created is skipped rather than raising an exception.
        If Not IsNothing(FrequencyButton) Then
            If FrequencyButton.Checked Then
                Highlight_Frequency()
            Else
                Un_Highlight_Frequency()
            End If
        End If

        If Not IsNothing(CurrentButton) Then
            If CurrentButton.Checked Then
                Highlight_Current()
            Else
                Un_Highlight_Current()
            End If
        End If

        If Not IsNothing(CurrentAgeCorrectionValueButton) Then
            If CurrentAgeCorrectionValueButton.Checked Then
                Highlight_CurrentAgeCorrectionValue()
            Else
                Un_Highlight_CurrentAgeCorrectionValue()
            End If
        End If

        If Not IsNothing(BaselineButton) Then
            If BaselineButton.Checked Then
                Highlight_Baseline()
            Else
                Un_Highlight_Baseline()
            End If
        End If

        If Not IsNothing(BaselineAgeCorrectionValueButton) Then
            If BaselineAgeCorrectionValueButton.Checked Then
                Highlight_Baseline_AgeCorrections()
            Else
                Un_Highlight_Baseline_AgeCorrections()
            End If
        End If

        If Not IsNothing(ShiftButton) Then
            If ShiftButton.Checked Then
                Highlight_Shift()
            Else
                Un_Highlight_Shift()
            End If
        End If

        If Not IsNothing(STSButton) Then
            If STSButton.Checked Then
                Highlight_STS()
            Else
                Un_Highlight_STS()
            End If
        End If

        If Not IsNothing(AverageHearingButton) Then
            If AverageHearingButton.Checked Then
                Highlight_AverageHL()
            Else
                Un_Highlight_AverageHL()
            End If
        End If

        If Not IsNothing(AgeCorrectedButton) Then
            If AgeCorrectedButton.Checked Then
                Highlight_AgeCorrectedShift()
            Else
                Un_Highlight_AgeCorrectedShift()
            End If
        End If

        If Not IsNothing(AgeCorrectedSTSButton) Then
            If AgeCorrectedSTSButton.Checked Then
                Highlight_AgeCorrectedSTS()
            Else
                Un_Highlight_AgeCorrectedSTS()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Paints the frequency header labels with the Highlighter background colour.
    ''' </summary>
    Private Sub Highlight_Frequency()

        Dim db As Short
        ' Highlight loops run from 1 to the upper bound minus one. For example, with an upper
        ' bound of 11 this covers labels 1 to 10, so index 0 and the last element keep their
        ' colours.
        For db = 1 To (FrequencyLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(FrequencyLabel(db)) Then
                FrequencyLabel(db).BackColor = Highlighter
            End If

        Next db

    End Sub

    ''' <summary>
    ''' Paints every current-row label with Highlighter and HighlighterFontColor. When the selected
    ''' cell is a split 1K half, both halves are then repainted with that ear's selected colour.
    ''' </summary>
    Private Sub Highlight_Current()

        Dim db As Short
        For db = 1 To (CurrentLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(CurrentLabel(db)) Then

                CurrentLabel(db).BackColor = Highlighter
                CurrentLabel(db).ForeColor = HighlighterFontColor

                ' Only the iteration for the selected cell applies the split colouring. It colours
                ' both halves of the pair at once, whichever half is CurrentCell.
                If db = CurrentCell Then

                    ' The left split pair takes LeftCellSelectedColor but keeps the highlighter
                    ' font colour, so its text style matches the rest of the highlighted row.
                    If SplitLeft = True And (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight) Then

                        CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
                        CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor

                        CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = HighlighterFontColor
                        CurrentLabel(CurrentLeft1KSplitRight).ForeColor = HighlighterFontColor

                    End If

                    ' The right split pair gets the same treatment with RightCellSelectedColor.
                    If SplitRight = True And (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight) Then

                        CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
                        CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor

                        CurrentLabel(CurrentRight1KSplitLeft).ForeColor = HighlighterFontColor
                        CurrentLabel(CurrentRight1KSplitRight).ForeColor = HighlighterFontColor

                    End If
                End If
            End If
        Next db

    End Sub

    ''' <summary>
    ''' In the age-correction value row, columns 2 to 4 and 7 to 9 (the two ears' 2K, 3K and 4K
    ''' cells) are highlighted. Columns 1, 5, 6 and 10 stay shaded out.
    ''' </summary>
    Private Sub Highlight_CurrentAgeCorrectionValue()

        Dim db As Short
        For db = 1 To (CurrentAgeCorrectionValueLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(CurrentAgeCorrectionValueLabel(db)) Then

                Select Case db
                    ' These fixed indexes follow the ten-column layout the other rows use. If the
                    ' column layout changes, these lists must change with it.
                    Case 2, 3, 4, 7, 8, 9
                        CurrentAgeCorrectionValueLabel(db).BackColor = Highlighter
                    Case 1, 5, 6, 10
                        CurrentAgeCorrectionValueLabel(db).BackColor = ShadedOutColor
                End Select

            End If
        Next db

    End Sub

    ''' <summary>
    ''' Baseline highlighting covers every baseline label in range, with no shaded-out columns,
    ''' matching the baseline row where every column can hold a value.
    ''' </summary>
    Private Sub Highlight_Baseline()

        Dim db As Short
        For db = 1 To (BaselineLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(BaselineLabel(db)) Then
                BaselineLabel(db).BackColor = Highlighter
            End If

        Next db

    End Sub

    ''' <summary>
    ''' Uses the same 2,3,4 / 7,8,9 split as the current age-correction row, with shaded cells kept
    ''' shaded whether highlighted or not.
    ''' </summary>
    Private Sub Highlight_Baseline_AgeCorrections()

        Dim db As Short
        For db = 1 To (BaselineAgeCorrectionValueLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(BaselineAgeCorrectionValueLabel(db)) Then

                Select Case db
                    Case 2, 3, 4, 7, 8, 9
                        BaselineAgeCorrectionValueLabel(db).BackColor = Highlighter
                    Case 1, 5, 6, 10
                        BaselineAgeCorrectionValueLabel(db).BackColor = ShadedOutColor
                End Select

            End If
        Next db

    End Sub

    ''' <summary>
    ''' Shift highlighting marks the six cells Re_Display fills and leaves the blanked columns in
    ''' ShadedOutColor.
    ''' </summary>
    Private Sub Highlight_Shift()

        Dim db As Short
        For db = 1 To (ShiftLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(ShiftLabel(db)) Then

                Select Case db
                    Case 2, 3, 4, 7, 8, 9
                        ShiftLabel(db).BackColor = Highlighter
                    Case 1, 5, 6, 10
                        ShiftLabel(db).BackColor = ShadedOutColor
                End Select

            End If
        Next db

    End Sub

    ''' <summary>
    ''' The STS row has six cells. Only 2 and 5 are highlighted, which are presumably the per-ear
    ''' value cells, and 1, 3, 4 and 6 are shaded out.
    ''' </summary>
    Private Sub Highlight_STS()

        Dim db As Short
        For db = 1 To (STSLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(STSLabel(db)) Then

                Select Case db
                    ' The shaded cells get ShadedOutColor on every highlight pass, so they never
                    ' take on the highlight colour.
                    Case 1, 3, 4, 6
                        STSLabel(db).BackColor = ShadedOutColor
                    Case 2, 5
                        STSLabel(db).BackColor = Highlighter
                End Select

            End If
        Next db


    End Sub

    ''' <summary>
    ''' Average HL uses the same six-cell pattern as STS, with cells 2 and 5 highlighted.
    ''' </summary>
    Private Sub Highlight_AverageHL()

        Dim db As Short
        For db = 1 To (AverageHearingLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(AverageHearingLabel(db)) Then

                Select Case db
                    Case 1, 3, 4, 6
                        AverageHearingLabel(db).BackColor = ShadedOutColor
                    Case 2, 5
                        AverageHearingLabel(db).BackColor = Highlighter
                End Select

            End If
        Next db


    End Sub

    ''' <summary>
    ''' Age-corrected shift highlighting uses the same ten-column pattern as the shift row.
    ''' </summary>
    Private Sub Highlight_AgeCorrectedShift()

        Dim db As Short
        For db = 1 To (AgeCorrectedLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(AgeCorrectedLabel(db)) Then

                Select Case db
                    Case 2, 3, 4, 7, 8, 9
                        AgeCorrectedLabel(db).BackColor = Highlighter
                    Case 1, 5, 6, 10
                        AgeCorrectedLabel(db).BackColor = ShadedOutColor
                End Select

            End If
        Next db


    End Sub

    ''' <summary>
    ''' Age-corrected STS highlighting uses the same six-cell pattern as the STS row.
    ''' </summary>
    Private Sub Highlight_AgeCorrectedSTS()

        Dim db As Short
        For db = 1 To (AgeCorrectedSTSLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(AgeCorrectedSTSLabel(db)) Then

                Select Case db
                    Case 1, 3, 4, 6
                        AgeCorrectedSTSLabel(db).BackColor = ShadedOutColor
                    Case 2, 5
                        AgeCorrectedSTSLabel(db).BackColor = Highlighter
                End Select

            End If
        Next db


    End Sub

    ''' <summary>
    ''' Returns frequency labels to CellColor. It walks the same index range as Highlight_Frequency,
    ''' so each label one routine changes is one the other restores.
    ''' </summary>
    Private Sub Un_Highlight_Frequency()

        Dim db As Short
        For db = 1 To (FrequencyLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(FrequencyLabel(db)) Then
                FrequencyLabel(db).BackColor = CellColor
            End If

        Next db

    End Sub

    ''' <summary>
    ''' Restores CellColor and CellFontColor on every current-row label except the selected one. A
    ''' selected split 1K pair is repainted with its ear's selected background and font colours.
    ''' </summary>
    Private Sub Un_Highlight_Current()

        Dim db As Short
        For db = 1 To (CurrentLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(CurrentLabel(db)) Then

                ' When the selected cell is not a split half, neither inner If matches and its
                ' colours are left as they are, so the selection colouring set elsewhere survives.
                If db = CurrentCell Then
                    If SplitLeft = True And (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight) Then

                        CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
                        CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor

                        CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
                        CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor

                    End If

                    If SplitRight = True And (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight) Then

                        CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
                        CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor

                        CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
                        CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor

                    End If
                Else
                    ' Non-selected cells get both background and font reset, undoing both
                    ' properties that Highlight_Current changes.
                    CurrentLabel(db).BackColor = CellColor
                    CurrentLabel(db).ForeColor = CellFontColor
                End If
            End If

        Next db

    End Sub

    ''' <summary>
    ''' Resets only the six value columns to CellColor. The four shaded columns are reassigned
    ''' ShadedOutColor, so they look the same in both states.
    ''' </summary>
    Private Sub Un_Highlight_CurrentAgeCorrectionValue()

        Dim db As Short
        For db = 1 To (CurrentAgeCorrectionValueLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(CurrentAgeCorrectionValueLabel(db)) Then
                Select Case db
                    Case 2, 3, 4, 7, 8, 9
                        CurrentAgeCorrectionValueLabel(db).BackColor = CellColor
                    Case 1, 5, 6, 10
                        CurrentAgeCorrectionValueLabel(db).BackColor = ShadedOutColor
                End Select

            End If

        Next db

    End Sub

    ''' <summary>
    ''' Baseline labels go back to CellColor over the same range Highlight_Baseline paints. Font
    ''' colour is not touched because highlighting never changes it.
    ''' </summary>
    Private Sub Un_Highlight_Baseline()

        Dim db As Short
        For db = 1 To (BaselineLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(BaselineLabel(db)) Then
                BaselineLabel(db).BackColor = CellColor
            End If

        Next db

    End Sub

    ''' <summary>
    ''' Mirrors Highlight_Baseline_AgeCorrections, swapping Highlighter for CellColor on columns 2
    ''' to 4 and 7 to 9.
    ''' </summary>
    Private Sub Un_Highlight_Baseline_AgeCorrections()

        Dim db As Short
        For db = 1 To (BaselineAgeCorrectionValueLabel.GetUpperBound(0) - 1) Step 1

            If Not IsNothing(BaselineAgeCorrectionValueLabel(db)) Then

                Select Case db
                    Case 2, 3, 4, 7, 8, 9
                        BaselineAgeCorrectionValueLabel(db).BackColor = CellColor
                    Case 1, 5, 6, 10
                        BaselineAgeCorrectionValueLabel(db).BackColor = ShadedOutColor
                End Select

            End If
        Next db

    End Sub

#End Region

End Class
