' Keeps the main form's age-correction lookup, its clear-all reset, button press colouring, colour
' customisation handlers, owned child windows and the tally table display. Each Up, Down and Font
' colour field is shared: the colour handlers store the chosen value, and the MouseDown and
' MouseUp handlers or Toggle_Left_Right paint it onto the controls. The age-gender dialog disables
' this form until it closes. Its Closing handler then calls Load_Correction_Arrays to fill the
' correction arrays, and only after that runs Re_Calculate and Re_Draw_Rows, so the recalculation
' sees the new corrections. Clear All resets every data-state flag and file name, then
' recalculates, rebuilds the current row and redisplays.
Option Explicit On

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the three correction values (table columns 2 to 4) for each of three ages into the
    ''' correction arrays, matching each age against column 1 of the table. sex False uses
    ''' MaleCorrectionList and True uses FemaleCorrectionList. If no row matches an age, that age's
    ''' array keeps the values it already held. If several rows match, the last one wins.
    ''' </summary>
    Private Sub Load_Correction_Arrays(ByVal sex As Boolean, ByVal Current As Short, ByVal LeftBase As Short, ByVal RightBase As Short)
        Dim row As Integer

        ' For example, with sex False and Current = 45, a row whose column 1 holds 45 supplies
        ' CurrentAgeCorrection(1) to (3) from its columns 2, 3 and 4.
        If sex = False Then

            ' Rows 1 to 41 are scanned in full with no early exit, so the tables must be indexed
            ' from 1 and hold at least 41 rows.
            For row = 1 To 41

                If MaleCorrectionList(1, row) = Current Then

                    CurrentAgeCorrection(1) = MaleCorrectionList(2, row)
                    CurrentAgeCorrection(2) = MaleCorrectionList(3, row)
                    CurrentAgeCorrection(3) = MaleCorrectionList(4, row)

                    ' Slots 4 to 6 repeat the same three values as slots 1 to 3, so both halves of
                    ' CurrentAgeCorrection hold the current-age correction.
                    CurrentAgeCorrection(4) = MaleCorrectionList(2, row)
                    CurrentAgeCorrection(5) = MaleCorrectionList(3, row)
                    CurrentAgeCorrection(6) = MaleCorrectionList(4, row)
                End If
            Next

            ' The left and right baseline lookups are independent scans, so the two ears may use
            ' different baseline ages.
            For row = 1 To 41

                If MaleCorrectionList(1, row) = LeftBase Then

                    LeftBaselineAgeCorrection(1) = MaleCorrectionList(2, row)
                    LeftBaselineAgeCorrection(2) = MaleCorrectionList(3, row)
                    LeftBaselineAgeCorrection(3) = MaleCorrectionList(4, row)
                End If
            Next

            For row = 1 To 41
                If MaleCorrectionList(1, row) = RightBase Then

                    RightBaselineAgeCorrection(1) = MaleCorrectionList(2, row)
                    RightBaselineAgeCorrection(2) = MaleCorrectionList(3, row)
                    RightBaselineAgeCorrection(3) = MaleCorrectionList(4, row)

                End If
            Next

        Else

            ' This mirrors the male branch row for row, reading from the female table instead.
            For row = 1 To 41
                If FemaleCorrectionList(1, row) = Current Then

                    CurrentAgeCorrection(1) = FemaleCorrectionList(2, row)
                    CurrentAgeCorrection(2) = FemaleCorrectionList(3, row)
                    CurrentAgeCorrection(3) = FemaleCorrectionList(4, row)

                    CurrentAgeCorrection(4) = FemaleCorrectionList(2, row)
                    CurrentAgeCorrection(5) = FemaleCorrectionList(3, row)
                    CurrentAgeCorrection(6) = FemaleCorrectionList(4, row)
                End If

            Next

            For row = 1 To 41

                If FemaleCorrectionList(1, row) = LeftBase Then
                    LeftBaselineAgeCorrection(1) = FemaleCorrectionList(2, row)
                    LeftBaselineAgeCorrection(2) = FemaleCorrectionList(3, row)
                    LeftBaselineAgeCorrection(3) = FemaleCorrectionList(4, row)
                End If
            Next

            For row = 1 To 41
                If FemaleCorrectionList(1, row) = RightBase Then

                    RightBaselineAgeCorrection(1) = FemaleCorrectionList(2, row)
                    RightBaselineAgeCorrection(2) = FemaleCorrectionList(3, row)
                    RightBaselineAgeCorrection(3) = FemaleCorrectionList(4, row)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The pressed colour is applied only while the mouse button is held down. MouseUp restores the
    ''' up colour, so a colour chosen from a Down menu shows only during a press.
    ''' </summary>
    Private Sub IncreaseLevelButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IncreaseLevelButton.MouseDown
        IncreaseLevelButton.BackColor = IncreaseLevelButtonDownColor
    End Sub

    Private Sub IncreaseLevelButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IncreaseLevelButton.MouseUp
        IncreaseLevelButton.BackColor = IncreaseLevelButtonUpColor
    End Sub

    Private Sub DecreaseLevelButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DecreaseLevelButton.MouseDown
        DecreaseLevelButton.BackColor = DecreaseLevelButtonDownColor
    End Sub

    Private Sub DecreaseLevelButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DecreaseLevelButton.MouseUp
        DecreaseLevelButton.BackColor = DecreaseLevelButtonUpColor
    End Sub

    ''' <summary>
    ''' The message helpers below route text through Display_Message, except Tone_Error, which opens
    ''' a standard MessageBox.
    ''' </summary>
    Private Sub NR_Warning()

        Display_Message(message006)

    End Sub

    Private Sub Yes_No_Error()

        Display_Message(message011)

    End Sub

    Private Sub Tone_Error()
        MessageBox.Show(message004)
    End Sub

    Private Sub Retest_Error()

        Display_Message(message010)

    End Sub

    Private Sub CCT1K_Error()
        Display_Message(message009)
    End Sub

    Private Sub OneK_Select_Error()
        Display_Message(message008)
    End Sub

    ''' <summary>
    ''' Besides showing the message, this clears AgeCheck so the failed age check stays recorded.
    ''' </summary>
    Private Sub AgeError()
        Display_Message(message005)
        AgeCheck = False
    End Sub

    Private Sub Menu_Edit_Clear_Audiogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Menu_Edit_Clear_Audiogram.Click

    End Sub

    ''' <summary>
    ''' Every current, baseline, shift, STS and age-corrected flag is set to False, so later
    ''' calculations treat every frequency as having no data. GenderAgeSelected is also cleared, so
    ''' age correction has to be chosen again.
    ''' </summary>
    Private Sub Menu_Edit_Clear_All_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Edit_ClearAll.Click
        ' Menu_Edit_Clear_All.Click
        ' This procedure should clear all values of all fields and data entry.

        CaseEdited = True       'This variable will turn the SAVE enabled and True.

        'This is the Audiogram Information
        SplitLeft = True
        CurrentLeft500DataState = False
        CurrentLeft1KDataState = False
        CurrentLeft2KDataState = False
        CurrentLeft3KDataState = False
        CurrentLeft4KDataState = False
        CurrentLeft6KDataState = False
        CurrentLeft8KDataState = False

        ' SplitLeft and SplitRight are set True while their 1 kHz split-state flags are cleared;
        ' the rebuilt row below relies on this split layout.
        SplitRight = True
        CurrentRight500DataState = False
        CurrentRight1KDataSplitLeftState = False
        CurrentRight1KDataSplitRightState = False
        CurrentRight1KDataState = False
        CurrentRight2KDataState = False
        CurrentRight3KDataState = False
        CurrentRight4KDataState = False
        CurrentRight6KDataState = False
        CurrentRight8KDataState = False
        BaselineLeft500DataState = False
        CurrentLeft1KDataSplitLeftState = False
        CurrentLeft1KDataSplitRightState = False
        BaselineLeft1KDataState = False
        BaselineLeft2KDataState = False
        BaselineLeft3KDataState = False
        BaselineLeft4KDataState = False
        BaselineLeft6KDataState = False
        BaselineLeft8KDataState = False
        BaselineRight500DataState = False
        BaselineRight1KDataState = False
        BaselineRight2KDataState = False
        BaselineRight3KDataState = False
        BaselineRight4KDataState = False
        BaselineRight6KDataState = False
        BaselineRight8KDataState = False
        ShiftLeft2KDataState = False
        ShiftLeft3KDataState = False
        ShiftLeft4KDataState = False
        ShiftRight2KDataState = False
        ShiftRight3KDataState = False
        ShiftRight4KDataState = False
        STSLeftDataState = False
        STSRightDataState = False
        AverageHLLeftData = False
        AverageHLRightData = False
        AgeCorrectedLeft2KDataState = False
        AgeCorrectedLeft3KDataState = False
        AgeCorrectedLeft4KDataState = False
        AgeCorrectedRight2KDataState = False
        AgeCorrectedRight3KDataState = False
        AgeCorrectedRight4KDataState = False
        AgeCorrectedSTSLeftDataState = False
        AgeCorrectedSTSRightDataState = False
        GenderAgeSelected = False
        ' Comments is set to Nothing rather than to an empty string.
        Comments = Nothing
        LeftCurrentModificationState = False        'Presence of left ear current data at time of loading a file
        RightCurrentModificationState = False        'Presence of right ear current data at time of loading a file
        LeftCurrentToolTipMessage = "Left ="
        RightCurrentToolTipMessage = "Right ="
        LeftCurrentFilename = ""
        RightCurrentFilename = ""
        ' Chr(10) puts the left and right lines of the tooltip on separate lines; after the reset
        ' they read "Left =" and "Right =" with no file name.
        ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage + Chr(10) + RightCurrentToolTipMessage)

        LeftBaselineModificationState = False        'Presence of left ear baseline data at time of loading a file
        RightBaselineModificationState = False        'Presence of right ear baseline data at time of loading a file
        LeftBaselineToolTipMessage = "Left ="
        RightBaselineToolTipMessage = "Right ="
        LeftBaselineFilename = ""
        RightBaselineFilename = ""
        ' The baseline tooltip is updated only when BaselineButton exists, unlike the current
        ' tooltip above, which is set unconditionally.
        If BaselineButton IsNot Nothing Then
            ToolTip1.SetToolTip(BaselineButton, LeftBaselineToolTipMessage + Chr(10) + RightBaselineToolTipMessage)
        End If

        ' Clear_Tally runs after the flags are reset and before the recalculation.
        Clear_Tally()

        ' CaseEdited was set True at the start and is set False here, and Save is disabled, so a
        ' cleared case is treated as unedited.
        CaseEdited = False
        Menu_File_Save.Enabled = False
        ' Re_Calculate runs while every data-state flag is False, so every derived value is worked
        ' out from an empty case.
        Re_Calculate()

        ' The current row is destroyed and rebuilt two cell heights below the table's top. For
        ' example, Table.Top = 40 and CellHeight = 20 give BottomRow = 40 + 2 * 20 = 80.
        Destroy_Current_Row()
        BottomRow = (Table.Top + (2 * CellHeight))
        Build_Current_Row(Table.Left, CShort(BottomRow))
        ' The rebuilt row splits 1 kHz again, so the old cell index would point at another frequency.
        CurrentCell = 0
        Re_Display()

    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'MainForm.Resize

    End Sub

    Private Sub Yes_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Yes_Button.MouseDown
        Yes_Button.BackColor = YesButtonDownColor
    End Sub

    Private Sub Yes_Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Yes_Button.MouseUp
        Yes_Button.BackColor = YesButtonUpColor
    End Sub

    Private Sub No_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles No_Button.MouseDown
        No_Button.BackColor = NoButtonDownColor
    End Sub

    Private Sub No_Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles No_Button.MouseUp
        No_Button.BackColor = NoButtonUpColor
    End Sub

    Private Sub Adjust_Input_Boxes()
    End Sub

    Private Sub Adjust_Controls()

    End Sub

    ''' <summary>
    ''' Creates the label at run time, adds it to the form's Controls, and leaves it hidden for
    ''' other code to show.
    ''' </summary>
    Private Sub Add_Max_Out()
        MaxOutLabel = New Label
        Me.Controls.Add(MaxOutLabel)
        MaxOutLabel.AutoSize = True
        MaxOutLabel.Text = "Max Output Range Of This Audiometer"
        MaxOutLabel.BorderStyle = BorderStyle.Fixed3D
        MaxOutLabel.BackColor = BackgroundColor
        ' Text and AutoSize are set before this line, so the label's width already fits its text
        ' when it is centred. For example, a form 800 wide and a label 250 wide give X = (800 -
        ' 250) / 2 = 275. The division yields a Double, which is converted to an Integer
        ' coordinate.
        MaxOutLabel.Location = New Point((Me.Width - MaxOutLabel.Width) / 2, (Me.Height - MaxOutLabel.Height) / 2)
        MaxOutLabel.Hide()

    End Sub

    ''' <summary>
    ''' Both the Help and View menu items open the same charts window. Each click creates a new
    ''' owned, modeless instance, so repeated clicks open several windows.
    ''' </summary>
    Private Sub Menu_Help_AgeCorrectionCharts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help_AgeCorrectionCharts.Click, Menu_View_OSHAAgeCorrectionCharts.Click
        ' Menu_Help_AgeCorrectionCharts.Click

        Dim Temp As New Charts

        Me.AddOwnedForm(Temp)
        Temp.Show()
    End Sub

    Private Sub Menu_Help_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help_AboutTELROMEX.Click
        ' Menu_Help_About.Click

        Dim Temp As New About

        Me.AddOwnedForm(Temp)
        Temp.Show()

    End Sub

    Private Sub Menu_Help_TELROMEXHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help_TELROMEXHelp.Click
        ' Menu_Help_TELROMEXHelp.Click

        Dim Temp As New Help

        Me.AddOwnedForm(Temp)
        Temp.Show()

    End Sub

    Private Sub Menu_Settings_Preferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Settings_Preferences.Click
        ' Menu_Settings_Preferences.Click

        Dim Temp As New Settings

        Me.AddOwnedForm(Temp)

        ' The Closing handler is attached before Show, so Settings_Closing runs whenever this
        ' Settings instance closes.
        AddHandler Temp.Closing, AddressOf Settings_Closing

        Temp.Show()

    End Sub

    Private Sub Menu_Edit_CaseNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Edit_CaseNotes.Click
        ' Menu_Edit_CaseNotes.Click

        Dim Temp As New CaseNotes

        Me.AddOwnedForm(Temp)
        ' CaseNotes_Closing runs when this notes window closes; the window is modeless, so the
        ' main form stays usable while it is open.
        AddHandler Temp.Closing, AddressOf CaseNotes_Closing
        Temp.Show()

    End Sub

    Sub Confirm_Default_colors()

    End Sub

    ''' <summary>
    ''' Like each colour handler below, this presets ColorDialog1 with the current colour and
    ''' ignores the ShowDialog result. On Cancel the dialog's Color is still the preset value, so
    ''' the stored colour is unchanged.
    ''' </summary>
    Private Sub BackgroundContextMenuPanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' BackgroundContextMenuPanelColor.Click

        ColorDialog1.Color = BackgroundColor
        'This displays the Color box and allows for user selection
        ColorDialog1.ShowDialog()
        'This saves the users textcolor selection
        BackgroundColor = ColorDialog1.Color
        'This changes the Form Background text and the App Title Background text to the selected color

        Me.BackColor = BackgroundColor
        ' The new background is applied to the form and also to the TELROMEX and Version controls,
        ' so they match it.
        TELROMEX.BackColor = BackgroundColor
        Version.BackColor = BackgroundColor

    End Sub


    Private Sub ToneContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ToneContextMenuButtonUp.Click.

        ColorDialog1.Color = ToneButtonUpColor
        ColorDialog1.ShowDialog()

        ToneButtonUpColor = ColorDialog1.Color
        Tone_Button.BackColor = ToneButtonUpColor
    End Sub

    ''' <summary>
    ''' Down colours are only stored here; IncreaseLevelButton, DecreaseLevelButton, Yes_Button and
    ''' No_Button show them on their next MouseDown.
    ''' </summary>
    Private Sub ToneContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ToneContextMenuButtonDown .Click.

        ColorDialog1.Color = ToneButtonDownColor
        ColorDialog1.ShowDialog()

        ToneButtonDownColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Font colour handlers store the colour and apply it to the button's ForeColor at once, since
    ''' no mouse event repaints text.
    ''' </summary>
    Private Sub ToneContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ToneContextMenuFontColor .Click.

        ColorDialog1.Color = ToneButtonFontColor
        ColorDialog1.ShowDialog()

        ToneButtonFontColor = ColorDialog1.Color
        Tone_Button.ForeColor = ToneButtonFontColor
    End Sub

    Private Sub YesContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' YesContextMenuButtonUp .Click.

        ColorDialog1.Color = YesButtonUpColor
        ColorDialog1.ShowDialog()

        YesButtonUpColor = ColorDialog1.Color
        Yes_Button.BackColor = YesButtonUpColor
    End Sub

    Private Sub YesContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' YesContextMenuButtonDown .Click.

        ColorDialog1.Color = YesButtonDownColor
        ColorDialog1.ShowDialog()

        YesButtonDownColor = ColorDialog1.Color

    End Sub

    Private Sub YesContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' YesContextMenuFontColor .Click.

        ColorDialog1.Color = YesButtonFontColor
        ColorDialog1.ShowDialog()

        YesButtonFontColor = ColorDialog1.Color
        Yes_Button.ForeColor = YesButtonFontColor

    End Sub

    Private Sub NoContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'NoContextMenuButtonUp .Click .

        ColorDialog1.Color = NoButtonUpColor
        ColorDialog1.ShowDialog()

        NoButtonUpColor = ColorDialog1.Color
        No_Button.BackColor = NoButtonUpColor
    End Sub

    Private Sub NoContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'NoContextMenuButtonDown .Click.

        ColorDialog1.Color = NoButtonDownColor
        ColorDialog1.ShowDialog()

        NoButtonDownColor = ColorDialog1.Color
    End Sub

    Private Sub NoContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'NoContextMenuFontColor .Click .

        ColorDialog1.Color = NoButtonFontColor
        ColorDialog1.ShowDialog()

        NoButtonFontColor = ColorDialog1.Color
        No_Button.ForeColor = NoButtonFontColor
    End Sub

    Private Sub SaveContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SaveContextMenuButtonUp .Click.

        ColorDialog1.Color = SaveButtonUpColor
        ColorDialog1.ShowDialog()

        SaveButtonUpColor = ColorDialog1.Color
        Save_Button.BackColor = SaveButtonUpColor
    End Sub

    Private Sub SaveContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SaveContextMenuButtonDown .Click.

        ColorDialog1.Color = SaveButtonDownColor
        ColorDialog1.ShowDialog()

        SaveButtonDownColor = ColorDialog1.Color
    End Sub

    Private Sub SaveContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SaveContextMenuFontColor .Click.

        ColorDialog1.Color = SaveButtonFontColor
        ColorDialog1.ShowDialog()

        SaveButtonFontColor = ColorDialog1.Color
        Save_Button.ForeColor = SaveButtonFontColor
    End Sub

    Private Sub Add5ContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Add5ContextMenuButtonUp .Click.

        ColorDialog1.Color = IncreaseLevelButtonUpColor
        ColorDialog1.ShowDialog()

        IncreaseLevelButtonUpColor = ColorDialog1.Color
        IncreaseLevelButton.BackColor = IncreaseLevelButtonUpColor
    End Sub

    Private Sub Add5ContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Add5ContextMenuButtonDown .Click.

        ColorDialog1.Color = IncreaseLevelButtonDownColor
        ColorDialog1.ShowDialog()

        IncreaseLevelButtonDownColor = ColorDialog1.Color
    End Sub

    Private Sub Add5ContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Add5ContextMenuFontColor .Click.

        ColorDialog1.Color = IncreaseLevelButtonFontColor
        ColorDialog1.ShowDialog()

        IncreaseLevelButtonFontColor = ColorDialog1.Color
        IncreaseLevelButton.ForeColor = IncreaseLevelButtonFontColor
    End Sub

    Private Sub Sub5ContextMenuButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sub5ContextMenuButtonUp .Click.

        ColorDialog1.Color = DecreaseLevelButtonUpColor
        ColorDialog1.ShowDialog()

        DecreaseLevelButtonUpColor = ColorDialog1.Color
        DecreaseLevelButton.BackColor = DecreaseLevelButtonUpColor
    End Sub

    Private Sub Sub5ContextMenuButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sub5ContextMenuButtonDown .Click.

        ColorDialog1.Color = DecreaseLevelButtonDownColor
        ColorDialog1.ShowDialog()

        DecreaseLevelButtonDownColor = ColorDialog1.Color
    End Sub

    Private Sub Sub5ContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '  Sub5ContextMenuFontColor .Click.

        ColorDialog1.Color = DecreaseLevelButtonFontColor
        ColorDialog1.ShowDialog()

        DecreaseLevelButtonFontColor = ColorDialog1.Color
        DecreaseLevelButton.ForeColor = DecreaseLevelButtonFontColor
    End Sub

    ''' <summary>
    ''' The dialog is preset from the label's current BackColor rather than from
    ''' HearingLevelDisplayColor, so a Cancel copies the label's present colour into that field.
    ''' </summary>
    Private Sub HearingLevelPanelContextMenuPanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'HearingLevelPanelContextMenuPanelColor .Click.

        ColorDialog1.Color = Level_Label.BackColor
        ColorDialog1.ShowDialog()

        HearingLevelDisplayColor = ColorDialog1.Color
        Level_Label.BackColor = HearingLevelDisplayColor
    End Sub

    Private Sub HearingLevelPanelContextMenuPanelFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '  HearingLevelPanelContextMenuPanelFontColor .Click.

        ColorDialog1.Color = Level_Label.ForeColor
        ColorDialog1.ShowDialog()

        HearingLevelDisplayFontColor = ColorDialog1.Color
        Level_Label.ForeColor = HearingLevelDisplayFontColor
    End Sub

    Private Sub FrequencyDisplayContextMenuPanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'FrequencyDisplayContextMenuPanelColor .Click.

        ColorDialog1.Color = FrequencyDisplayColor
        ColorDialog1.ShowDialog()

        FrequencyDisplayColor = ColorDialog1.Color
        Frequency_TextBox.BackColor = FrequencyDisplayColor
    End Sub

    Private Sub FrequencyDisplayContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' FrequencyDisplayContextMenuFontColor .Click.

        ColorDialog1.Color = FrequencyDisplayFontColor
        ColorDialog1.ShowDialog()

        FrequencyDisplayFontColor = ColorDialog1.Color
        Frequency_TextBox.ForeColor = FrequencyDisplayFontColor
    End Sub

    ''' <summary>
    ''' The header selected and unselected handlers store the colour and call Toggle_Left_Right,
    ''' which chooses which stored colour each header shows.
    ''' </summary>
    Private Sub LeftHeaderContextMenuSelectedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' LeftHeaderContextMenuSelectedColor .Click.

        ColorDialog1.Color = LeftHeaderSelectedColor
        ColorDialog1.ShowDialog()

        LeftHeaderSelectedColor = ColorDialog1.Color
        Toggle_Left_Right()

    End Sub

    Private Sub LeftHeaderContextMenuUnselectedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' LeftHeaderContextMenuUnselectedColor .Click.

        ColorDialog1.Color = LeftHeaderUnselectedColor
        ColorDialog1.ShowDialog()

        LeftHeaderUnselectedColor = ColorDialog1.Color
        Toggle_Left_Right()
    End Sub

    ''' <summary>
    ''' When the left header is selected, Toggle_Left_Right sets its text to White, and that
    ''' replaces the colour applied here the next time it runs.
    ''' </summary>
    Private Sub LeftHeaderContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' LeftHeaderContextMenuFontColor .Click.

        ColorDialog1.Color = LeftHeaderFontColor
        ColorDialog1.ShowDialog()

        LeftHeaderFontColor = ColorDialog1.Color
        Row_Header(1).ForeColor = LeftHeaderFontColor

    End Sub

    Private Sub RightHeaderContextMenuSelectedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' RightHeaderContextMenuSelectedColor_Click

        ColorDialog1.Color = RightHeaderSelectedColor
        ColorDialog1.ShowDialog()

        RightHeaderSelectedColor = ColorDialog1.Color
        Toggle_Left_Right()
    End Sub

    Private Sub RightHeaderContextMenuUnselectedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' RightHeaderContextMenuUnselectedColor .Click .

        ColorDialog1.Color = RightHeaderUnselectedColor
        ColorDialog1.ShowDialog()

        RightHeaderUnselectedColor = ColorDialog1.Color
        Toggle_Left_Right()
    End Sub

    Private Sub RightHeaderContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' RightHeaderContextMenuFontColor .Click.

        ColorDialog1.Color = RightHeaderFontColor
        ColorDialog1.ShowDialog()

        RightHeaderFontColor = ColorDialog1.Color
        Row_Header(2).ForeColor = RightHeaderFontColor
    End Sub

    ''' <summary>
    ''' Both side-header handlers store the colour and then call Update_SideHeaders to apply it.
    ''' </summary>
    Private Sub SideHeaderContextMenuHeaderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SideHeaderContextMenuHeaderColor .Click .

        ColorDialog1.Color = SideHeaderColor
        ColorDialog1.ShowDialog()

        SideHeaderColor = ColorDialog1.Color
        Update_SideHeaders()
    End Sub

    Private Sub SideHeaderContextMenuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SideHeaderContextMenuFontColor .Click.

        ColorDialog1.Color = SideHeaderFontColor
        ColorDialog1.ShowDialog()

        SideHeaderFontColor = ColorDialog1.Color
        Update_SideHeaders()
    End Sub

    ''' <summary>
    ''' Applies the stored background colour to the form. It also resets both header font fields to
    ''' White, without applying them to the header labels.
    ''' </summary>
    Private Sub Update_Colors() 'Changes color of items based on stored values

        Me.BackColor = BackgroundColor

        LeftHeaderFontColor = System.Drawing.Color.White
        RightHeaderFontColor = System.Drawing.Color.White

    End Sub

    ''' <summary>
    ''' Row_Header(1) is the left header and Row_Header(2) the right one. A selected header gets its
    ''' selected colour and white text. An unselected header gets its unselected colour and keeps
    ''' its current text colour.
    ''' </summary>
    Private Sub Toggle_Left_Right()

        If RightHeaderState = True Then
            Row_Header(2).BackColor = RightHeaderSelectedColor
            Row_Header(2).ForeColor = System.Drawing.Color.White
        Else
            Row_Header(2).BackColor = RightHeaderUnselectedColor
        End If


        ' The left and right states are checked separately, so both headers can show as selected
        ' at once, or neither can.
        If LeftHeaderState = True Then
            Row_Header(1).BackColor = LeftHeaderSelectedColor
            Row_Header(1).ForeColor = System.Drawing.Color.White

        Else
            Row_Header(1).BackColor = LeftHeaderUnselectedColor

        End If

    End Sub


    Private Sub Update_SideHeaders()

    End Sub

    ''' <summary>
    ''' Each click opens a new modeless audiogram window owned by this form.
    ''' </summary>
    Private Sub MenuViewGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_Graph.Click
        ' Menu_View-Graph .click

        Dim Temp As New Audiogram

        Me.AddOwnedForm(Temp)
        Temp.Show()

    End Sub

    Private Sub TallyScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        'TallyScroll .Scroll

    End Sub

    Private Sub TallyScroll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'TallyScroll .ValueChanged

    End Sub

    Private Sub Scroll_Tally(ByVal HL As Short)

    End Sub

    ''' <summary>
    ''' Shows each count as a run of letters, up to six. A count outside 0 to 6 keeps the plain
    ''' number written first.
    ''' </summary>
    Private Sub Update_Tally()

        ' A Short counter loops from 1 to TallyTableColumns. Row 1 of TallyTable holds the yes
        ' counts and row 2 the no counts.
        Dim column As Short

        ' The labels are rewritten only while the tally table is visible, but CaseEdited is set
        ' below in every case.
        If ViewTallyTableState = True Then
            For column = 1 To TallyTableColumns


                ' The plain number is written first, so a count outside the Select cases keeps it.
                ' For example, a count of 7 shows "7", while 3 shows "YYY".
                TallyTableYesLabel(column).Text = CStr(TallyTable(1, column))
                Select Case TallyTable(1, column)
                    Case 0
                        TallyTableYesLabel(column).Text = ""
                    Case 1
                        TallyTableYesLabel(column).Text = "Y"
                    Case 2
                        TallyTableYesLabel(column).Text = "YY"
                    Case 3
                        TallyTableYesLabel(column).Text = "YYY"
                    Case 4
                        TallyTableYesLabel(column).Text = "YYYY"
                    Case 5
                        TallyTableYesLabel(column).Text = "YYYYY"
                    Case 6
                        TallyTableYesLabel(column).Text = "YYYYYY"


                End Select

                TallyTableNoLabel(column).Text = CStr(TallyTable(2, column))
                Select Case TallyTable(2, column)
                    Case 0
                        TallyTableNoLabel(column).Text = ""
                    Case 1
                        TallyTableNoLabel(column).Text = "N"
                    Case 2
                        TallyTableNoLabel(column).Text = "NN"
                    Case 3
                        TallyTableNoLabel(column).Text = "NNN"
                    Case 4
                        TallyTableNoLabel(column).Text = "NNNN"
                    Case 5
                        TallyTableNoLabel(column).Text = "NNNNN"
                    Case 6
                        TallyTableNoLabel(column).Text = "NNNNNN"
                End Select
            Next
        End If

        ' Every call marks the case as edited, whether or not any label text changed.
        CaseEdited = True


    End Sub

    ''' <summary>
    ''' The main form is disabled before the age-gender window opens, so the user can only work in
    ''' that window until its Closing handler enables this form again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Button1.Click

        Me.Enabled = False
        Dim Temp As New AgeGenderForm
        AddHandler Temp.Closing, AddressOf AgeGenderForm_Closing

        Me.AddOwnedForm(Temp)

        Temp.Show()

    End Sub

    Private Sub AgeGenderForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Me.Enabled = True
        Me.BringToFront()

        ' GenderState goes through CBool, and True selects the female table in
        ' Load_Correction_Arrays. The three ages are looked up before Re_Calculate, so the
        ' recalculation and the redrawn rows use the new corrections.
        Load_Correction_Arrays(CBool(GenderState), CurrentAge, LeftBaselineAge, RightBaselineAge)
        Re_Calculate()
        Re_Draw_Rows()

    End Sub

    ''' <summary>
    ''' Toggles the menu check mark and copies the new state into ViewAgeCorrectionValuesState, so
    ''' the two always agree after a click.
    ''' </summary>
    Private Sub MenuViewAgeCorrectionValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_AgeCorrectionValues.Click
        'MenuViewAgeCorrectionValues.Click

        CaseEdited = True       'This variable will turn the SAVE enabled and True.

        If Menu_View_AgeCorrectionValues.Checked = True Then
            Menu_View_AgeCorrectionValues.Checked = False
            ViewAgeCorrectionValuesState = False
        Else
            Menu_View_AgeCorrectionValues.Checked = True
            ViewAgeCorrectionValuesState = True
        End If

        ' The rows are redrawn after the state changes, so the age-correction values appear or
        ' disappear at once.
        Re_Draw_Rows()

    End Sub

End Class
