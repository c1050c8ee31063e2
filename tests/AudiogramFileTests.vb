Imports System.IO

''' <summary>The .agm audiogram files: the current and baseline context menus' Open, Save, Clear and Edit.</summary>
Public Class AudiogramFileTests

    <Fact>
    Public Sub BaselineSaveAudiogramWritesSevenFieldsWithNRAndEmptyFields()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("baseline-right.agm")
        File.Delete(Path)
        ' Right ear: 500 Hz 10, 1 kHz NR, 2 kHz no data, 3 kHz -10, 4 kHz 90, 6 kHz 45, 8 kHz 50.
        Dim Values() As Short = {10, 100, 0, -10, 90, 45, 50}
        ' Baseline 8 to 14 hold the right ear from 500 Hz to 8 kHz, so 100 must come out as NR,
        ' and the 2 kHz entry, whose data state stays off, as an empty field despite its 0.
        Array.Copy(Values, 0, MainForm.Baseline, 8, 7)
        MainForm.BaselineRight500DataState = True
        MainForm.BaselineRight1KDataState = True
        MainForm.BaselineRight3KDataState = True
        MainForm.BaselineRight4KDataState = True
        MainForm.BaselineRight6KDataState = True
        MainForm.BaselineRight8KDataState = True
        ' The baseline view is shown before its context menu item is used.
        Main.Menu_View_Baseline.PerformClick()
        ' The file choice is set up before the click that shows the save dialog.
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.BaselineRightContextMenuSaveAudiogram.PerformClick()
        Assert.Equal("10,NR,,-10,90,45,50" & vbCrLf, File.ReadAllText(Path))
        ' The saved path is also kept as the right baseline file name.
        Assert.Equal(Path, GetField(Main, "RightBaselineFilename"))
    End Sub

    <Fact>
    Public Sub RightOpenAudiogramFromTheRight8kCellWhileSplitLoadsTheRightEar()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("right.agm")
        ' The sixth field is empty, so 6 kHz should load with no data.
        File.WriteAllText(Path, "5,10,15,NR,25,,35" & vbCrLf)
        ' Both 1 kHz pairs are split, so the right 8 kHz cell is the 16th.
        OpenMenuOn(Main.CurrentRightContextMenu, CurrentCell(Main, 16))
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.CurrentRightContextMenuOpenAudiogram.PerformClick()
        ' The right 1 kHz is one cell now: right 500 Hz to 8 kHz are cells 9 to 15.
        Assert.Equal({"5", "10", "15", "NR", "25", "", "35"}, Enumerable.Range(9, 7).Select(Function(i) CurrentCell(Main, i).Text))
        ' The 8 kHz cell the menu was opened on stays the selected one, now at cell 15, as the red
        ' back colour and the 8k frequency text show.
        Assert.Equal(Color.FromArgb(255, 0, 0), CurrentCell(Main, 15).BackColor)
        Assert.Equal("8k", Main.Frequency_TextBox.Text)
        Assert.False(MainForm.CurrentRight6KDataState)
        Assert.Equal(Path, GetField(Main, "RightCurrentFilename"))
    End Sub

    ''' <summary>
    ''' Writes the contents unless they are Nothing, so an existing or locked file can be used as it
    ''' is. Answers every message box with OK and returns the texts it saw, which stays empty when
    ''' the open succeeds.
    ''' </summary>
    Private Function OpenAudiogram(ByVal main As MainForm, ByVal menu As ContextMenu, ByVal item As MenuItem, ByVal cell As Control, ByVal contents As String, Optional ByVal name As String = "test.agm") As List(Of String)
        Dim Path As String = IO.Path.GetFullPath(name)
        If contents IsNot Nothing Then File.WriteAllText(Path, contents)
        Dim Seen As List(Of String) = AnswerMessages("OK")
        OpenMenuOn(menu, cell)
        WhenShown(Sub(dialog) ChooseFile(dialog, Path, 2))
        item.PerformClick()
        Return Seen
    End Function

    <Fact>
    Public Sub CurrentSaveAudiogramIsRefusedWhileSplitAndWritesWhatOpenRead()
        Dim Main As MainForm = StartMainForm()
        Dim Seen As List(Of String) = AnswerMessages("OK")
        ' The left 1 kHz starts split, so saving the current left ear is refused with this
        ' message.
        OpenMenuOn(Main.CurrentLeftContextMenu, CurrentCell(Main, 1))
        Main.CurrentLeftContextMenuSaveAudiogram.PerformClick()
        Assert.Equal({"Please select a 1kHz threshold before saving to file"}, Seen)
        ' Opening a file joins the left 1 kHz into one cell, so cells 1 to 7 are the seven fields
        ' and saving is allowed afterwards.
        OpenAudiogram(Main, Main.CurrentLeftContextMenu, Main.CurrentLeftContextMenuOpenAudiogram, CurrentCell(Main, 1), "90,NR,,-10,90,45,NR" & vbCrLf)
        Assert.Equal({"90", "NR", "", "-10", "90", "45", "NR"}, Enumerable.Range(1, 7).Select(Function(i) CurrentCell(Main, i).Text))
        Dim Saved As String = IO.Path.GetFullPath("saved.agm")
        ' The old file is deleted first so the read below can only see what this save wrote.
        File.Delete(Saved)
        WhenShown(Sub(dialog) ChooseFile(dialog, Saved))
        Main.CurrentLeftContextMenuSaveAudiogram.PerformClick()
        ' CR LF on every system: the readers take a last NR or empty field only bare or with CR LF.
        Assert.Equal("90,NR,,-10,90,45,NR" & vbCrLf, File.ReadAllText(Saved))
    End Sub

    <Fact>
    Public Sub OpenAudiogramRefusesAnotherEndingAndMalformedFilesAndChangesNothing()
        Dim Main As MainForm = StartMainForm()
        ' Cell 1 gets a saved threshold here, so the end of the test can check that none of the
        ' refused opens changed it.
        ClickCell(Main, 1)
        Main.Save_Button.PerformClick()
        Dim Open As Func(Of String, String, List(Of String)) = Function(contents, name) OpenAudiogram(Main, Main.CurrentLeftContextMenu, Main.CurrentLeftContextMenuOpenAudiogram, CurrentCell(Main, 1), contents, name)
        ' A name not ending in .agm is refused even though its seven fields are valid.
        Assert.Equal({"Unexpected file format"}, Open("1,2,3,4,5,6,7", "audiogram.txt"))
        ' Three fields are too few, and XX in the next file is not a number; both give the corrupt
        ' file message.
        Assert.Equal({"Error- Invalid/Corrupt data file"}, Open("10,15,20", "short.agm"))
        Assert.Equal({"Error- Invalid/Corrupt data file"}, Open("10,15,XX,20,25,30,35", "text.agm"))
        ' FileShare.None keeps the file unreadable while the dialog picks it, and Nothing stops
        ' the helper from writing it again.
        Using Locked As New FileStream("text.agm", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.Equal({"Error- Invalid/Corrupt data file"}, OpenAudiogram(Main, Main.CurrentLeftContextMenu, Main.CurrentLeftContextMenuOpenAudiogram, CurrentCell(Main, 1), Nothing, "text.agm"))
        End Using
        ' The right current reader applies the same field count check.
        Assert.Equal({"Error- Invalid/Corrupt data file"}, OpenAudiogram(Main, Main.CurrentRightContextMenu, Main.CurrentRightContextMenuOpenAudiogram, CurrentCell(Main, 9), "10,15,20", "short.agm"))
        ' Eight fields, one blank: the baseline readers must not let the blank undo the count check.
        Main.Menu_View_Baseline.PerformClick()
        Dim Baseline As Label() = CType(GetField(Main, "BaselineLabel"), Label())
        Assert.Equal({"Error- Invalid/Corrupt data file"}, OpenAudiogram(Main, Main.BaselineLeftContextMenu, Main.BaselineLeftContextMenuOpenAudiogram, Baseline(1), "10,20,,40,50,60,70,80" & vbCrLf))
        Assert.Equal({"Error- Invalid/Corrupt data file"}, OpenAudiogram(Main, Main.BaselineRightContextMenu, Main.BaselineRightContextMenuOpenAudiogram, Baseline(8), "10,20,,40,50,60,70,80" & vbCrLf))
        ' None of the refused files left anything in the baseline cells, the left threshold stays
        ' 30, and the left 1 kHz is still split.
        Assert.All(Enumerable.Range(1, 14), Sub(i) Assert.Equal("", Baseline(i).Text))
        Assert.Equal("30", CurrentCell(Main, 1).Text)
        Assert.True(CBool(GetField(Main, "SplitLeft")))
    End Sub

    <Fact>
    Public Sub ReadersTakeNRAndEmptyFieldsWithOrWithoutTheLineBreak()
        Dim Main As MainForm = StartMainForm()
        ' Right current: an empty last field with the line break, then NR without one.
        OpenAudiogram(Main, Main.CurrentRightContextMenu, Main.CurrentRightContextMenuOpenAudiogram, CurrentCell(Main, 9), "5,10,15,20,25,30," & vbCrLf)
        Assert.False(MainForm.CurrentRight8KDataState)
        Assert.Equal("", CurrentCell(Main, 15).Text)
        OpenAudiogram(Main, Main.CurrentRightContextMenu, Main.CurrentRightContextMenuOpenAudiogram, CurrentCell(Main, 9), "5,10,15,20,25,30,NR")
        Assert.Equal("NR", CurrentCell(Main, 15).Text)
        ' Left and right baseline: NR with the line break, and an empty field.
        Main.Menu_View_Baseline.PerformClick()
        Dim Baseline As Label() = CType(GetField(Main, "BaselineLabel"), Label())
        OpenAudiogram(Main, Main.BaselineLeftContextMenu, Main.BaselineLeftContextMenuOpenAudiogram, Baseline(1), "10,,15,20,25,30,NR" & vbCrLf)
        ' CaseEdited is reset and the right 2 kHz entry given a stale 20, so the open below has to
        ' set the edit flag again and overwrite that entry.
        MainForm.CaseEdited = False
        MainForm.Baseline(10) = 20
        OpenAudiogram(Main, Main.BaselineRightContextMenu, Main.BaselineRightContextMenuOpenAudiogram, Baseline(8), "0,5,,NR,10,15," & vbCrLf)
        ' Opening a baseline file marks the case edited, which enables File Save.
        Assert.True(Main.Menu_File_Save.Enabled)
        Assert.Equal({"10", "", "15", "20", "25", "30", "NR", "0", "5", "", "NR", "10", "15", ""}, Enumerable.Range(1, 14).Select(Function(i) Baseline(i).Text))
        Assert.False(MainForm.BaselineLeft1KDataState Or MainForm.BaselineRight2KDataState Or MainForm.BaselineRight8KDataState)
        ' Baseline 7 is the left 8 kHz, stored as 100 for its NR; Baseline 10, the right 2 kHz,
        ' went from 20 to 0 for its empty field.
        Assert.Equal(100, MainForm.Baseline(7))
        Assert.Equal(0, MainForm.Baseline(10))
    End Sub

    <Fact>
    Public Sub ClearFrequencyAndClearAudiogramOnTheRightEar()
        Dim Main As MainForm = StartMainForm()
        OpenAudiogram(Main, Main.CurrentRightContextMenu, Main.CurrentRightContextMenuOpenAudiogram, CurrentCell(Main, 9), "5,10,15,20,25,30,35")
        ' The right 1 kHz is one cell now: right 500 Hz to 8 kHz are cells 9 to 15.
        OpenMenuOn(Main.CurrentRightContextMenu, CurrentCell(Main, 11))
        Main.CurrentRightContextMenuClearFrequency.PerformClick()
        Assert.False(MainForm.CurrentRight2KDataState)
        Assert.Equal({"5", "10", "", "20"}, Enumerable.Range(9, 4).Select(Function(i) CurrentCell(Main, i).Text))
        ' Right 6 kHz selected; the cleared row is split again, where cell 14 is 4 kHz.
        ClickCell(Main, 14)
        OpenMenuOn(Main.CurrentRightContextMenu, CurrentCell(Main, 9))
        ' Clear Audiogram turns off every right data state and splits the right 1 kHz again, so
        ' cells 9 to 16 are all blank.
        Main.CurrentRightContextMenuClearAudiogram.PerformClick()
        Assert.False(MainForm.CurrentRight500DataState Or MainForm.CurrentRight8KDataState)
        Assert.True(CBool(GetField(Main, "SplitRight")))
        Assert.All(Enumerable.Range(9, 8), Sub(i) Assert.Equal("", CurrentCell(Main, i).Text))
        Dim Seen As List(Of String) = AnswerMessages("OK")
        ' Clearing the audiogram also drops the selected frequency, so Save is refused.
        Main.Save_Button.PerformClick()
        Assert.Equal({"You must first select a frequency before you can save any thresholds."}, Seen)
    End Sub

    <Fact>
    Public Sub BaselineEditStepsBy5FromMinus10AndStoresNRAtTheTop()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Baseline.PerformClick()
        ' Label 3 is the left 2 kHz, matching Baseline(3) and BaselineLeft2KDataState.
        Dim Cell As Label = CType(GetField(Main, "BaselineLabel"), Label())(3)
        OpenMenuOn(Main.BaselineLeftContextMenu, Cell)
        Main.BaselineLeftContextMenuEdit.PerformClick()
        ' From no data the first step up gives -10 and the next one -5, so steps are 5 dB.
        Main.UpButton.PerformClick()
        Assert.Equal("-10", Cell.Text)
        Main.UpButton.PerformClick()
        Assert.Equal("-5", Cell.Text)
        ' The value is set directly to reach the top; one step up from 85 shows NR and stores 100.
        MainForm.Baseline(3) = 85
        Main.UpButton.PerformClick()
        Assert.Equal("NR", Cell.Text)
        Assert.Equal(100, MainForm.Baseline(3))
        Main.DownButton.PerformClick()
        ' One step down from NR gives 90.
        Assert.Equal("90", Cell.Text)
        MainForm.Baseline(3) = -10
        ' One step down from -10 clears the cell and turns its data state off.
        Main.DownButton.PerformClick()
        Assert.False(MainForm.BaselineLeft2KDataState)
        Assert.Equal("", Cell.Text)
        ' A click on a Shift cell ends the edit, as one on a Baseline cell does.
        Main.Menu_View_Shift.PerformClick()
        OpenMenuOn(Main.BaselineLeftContextMenu, CType(GetField(Main, "BaselineLabel"), Label())(3))
        Main.BaselineLeftContextMenuEdit.PerformClick()
        RaiseClick(CType(GetField(Main, "ShiftLabel"), Label())(2))
        ' The Up button is disposed once the edit ends, which shows the Shift cell click ended it.
        Assert.True(Main.UpButton.IsDisposed)
    End Sub

End Class
