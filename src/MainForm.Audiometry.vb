Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading


Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Private Sub CurrentRightContextMenuOpenAudiogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentRightContextMenuOpenAudiogram.Click 'handles right Current PTA grid control Context menu "Open Audiogram" menu item click events
		Dim LoopIndex As Short
		Dim Index As Short
		Dim AuditoryStrings() As String
		Dim FormatOk As Boolean

		Const NumberOfFrequencies As Short = 7
		Dim TempNumeric As Short

		' Index is the cell the context menu was opened on. It is shown as selected only after the
		' file loads.
		Index = GetIndex(CurrentRightContextMenu.SourceControl)
		' The file clears SplitRight and the row is rebuilt unsplit, so a cell after the split 1 kHz
		' pair moves down by one.
		If SplitRight AndAlso Index > CurrentRight1KSplitLeft Then Index = CType(Index - 1, Short)

		FormatOk = True
		Open_Audiogram_File()
		If FileOk = True Then
			AuditoryStrings = GetFileContents(FileName, "").Split(",")
			' An upper bound of 6 means exactly seven fields, one per frequency from 500 Hz to 8
			' kHz.
			If AuditoryStrings.GetUpperBound(0) <> NumberOfFrequencies - 1 Then
				FormatOk = False
			End If

			' LoopIndex runs from 7 to 13, so LoopIndex - 7 walks fields 0 to 6 and LoopIndex + 1
			' lands on the right-ear slots 8 to 14 of Current.
			For LoopIndex = NumberOfFrequencies To NumberOfFrequencies + NumberOfFrequencies - 1
				If FormatOk = False Then Exit For
				Try
					TempNumeric = Short.Parse(AuditoryStrings(LoopIndex - NumberOfFrequencies))
				Catch ex As Exception
					' Short.Parse accepts trailing whitespace, including CR and LF, so a number in
					' the last field still parses. Only "NR" or an empty field that carries the
					' line break (CR LF) that the writer ends the record with needs its own match here.
					If AuditoryStrings(LoopIndex - NumberOfFrequencies) <> "NR" And AuditoryStrings(LoopIndex - NumberOfFrequencies) <> "NR" & vbCrLf And AuditoryStrings(LoopIndex - NumberOfFrequencies) <> "" And AuditoryStrings(LoopIndex - NumberOfFrequencies) <> vbCrLf Then
						FormatOk = False
						Exit For
					Else
						FormatOk = True
					End If
				End Try
			Next LoopIndex

			If FormatOk = False Then
				MessageBox.Show(message014)
			Else

				' Every frequency starts out as having data. The loop below clears the state only
				' for fields that hold neither a number nor NR.
				CurrentRight500DataState = True
				CurrentRight1KDataState = True
				CurrentRight2KDataState = True
				CurrentRight3KDataState = True
				CurrentRight4KDataState = True
				CurrentRight6KDataState = True
				CurrentRight8KDataState = True

				'displays the audiogram values on the PTA grid
				For LoopIndex = NumberOfFrequencies To NumberOfFrequencies + NumberOfFrequencies - 1
					Try
						Current(LoopIndex + 1) = Short.Parse(AuditoryStrings(LoopIndex - NumberOfFrequencies))
					Catch ex As Exception
						If AuditoryStrings(LoopIndex - NumberOfFrequencies) = "NR" Or AuditoryStrings(LoopIndex - NumberOfFrequencies) = "NR" & vbCrLf Then
							' A stored NR shows as 100 in the grid, the same value the No button
							' stores when it records no response.
							Current(LoopIndex + 1) = 100
						Else
							' A blank field becomes 0 and its data state is cleared, so a later
							' save writes an empty field back for that frequency.
							Current(LoopIndex + 1) = 0
							Select Case LoopIndex + 1
								Case CurrentRight500Data : CurrentRight500DataState = False
								Case CurrentRight1KData : CurrentRight1KDataState = False
								Case CurrentRight2KData : CurrentRight2KDataState = False
								Case CurrentRight3KData : CurrentRight3KDataState = False
								Case CurrentRight4KData : CurrentRight4KDataState = False
								Case CurrentRight6KData : CurrentRight6KDataState = False
								Case CurrentRight8KData : CurrentRight8KDataState = False
							End Select
						End If

					End Try
				Next LoopIndex

				'at this point the main audiogram is completed and therefore should be calculated and displayed
				SplitRight = False
				RightCurrentModificationState = False
				Clear_Tally()
				CaseEdited = True
				RightCurrentFilename = FileName
				RightCurrentToolTipMessage = "Right =" & RightCurrentFilename
				Re_Calculate()
				Destroy_Current_Row()
				' The rebuilt row is placed two cell heights below the top of Table.
				BottomRow = Table.Top + (2 * CellHeight)
				Build_Current_Row(Table.Left, BottomRow)

				'displays the cell as selected (Re_Display selects CurrentCell, so it follows the cell too)
				CurrentCell = Index
				CurrentLabel(Index).BackColor = RightCellSelectedColor
				CurrentLabel(Index).ForeColor = RightCellSelectedFontColor
				Re_Display()

			End If

		End If
	End Sub

	'handles audiogram selection through highlighting made by the user of an audiogram's cell
	Function SelectCell(ByVal index As Short)
		' Only the given cell is coloured. Other cells keep their colours, and nothing is
		' returned.
		Select Case index
			Case CurrentLeft500 : CurrentLabel(CurrentLeft500).BackColor = LeftCellSelectedColor
			Case CurrentLeft1K : CurrentLabel(CurrentLeft1K).BackColor = LeftCellSelectedColor
			Case CurrentLeft2K : CurrentLabel(CurrentLeft2K).BackColor = LeftCellSelectedColor
			Case CurrentLeft3K : CurrentLabel(CurrentLeft3K).BackColor = LeftCellSelectedColor
			Case CurrentLeft4K : CurrentLabel(CurrentLeft4K).BackColor = LeftCellSelectedColor
			Case CurrentLeft6K : CurrentLabel(CurrentLeft6K).BackColor = LeftCellSelectedColor
			Case CurrentLeft8K : CurrentLabel(CurrentLeft8K).BackColor = LeftCellSelectedColor
			Case CurrentRight500 : CurrentLabel(CurrentRight500).BackColor = RightCellSelectedColor
			Case CurrentRight1K : CurrentLabel(CurrentRight1K).BackColor = RightCellSelectedColor
			Case CurrentRight2K : CurrentLabel(CurrentRight2K).BackColor = RightCellSelectedColor
			Case CurrentRight3K : CurrentLabel(CurrentRight3K).BackColor = RightCellSelectedColor
			Case CurrentRight4K : CurrentLabel(CurrentRight4K).BackColor = RightCellSelectedColor
			Case CurrentRight6K : CurrentLabel(CurrentRight6K).BackColor = RightCellSelectedColor
			Case CurrentRight8K : CurrentLabel(CurrentRight8K).BackColor = RightCellSelectedColor
		End Select
	End Function

	Private Sub CurrentLeftContextMenuSaveAudiogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentLeftContextMenuSaveAudiogram.Click 'handles left Current PTA grid control Context menu "Save Audiogram" menu item click events
		'saves the left(current) audiogram file
		Save_Current_Audiogram_File(True)
		' The modified flag and tooltip are reset even when the save is refused or cancelled,
		' since the save routine returns no result.
		LeftCurrentModificationState = False
		LeftCurrentToolTipMessage = "Left =" & LeftCurrentFilename
		ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & vbLf & RightCurrentToolTipMessage)
	End Sub

	Private Sub CurrentRightContextMenuSaveAudiogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentRightContextMenuSaveAudiogram.Click 'handles right Current PTA grid control Context menu "Save Audiogram" menu item click events
		'saves the right(current) audiogram file
		Save_Current_Audiogram_File(False)
		RightCurrentModificationState = False
		RightCurrentToolTipMessage = "Right =" & RightCurrentFilename
		ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & vbLf & RightCurrentToolTipMessage)
	End Sub

	Private Sub TallyTableYesLabel_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) 'handles yes patient answer tally grid responses (this is not an active sub since the patient answer tally grid is displayed as a grid on the label form.
		Re_Display()																				 'therefore, the label form handles the clicks and this class is just a map of the actual functions performed)

	End Sub

	Private Sub TallyTableNoLabel_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) 'handles no patient answer tally grid responses (this is not an active sub since the patient answer tally grid is displayed as a grid on the label form.
		Re_Display()																					 'therefore, the label form handles the clicks and this class is just a map of the actual functions performed)
	End Sub

	Private Sub Clear_Tally()
		Dim Column As Short

		'tests (that) all the rows in the PTA answer tally
		'sets all the PTA tally matrix values to zero
		For Column = 1 To TallyTable.GetUpperBound(1)
			' Columns start at 1. Row 1 (Yes) and row 2 (No) are zeroed, and Update_Tally then
			' redraws the grid.
			TallyTable(1, Column) = 0
			TallyTable(2, Column) = 0
		Next Column
		Update_Tally()
	End Sub

	Private Sub Menu_Edit_ClearTally_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Edit_ClearTally.Click 'handles main menu "Clear Tally" menu item click events
		'call the procedures that erase the PTA tally values as well as erase the PTA matrix
		CaseEdited = True
		Clear_Tally()
	End Sub

	Private Sub TallyTableContextMenuClearTally_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TallyTableContextMenuClearTally.Click 'handles PTA tally grid context menu "Clear Tally" menu item click events
		'call the procedures that erase the PTA tally values as well as erase the PTA matrix
		Clear_Tally()
	End Sub

	Private Sub Save_Current_Audiogram_File(ByVal left As Boolean)

		'Get path and creates a save file dialog named "MySaveFileDialog"
		Dim DataString As String
		Dim loopvar As Short
		Dim myStream As StreamWriter

		Dim Result As DialogResult

		Dim MySaveFileDialog As New SaveFileDialog
		MySaveFileDialog.Filter = "TELROMEX (*.agm)|*.agm|All Files (*.*)|*.*"
		MySaveFileDialog.FileName = ""
		MySaveFileDialog.InitialDirectory = TempAudiogramPath 'this represents a string variable that you can put a path into e.g, "c:\temp"
		MySaveFileDialog.DefaultExt = ".agm"
		MySaveFileDialog.OverwritePrompt = True
		MySaveFileDialog.Title = "Save audiogram file..."

		' A split ear cannot be saved. The check runs before the dialog, so no file name or path
		' changes.
		If left = True Then
			If SplitLeft = True Then
				MessageBox.Show(message017)
				Exit Sub
			End If
		Else
			If SplitRight = True Then
				MessageBox.Show(message017)
				Exit Sub
			End If
		End If

		Result = MySaveFileDialog.ShowDialog()
		If Result = DialogResult.OK Then
			If left = True Then
				' The file name and default folder are updated as soon as the dialog is accepted,
				' before the write, so they change even if writing fails.
				LeftCurrentFilename = MySaveFileDialog.FileName
				TempAudiogramPath = GetPath(MySaveFileDialog.FileName)
				If CurrentLeft500DataState = True Then
					If Current(CurrentLeft500Data) > HLMax Then
						DataString = "NR"
					Else
						DataString = CStr(Current(CurrentLeft500Data))
					End If
				Else
					DataString = ""
				End If
				' The record holds seven comma-separated fields ordered from 500 Hz to 8 kHz, e.g.
				' "25,30,NR,,40,45,50". NR marks a level above HLMax, and an empty field marks a
				' frequency without data. Only indices that match a CurrentLeft...Data constant
				' add a field.
				For loopvar = 2 To CurrentColumns / 2
					Select Case loopvar
						Case CurrentLeft1KData
							If (CurrentLeft1KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentLeft2KData
							If (CurrentLeft2KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentLeft3KData
							If (CurrentLeft3KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentLeft4KData
							If (CurrentLeft4KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentLeft6KData
							If (CurrentLeft6KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentLeft8KData
							If (CurrentLeft8KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If
					End Select
				Next loopvar
			Else
				RightCurrentFilename = MySaveFileDialog.FileName
				TempAudiogramPath = GetPath(MySaveFileDialog.FileName)
				If CurrentRight500DataState = True Then
					If Current(CurrentRight500Data) > HLMax Then
						DataString = "NR"
					Else
						DataString = CStr(Current(CurrentRight500Data))
					End If
				Else
					DataString = ""
				End If
				' Right-ear slots are the upper half of Current. The layout written here matches
				' the one the right-ear loader reads.
				For loopvar = (CurrentColumns / 2) + 1 To CurrentColumns
					Select Case loopvar
						Case CurrentRight1KData
							If (CurrentRight1KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentRight2KData
							If (CurrentRight2KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentRight3KData
							If (CurrentRight3KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If


						Case CurrentRight4KData
							If (CurrentRight4KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If


						Case CurrentRight6KData
							If (CurrentRight6KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If

						Case CurrentRight8KData
							If (CurrentRight8KDataState = True) Then
								If Current(loopvar) > HLMax Then
									DataString = DataString & ",NR"
								Else
									If Current(loopvar) >= HLMin And Current(loopvar) <= HLMax Then
										DataString = DataString & "," & CStr(Current(loopvar))
									End If
								End If
							Else
								DataString = DataString & ","
							End If
					End Select
				Next loopvar
			End If

			' UnauthorizedAccessException derives from SystemException, so its Catch has to come
			' first to get message016.
			Try
				' The record ends with CR LF on every system, the line break the loader accepts on
				' the last field.
				myStream = New StreamWriter(MySaveFileDialog.FileName)
				myStream.Write(DataString & vbCrLf)
				myStream.Close()
			Catch ex As UnauthorizedAccessException
				MessageBox.Show(message016)
			Catch ex As SystemException
				MessageBox.Show(message015)
			End Try
		End If
	End Sub

	'displays passed index of label control in a red frame to highlight current cell for "tone presentation ON"
	Private Sub Highlight_Current_Cell(ByVal CellIndex As Short)
		Dim Index As Integer
		' Every cell except the last label is reset to the unselected colours before one is
		' highlighted.
		For Index = 1 To CurrentLabel.GetUpperBound(0) - 1
			CurrentLabel(Index).BackColor = CellColor
			CurrentLabel(Index).ForeColor = LeftCellUnselectedFontColor
		Next Index

		' Indices above 7 belong to the right ear. The ear is selected before the cell colour is
		' set.
		If CellIndex > 7 Then
			Select_Right()
		Else
			Select_Left()
		End If

		If CellIndex > CurrentLeft8K Then
			If SplitRight = True Then
				CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
				CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
				CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor
				CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor
				Exit Sub
			Else
				CurrentLabel(CellIndex).BackColor = RightCellSelectedColor
				CurrentLabel(CellIndex).ForeColor = RightCellSelectedFontColor
			End If
		Else
			If SplitLeft = True Then
				CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
				CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
				CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor
				CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor
				Exit Sub
			Else
				CurrentLabel(CellIndex).BackColor = LeftCellSelectedColor
				CurrentLabel(CellIndex).ForeColor = LeftCellSelectedFontColor
			End If
		End If
	End Sub

	Private Sub IncreaseLevelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncreaseLevelButton.Click 'handles "Increase HL" up arrow button click
		'increases HL by 5dB (if 5dB selected in settings) for current cell
		CaseEdited = True
		' The limit is checked before adding, so HL rises only while it is below HLMax.
		If HL < HLMax Then
			HL = HL + IncreaseLevelIncrement
			Level_Label.Text = HL
			Level_Label.Tag = CInt(HL / 5) + 3
		End If

		'display the PTA answer tally header to reflect the current HL level to answer "yes" or "no" for
		If IsNothing(TallyTableHeaderLabel((HL / 5) + 3)) = False Then
			' The tally column is (HL / 5) + 3, e.g. HL -10 gives column 1, 0 gives 3 and 90 gives
			' 21. IsNothing skips levels that have no header label.
			TallyTableHeaderLabel((HL / 5) + 3).Select()
		End If
	End Sub

	'handles the decreasing of HL
	Private Sub DecreaseLevelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecreaseLevelButton.Click 'handles "Decrease HL" down arrow button click
		'decreases HL by 5dB (if 5dB selected in settings) for current cell
		CaseEdited = True
		If HL > HLMin Then
			HL = HL - DecreaseLevelIncrement
			' The step is 5 or 10 dB. A 10 dB step taken from 5 dB above HLMin undershoots by 5,
			' and this brings HL back to HLMin.
			If HL < HLMin Then
				HL += 5
			End If
			Level_Label.Text = HL
			Level_Label.Tag = CInt(HL / 5) + 3
		End If

		Scroll_Tally(HL)
	End Sub

	Private Sub Save_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_Button.Click 'handles "Enter" main form button click
		'calls procedure to update the main and PTA tally tables based upon current values
		If CurrentCell = 0 Then
			Display_Message(message003)
		Else
			Update_Current()
		End If

		'handles the updating of grid and therefore modifies appropriate fields (i.e., title strings using ordinals in description)
		If LeftCurrentFilename <> vbNullString Then
			' VB treats Nothing and "" as equal here, so "(Modified)" is added only when a file
			' name exists. Only the selected ear's tooltip changes.
			If LeftSelected = True Then
				LeftCurrentToolTipMessage = "Left = " & LeftCurrentFilename & " " & "(Modified)"
			End If
		Else
			If LeftSelected = True Then
				LeftCurrentToolTipMessage = "Left = " & LeftCurrentFilename
			End If
		End If

		If RightCurrentFilename <> vbNullString Then
			If RightSelected = True Then
				RightCurrentToolTipMessage = "Right = " & RightCurrentFilename & " " & "(Modified)"
			End If
		Else
			If RightSelected = True Then
				RightCurrentToolTipMessage = "Right = " & RightCurrentFilename
			End If
		End If

		ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & vbLf & RightCurrentToolTipMessage)

		CaseEdited = True
		Re_Calculate()
		Re_Display()
	End Sub

	Private Sub Save_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Save_Button.MouseDown 'handles Enter (Save) btn being pressed
		'changes the backcolor to highlight that the Enter button has been pressed (Provides user feedback)
		Save_Button.BackColor = SaveButtonDownColor
	End Sub

	Private Sub Save_Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Save_Button.MouseUp 'handles Enter (Save) btn being released
		'changes the backcolor to highlight that the Enter button has been released (Provides user feedback)
		Save_Button.BackColor = SaveButtonUpColor
	End Sub

	Private Sub Tone_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tone_Button.Click 'handles PTA grid audiogram cell selection and tone creation and calibration
		'tests if a cell is selected in the PTA
		If CurrentTag = 0 Then
			'if no cell selected then show the below message (modal)
			Display_Message(message004)
		Else
			'starts main form timer (so as to stop the wave file from looping indefinitely)
			Timer1.Start()

			'tests that the current HL level is the highest and if so then show the MaxOutLabel (This allows a tone to be played when cell is highest HL level)
			If Level_Label.Tag = TallyTableColumns Then
				MaxOutLabel.Show()
			End If

			'changes the backcolor to highlight that the Tone button has been pressed (Provides user feedback)
			Tone_Button.BackColor = ToneButtonDownColor
			MaxOutLabel.BringToFront()
			GetWav()
		End If
	End Sub

	'frequency button
	Private Sub FrequencyButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If FrequencyButton.Checked = True Then
			' Without a Handles clause, these toggle handlers run only when attached with
			' AddHandler. Each one copies its button's Checked state into a flag and redraws.
			FrequencyHighlighted = True
		Else
			FrequencyHighlighted = False
		End If
		Re_Display()
	End Sub

	'Baseline button
	Private Sub BaselineButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If BaselineButton.Checked = True Then
			BaselineHighlighted = True
		Else
			BaselineHighlighted = False
		End If
		Re_Display()
	End Sub

	'Current button
	Private Sub CurrentButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If CurrentButton.Checked = True Then
			CurrentHighlighted = True
		Else
			CurrentHighlighted = False
		End If
		Re_Display()
	End Sub

	'shift button
	Private Sub ShiftButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If ShiftButton.Checked = True Then
			ShiftHighlighted = True
		Else
			ShiftHighlighted = False
		End If
		Re_Display()
	End Sub

	'STS button
	Private Sub STSButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If STSButton.Checked = True Then
			STSHighlighted = True
		Else
			STSHighlighted = False
		End If
		Re_Display()
	End Sub

	'average hearing button
	Private Sub AverageHearingButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If AverageHearingButton.Checked = True Then
			AverageHearingHighlighted = True
		Else
			AverageHearingHighlighted = False
		End If
		Re_Display()
	End Sub

	'current age correction value button
	Private Sub CurrentAgeCorrectionValueButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If CurrentAgeCorrectionValueButton.Checked = True Then
			CurrentAgeCorrectionValueHighlighted = True
		Else
			CurrentAgeCorrectionValueHighlighted = False
		End If
		Re_Display()
	End Sub

	'baseline age correction value button
	Private Sub BaselineAgeCorrectionValueButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If BaselineAgeCorrectionValueButton.Checked = True Then
			BaselineAgeCorrectionValueHighlighted = True
		Else
			BaselineAgeCorrectionValueHighlighted = False
		End If
		Re_Display()
	End Sub

	'age corrected button
	Private Sub AgeCorrectedButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If AgeCorrectedButton.Checked = True Then
			AgeCorrectedHighlighted = True
		Else
			AgeCorrectedHighlighted = False
		End If
		Re_Display()
	End Sub

	'age corrected STS button
	Private Sub AgeCorrectedSTSButton_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'redraws all displayed cells according to the passed high-lighting information
		If AgeCorrectedSTSButton.Checked = True Then
			AgeCorrectedSTSHighlighted = True
		Else
			AgeCorrectedSTSHighlighted = False
		End If
		Re_Display()
	End Sub

	'handles PTA answer tally grid click events
	Private Sub Yes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_Button.Click		 'yes button
		Dim Result As DialogResult
		'if not cell is selected then display a message indicating that this conditions doesn't make sense since the patient needs to hear a sound to be able to answer
		If CurrentCell = 0 Then
			Yes_No_Error()
		Else
			'handles PTA answer tally table cell in the Audiometry answer area which reflects that patient heard a tone at given intensity level
			'increments the assigned intensity level column of the "yes" row of the answer tally table i.e., if HL is pressent then increment its ('YES') column
			If TallyTable(1, (HL / 5) + 3) < 4 Then
				' Row 1 holds the Yes counts. The first four presses at a level count silently.
				' The fifth raises the count to 5 and asks via message002/message013, and each
				' later press asks again without counting past 5. Answering Yes clears the whole
				' tally.
				TallyTable(1, (HL / 5) + 3) = TallyTable(1, (HL / 5) + 3) + 1
			Else
				If TallyTable(1, (HL / 5) + 3) < 5 Then
					TallyTable(1, (HL / 5) + 3) = TallyTable(1, (HL / 5) + 3) + 1
				End If
				Result = MessageBox.Show(message002 & vbLf & message013, "TELROMEX", MessageBoxButtons.YesNo)
				If Result = DialogResult.Yes Then
					Clear_Tally()
				End If
			End If
			Update_Tally()
		End If
		CaseEdited = True
	End Sub

	Private Sub No_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_Button.Click				  'no button
		Dim Result As DialogResult
		'if not cell is selected then display a message indicating that this conditions doesn't make sense since the patient needs to hear a sound to be able to answer
		If CurrentCell = 0 Then
			Yes_No_Error()
		Else
			'handles PTA answer tally table cell in the Audiometry answer area which reflects that patient didn't hear a tone at given intensity level
			'increments the assigned intensity level column of the "no" row of the answer tally table i.e., if the HL is present then increment its ('NO') column
			If HL < NR_Level Then
				' Below NR_Level the No count caps at 6. The message002/message013 prompt appears
				' from the sixth press at that level on.
				If TallyTable(2, (HL / 5) + 3) < 5 Then
					TallyTable(2, (HL / 5) + 3) = TallyTable(2, (HL / 5) + 3) + 1
				Else
					If TallyTable(2, (HL / 5) + 3) < 6 Then
						TallyTable(2, (HL / 5) + 3) = TallyTable(2, (HL / 5) + 3) + 1
					End If
					Result = MessageBox.Show(message002 & vbLf & message013, "TELROMEX", MessageBoxButtons.YesNo)
					If Result = DialogResult.Yes Then
						Clear_Tally()
					End If
				End If
			Else
				' At or above NR_Level the count stops at 4. The fifth No press at that level
				' starts the no-response handling below.
				If TallyTable(2, (HL / 5) + 3) < 4 Then
					TallyTable(2, (HL / 5) + 3) = TallyTable(2, (HL / 5) + 3) + 1
				Else
					' For a split 1 kHz cell the outcome depends on whether the split-right value
					' holds data. Without it the tally is only cleared, after message020.
					If (SplitLeft = True And (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight)) Or (SplitRight = True And (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight)) Then
						If SplitLeft = True And (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight) And CurrentLeft1KDataSplitRightState = False Then
							MessageBox.Show(message020)
							Clear_Tally()
						End If
						If SplitRight = True And (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight) And CurrentRight1KDataSplitRightState = False Then
							MessageBox.Show(message020)
							Clear_Tally()
						End If


						If SplitLeft = True And (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight) And CurrentLeft1KDataSplitRightState = True Then
							' A message box with only an OK button returns OK even when it is
							' closed, so this branch runs whenever it is reached.
							Result = MessageBox.Show(message006)
							If Result = DialogResult.OK Then
								CurrentLabel(CurrentLeft1KSplitLeft).Text = "NR"
								Result = MessageBox.Show(message010)
								If Result = DialogResult.OK Then
									Clear_Left_Audiogram()
								End If
							End If
							Clear_Tally()
						End If

						If SplitRight = True And (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight) And CurrentRight1KDataSplitRightState = True Then
							Result = MessageBox.Show(message006)
							If Result = DialogResult.OK Then
								CurrentLabel(CurrentRight1KSplitLeft).Text = "NR"
								Result = MessageBox.Show(message010)
								If Result = DialogResult.OK Then
									Clear_Right_Audiogram()
								End If
								Clear_Tally()
							End If
						End If

					Else
						NR_Warning()
						' HL is raised to 100 only so that Update_Current stores the no-response
						' value. Afterwards HL is left at 90, whatever it was before.
						HL = 100
						Update_Current()
						HL = NR_Level
					End If
				End If


			End If
			Update_Tally()
		End If
		CaseEdited = True
		Re_Calculate()
		Re_Display()
	End Sub

	Private Sub Display_Message(ByVal message As String)
		MessageBox.Show(message, "TELROMEX", MessageBoxButtons.OK)
	End Sub

	Private Sub GettingStarted_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

		Me.Enabled = True
	End Sub

	Private Sub Settings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' Only increments of 5 and 10 update the button caption. Any other value leaves the
		' previous text.
		If DecreaseLevelIncrement = 5 Then
			DecreaseLevelButton.Text = "-5"
		End If
		If DecreaseLevelIncrement = 10 Then
			DecreaseLevelButton.Text = "-10"
		End If
	End Sub

	Private Sub CaseNotes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' The Save menu item follows CaseEdited, which the load, level, tally and Enter actions
		' set.
		If CaseEdited = True Then
			Menu_File_Save.Enabled = True
		Else
			Menu_File_Save.Enabled = False
		End If
	End Sub


End Class
