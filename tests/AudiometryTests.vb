''' <summary>The manual test of a cell, the 1 kHz retest and the tally table.</summary>
Public Class AudiometryTests

    <Fact>
    Public Sub ManualTestOfOneCellStoresTheLevelAndTalliesTheAnswers()
        ' Each test builds a fresh main form, but values such as MainForm.Current and the
        ' data-state flags are shared members and are read straight from the type.
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Tally.PerformClick()
        ' Left 2 kHz is the 4th cell while the left 1 kHz is split.
        ClickCell(Main, 4)
        Assert.Equal("2k", Main.Frequency_TextBox.Text)
        ' A fresh cell starts at 30 dB and each button moves 5 dB, so 30 + 5 + 5 - 5 gives the 35
        ' asserted next.
        Main.IncreaseLevelButton.PerformClick()
        Main.IncreaseLevelButton.PerformClick()
        Main.DecreaseLevelButton.PerformClick()
        Assert.Equal("35", Main.Level_Label.Text)
        ' The tone is on before the answers, so the two Yes and one No below are all tallied at
        ' the present 35 dB.
        Main.Tone_Button.PerformClick()
        Main.Yes_Button.PerformClick()
        Main.Yes_Button.PerformClick()
        Main.No_Button.PerformClick()
        ' 35 dB is the tally's 10th column (-10 dB is the first).
        Dim Yes As Label() = CType(GetField(Main, "TallyTableYesLabel"), Label())
        Dim No As Label() = CType(GetField(Main, "TallyTableNoLabel"), Label())
        ' Each Yes adds one Y to its level's label and each No one N, so two Yes answers read
        ' "YY".
        Assert.Equal("YY", Yes(10).Text)
        Assert.Equal("N", No(10).Text)
        ' Save stores the level in the selected cell and sets the left 2 kHz flag; Current is
        ' indexed by frequency, not by cell, so cell 4 is kept in Current(3).
        Main.Save_Button.PerformClick()
        Assert.Equal("35", CurrentCell(Main, 4).Text)
        Assert.Equal(35, MainForm.Current(3))
        Assert.True(MainForm.CurrentLeft2KDataState)
    End Sub

    <Fact>
    Public Sub FiveNoAnswersAtTheTopLevelStoreNR()
        Dim Main As MainForm = StartMainForm()
        ClickCell(Main, 5)
        ' Twelve 5 dB steps take the starting 30 dB to 90 dB, the top level this display reaches.
        For i As Integer = 1 To 12
            Main.IncreaseLevelButton.PerformClick()
        Next
        ' From here every message box is answered OK and its text is collected in Seen.
        Dim Seen As List(Of String) = AnswerMessages("OK")
        For i As Integer = 1 To 4
            Main.No_Button.PerformClick()
        Next
        Assert.Equal("", CurrentCell(Main, 5).Text)
        ' The first four No answers at the top leave the cell empty; only the fifth shows the
        ' message and stores NR, while Current(4) holds 100 although the display stays at 90.
        Main.No_Button.PerformClick()
        Assert.Equal({"Patient did not respond at maximum output."}, Seen)
        Assert.Equal("NR", CurrentCell(Main, 5).Text)
        Assert.Equal(100, MainForm.Current(4))
        Assert.Equal("90", Main.Level_Label.Text)
    End Sub

    <Fact>
    Public Sub TallyPromptsAtTheFifthYesAndTheSixthNoAndYesClearsTheTally()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Tally.PerformClick()
        ClickCell(Main, 1)
        ' The array is read live, so later asserts see later answers: row 1 counts Yes and row 2
        ' No, and column 9 is 30 dB, one column below the 35 dB column 10.
        Dim Tally As Short(,) = CType(GetField(Main, "TallyTable"), Short(,))
        ' Prompts are answered No here, so they leave the counts as they are.
        Dim Seen As List(Of String) = AnswerMessages("No")
        For i As Integer = 1 To 5
            Main.No_Button.PerformClick()
        Next
        Assert.Empty(Seen)
        ' Five No answers raise no prompt; the sixth does, giving 6 in Tally(2, 9).
        Main.No_Button.PerformClick()
        Assert.Equal(1, Seen.Count)
        Assert.Equal(6, Tally(2, 9))
        For i As Integer = 1 To 4
            Main.Yes_Button.PerformClick()
        Next
        Assert.Equal(1, Seen.Count)
        ' For Yes the limit is one lower: four Yes answers raise nothing more, and the fifth
        ' prompts.
        Main.Yes_Button.PerformClick()
        Assert.Equal({"Hasn't threshold been determined yet?" & vbLf & "Reinstruct patient?"}, Seen.Skip(1))
        Assert.Equal(5, Tally(1, 9))
        ' A Yes to "Reinstruct patient?" starts the tally again.
        Main.Yes_Button.PerformClick()
        ' From here prompts get Yes, so the next Yes press prompts again and its answer empties
        ' the tally.
        AnswerMessages("Yes")
        Main.Yes_Button.PerformClick()
        ' Both the stored count and the No label are checked, so clearing resets the array and the
        ' row on screen.
        Assert.Equal(0, CType(GetField(Main, "TallyTable"), Short(,))(1, 9))
        Assert.Equal("", CType(GetField(Main, "TallyTableNoLabel"), Label())(9).Text)
    End Sub

    <Fact>
    Public Sub EnterToneYesAndNoWithNoCellSelectedAreRefused()
        Dim Main As MainForm = StartMainForm()
        ' Each of the four buttons refuses with its own message when no cell is chosen; Yes and No
        ' share one wording.
        Dim Seen As List(Of String) = AnswerMessages("OK")
        Main.Save_Button.PerformClick()
        Main.Tone_Button.PerformClick()
        Main.Yes_Button.PerformClick()
        Main.No_Button.PerformClick()
        Assert.Equal({"You must first select a frequency before you can save any thresholds.",
                      "You must first select a frequency before you can present any tones.",
                      "You must first select a frequency before testing for a response.",
                      "You must first select a frequency before testing for a response."}, Seen)
        ' The refused Tone never starts the timer.
        Assert.False(Main.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub OneKRetestWithin5dBIsKeptAndClickingAHalfMergesTheCells()
        Dim Main As MainForm = StartMainForm()
        ClickCell(Main, 2)
        ' Though cell 2 was clicked, the first reading lands in cell 3 and the second, 5 dB
        ' higher, in cell 2; 30 and 35 differ by just 5 dB, so both are kept.
        Main.Save_Button.PerformClick()
        Assert.Equal("30", CurrentCell(Main, 3).Text)
        Main.IncreaseLevelButton.PerformClick()
        Main.Save_Button.PerformClick()
        Assert.Equal("35", CurrentCell(Main, 2).Text)
        ' A third reading is refused.
        Dim Seen As List(Of String) = AnswerMessages("OK")
        Main.Save_Button.PerformClick()
        Assert.Equal({"This ear has already been tested at 1kHz. Please select a value."}, Seen)
        ' Clicking the right half keeps its reading (the first one) and merges the pair.
        ClickCell(Main, 3)
        ' Merging clears SplitLeft and keeps 30 in both Current(2) and the merged cell; the row
        ' lost a cell, so cell 3 now carries the 2k label.
        Assert.False(CBool(GetField(Main, "SplitLeft")))
        Assert.Equal(30, MainForm.Current(2))
        Assert.Equal("30", CurrentCell(Main, 2).Text)
        Assert.Equal("2k", CType(GetField(Main, "FrequencyLabel"), Label())(CInt(CurrentCell(Main, 3).Tag)).Text)
    End Sub

    <Fact>
    Public Sub OneKRetestMoreThan5dBApartClearsThatEar()
        Dim Main As MainForm = StartMainForm()
        ' Right 500 Hz first, then the right 1 kHz pair (cells 10 and 11).
        ClickCell(Main, 9)
        Main.Save_Button.PerformClick()
        ' Cell 10 is the first half of the right 1 kHz pair, stored at the starting 30 dB.
        ClickCell(Main, 10)
        Main.Save_Button.PerformClick()
        ' Two steps make 40 dB, 10 dB from the first reading and beyond the 5 dB allowed, so this
        ' Save reports the retest error.
        Main.IncreaseLevelButton.PerformClick()
        Main.IncreaseLevelButton.PerformClick()
        Dim Seen As List(Of String) = AnswerMessages("OK")
        Main.Save_Button.PerformClick()
        Assert.Equal({"1K retest error: Retest this ear."}, Seen)
        ' The whole right ear is cleared, the earlier 500 Hz cell included, and the pair stays
        ' split for the retest.
        Assert.False(MainForm.CurrentRight500DataState)
        Assert.Equal({"", "", ""}, {9, 10, 11}.Select(Function(i) CurrentCell(Main, i).Text))
        Assert.True(CBool(GetField(Main, "SplitRight")))
    End Sub

    <Fact>
    Public Sub ClearTallyFromTheEditMenuAndTheTallyContextMenu()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Tally.PerformClick()
        ClickCell(Main, 1)
        Main.Yes_Button.PerformClick()
        ' Edit > Clear Tally zeroes the 30 dB count and its label; a later No is tallied again
        ' before the context menu item clears it.
        Main.Menu_Edit_ClearTally.PerformClick()
        Assert.Equal(0, CType(GetField(Main, "TallyTable"), Short(,))(1, 9))
        Assert.Equal("", CType(GetField(Main, "TallyTableYesLabel"), Label())(9).Text)
        Main.No_Button.PerformClick()
        Assert.Equal("N", CType(GetField(Main, "TallyTableNoLabel"), Label())(9).Text)
        Main.TallyTableContextMenuClearTally.PerformClick()
        Assert.Equal("", CType(GetField(Main, "TallyTableNoLabel"), Label())(9).Text)
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesTheCaseAndRebuildsTheSplitCurrentRow()
        Dim Main As MainForm = StartMainForm()
        ClickCell(Main, 2)
        ' Two Saves at 30 dB fill both halves of the left 1 kHz pair; clicking cell 2 afterwards
        ' merges them, which is why SplitLeft is false below.
        Main.Save_Button.PerformClick()
        Main.Save_Button.PerformClick()
        ClickCell(Main, 2)
        ' In the merged row cell 5 is left 4 kHz, not the 3 kHz it is while the pair is split.
        ClickCell(Main, 5)
        Main.Save_Button.PerformClick()
        ' These shared values are set by hand to show that Clear All also resets state that is not
        ' in the grid.
        MainForm.BaselineLeft3KDataState = True
        MainForm.GenderAgeSelected = True
        MainForm.Comments = "note"
        Assert.False(CBool(GetField(Main, "SplitLeft")))
        Main.Menu_Edit_ClearAll.PerformClick()
        Assert.False(MainForm.CurrentLeft1KDataState Or MainForm.CurrentLeft2KDataState Or MainForm.BaselineLeft3KDataState Or MainForm.GenderAgeSelected)
        Assert.Null(MainForm.Comments)
        ' Clear All splits the left pair again, so the row has 16 empty cells, and Save is
        ' disabled as the case is no longer edited.
        Assert.True(CBool(GetField(Main, "SplitLeft")))
        Assert.NotNull(CurrentCell(Main, 16))
        Assert.All(Enumerable.Range(1, 16), Sub(i) Assert.Equal("", CurrentCell(Main, i).Text))
        Assert.False(Main.Menu_File_Save.Enabled)
        ' Left 4 kHz was selected; in the split row cell 5 is 3 kHz, so nothing stays selected.
        Dim Seen As List(Of String) = AnswerMessages("OK")
        Main.Save_Button.PerformClick()
        Assert.Equal({"You must first select a frequency before you can save any thresholds."}, Seen)
        ' Nothing reached the 3 kHz slot, though cell 5 is 3 kHz after the rebuild.
        Assert.False(MainForm.CurrentLeft3KDataState)
    End Sub

End Class
