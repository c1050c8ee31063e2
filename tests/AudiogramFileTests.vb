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

End Class
