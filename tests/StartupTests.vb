Imports System.IO

''' <summary>Start (the grid and the OSHA tables), Settings > Preferences and Help > About.</summary>
Public Class StartupTests

    <Fact>
    Public Sub StartBuildsTheGridAndLoadsTheCorrectionTablesFromTheDatFiles()
        Dim Main As MainForm = StartMainForm(gettingStarted:=True)
        ' Both 1 kHz pairs start split: 14 frequencies take 16 current cells.
        Assert.NotNull(CurrentCell(Main, 16))
        Assert.Equal("1k", CType(GetField(Main, "FrequencyLabel"), Label())(9).Text)
        Assert.Equal({60, 13, 23, 33}, Enumerable.Range(1, 4).Select(Function(c) MainForm.MaleCorrectionList(c, 41)))
        Assert.Equal({20, 4, 3, 3}, Enumerable.Range(1, 4).Select(Function(c) MainForm.FemaleCorrectionList(c, 1)))
        ' Getting Started is over a disabled main window; unticking its box turns it off for the next start.
        Dim Getting As GettingStarted = Application.OpenForms.OfType(Of GettingStarted)().Single()
        Assert.False(Main.Enabled)
        Getting.CheckBox1.Checked = False
        Getting.Button1.PerformClick()
        Assert.True(Main.Enabled)
        Assert.False(MainForm.ViewGettingStarted)
    End Sub

    <Fact>
    Public Sub PreferencesStepIsShownOnTheButtonAndReadBackAtTheNextStart()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_Settings_Preferences.PerformClick()
        Dim Prefs As Settings = Application.OpenForms.OfType(Of Settings)().Single()
        Assert.True(Prefs.Step5RadioButton.Checked)
        Prefs.Step10RadioButton.Checked = True
        Prefs.OKButton.PerformClick()
        Assert.Equal("-10", Main.DecreaseLevelButton.Text)
        ' Cancel turns SaveSettings off, so OnSaveSettings keeps the step.
        Main.Menu_Settings_Preferences.PerformClick()
        Prefs = Application.OpenForms.OfType(Of Settings)().Single()
        Assert.True(Prefs.Step10RadioButton.Checked)
        Prefs.Step5RadioButton.Checked = True
        Prefs.SettingsCancelButton.PerformClick()
        Assert.Equal(10, MainForm.DecreaseLevelIncrement)
        ' What File > Exit does before it ends the process.
        CallPrivate(Main, "WriteConfigValues")
        Config.Store()
        Assert.Contains("HLStep=10", File.ReadAllText("TELROMEX.cfg"))
        MainForm.DecreaseLevelIncrement = 5
        Main.Dispose()
        Dim NextStart As New MainForm()
        NextStart.Show()
        Assert.Equal("- 10", NextStart.DecreaseLevelButton.Text)
    End Sub

    <Fact>
    Public Sub AboutOpensAndCloses()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_Help_AboutTELROMEX.PerformClick()
        Dim AboutBox As About = Application.OpenForms.OfType(Of About)().Single()
        Assert.Equal(MainForm.TitleString, AboutBox.TitleLabel.Text)
        AboutBox.OKButton.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of About)())
    End Sub

End Class
