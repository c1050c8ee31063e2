' Builds the tally table of dB HL columns with Yes and No rows, tears down and rebuilds the
' optional rows beneath the table, maps audiogram cell positions to data slots, stores each newly
' entered hearing level and recalculates shift, age-corrected, STS and average hearing values.
' Re_Draw_Rows drives layout: it disposes every row, then rebuilds those whose view flag is set,
' starting three cell heights below the table top. IndexCurrentCells must run whenever SplitLeft
' or SplitRight changes, because Update_Current compares CurrentCell with the indices it computes
' and highlights CurrentLabel entries by them. Re_Calculate reads the Current and Baseline arrays
' and their data-state flags, and writes Shift, Corrected, STS, AgeCorrectedSTS and AverageHL
' together with their flags.
#Region " Imports "

Imports System.IO.Ports
Imports System.Drawing.Printing

#End Region

Partial Public Class MainForm
    Inherits Form

#Region " Support Routines "

#Region " Table & Labels "

    ''' <summary>
    ''' Builds a frame holding a fixed column of row titles and a scrolling panel of
    ''' TallyTableColumns data columns, each with a dB HL header, a Yes cell and a No cell. Index 0
    ''' of TallyTableHeaderLabel, TallyTableYesLabel and TallyTableNoLabel is the fixed title label
    ''' in the frame, and indices 1 to TallyTableColumns sit in the scrolling panel, so each array
    ''' must hold at least TallyTableColumns + 1 entries.
    ''' </summary>
    Private Sub Build_Tally_Table(ByVal Left As Short, ByVal Top As Short)
        Dim Column As Int32
        Dim CellLeft As Integer = Left
        ' Column headers start at HLMin and rise by 5 dB per column; with HLMin = -10 they read
        ' -10, -5, 0, 5 and so on.
        Dim Value As Int32 = HLMin

        TallyTableFrame = New Panel
        ' The frame starts half a cell below Top, leaving a gap between the row above and the
        ' table.
        TallyTableFrame.Location = New Point(CellLeft, CInt(Top + 0.5 * CellHeight))
        Me.Controls.Add(TallyTableFrame)
        TallyTableFrame.BorderStyle = BorderStyle.None
        TallyTableFrame.Width = Table.Width
        TallyTableFrame.Height = CInt(3.6 * CellHeight)
        ' Kept hidden while labels are added and Update_Tally fills them; it is shown only at the
        ' end of this routine.
        TallyTableFrame.Visible = False

        TallyTableCells = New Panel
        ' The scrolling panel starts to the right of the title column, so only the data columns
        ' scroll while the YES and No titles stay in view.
        TallyTableCells.Location = New Point(HeaderCellWidth, 0)
        TallyTableFrame.Controls.Add(TallyTableCells)
        TallyTableCells.BorderStyle = BorderStyle.Fixed3D
        TallyTableCells.Width = TallyTableFrame.Width - HeaderCellWidth
        ' The 0.6 of a cell beyond the three label rows leaves room inside the AutoScroll panel
        ' when the columns are wider than the panel.
        TallyTableCells.Height = CInt(3.6 * CellHeight)
        TallyTableCells.AutoScroll = True

        ' Build the top horizontal header labels
        TallyTableHeaderLabel(0) = New Label
        TallyTableFrame.Controls.Add(TallyTableHeaderLabel(0))
        With TallyTableHeaderLabel(0)
            .Location = New Point(0, 0)
            .Width = HeaderCellWidth
            .Height = CellHeight
            .BackColor = SideHeaderColor
            .ForeColor = SideHeaderFontColor
            .BorderStyle = BorderStyle.Fixed3D
            .Font = MenuFont
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            .Visible = True
            .Text = "dB HL"
            .ContextMenu = TallyTableContextMenu
        End With

        ' Positions restart at 0 because these labels are placed in the scrolling panel, whose
        ' coordinates begin at its own left edge.
        CellLeft = 0
        For Column = 1 To TallyTableColumns
            TallyTableHeaderLabel(Column) = New Label
            TallyTableHeaderLabel(Column).Location = New Point(CellLeft, 0)
            TallyTableCells.Controls.Add(TallyTableHeaderLabel(Column))
            With TallyTableHeaderLabel(Column)
                ' Each data column is 14/12 of DataCellWidth, so 70 pixels when DataCellWidth is
                ' 60; CInt rounds any fractional result.
                .Width = CInt(DataCellWidth * 14 / 12)
                .Height = CellHeight
                .BackColor = TallyHeaderColor
                .ForeColor = TallyHeaderFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                ' This assignment overrides the DataCellFont set a few lines above, so headers end
                ' up in TallyHeaderFont.
                .Font = TallyHeaderFont
                .Text = CStr(Value)
                .Tag = 0
                .ContextMenu = TallyTableContextMenu
            End With
            CellLeft = CellLeft + TallyTableHeaderLabel(Column).Width
            Value = Value + 5
        Next Column

        ' Build the top horizontal Yes header labels
        TallyTableYesLabel(0) = New Label
        TallyTableFrame.Controls.Add(TallyTableYesLabel(0))
        ' Only the fixed YES title label gets a click handler in this routine; the Yes data cells
        ' get none here.
        AddHandler TallyTableYesLabel(0).Click, AddressOf TallyTableYesLabel_MouseClick
        With TallyTableYesLabel(0)
            .Location = New Point(0, CellHeight)
            .Width = HeaderCellWidth
            .Height = CellHeight
            .BackColor = SideHeaderColor
            .ForeColor = SideHeaderFontColor
            .BorderStyle = BorderStyle.Fixed3D
            .Font = MenuFont
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            .Visible = True
            .Text = "YES"
            .ContextMenu = TallyTableContextMenu
        End With

        CellLeft = 0
        For Column = 1 To TallyTableColumns
            TallyTableYesLabel(Column) = New Label
            ' The Yes row sits one CellHeight below the headers, and the No row below sits at
            ' twice CellHeight.
            TallyTableYesLabel(Column).Location = New Point(CellLeft, CellHeight)
            TallyTableCells.Controls.Add(TallyTableYesLabel(Column))
            With TallyTableYesLabel(Column)
                TallyTableYesLabel(Column).Width = CInt(DataCellWidth * 14 / 12)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = TallyFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                .Text = ""
                .Tag = 0
                .ContextMenu = TallyTableContextMenu
                ' The whole Yes row takes Highlighter as background when TallyTableYesHighlighted
                ' is set, otherwise CellColor; the cells start empty for Update_Tally to fill.
                If TallyTableYesHighlighted = True Then .BackColor = Highlighter Else .BackColor = CellColor
            End With
            CellLeft = CellLeft + TallyTableYesLabel(Column).Width
        Next Column

        ' Build the top horizontal No header labels
        TallyTableNoLabel(0) = New Label
        TallyTableFrame.Controls.Add(TallyTableNoLabel(0))
        AddHandler TallyTableNoLabel(0).Click, AddressOf TallyTableNoLabel_MouseClick
        With TallyTableNoLabel(0)
            .Location = New Point(0, CellHeight * 2)
            .Width = HeaderCellWidth
            .Height = CellHeight
            .BackColor = SideHeaderColor
            .ForeColor = SideHeaderFontColor
            .BorderStyle = BorderStyle.Fixed3D
            .Font = MenuFont
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            .Visible = True
            .Text = "No"
            .ContextMenu = TallyTableContextMenu
        End With

        CellLeft = 0
        For Column = 1 To TallyTableColumns
            TallyTableNoLabel(Column) = New Label
            TallyTableNoLabel(Column).Location = New Point(CellLeft, CellHeight * 2)
            TallyTableCells.Controls.Add(TallyTableNoLabel(Column))
            With TallyTableNoLabel(Column)
                TallyTableNoLabel(Column).Width = CInt(DataCellWidth * 14 / 12)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = TallyFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                .Text = ""
                .Tag = 0
                .ContextMenu = TallyTableContextMenu
                ' Same rule as the Yes row, driven by TallyTableNoHighlighted.
                If TallyTableNoHighlighted = True Then .BackColor = Highlighter Else .BackColor = CellColor
            End With
            CellLeft = CellLeft + TallyTableNoLabel(Column).Width
        Next Column

        ' Update_Tally runs only after every label exists, so it can write into all Yes and No
        ' cells before the frame is shown.
        Update_Tally()
        TallyTableFrame.Visible = True
    End Sub

    ''' <summary>
    ''' Disposes every tally label, including the index-0 titles, and then the frame, whose disposal
    ''' also disposes its child controls such as the scrolling panel. The Nothing checks let it run
    ''' before the table was ever built, as Re_Draw_Rows calls it unconditionally. The arrays and
    ''' TallyTableFrame keep their references to the disposed controls until Build_Tally_Table
    ''' assigns new ones.
    ''' </summary>
    Private Sub Destroy_TallyTable()
        Dim Column As Short

        For Column = 0 To TallyTableColumns
            If Not IsNothing(TallyTableHeaderLabel(Column)) Then TallyTableHeaderLabel(Column).Dispose()
            If Not IsNothing(TallyTableYesLabel(Column)) Then TallyTableYesLabel(Column).Dispose()
            If Not IsNothing(TallyTableNoLabel(Column)) Then TallyTableNoLabel(Column).Dispose()
        Next
        If Not IsNothing(TallyTableFrame) Then TallyTableFrame.Dispose()
    End Sub

#End Region


#Region " Draw & Redraw "

    ''' <summary>
    ''' Rebuilds the stack of optional rows beneath the table so it matches the current View...State
    ''' flags. Every row is destroyed first, whether shown or not, so a row switched off disappears
    ''' and a row switched on is not built on top of an old copy.
    ''' </summary>
    Private Sub Re_Draw_Rows()

        ' Destroy each row, if it exists

        Destroy_Baseline_Row()
        Destroy_Shift_Row()
        Destroy_STS_Row()
        Destroy_Average_Hearing_Row()
        Destroy_AgeCorrected_Row()
        Destroy_Age_Corrected_STS_Row()
        Destroy_Current_Age_Correction_Values_Row()
        Destroy_Baseline_Age_Correction_Values_Row()
        ' Building then starts at BottomRow, three cell heights below Table.Top, and runs in the
        ' fixed order of the If statements below, with the tally table last; the baseline
        ' age-correction row needs both ViewAgeCorrectionValuesState and ViewBaselineState, and
        ' Re_Display runs only after all rows exist.
        Destroy_TallyTable()

        ' Re-Draw each row in turn - By rows starting at the third visible (not used) and sequenced 
        ' by the value assigned when opened

        BottomRow = Table.Top + 3 * CellHeight

        ' Draw the Current Ages Ref level Correction Row
        If ViewAgeCorrectionValuesState Then Build_Current_Age_Correction_Values_Row(Table.Left, BottomRow)

        ' Draw the Baseline Row
        If ViewBaselineState Then Build_Baseline_Row(Table.Left, BottomRow)

        ' Draw the Base Ages Ref level Correction Row
        If ViewAgeCorrectionValuesState And ViewBaselineState Then Build_Baseline_Age_Correction_Values_Row(Table.Left, BottomRow)

        ' Draw the Shift Row
        If ViewShiftState Then Build_Shift_Row(Table.Left, BottomRow)

        ' Draw the Base STS Rows
        If ViewSTSState Then Build_STS_Row(Table.Left, BottomRow)

        ' Draw the Average Hearing Loss Row
        If ViewAverageHLState Then Build_Average_Hearing_Row(Table.Left, BottomRow)

        ' Draw the AgeCorrected Row
        If ViewAgeCorrectedState Then Build_AgeCorrected_Row(Table.Left, BottomRow)

        '  Draw the Age Corrected STS Rows
        If ViewAgeCorrectedSTSState Then Build_Age_Corrected_STS_Row(Table.Left, BottomRow)

        ' Draw the Tally Table
        If ViewTallyTableState Then Build_Tally_Table(Table.Left, BottomRow)

        ' Display current data on top of the rows
        Re_Display()
    End Sub

    ''' <summary>
    ''' Computes the CurrentLabel index of each audiogram cell for both ears. A split 1K column
    ''' occupies two cells, so SplitLeft moves every later cell one place right and SplitRight does
    ''' the same from the right 1K pair on. With neither split, left runs 1 to 7 (500 Hz to 8K) and
    ''' right 8 to 14; with both, the left 1K pair is 2 and 3, Left8K is 8, the right 1K pair is 10
    ''' and 11 and Right8K is 16.
    ''' </summary>
    Private Sub IndexCurrentCells()
        Dim SplitLeftValue As Short = 0
        Dim SplitRightValue As Short = 0

        ' Transfers currently selected left and right average spilt frequency to current arrays 

        If SplitLeft Then SplitLeftValue = 1 Else SplitLeftValue = 0
        If SplitRight Then SplitRightValue = 1 Else SplitRightValue = 0

        CurrentLeft500 = 1
        CurrentLeft1K = 2
        ' Without a left split, CurrentLeft1K, CurrentLeft1KSplitLeft and CurrentLeft1KSplitRight
        ' all equal 2 and name the same cell.
        CurrentLeft1KSplitLeft = 2
        CurrentLeft1KSplitRight = (2 + SplitLeftValue)
        CurrentLeft2K = (3 + SplitLeftValue)
        CurrentLeft3K = (4 + SplitLeftValue)
        CurrentLeft4K = (5 + SplitLeftValue)
        CurrentLeft6K = (6 + SplitLeftValue)
        CurrentLeft8K = (7 + SplitLeftValue)

        ' Right-ear indices include the left offset, since a left split adds a cell before them;
        ' with SplitLeft alone, Right500 is 9 and Right8K is 15.
        CurrentRight500 = (8 + SplitLeftValue)
        CurrentRight1K = (9 + SplitLeftValue)
        CurrentRight1KSplitLeft = (9 + SplitLeftValue)
        CurrentRight1KSplitRight = (9 + SplitLeftValue + SplitRightValue)
        CurrentRight2K = (10 + SplitLeftValue + SplitRightValue)
        CurrentRight3K = (11 + SplitLeftValue + SplitRightValue)
        CurrentRight4K = (12 + SplitLeftValue + SplitRightValue)
        CurrentRight6K = (13 + SplitLeftValue + SplitRightValue)
        CurrentRight8K = (14 + SplitLeftValue + SplitRightValue)

    End Sub

    ''' <summary>
    ''' Resets every frequency label and every existing current-row label to the plain cell colors,
    ''' removing any selection highlight before a new cell is marked.
    ''' </summary>
    Private Sub Update_Cells()
        Dim Index As Integer
        For Index = 1 To FrequencyColumns
            FrequencyLabel(Index).BackColor = CellColor
            FrequencyLabel(Index).ForeColor = CellFontColor
        Next
        ' GetLength(0) - 1 is the last index of the zero-based array; index 0 is skipped and empty
        ' entries are passed over, so the loop fits whatever size the array has.
        For Index = 1 To CurrentLabel.GetLength(0) - 1
            If Not IsNothing(CurrentLabel(Index)) Then
                CurrentLabel(Index).BackColor = CellColor
                CurrentLabel(Index).ForeColor = CellFontColor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores HL for CurrentCell and highlights the cell. A split 1K cell takes two readings: the
    ''' first goes to the RightSide slot and sets the ...SplitRightState flag, the second goes to
    ''' the LeftSide slot only if within 5 dB of the first, and a third is rejected. Example: first
    ''' 20 dB, then 25 is accepted, while 26 triggers Retest_Error and clears that ear's audiogram.
    ''' </summary>
    Private Sub Update_Current()

        ' Checks to see if a value exists yet in either the split left or split right cells; if not displays 
        ' the most recent value, but if already has a value deletes both bar values and buzzes an error.
        ' Does not perform calculations or advance to next column

        If SplitLeft Then ' The highlighted selection is the Left Split Average Row
            ' Either of the two split cells feeds the same pair of slots, so it does not matter
            ' which of them is selected.
            If CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight Then
                ' Place Data
                If CurrentLeft1KDataSplitRightState Then
                    If CurrentLeft1KDataSplitLeftState Then
                        ' Buzz Error
                        OneK_Select_Error()
                    Else ' Can add another piece of data
                        ' Test Left split data to see if within 5 dB of first data point
                        If CurrentSplitLeft(RightSide) - HL > 5 Or HL - CurrentSplitLeft(RightSide) > 5 Then
                            ' Buzz error, retake bars
                            Retest_Error()
                            ' A difference of exactly 5 dB in either direction passes; this branch
                            ' does not exit, so the value storage and highlighting below still
                            ' run.
                            Clear_Left_Audiogram()
                        Else
                            CurrentSplitLeft(LeftSide) = HL
                            ' With both flags set the pair is complete, and any further entry on
                            ' this cell falls into OneK_Select_Error above.
                            CurrentLeft1KDataSplitLeftState = True
                        End If
                    End If
                Else ' Place data in spitRight data slot
                    ' The first reading of the pair always lands in the RightSide slot.
                    CurrentSplitLeft(RightSide) = HL
                    CurrentLeft1KDataSplitRightState = True
                End If
            End If
        Else ' Cannot use the 1K cell if split was not selected
            ' Without a left split the single 1K cell accepts no data; Exit Sub skips the
            ' right-ear check, storage and highlighting.
            If CurrentCell = CurrentLeft1K Then CCT1K_Error() : Exit Sub ' Buzz error
        End If

        If SplitRight Then ' The highlighted selection is the Right Split Average Row
            ' Mirrors the left-ear handling for the right 1K pair, using CurrentSplitRight and
            ' Clear_Right_Audiogram.
            If CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight Then
                ' Place Data
                If CurrentRight1KDataSplitRightState Then
                    If CurrentRight1KDataSplitLeftState Then
                        ' Buzz Error
                        OneK_Select_Error()
                    Else ' Can add another piece of data
                        ' Test Right split data to see if within 5 dB of first data point
                        If CurrentSplitRight(RightSide) - HL > 5 Or HL - CurrentSplitRight(RightSide) > 5 Then
                            ' Buzz error, retake bars
                            Retest_Error()
                            Clear_Right_Audiogram()
                        Else
                            CurrentSplitRight(LeftSide) = HL
                            CurrentRight1KDataSplitLeftState = True
                        End If
                    End If
                Else ' Place data in spitRight data slot
                    CurrentSplitRight(RightSide) = HL
                    CurrentRight1KDataSplitRightState = True
                End If
            End If
        Else ' Cannot use the 1K cell if split was not selected
            ' Same rejection as the left ear for an unsplit right 1K cell.
            If CurrentCell = CurrentRight1K Then CCT1K_Error() : Exit Sub ' Buzz error
        End If

        ' Place data in current cell and update data state variable
        Select Case CurrentCell
            ' Each Case matches a cell index from IndexCurrentCells but writes the value at the
            ' frequency's ...Data slot in Current, and sets the DataState flag that Re_Calculate
            ' checks before using it. The 1K cells match no Case, so their readings live only in
            ' CurrentSplitLeft and CurrentSplitRight.
            Case CurrentLeft500
                CurrentLeft500DataState = True
                Current(CurrentLeft500Data) = HL
            Case CurrentLeft2K
                CurrentLeft2KDataState = True
                Current(CurrentLeft2KData) = HL
            Case CurrentLeft3K
                CurrentLeft3KDataState = True
                Current(CurrentLeft3KData) = HL
            Case CurrentLeft4K
                CurrentLeft4KDataState = True
                Current(CurrentLeft4KData) = HL
            Case CurrentLeft6K
                CurrentLeft6KDataState = True
                Current(CurrentLeft6KData) = HL

            Case CurrentLeft8K
                CurrentLeft8KDataState = True
                Current(CurrentLeft8KData) = HL

            Case CurrentRight500
                CurrentRight500DataState = True
                Current(CurrentRight500Data) = HL

            Case CurrentRight2K
                CurrentRight2KDataState = True
                Current(CurrentRight2KData) = HL

            Case CurrentRight3K
                CurrentRight3KDataState = True
                Current(CurrentRight3KData) = HL

            Case CurrentRight4K
                CurrentRight4KDataState = True
                Current(CurrentRight4KData) = HL

            Case CurrentRight6K
                CurrentRight6KDataState = True
                Current(CurrentRight6KData) = HL

            Case CurrentRight8K
                CurrentRight8KDataState = True
                Current(CurrentRight8KData) = HL
        End Select

        ' Highlight current cell
        If SplitLeft And CurrentTag = Left1KColumn Then
            ' If current cell is the splitleft 1K cell highlight both split 1K cells
            CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
            ' Both split cells get the same colors so the pair reads as one selected column.
            CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor
            CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
            CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor
        ElseIf SplitRight And CurrentTag = Right1KColumn Then
            ' If current cell is the splitright 1K cell highlight both split 1K cells
            CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
            CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor
            CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
            CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor
        Else
            ' If not split 1K highlight individual cell
            If CurrentCell > CurrentLeft8K Then
                ' Every right-ear index is greater than CurrentLeft8K for any split setting, so
                ' this one comparison picks the ear's colors.
                CurrentLabel(CurrentCell).BackColor = RightCellSelectedColor
                CurrentLabel(CurrentCell).ForeColor = RightCellSelectedFontColor
            Else
                CurrentLabel(CurrentCell).BackColor = LeftCellSelectedColor
                CurrentLabel(CurrentCell).ForeColor = LeftCellSelectedFontColor
            End If
        End If

    End Sub

#End Region

#End Region

#Region " Calculate "

    ''' <summary>
    ''' Recomputes all derived values in dependency order: shifts first, then age-corrected values,
    ''' which require the matching shift flag, then STS and age-corrected STS, which need all of 2K,
    ''' 3K and 4K, and lastly average hearing level, which uses Current alone. Every output is
    ''' assigned in both branches, a missing input giving zero and a cleared flag, so no stale value
    ''' survives a recalculation.
    ''' </summary>
    Private Sub Re_Calculate()

        ' Calculate shift values

        ' Left 
        If CurrentLeft2KDataState And BaselineLeft2KDataState Then
            ' Shift is current minus baseline; current 35 and baseline 20 give 15, and a negative
            ' result means the current level is lower than the baseline.
            Shift(ShiftLeft2K) = Current(CurrentLeft2KData) - Baseline(BaselineLeft2K)
            ShiftLeft2KDataState = True
        Else
            Shift(ShiftLeft2K) = 0
            ShiftLeft2KDataState = False
        End If
        If CurrentLeft3KDataState And BaselineLeft3KDataState Then
            Shift(ShiftLeft3K) = Current(CurrentLeft3KData) - Baseline(BaselineLeft3K)
            ShiftLeft3KDataState = True
        Else
            Shift(ShiftLeft3K) = 0
            ShiftLeft3KDataState = False
        End If

        If CurrentLeft4KDataState And BaselineLeft4KDataState Then
            Shift(ShiftLeft4K) = Current(CurrentLeft4KData) - Baseline(BaselineLeft4K)
            ShiftLeft4KDataState = True
        Else
            Shift(ShiftLeft4K) = 0
            ShiftLeft4KDataState = False
        End If

        ' Right
        If CurrentRight2KDataState And BaselineRight2KDataState Then
            Shift(ShiftRight2K) = Current(CurrentRight2KData) - Baseline(BaselineRight2K)
            ShiftRight2KDataState = True
        Else
            Shift(ShiftRight2K) = 0
            ShiftRight2KDataState = False
        End If
        If CurrentRight3KDataState And BaselineRight3KDataState Then
            Shift(ShiftRight3K) = Current(CurrentRight3KData) - Baseline(BaselineRight3K)
            ShiftRight3KDataState = True
        Else
            Shift(ShiftRight3K) = 0
            ShiftRight3KDataState = False
        End If

        If CurrentRight4KDataState And BaselineRight4KDataState Then
            Shift(ShiftRight4K) = Current(CurrentRight4KData) - Baseline(BaselineRight4K)
            ShiftRight4KDataState = True
        Else
            Shift(ShiftRight4K) = 0
            ShiftRight4KDataState = False
        End If

        ' Calculate age corrected values
        ' Age correction is current age minus baseline
        ' Left
        If ShiftLeft2KDataState Then
            ' Subtracts each level's own age correction before taking the difference. Example:
            ' current 40 with correction 10 and baseline 25 with correction 5 give 30 - 20 = 10,
            ' against a raw shift of 15. CShort rounds halves to even and throws OverflowException
            ' outside the Short range.
            Corrected(CorrectedLeft2K) = CShort(Current(CurrentLeft2KData) - CurrentAgeCorrection(1) - (Baseline(BaselineLeft2K) - LeftBaselineAgeCorrection(1)))
            AgeCorrectedLeft2KDataState = True
        Else
            Corrected(CorrectedLeft2K) = 0
            AgeCorrectedLeft2KDataState = False
        End If

        If ShiftLeft3KDataState Then
            ' CurrentAgeCorrection uses entries 1 to 3 for the left ear's 2K, 3K and 4K, while
            ' LeftBaselineAgeCorrection uses its own 1 to 3.
            Corrected(CorrectedLeft3K) = CShort(Current(CurrentLeft3KData) - CurrentAgeCorrection(2) - (Baseline(BaselineLeft3K) - LeftBaselineAgeCorrection(2)))
            AgeCorrectedLeft3KDataState = True
        Else
            Corrected(CorrectedLeft3K) = 0
            AgeCorrectedLeft3KDataState = False
        End If

        If ShiftLeft4KDataState Then
            Corrected(CorrectedLeft4K) = CShort(Current(CurrentLeft4KData) - CurrentAgeCorrection(3) - (Baseline(BaselineLeft4K) - LeftBaselineAgeCorrection(3)))
            AgeCorrectedLeft4KDataState = True
        Else
            Corrected(CorrectedLeft4K) = 0
            AgeCorrectedLeft4KDataState = False
        End If

        ' Right
        If ShiftRight2KDataState Then
            ' The right ear reads CurrentAgeCorrection entries 4 to 6, paired with
            ' RightBaselineAgeCorrection entries 1 to 3.
            Corrected(CorrectedRight2K) = CShort(Current(CurrentRight2KData) - CurrentAgeCorrection(4) - (Baseline(BaselineRight2K) - RightBaselineAgeCorrection(1)))
            AgeCorrectedRight2KDataState = True
        Else
            Corrected(CorrectedRight2K) = 0
            AgeCorrectedRight2KDataState = False
        End If

        If ShiftRight3KDataState Then
            Corrected(CorrectedRight3K) = CShort(Current(CurrentRight3KData) - CurrentAgeCorrection(5) - (Baseline(BaselineRight3K) - RightBaselineAgeCorrection(2)))
            AgeCorrectedRight3KDataState = True
        Else
            Corrected(CorrectedRight3K) = 0
            AgeCorrectedRight3KDataState = False
        End If

        If ShiftRight4KDataState Then
            Corrected(CorrectedRight4K) = CShort(Current(CurrentRight4KData) - CurrentAgeCorrection(6) - (Baseline(BaselineRight4K) - RightBaselineAgeCorrection(3)))
            AgeCorrectedRight4KDataState = True
        Else
            Corrected(CorrectedRight4K) = 0
            AgeCorrectedRight4KDataState = False
        End If

        ' Calculate STS & Age Corrected STS

        If ShiftLeft2KDataState And ShiftLeft3KDataState And ShiftLeft4KDataState Then
            ' STS is the mean of the three shifts and stays fractional, since / is not integer
            ' division: shifts 10, 10 and 15 give 35 / 3, about 11.67, not 12.
            STS(STSLeft) = CDec((Shift(ShiftLeft2K) + Shift(ShiftLeft3K) + Shift(ShiftLeft4K)) / 3)
            STSLeftDataState = True
        Else
            STS(STSLeft) = 0D
            STSLeftDataState = False
        End If

        ' Any one missing right-ear shift zeroes the STS and clears its flag.
        If ShiftRight2KDataState And ShiftRight3KDataState And ShiftRight4KDataState Then
            STS(STSRight) = CDec((Shift(ShiftRight2K) + Shift(ShiftRight3K) + Shift(ShiftRight4K)) / 3)
            STSRightDataState = True
        Else
            STS(STSRight) = 0D
            STSRightDataState = False
        End If

        If AgeCorrectedLeft2KDataState And AgeCorrectedLeft3KDataState And AgeCorrectedLeft4KDataState Then
            ' Same mean taken over the age-corrected values; corrected 10, 15 and 20 give 15.
            AgeCorrectedSTS(AgeCorrectedSTSLeft) = CDec((Corrected(CorrectedLeft2K) + Corrected(CorrectedLeft3K) + Corrected(CorrectedLeft4K)) / 3)
            AgeCorrectedSTSLeftDataState = True
        Else
            AgeCorrectedSTS(AgeCorrectedSTSLeft) = 0D
            AgeCorrectedSTSLeftDataState = False
        End If

        If AgeCorrectedRight2KDataState And AgeCorrectedRight3KDataState And AgeCorrectedRight4KDataState Then
            ' Needs all three right-ear corrected flags, which in turn follow the shift flags set
            ' above.
            AgeCorrectedSTS(AgeCorrectedSTSRight) = CDec((Corrected(CorrectedRight2K) + Corrected(CorrectedRight3K) + Corrected(CorrectedRight4K)) / 3)
            AgeCorrectedSTSRightDataState = True
        Else
            AgeCorrectedSTS(AgeCorrectedSTSRight) = 0D
            AgeCorrectedSTSRightDataState = False
        End If

        ' Calculate Average Hearing Loss at 2k, 3k, and 4k

        If CurrentLeft2KDataState And CurrentLeft3KDataState And CurrentLeft4KDataState Then
            ' Calculate Average
            AverageHL(AverageHLLeft) = CDec((Current(CurrentLeft2KData) + Current(CurrentLeft3KData) + Current(CurrentLeft4KData)) / 3)
            ' The average flags are named ...Data rather than ...DataState; this value uses
            ' current readings only, so it is shown even when no baseline exists.
            AverageHLLeftData = True
        Else
            ' Clear Average
            AverageHL(AverageHLLeft) = 0D
            AverageHLLeftData = False
        End If

        If CurrentRight2KDataState And CurrentRight3KDataState And CurrentRight4KDataState Then
            ' Calculate average
            AverageHL(AverageHLRight) = CDec((Current(CurrentRight2KData) + Current(CurrentRight3KData) + Current(CurrentRight4KData)) / 3)
            ' Needs all three current right-ear readings; 30, 35 and 40 give an average of 35.
            AverageHLRightData = True
        Else
            ' Clear Average
            AverageHL(AverageHLRight) = 0D
            AverageHLRightData = False
        End If

    End Sub

#End Region

End Class
