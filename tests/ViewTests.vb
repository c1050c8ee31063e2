''' <summary>The View menu rows, what they compute, their banners and menu states, and Patient Information.</summary>
Public Class ViewTests

    ''' <summary>Left ear: current 2/3/4 kHz and baseline 2/3/4 kHz, as slots 3 to 5 of each.</summary>
    Private Sub SetLeftEar(ByVal current() As Short, ByVal baseline() As Short)
        ' The current and baseline arrays are shared fields of MainForm, so these values are seen
        ' by any window. Array.Copy throws if fewer than three values are passed.
        Array.Copy(current, 0, MainForm.Current, 3, 3)
        Array.Copy(baseline, 0, MainForm.Baseline, 3, 3)
        ' The values alone are not enough: the data-state flags must also be set. The second test
        ' shows that clearing one flag, with the values left in place, turns the average hearing
        ' level into Insufficient Data.
        MainForm.CurrentLeft2KDataState = True
        MainForm.CurrentLeft3KDataState = True
        MainForm.CurrentLeft4KDataState = True
        MainForm.BaselineLeft2KDataState = True
        MainForm.BaselineLeft3KDataState = True
        MainForm.BaselineLeft4KDataState = True
    End Sub

    ''' <summary>
    ''' Reads the private Label array named by row through reflection. It returns the texts of the
    ''' cells asked for, in the order given. An index outside that array throws.
    ''' </summary>
    Private Function Texts(ByVal main As MainForm, ByVal row As String, ParamArray cells() As Integer) As String()
        Dim Labels As Label() = CType(GetField(main, row), Label())
        Return cells.Select(Function(i) Labels(i).Text).ToArray()
    End Function

    ''' <summary>
    ''' Returns Nothing both for a banner field never set and for a banner label that was disposed.
    ''' This lets Assert.Null check that a banner has been taken away.
    ''' </summary>
    Private Function Banner(ByVal main As MainForm, ByVal name As String) As String
        Dim Shown As Label = CType(GetField(main, name), Label)
        If Shown Is Nothing OrElse Shown.IsDisposed Then Return Nothing
        Return Shown.Text
    End Function

    <Fact>
    Public Sub ShiftStsAndAverageHearingLevelFromCurrentAndBaseline()
        ' Defaults apply here: GettingStarted is False and HLStep is 5, so the case has been
        ' cleared by Clear All.
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Shift.PerformClick()
        Assert.Equal("Select a Baseline to reveal data.", Banner(Main, "LeftShiftBanner"))
        Assert.True(Main.Menu_View_STS.Enabled And Main.Menu_View_AverageHearingLevel.Enabled)
        Assert.False(Main.Menu_View_AgeCorrectedSTS.Enabled)
        Main.Menu_View_STS.PerformClick()
        Main.Menu_View_AverageHearingLevel.PerformClick()
        Assert.Equal("Insufficient Data", Banner(Main, "LeftSTSBanner"))
        Assert.Equal("Insufficient Data", Banner(Main, "LeftAverageHLBanner"))
        ' The values written straight into the shared arrays are then put through the window by a
        ' cell click and Save, as a user's edit would be.
        SetLeftEar({35, 40, 45}, {20, 30, 35})
        ClickCell(Main, 1)
        Main.Save_Button.PerformClick()
        ' Shift = current - baseline; STS is their mean to one decimal; average HL the mean current level, whole.
        Assert.Equal({"15", "10", "10"}, Texts(Main, "ShiftLabel", 2, 3, 4))
        ' The shifts 15, 10 and 10 sum to 35, and 35 / 3 = 11.67, shown as 11.7. The average level
        ' is (35 + 40 + 45) / 3 = 40.
        Assert.Equal("11.7", Texts(Main, "STSLabel", 2)(0))
        Assert.Equal("40", Texts(Main, "AverageHearingLabel", 2)(0))
        Assert.Null(Banner(Main, "LeftShiftBanner"))
        Assert.Null(Banner(Main, "LeftSTSBanner"))
        ' Only the left ear was given data, so the right shift banner stays.
        Assert.Equal("Select a Baseline to reveal data.", Banner(Main, "RightShiftBanner"))
        ' Baseline alone turns the other rows off and disables the menus only Shift enables.
        Main.Menu_View_Baseline.PerformClick()
        Assert.False(Main.Menu_View_STS.Enabled Or Main.Menu_View_AverageHearingLevel.Enabled Or Main.Menu_View_STS.Checked)
        Assert.Null(Banner(Main, "RightShiftBanner"))
        ' Hidden rows have their labels disposed, not merely hidden. A Texts call on this row
        ' would read a disposed label.
        Assert.True(CType(GetField(Main, "ShiftLabel"), Label())(2).IsDisposed)
    End Sub

    <Fact>
    Public Sub NoResponseShowsNRAndReplacesTheAverageHearingLevel()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Shift.PerformClick()
        Main.Menu_View_AverageHearingLevel.PerformClick()
        ' The left 1 kHz is still split here, so the cells are one further on than the data slots.
        SetLeftEar({100, 40, 45}, {20, 30, 35})
        ClickCell(Main, 1)
        Main.Save_Button.PerformClick()
        Assert.Equal("NR", CurrentCell(Main, 4).Text)
        Assert.Equal("Contact Prof. Supv.", Texts(Main, "AverageHearingLabel", 2)(0))
        MainForm.CurrentLeft3KDataState = False
        Main.Save_Button.PerformClick()
        Assert.Equal("Insufficient Data", Banner(Main, "LeftAverageHLBanner"))
    End Sub

    <Fact>
    Public Sub PatientInformationFeedsTheAgeCorrectedRows()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_AgeCorrectedShift.PerformClick()
        Main.Menu_View_AgeCorrectedSTS.PerformClick()
        Main.Menu_View_AgeCorrectionValues.PerformClick()
        Assert.Equal("Select Age & Gender to reveal data.", Banner(Main, "LeftCurrentACVBanner"))
        Assert.Equal("Insufficient Data", Banner(Main, "LeftAgeCorrectedBanner"))
        SetLeftEar({30, 40, 50}, {15, 20, 25})
        ' A 45-year-old woman with a baseline at 30.
        RaiseClick(CType(GetField(Main, "Row_Header"), Label())(0))
        Assert.False(Main.Enabled)
        Dim Patient As AgeGenderForm = Application.OpenForms.OfType(Of AgeGenderForm)().Single()
        Patient.FemaleRadioButton.Checked = True
        ' Per the comment above, index 25 is age 45 and index 10 is age 30, which fits an age list
        ' that starts at 20.
        Patient.CurrentAgeComboBox.SelectedIndex = 25
        Patient.LeftBaselineAgeComboBox.SelectedIndex = 10
        Patient.OKButton.PerformClick()
        Assert.True(Main.Enabled)
        ' Cells 2 to 4 and 7 to 9 carry the same corrections, because only the left baseline age
        ' was chosen.
        Assert.Equal({"8", "10", "10", "8", "10", "10"}, Texts(Main, "CurrentAgeCorrectionValueLabel", 2, 3, 4, 7, 8, 9))
        Assert.Equal({"6", "5", "5", "6", "5", "5"}, Texts(Main, "BaselineAgeCorrectionValueLabel", 2, 3, 4, 7, 8, 9))
        ' (current - its correction) - (baseline - its correction), and their mean.
        Assert.Equal({"13", "15", "20"}, Texts(Main, "AgeCorrectedLabel", 2, 3, 4))
        Assert.Equal("16.0", Texts(Main, "AgeCorrectedSTSLabel", 2)(0))
        Assert.Null(Banner(Main, "LeftAgeCorrectedBanner"))
        ' Shift alone takes the age-corrected rows and their banners away.
        Main.Menu_View_Shift.PerformClick()
        Assert.Null(Banner(Main, "RightAgeCorrectedBanner"))
        Assert.False(Main.Menu_View_AgeCorrectedSTS.Enabled)
    End Sub

    <Fact>
    Public Sub UntickingAgeCorrectedShiftUnticksTheRowsItEnabled()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_AgeCorrectedShift.PerformClick()
        Main.Menu_View_STS.PerformClick()
        Main.Menu_View_AverageHearingLevel.PerformClick()
        Main.Menu_View_AgeCorrectedSTS.PerformClick()
        ' The second click unticks Age-Corrected Shift, which must untick every row it enabled.
        Main.Menu_View_AgeCorrectedShift.PerformClick()
        Assert.False(Main.Menu_View_STS.Checked Or Main.Menu_View_AverageHearingLevel.Checked Or Main.Menu_View_AgeCorrectedSTS.Checked)
    End Sub

    <Fact>
    Public Sub BaselineOlderThanTheCurrentAgeIsRefused()
        Dim Main As MainForm = StartMainForm()
        RaiseClick(CType(GetField(Main, "Row_Header"), Label())(0))
        Dim Patient As AgeGenderForm = Application.OpenForms.OfType(Of AgeGenderForm)().Single()
        Patient.SameCheckBox.Checked = False
        Patient.CurrentAgeComboBox.SelectedIndex = 10
        Patient.RightBaselineAgeComboBox.SelectedIndex = 11
        ' The answerer must be started before OK, because the message box is modal and would block
        ' the test. It presses OK and records the message text.
        Dim Seen As List(Of String) = AnswerMessages("OK")
        ' The ages are copied before OK, so that Cancel can be checked against them.
        Dim Ages() As Short = {MainForm.CurrentAge, MainForm.RightBaselineAge}
        Patient.OKButton.PerformClick()
        Assert.Equal({"The Current Age must be greater than the Baseline Age."}, Seen)
        Assert.True(Patient.Visible)
        Assert.False(Main.Enabled)
        ' Cancel after the refusal leaves the case's ages as they were.
        Patient.AgeGenderFormCancelButton.PerformClick()
        ' Assert.Equal compares the two arrays element by element.
        Assert.Equal(Ages, {MainForm.CurrentAge, MainForm.RightBaselineAge})
        Assert.False(MainForm.GenderAgeSelected Or MainForm.CaseEdited)
    End Sub

    <Fact>
    Public Sub RowHeaderButtonsHighlightTheirRow()
        Dim Main As MainForm = StartMainForm()
        Main.Menu_View_Shift.PerformClick()
        RaiseClick(Main.ShiftButton)
        ' ShiftLabel cell 2 is the first data cell. A click turns it yellow, and a second click on
        ' ShiftButton turns it back to white.
        Assert.Equal(Color.FromArgb(255, 255, 0), CType(GetField(Main, "ShiftLabel"), Label())(2).BackColor)
        RaiseClick(Main.FrequencyButton)
        Assert.Equal(Color.FromArgb(255, 255, 0), CType(GetField(Main, "FrequencyLabel"), Label())(1).BackColor)
        RaiseClick(Main.ShiftButton)
        Assert.Equal(Color.FromArgb(255, 255, 255), CType(GetField(Main, "ShiftLabel"), Label())(2).BackColor)
    End Sub

End Class
