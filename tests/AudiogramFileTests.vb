Imports System.IO

Public Class AudiogramFileTests

    <Fact>
    Public Sub BaselineSaveAudiogramWritesSevenFieldsWithNRAndEmptyFields()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("baseline-right.agm")
        File.Delete(Path)
        ' Right ear: 500 Hz 10, 1 kHz NR, 2 kHz no data, 3 kHz -10, 4 kHz 90, 6 kHz 45, 8 kHz 50.
        Dim Values() As Short = {10, 100, 0, -10, 90, 45, 50}
        Array.Copy(Values, 0, MainForm.Baseline, 8, 7)
        MainForm.BaselineRight500DataState = True
        MainForm.BaselineRight1KDataState = True
        MainForm.BaselineRight3KDataState = True
        MainForm.BaselineRight4KDataState = True
        MainForm.BaselineRight6KDataState = True
        MainForm.BaselineRight8KDataState = True
        Main.Menu_View_Baseline.PerformClick()
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.BaselineRightContextMenuSaveAudiogram.PerformClick()
        Assert.Equal("10,NR,,-10,90,45,50" & Environment.NewLine, File.ReadAllText(Path))
        Assert.Equal(Path, GetField(Main, "RightBaselineFilename"))
    End Sub

    <Fact>
    Public Sub RightOpenAudiogramFromTheRight8kCellWhileSplitLoadsTheRightEar()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("right.agm")
        File.WriteAllText(Path, "5,10,15,NR,25,,35" & vbCrLf)
        ' Both 1 kHz pairs are split, so the right 8 kHz cell is the 16th.
        OpenMenuOn(Main.CurrentRightContextMenu, CurrentCell(Main, 16))
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.CurrentRightContextMenuOpenAudiogram.PerformClick()
        ' The right 1 kHz is one cell now: right 500 Hz to 8 kHz are cells 9 to 15.
        Assert.Equal({"5", "10", "15", "NR", "25", "", "35"}, Enumerable.Range(9, 7).Select(Function(i) CurrentCell(Main, i).Text))
        Assert.Equal(Color.FromArgb(255, 0, 0), CurrentCell(Main, 15).BackColor)
        Assert.Equal("8k", Main.Frequency_TextBox.Text)
        Assert.False(MainForm.CurrentRight6KDataState)
        Assert.Equal(Path, GetField(Main, "RightCurrentFilename"))
    End Sub

End Class
