Imports System.IO

''' <summary>The main window's own jobs: closing it, Case Notes, the charts menu item, the Tone button.</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub ClosingTheWindowWritesTheConfigAndEndsTheProgram()
        ' StartProgram fills Folder through its ByRef parameter with the program's own temporary
        ' folder.
        Dim Folder As String = Nothing
        ' This process's forms are disposed before the separate program starts.
        DisposeOpenForms()
        Dim Program As Process = StartProgram("GettingStarted=False" & vbCrLf & "HLStep=10" & vbCrLf, Folder)
        CloseWindow(WaitForWindow(MainForm.TitleString))
        ' Waits up to 20 seconds for the program to end by itself after the close message, then
        ' expects exit code 0.
        Assert.True(Program.WaitForExit(20000))
        Assert.Equal(0, Program.ExitCode)
        ' Rewritten by Config.Store (Exit_Point's work): its own line ends, the values as read.
        Assert.Equal("GettingStarted=False" & Environment.NewLine & "HLStep=10" & Environment.NewLine, File.ReadAllText(Path.Combine(Folder, "TELROMEX.cfg")))
    End Sub

    <Fact>
    Public Sub CaseNotesOkKeepsTheCommentsAndMarksTheCaseEdited()
        Dim Main As MainForm = StartMainForm()
        ' Save stays disabled until something edits the case.
        Assert.False(Main.Menu_File_Save.Enabled)
        Main.Menu_Edit_CaseNotes.PerformClick()
        Dim Notes As CaseNotes = Application.OpenForms.OfType(Of CaseNotes)().Single()
        ' With no case file yet, the notes window shows Untitled as the location.
        Assert.Equal("Untitled", Notes.CaseLocation.Text)
        Notes.CommentsBox.Text = "Retest in six months"
        Notes.OK.PerformClick()
        Assert.Equal("Retest in six months", MainForm.Comments)
        Assert.True(MainForm.CaseEdited)
        Assert.True(Main.Menu_File_Save.Enabled)
    End Sub

    <Fact>
    Public Sub CaseNotesCancelLeavesTheComments()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_Edit_CaseNotes.PerformClick()
        Dim Notes As CaseNotes = Application.OpenForms.OfType(Of CaseNotes)().Single()
        Notes.CommentsBox.Text = "Not kept"
        ' Cancel drops the typed text and leaves the case unedited, so Save stays off.
        Notes.Cancel.PerformClick()
        Assert.Null(MainForm.Comments)
        Assert.False(Main.Menu_File_Save.Enabled)
    End Sub

    <Fact>
    Public Sub BothChartsMenuItemsOpenTheChartsFromTheDatFiles()
        Dim Main As MainForm = StartMainForm()
        ' Each menu item opens its own Charts window, so two are counted and the last one is read.
        Main.Menu_Help_AgeCorrectionCharts.PerformClick()
        Main.Menu_View_OSHAAgeCorrectionCharts.PerformClick()
        Assert.Equal(2, Application.OpenForms.OfType(Of Charts)().Count())
        Dim Chart As Charts = Application.OpenForms.OfType(Of Charts)().Last()
        Dim Male As Label(,) = CType(GetField(Chart, "Box"), Label(,))
        Dim Female As Label(,) = CType(GetField(Chart, "BoxF"), Label(,))
        ' Row 41 of the male grid and row 26 of the female grid, columns 1 to 4, show the values
        ' loaded from the .dat files.
        Assert.Equal({"60", "13", "23", "33"}, Enumerable.Range(1, 4).Select(Function(c) Male(c, 41).Text))
        Assert.Equal({"45", "8", "10", "10"}, Enumerable.Range(1, 4).Select(Function(c) Female(c, 26).Text))
    End Sub

    <Fact>
    Public Sub ToneAtTheTopLevelShowsMaxOutputUntilTheTimerTicks()
        Dim Main As MainForm = StartMainForm()
        ' The warning label is private, so it is reached through GetField.
        Dim MaxOut As Label = CType(GetField(Main, "MaxOutLabel"), Label)
        ClickCell(Main, 4)
        Main.Tone_Button.PerformClick()
        ' Below the top level, Tone lights the button red and starts the timer without the
        ' warning.
        Assert.Equal(Color.FromArgb(255, 0, 0), Main.Tone_Button.BackColor)
        Assert.True(Main.Timer1.Enabled)
        Assert.False(MaxOut.Visible)
        ' 30 dB up to 90 dB in steps of 5.
        For i As Integer = 1 To 12
            Main.IncreaseLevelButton.PerformClick()
        Next
        Assert.Equal("90", Main.Level_Label.Text)
        Main.Tone_Button.PerformClick()
        Assert.True(MaxOut.Visible)
        ' The tick handler is called directly, so the test need not wait out the timer's interval.
        CallPrivate(Main, "Timer1_Tick", Main.Timer1, EventArgs.Empty)
        Assert.False(MaxOut.Visible)
        Assert.Equal(Color.Maroon, Main.Tone_Button.BackColor)
        Assert.False(Main.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub AfterGettingStartedTheWindowTakesClicksAndFileExitAsksToSaveThenWritesTheConfig()
        Dim Folder As String = Nothing
        DisposeOpenForms()
        Dim Program As Process = StartProgram("GettingStarted=True" & vbCrLf & "HLStep=5" & vbCrLf, Folder)
        Dim Main As IntPtr = WaitForWindow(MainForm.TitleString)
        ' Continue, then the + button (which edits the case), File and its Exit.
        ClickAt(WaitForWindow(MainForm.TitleString & " - Getting Started"), 480, 527)
        ClickAt(Main, 185, 65)
        ClickAt(Main, 14, 10)
        ClickAt(Main, 27, 117)
        ' The save question, not answered Yes.
        CloseWindow(WaitForWindow(MainForm.TitleString))
        Assert.True(Program.WaitForExit(20000))
        ' The config holds the values it started with, written with this platform's line ends, so
        ' File > Exit still stored it although the save question got no Yes.
        Assert.Equal("GettingStarted=True" & Environment.NewLine & "HLStep=5" & Environment.NewLine, File.ReadAllText(Path.Combine(Folder, "TELROMEX.cfg")))
    End Sub

    <Fact>
    Public Sub HelpOpensItsWindow()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_Help_TELROMEXHelp.PerformClick()
        Dim Shown As Help = Application.OpenForms.OfType(Of Help)().Single()
        Assert.True(Shown.Visible)
        ' The help text must hold the line on what Enter does.
        Assert.Contains("Enter stores the present level in the chosen cell.", Shown.HelpTextBox.Text)
    End Sub

    <Fact>
    Public Sub FileExportWritesTheScreenUnderTheWindowAsTheChosenImageType()
        Dim Main As MainForm = StartMainForm()
        ' The window is moved away from the screen corner, so the capture has to follow its
        ' position.
        Main.Location = New Point(100, 60)
        Application.DoEvents()
        Dim Path As String = IO.Path.GetFullPath("window.png")
        File.Delete(Path)
        ' Filter index 5 with a .png name gives a PNG, confirmed by RawFormat.
        WhenShown(Sub(dialog) ChooseFile(dialog, Path, 5))
        Main.Menu_File_Export.PerformClick()
        Using Shot As New Bitmap(Path)
            Assert.Equal(Imaging.ImageFormat.Png, Shot.RawFormat)
            ' The window's client area wherever it stands: the level display is at its own place.
            Assert.Equal(Main.ClientSize, Shot.Size)
            Assert.Equal(Main.Level_Label.BackColor.ToArgb(), Shot.GetPixel(Main.Level_Label.Left + 5, Main.Level_Label.Top + 5).ToArgb())
        End Using
    End Sub

End Class
