Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Menu_File = New System.Windows.Forms.MenuItem
        Me.Menu_File_Open = New System.Windows.Forms.MenuItem
        Me.Menu_File_Save = New System.Windows.Forms.MenuItem
        Me.Menu_File_SaveAs = New System.Windows.Forms.MenuItem
        Me.MenuSeparator1 = New System.Windows.Forms.MenuItem
        Me.Menu_File_Export = New System.Windows.Forms.MenuItem
        Me.MenuSeparator2 = New System.Windows.Forms.MenuItem
        Me.Menu_File_Exit = New System.Windows.Forms.MenuItem
        Me.Menu_Edit = New System.Windows.Forms.MenuItem
        Me.Menu_Edit_CaseNotes = New System.Windows.Forms.MenuItem
        Me.MenuSeparator3 = New System.Windows.Forms.MenuItem
        Me.Menu_Edit_ClearTally = New System.Windows.Forms.MenuItem
        Me.Menu_Edit_ClearAll = New System.Windows.Forms.MenuItem
        Me.Menu_View = New System.Windows.Forms.MenuItem
        Me.Menu_View_Baseline = New System.Windows.Forms.MenuItem
        Me.Menu_View_Shift = New System.Windows.Forms.MenuItem
        Me.Menu_View_AgeCorrectedShift = New System.Windows.Forms.MenuItem
        Me.MenuSeparator5 = New System.Windows.Forms.MenuItem
        Me.Menu_View_STS = New System.Windows.Forms.MenuItem
        Me.Menu_View_AverageHearingLevel = New System.Windows.Forms.MenuItem
        Me.Menu_View_AgeCorrectedSTS = New System.Windows.Forms.MenuItem
        Me.MenuSeparator6 = New System.Windows.Forms.MenuItem
        Me.Menu_View_AgeCorrectionValues = New System.Windows.Forms.MenuItem
        Me.Menu_View_Tally = New System.Windows.Forms.MenuItem
        Me.MenuSeparator7 = New System.Windows.Forms.MenuItem
        Me.Menu_View_Graph = New System.Windows.Forms.MenuItem
        Me.Menu_View_OSHAAgeCorrectionCharts = New System.Windows.Forms.MenuItem
        Me.Menu_Settings = New System.Windows.Forms.MenuItem
        Me.Menu_Settings_Preferences = New System.Windows.Forms.MenuItem
        Me.Menu_Help = New System.Windows.Forms.MenuItem
        Me.Menu_Help_TELROMEXHelp = New System.Windows.Forms.MenuItem
        Me.Menu_Help_AgeCorrectionCharts = New System.Windows.Forms.MenuItem
        Me.MenuSeparator8 = New System.Windows.Forms.MenuItem
        Me.Menu_Help_AboutTELROMEX = New System.Windows.Forms.MenuItem
        Me.CurrentLeftContextMenu = New System.Windows.Forms.ContextMenu
        Me.CurrentLeftContextMenuOpenAudiogram = New System.Windows.Forms.MenuItem
        Me.CurrentLeftContextMenuSaveAudiogram = New System.Windows.Forms.MenuItem
        Me.CurrentLeftContextMenuClearFrequency = New System.Windows.Forms.MenuItem
        Me.CurrentLeftContextMenuClearAudiogram = New System.Windows.Forms.MenuItem
        Me.CurrentRightContextMenu = New System.Windows.Forms.ContextMenu
        Me.CurrentRightContextMenuOpenAudiogram = New System.Windows.Forms.MenuItem
        Me.CurrentRightContextMenuSaveAudiogram = New System.Windows.Forms.MenuItem
        Me.CurrentRightContextMenuClearFrequency = New System.Windows.Forms.MenuItem
        Me.CurrentRightContextMenuClearAudiogram = New System.Windows.Forms.MenuItem
        Me.BaselineLeftContextMenu = New System.Windows.Forms.ContextMenu
        Me.BaselineLeftContextMenuOpenAudiogram = New System.Windows.Forms.MenuItem
        Me.BaselineLeftContextMenuSaveAudiogram = New System.Windows.Forms.MenuItem
        Me.BaselineLeftContextMenuEdit = New System.Windows.Forms.MenuItem
        Me.BaselineRightContextMenu = New System.Windows.Forms.ContextMenu
        Me.BaselineRightContextMenuOpenAudiogram = New System.Windows.Forms.MenuItem
        Me.BaselineRightContextMenuSaveAudiogram = New System.Windows.Forms.MenuItem
        Me.BaselineRightContextMenuEdit = New System.Windows.Forms.MenuItem
        Me.TallyTableContextMenu = New System.Windows.Forms.ContextMenu
        Me.TallyTableContextMenuClearTally = New System.Windows.Forms.MenuItem
        Me.Table = New System.Windows.Forms.Panel
        Me.dB_Level_Label = New System.Windows.Forms.Label
        Me.Level_Label = New System.Windows.Forms.Label
        Me.IncreaseLevelButton = New System.Windows.Forms.Button
        Me.DecreaseLevelButton = New System.Windows.Forms.Button
        Me.Frequency_Label = New System.Windows.Forms.Label
        Me.Frequency_TextBox = New System.Windows.Forms.Label
        Me.Tone_Button = New System.Windows.Forms.Button
        Me.Yes_Button = New System.Windows.Forms.Button
        Me.No_Button = New System.Windows.Forms.Button
        Me.Save_Button = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_File, Me.Menu_Edit, Me.Menu_View, Me.Menu_Settings, Me.Menu_Help})
        '
        'Menu_File
        '
        Me.Menu_File.Index = 0
        Me.Menu_File.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_File_Open, Me.Menu_File_Save, Me.Menu_File_SaveAs, Me.MenuSeparator1, Me.Menu_File_Export, Me.MenuSeparator2, Me.Menu_File_Exit})
        Me.Menu_File.Text = "&File"
        '
        'Menu_File_Open
        '
        Me.Menu_File_Open.Index = 0
        Me.Menu_File_Open.Text = "&Open..."
        '
        'Menu_File_Save
        '
        Me.Menu_File_Save.Enabled = False
        Me.Menu_File_Save.Index = 1
        Me.Menu_File_Save.Text = "&Save"
        '
        'Menu_File_SaveAs
        '
        Me.Menu_File_SaveAs.Index = 2
        Me.Menu_File_SaveAs.Text = "Save &As..."
        '
        'MenuSeparator1
        '
        Me.MenuSeparator1.Index = 3
        Me.MenuSeparator1.Text = "-"
        '
        'Menu_File_Export
        '
        Me.Menu_File_Export.Index = 4
        Me.Menu_File_Export.Text = "&Export..."
        '
        'MenuSeparator2
        '
        Me.MenuSeparator2.Index = 5
        Me.MenuSeparator2.Text = "-"
        '
        'Menu_File_Exit
        '
        Me.Menu_File_Exit.Index = 6
        Me.Menu_File_Exit.Text = "E&xit"
        '
        'Menu_Edit
        '
        Me.Menu_Edit.Index = 1
        Me.Menu_Edit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_Edit_CaseNotes, Me.MenuSeparator3, Me.Menu_Edit_ClearTally, Me.Menu_Edit_ClearAll})
        Me.Menu_Edit.Text = "&Edit"
        '
        'Menu_Edit_CaseNotes
        '
        Me.Menu_Edit_CaseNotes.Index = 0
        Me.Menu_Edit_CaseNotes.Text = "Case &Notes..."
        '
        'MenuSeparator3
        '
        Me.MenuSeparator3.Index = 1
        Me.MenuSeparator3.Text = "-"
        '
        'Menu_Edit_ClearTally
        '
        Me.Menu_Edit_ClearTally.Index = 2
        Me.Menu_Edit_ClearTally.Text = "Clear &Tally"
        '
        'Menu_Edit_ClearAll
        '
        Me.Menu_Edit_ClearAll.Index = 3
        Me.Menu_Edit_ClearAll.Text = "Clear &All"
        '
        'Menu_View
        '
        Me.Menu_View.Index = 2
        Me.Menu_View.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_View_Baseline, Me.Menu_View_Shift, Me.Menu_View_AgeCorrectedShift, Me.MenuSeparator5, Me.Menu_View_STS, Me.Menu_View_AverageHearingLevel, Me.Menu_View_AgeCorrectedSTS, Me.MenuSeparator6, Me.Menu_View_AgeCorrectionValues, Me.Menu_View_Tally, Me.MenuSeparator7, Me.Menu_View_Graph, Me.Menu_View_OSHAAgeCorrectionCharts})
        Me.Menu_View.Text = "&View"
        '
        'Menu_View_Baseline
        '
        Me.Menu_View_Baseline.Index = 0
        Me.Menu_View_Baseline.Text = "&Baseline"
        '
        'Menu_View_Shift
        '
        Me.Menu_View_Shift.Index = 1
        Me.Menu_View_Shift.Text = "&Shift"
        '
        'Menu_View_AgeCorrectedShift
        '
        Me.Menu_View_AgeCorrectedShift.Index = 2
        Me.Menu_View_AgeCorrectedShift.Text = "&Age Corrected Shift"
        '
        'MenuSeparator5
        '
        Me.MenuSeparator5.Index = 3
        Me.MenuSeparator5.Text = "-"
        '
        'Menu_View_STS
        '
        Me.Menu_View_STS.Enabled = False
        Me.Menu_View_STS.Index = 4
        Me.Menu_View_STS.Text = "S&TS"
        '
        'Menu_View_AverageHearingLevel
        '
        Me.Menu_View_AverageHearingLevel.Enabled = False
        Me.Menu_View_AverageHearingLevel.Index = 5
        Me.Menu_View_AverageHearingLevel.Text = "Average &Hearing Level"
        '
        'Menu_View_AgeCorrectedSTS
        '
        Me.Menu_View_AgeCorrectedSTS.Enabled = False
        Me.Menu_View_AgeCorrectedSTS.Index = 6
        Me.Menu_View_AgeCorrectedSTS.Text = "Age Corrected ST&S"
        '
        'MenuSeparator6
        '
        Me.MenuSeparator6.Index = 7
        Me.MenuSeparator6.Text = "-"
        '
        'Menu_View_AgeCorrectionValues
        '
        Me.Menu_View_AgeCorrectionValues.Index = 8
        Me.Menu_View_AgeCorrectionValues.Text = "Age &Correction Values"
        '
        'Menu_View_Tally
        '
        Me.Menu_View_Tally.Index = 9
        Me.Menu_View_Tally.Text = "Ta&lly"
        '
        'MenuSeparator7
        '
        Me.MenuSeparator7.Index = 10
        Me.MenuSeparator7.Text = "-"
        '
        'Menu_View_Graph
        '
        Me.Menu_View_Graph.Index = 11
        Me.Menu_View_Graph.Text = "&Graph"
        '
        'Menu_View_OSHAAgeCorrectionCharts
        '
        Me.Menu_View_OSHAAgeCorrectionCharts.Index = 12
        Me.Menu_View_OSHAAgeCorrectionCharts.Text = "&OSHA Age Correction Charts"
        '
        'Menu_Settings
        '
        Me.Menu_Settings.Index = 3
        Me.Menu_Settings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_Settings_Preferences})
        Me.Menu_Settings.Text = "&Settings"
        '
        'Menu_Settings_Preferences
        '
        Me.Menu_Settings_Preferences.Index = 0
        Me.Menu_Settings_Preferences.Text = "&Preferences..."
        '
        'Menu_Help
        '
        Me.Menu_Help.Index = 4
        Me.Menu_Help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_Help_TELROMEXHelp, Me.Menu_Help_AgeCorrectionCharts, Me.MenuSeparator8, Me.Menu_Help_AboutTELROMEX})
        Me.Menu_Help.Text = "&Help"
        '
        'Menu_Help_TELROMEXHelp
        '
        Me.Menu_Help_TELROMEXHelp.Index = 0
        Me.Menu_Help_TELROMEXHelp.Text = "TELROMEX &Help"
        '
        'Menu_Help_AgeCorrectionCharts
        '
        Me.Menu_Help_AgeCorrectionCharts.Index = 1
        Me.Menu_Help_AgeCorrectionCharts.Text = "Age &Correction Charts"
        '
        'MenuSeparator8
        '
        Me.MenuSeparator8.Index = 2
        Me.MenuSeparator8.Text = "-"
        '
        'Menu_Help_AboutTELROMEX
        '
        Me.Menu_Help_AboutTELROMEX.Index = 3
        Me.Menu_Help_AboutTELROMEX.Text = "&About TELROMEX"
        '
        'CurrentLeftContextMenu
        '
        Me.CurrentLeftContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CurrentLeftContextMenuOpenAudiogram, Me.CurrentLeftContextMenuSaveAudiogram, Me.CurrentLeftContextMenuClearFrequency, Me.CurrentLeftContextMenuClearAudiogram})
        '
        'CurrentLeftContextMenuOpenAudiogram
        '
        Me.CurrentLeftContextMenuOpenAudiogram.Index = 0
        Me.CurrentLeftContextMenuOpenAudiogram.Text = "Open Audiogram"
        '
        'CurrentLeftContextMenuSaveAudiogram
        '
        Me.CurrentLeftContextMenuSaveAudiogram.Index = 1
        Me.CurrentLeftContextMenuSaveAudiogram.Text = "Save Audiogram"
        '
        'CurrentLeftContextMenuClearFrequency
        '
        Me.CurrentLeftContextMenuClearFrequency.Index = 2
        Me.CurrentLeftContextMenuClearFrequency.Text = "Clear Frequency"
        '
        'CurrentLeftContextMenuClearAudiogram
        '
        Me.CurrentLeftContextMenuClearAudiogram.Index = 3
        Me.CurrentLeftContextMenuClearAudiogram.Text = "Clear Audiogram"
        '
        'CurrentRightContextMenu
        '
        Me.CurrentRightContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CurrentRightContextMenuOpenAudiogram, Me.CurrentRightContextMenuSaveAudiogram, Me.CurrentRightContextMenuClearFrequency, Me.CurrentRightContextMenuClearAudiogram})
        '
        'CurrentRightContextMenuOpenAudiogram
        '
        Me.CurrentRightContextMenuOpenAudiogram.Index = 0
        Me.CurrentRightContextMenuOpenAudiogram.Text = "Open Audiogram"
        '
        'CurrentRightContextMenuSaveAudiogram
        '
        Me.CurrentRightContextMenuSaveAudiogram.Index = 1
        Me.CurrentRightContextMenuSaveAudiogram.Text = "Save Audiogram"
        '
        'CurrentRightContextMenuClearFrequency
        '
        Me.CurrentRightContextMenuClearFrequency.Index = 2
        Me.CurrentRightContextMenuClearFrequency.Text = "Clear Frequency"
        '
        'CurrentRightContextMenuClearAudiogram
        '
        Me.CurrentRightContextMenuClearAudiogram.Index = 3
        Me.CurrentRightContextMenuClearAudiogram.Text = "Clear Audiogram"
        '
        'BaselineLeftContextMenu
        '
        Me.BaselineLeftContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BaselineLeftContextMenuOpenAudiogram, Me.BaselineLeftContextMenuSaveAudiogram, Me.BaselineLeftContextMenuEdit})
        '
        'BaselineLeftContextMenuOpenAudiogram
        '
        Me.BaselineLeftContextMenuOpenAudiogram.Index = 0
        Me.BaselineLeftContextMenuOpenAudiogram.Text = "Open Audiogram"
        '
        'BaselineLeftContextMenuSaveAudiogram
        '
        Me.BaselineLeftContextMenuSaveAudiogram.Index = 1
        Me.BaselineLeftContextMenuSaveAudiogram.Text = "Save Audiogram"
        '
        'BaselineLeftContextMenuEdit
        '
        Me.BaselineLeftContextMenuEdit.Index = 2
        Me.BaselineLeftContextMenuEdit.Text = "Edit"
        '
        'BaselineRightContextMenu
        '
        Me.BaselineRightContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BaselineRightContextMenuOpenAudiogram, Me.BaselineRightContextMenuSaveAudiogram, Me.BaselineRightContextMenuEdit})
        '
        'BaselineRightContextMenuOpenAudiogram
        '
        Me.BaselineRightContextMenuOpenAudiogram.Index = 0
        Me.BaselineRightContextMenuOpenAudiogram.Text = "Open Audiogram"
        '
        'BaselineRightContextMenuSaveAudiogram
        '
        Me.BaselineRightContextMenuSaveAudiogram.Index = 1
        Me.BaselineRightContextMenuSaveAudiogram.Text = "Save Audiogram"
        '
        'BaselineRightContextMenuEdit
        '
        Me.BaselineRightContextMenuEdit.Index = 2
        Me.BaselineRightContextMenuEdit.Text = "Edit"
        '
        'TallyTableContextMenu
        '
        Me.TallyTableContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TallyTableContextMenuClearTally})
        '
        'TallyTableContextMenuClearTally
        '
        Me.TallyTableContextMenuClearTally.Index = 0
        Me.TallyTableContextMenuClearTally.Text = "Clear Tally"
        '
        'dB_Level_Label
        '
        Me.dB_Level_Label.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dB_Level_Label.Location = New System.Drawing.Point(20, 8)
        Me.dB_Level_Label.Name = "dB_Level_Label"
        Me.dB_Level_Label.Size = New System.Drawing.Size(120, 22)
        Me.dB_Level_Label.Text = "Level (dB HL)"
        '
        'Level_Label
        '
        Me.Level_Label.BackColor = System.Drawing.Color.FromArgb(CType(245, Byte), CType(196, Byte), CType(61, Byte))
        Me.Level_Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Level_Label.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Level_Label.Location = New System.Drawing.Point(20, 32)
        Me.Level_Label.Name = "Level_Label"
        Me.Level_Label.Size = New System.Drawing.Size(120, 60)
        Me.Level_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IncreaseLevelButton
        '
        Me.IncreaseLevelButton.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(204, Byte), CType(0, Byte))
        Me.IncreaseLevelButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncreaseLevelButton.Location = New System.Drawing.Point(150, 32)
        Me.IncreaseLevelButton.Name = "IncreaseLevelButton"
        Me.IncreaseLevelButton.Size = New System.Drawing.Size(70, 29)
        Me.IncreaseLevelButton.TabIndex = 0
        '
        'DecreaseLevelButton
        '
        Me.DecreaseLevelButton.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(204, Byte), CType(0, Byte))
        Me.DecreaseLevelButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DecreaseLevelButton.Location = New System.Drawing.Point(150, 63)
        Me.DecreaseLevelButton.Name = "DecreaseLevelButton"
        Me.DecreaseLevelButton.Size = New System.Drawing.Size(70, 29)
        Me.DecreaseLevelButton.TabIndex = 1
        '
        'Frequency_Label
        '
        Me.Frequency_Label.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frequency_Label.Location = New System.Drawing.Point(240, 8)
        Me.Frequency_Label.Name = "Frequency_Label"
        Me.Frequency_Label.Size = New System.Drawing.Size(140, 22)
        Me.Frequency_Label.Text = "Frequency (Hz)"
        '
        'Frequency_TextBox
        '
        Me.Frequency_TextBox.BackColor = System.Drawing.Color.FromArgb(CType(47, Byte), CType(194, Byte), CType(61, Byte))
        Me.Frequency_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Frequency_TextBox.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frequency_TextBox.Location = New System.Drawing.Point(240, 32)
        Me.Frequency_TextBox.Name = "Frequency_TextBox"
        Me.Frequency_TextBox.Size = New System.Drawing.Size(140, 60)
        Me.Frequency_TextBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Tone_Button
        '
        Me.Tone_Button.BackColor = System.Drawing.Color.Maroon
        Me.Tone_Button.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tone_Button.Location = New System.Drawing.Point(420, 32)
        Me.Tone_Button.Name = "Tone_Button"
        Me.Tone_Button.Size = New System.Drawing.Size(120, 60)
        Me.Tone_Button.TabIndex = 2
        Me.Tone_Button.Text = "Tone"
        '
        'Yes_Button
        '
        Me.Yes_Button.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yes_Button.Location = New System.Drawing.Point(560, 32)
        Me.Yes_Button.Name = "Yes_Button"
        Me.Yes_Button.Size = New System.Drawing.Size(100, 60)
        Me.Yes_Button.TabIndex = 3
        Me.Yes_Button.Text = "Yes"
        '
        'No_Button
        '
        Me.No_Button.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.No_Button.Location = New System.Drawing.Point(670, 32)
        Me.No_Button.Name = "No_Button"
        Me.No_Button.Size = New System.Drawing.Size(100, 60)
        Me.No_Button.TabIndex = 4
        Me.No_Button.Text = "No"
        '
        'Save_Button
        '
        Me.Save_Button.BackColor = System.Drawing.Color.DarkGray
        Me.Save_Button.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Save_Button.Location = New System.Drawing.Point(790, 32)
        Me.Save_Button.Name = "Save_Button"
        Me.Save_Button.Size = New System.Drawing.Size(120, 60)
        Me.Save_Button.TabIndex = 5
        Me.Save_Button.Text = "Enter"
        '
        'Table
        '
        Me.Table.Location = New System.Drawing.Point(10, 105)
        Me.Table.Name = "Table"
        Me.Table.Size = New System.Drawing.Size(1004, 40)
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'MainForm
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Table, Me.dB_Level_Label, Me.Level_Label, Me.IncreaseLevelButton, Me.DecreaseLevelButton, Me.Frequency_Label, Me.Frequency_TextBox, Me.Tone_Button, Me.Yes_Button, Me.No_Button, Me.Save_Button})
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Size = New System.Drawing.Size(1024, 800)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = TitleString
        Me.ResumeLayout(False)

    End Sub

End Class
