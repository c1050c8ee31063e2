Option Strict Off
Option Explicit On 
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	
	'-- Shift Decoding ------------------------------------------------------
    ''' <summary> Un-highlights the shift table by restoring background colors</summary>
    ''' <remarks> This function loops through the Shift Labels and sets the background
    ''' color of to the default level as defined in MainForm.Constants.vb.</remarks>
    Private Sub Un_Highlight_Shift()
		
		Dim i As Short
		
		' The loop starts at 1 and stops one short of the upper bound, so entry 0, the last entry
		' and any index not listed below keep their colors. Entries that are Nothing are skipped.
		For i = 1 To ShiftLabel.GetUpperBound(0) - 1
			
			If Not IsNothing(ShiftLabel(i)) Then
				
				Select Case i
					' Cells 2 to 4 and 7 to 9 get the normal cell color; 1, 5, 6 and 10 are shaded
					' out.
					Case 2, 3, 4, 7, 8, 9
						ShiftLabel(i).BackColor = CellColor
						
					Case 1, 5, 6, 10
						ShiftLabel(i).BackColor = ShadedOutColor
						
				End Select
				
			End If
			
		Next 
		
	End Sub
	
    ''' <summary> Un-highlights the STS table by restoring background colors</summary>
    ''' <remarks> This function loops through the STS Labels and sets the background
    ''' color of to the default level as defined in MainForm.Constants.vb.</remarks>
    Private Sub Un_Highlight_STS()
		
		Dim i As Short
		
		' Same bounds as the shift table: entry 0 and the last entry are not touched. Only 2 and 5
		' get the normal color.
		For i = 1 To STSLabel.GetUpperBound(0) - 1
			
			If Not IsNothing(STSLabel(i)) Then
				
				Select Case i
					
					Case 2, 5
						STSLabel(i).BackColor = CellColor
						
					Case 1, 3, 4, 6
						STSLabel(i).BackColor = ShadedOutColor
						
				End Select
			End If
		Next 
		
	End Sub
	
    ''' <summary> Un-highlights the Average Heraing Level table by restoring background 
    ''' colors</summary>
    ''' <remarks> This function loops through the Average Hearing Labels and sets 
    ''' the background color of to the default level as defined in 
    ''' MainForm.Constants.vb.</remarks>
    Private Sub Un_Highlight_AverageHL()
		
		Dim i As Short
		
		' Same bounds and color pattern as the STS table.
		For i = 1 To AverageHearingLabel.GetUpperBound(0) - 1
			
			If Not IsNothing(AverageHearingLabel(i)) Then
				
				Select Case i
					
					Case 2, 5
						AverageHearingLabel(i).BackColor = CellColor
						
					Case 1, 3, 4, 6
						AverageHearingLabel(i).BackColor = ShadedOutColor
						
				End Select
			End If
			
		Next 
		
	End Sub
	
    ''' <summary> Un-highlights the age corrected shift table by restoring background 
    ''' colors</summary>
    ''' <remarks> This function loops through the age corrected shift Labels and sets 
    ''' the background color of to the default level as defined in 
    ''' MainForm.Constants.vb.</remarks>
    Private Sub Un_Highlight_AgeCorrectedShift()
		
		Dim i As Short
		
		' Same bounds and color pattern as the shift table.
		For i = 1 To AgeCorrectedLabel.GetUpperBound(0) - 1
			
			If Not IsNothing(AgeCorrectedLabel(i)) Then
				
				Select Case i
					Case 2, 3, 4, 7, 8, 9
						AgeCorrectedLabel(i).BackColor = CellColor
						
					Case 1, 5, 6, 10
						AgeCorrectedLabel(i).BackColor = ShadedOutColor
						
				End Select
				
			End If
		Next 
		
	End Sub
	
    ''' <summary> Un-highlights the age corrected STS table by restoring background 
    ''' colors</summary>
    ''' <remarks> This function loops through the age corrected STS Labels and sets 
    ''' the background color of to the default level as defined in 
    ''' MainForm.Constants.vb.</remarks>
    Private Sub Un_Highlight_AgeCorrectedSTS()
		
		Dim i As Short
		
		' Same bounds and color pattern as the STS table.
		For i = 1 To AgeCorrectedSTSLabel.GetUpperBound(0) - 1
			
			If Not IsNothing(AgeCorrectedSTSLabel(i)) Then
				
				Select Case i
					
					Case 2, 5
						AgeCorrectedSTSLabel(i).BackColor = CellColor
						
					Case 1, 3, 4, 6
						AgeCorrectedSTSLabel(i).BackColor = ShadedOutColor
						
				End Select
				
			End If
		Next 
		
	End Sub
	
    ''' <summary> Prints the Cell </summary>
    ''' <remarks> This function checks if a Cell is populated.  If it is, then the 
    ''' data is inserted into the appropriate row.  On Empty Cells, a default empty 
    ''' value is placed into the cell below it.</remarks>
    Private Sub PrintCell(ByVal DataState As Boolean, ByVal DataInput As Short, ByVal DataOutput As Object)
		
		If DataState = True Then
			' A stored value of 100 is shown as "NR" instead of a number. DataOutput is late
			' bound, so any object with a Text property works.
			If DataInput = 100 Then
				DataOutput.text = "NR"
			Else
				DataOutput.text = DataInput
			End If
		Else
			DataOutput.text = ""
		End If
		
	End Sub
	
    ''' <summary> Prints the Cell </summary>
    ''' <remarks> This function checks if a Cell is populated.  If it is, then the 
    ''' data is inserted into the appropriate row.  On Empty Cells, a default empty 
    ''' value is placed into the cell below it.</remarks>
    Private Sub PrintDecimalCell(ByVal DataState As Boolean, ByVal DataInput As Decimal, ByVal DataOutput As Object)
		
		If DataState = True Then
			' Always one decimal place: 7 shows "7.0" and 12.34 shows "12.3".
			DataOutput.text = Format(DataInput, "0.0")
		Else
			DataOutput.text = ""
		End If
		
	End Sub
	
	Private Sub Print_Average()
	End Sub
	
    ''' <summary> Play the wav file based on the tone select </summary>
    ''' <remarks> This function plays the WAV file associated with the selected
    ''' frequency.  The left ear uses tags 1 - 7 and the right ear tags 8 - 14, both
    ''' starting at the 500 Hz label.</remarks>		
	Private Sub GetWav()
		
		'This Returns Tones 1 - 7 when working on the left ear and 8 - 14 When working on the Right ear
		Select Case CurrentTag
			' Tag n and tag n + 7 play the same tone. A tag outside 1 to 14 plays nothing.
			Case 1, 8
				PlayWav(root & "\System\Tones\500 Hz.WAV")
			Case 2, 9
				PlayWav(root & "\System\Tones\1000 Hz.WAV")
			Case 3, 10
				PlayWav(root & "\System\Tones\2000 Hz.WAV")
			Case 4, 11
				PlayWav(root & "\System\Tones\3000 Hz.WAV")
			Case 5, 12
				PlayWav(root & "\System\Tones\4000 Hz.WAV")
			Case 6, 13
				PlayWav(root & "\System\Tones\6000 Hz.WAV")
			Case 7, 14
				PlayWav(root & "\System\Tones\8000 Hz.WAV")
		End Select
		
	End Sub
	
    ''' <summary> Plays the given wav file asynchronously </summary>
	Friend Sub PlayWav(ByVal FileName As String)
		Dim Result As Integer = PlaySound(FileName, 0, 1)
	End Sub
	
	''' <summary>
	''' This acts as a one-shot: the tick restores the tone button color, hides MaxOutLabel and
	''' stops the timer until it is started again.
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		Tone_Button.BackColor = ToneButtonUpColor
		MaxOutLabel.Hide()
		Timer1.Stop()
	End Sub
	
    ''' <summary> Displays the Baseline Audiogram </summary >
    ''' <remarks> This Function checks the menu button for the baselin audiogram.  If 
    ''' it is being toggled on, any other checked menu is using posture probably makes
    ''' additional data invalid.  If it is being toggled off, the default audiogram of 
    ''' zeros is displayed.</remarks>
	Private Sub Menu_View_Baseline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_Baseline.Click
		' Every view change marks the case as edited.
		CaseEdited = True
		If Menu_View_Baseline.Checked = True Then
			Menu_View_Baseline.Checked = False
			ViewBaselineState = False
		Else
			Menu_View_Baseline.Checked = True
			ViewBaselineState = True
		End If
		' Showing only the baseline turns every other view off. It also disables STS, average
		' hearing level and age corrected STS, because only Shift or Age Corrected Shift enables
		' those menus.
		Menu_View_Shift.Checked = False
		Menu_View_AgeCorrectedShift.Checked = False
		Menu_View_STS.Checked = False
		Menu_View_AverageHearingLevel.Checked = False
		Menu_View_AgeCorrectedSTS.Checked = False
		Menu_View_STS.Enabled = False
		Menu_View_AverageHearingLevel.Enabled = False
		Menu_View_AgeCorrectedSTS.Enabled = False
		ViewShiftState = False
		ViewAgeCorrectedState = False
		ViewAgeCorrectedSTSState = False
		ViewSTSState = False
		ViewAverageHLState = False
		ViewAgeCorrectedSTSState = False
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Displays the Shift Audiogram </summary >
    ''' <remarks> This Function checks the menu button for the Shift audiogram.  If it
    ''' is being toggled on, any other checked menu is using posture probably makes
    ''' additional data invalid.  If it is being toggled off, the Baseline audiogram is
    ''' displayed.</remarks>
	Private Sub Menu_View_Shift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_Shift.Click
		CaseEdited = True
		If Menu_View_Shift.Checked = True Then
			Menu_View_Shift.Checked = False
			ViewShiftState = False
			ViewBaselineState = False
			Menu_View_STS.Enabled = False
			Menu_View_AverageHearingLevel.Enabled = False
		Else
			Menu_View_Shift.Checked = True
			ViewShiftState = True
			' The Shift view keeps the baseline row on and makes STS and average hearing level
			' available. Age corrected STS stays disabled because only Age Corrected Shift enables
			' it.
			ViewBaselineState = True
			Menu_View_STS.Enabled = True
			Menu_View_AverageHearingLevel.Enabled = True
		End If
		Menu_View_Baseline.Checked = False
		Menu_View_AgeCorrectedShift.Checked = False
		Menu_View_STS.Checked = False
		Menu_View_AverageHearingLevel.Checked = False
		Menu_View_AgeCorrectedSTS.Checked = False
		Menu_View_AgeCorrectedSTS.Enabled = False
		ViewAgeCorrectedState = False
		ViewAgeCorrectedSTSState = False
		ViewSTSState = False
		ViewAverageHLState = False
		ViewAgeCorrectedSTSState = False
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Displays the Age Corrected Shift Audiogram </summary >
    ''' <remarks> This Function checks the menu button for the Age Corrected Shift 
    ''' audiogram.  If it is being toggled on, any other checked menu is using posture 
    ''' probably makes additional data invalid.  If it is being toggled off, the 
    ''' Baseline and Shift audiograms are displayed.</remarks>
	Private Sub Menu_View_AgeCorrectedShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_AgeCorrectedShift.Click
		CaseEdited = True
		If Menu_View_AgeCorrectedShift.Checked = True Then
			Menu_View_AgeCorrectedShift.Checked = False
			ViewAgeCorrectedState = False
			ViewBaselineState = False
			ViewShiftState = False
			ViewAgeCorrectedSTSState = False
			ViewSTSState = False
			ViewAverageHLState = False
			ViewAgeCorrectedSTSState = False
			Menu_View_STS.Enabled = False
			Menu_View_AverageHearingLevel.Enabled = False
			Menu_View_AgeCorrectedSTS.Enabled = False
			Menu_View_STS.Checked = False
			Menu_View_AverageHearingLevel.Checked = False
			Menu_View_AgeCorrectedSTS.Checked = False
		Else
			Menu_View_AgeCorrectedShift.Checked = True
			' Age corrected shift also turns on the baseline and shift rows and enables all three
			' dependent menus. In this branch STS and average hearing level keep their current
			' check and state.
			ViewAgeCorrectedState = True
			ViewBaselineState = True
			ViewShiftState = True
			Menu_View_STS.Enabled = True
			Menu_View_AverageHearingLevel.Enabled = True
			Menu_View_AgeCorrectedSTS.Enabled = True
		End If
		Menu_View_Baseline.Checked = False
		Menu_View_Shift.Checked = False
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Displays the Standard Threshold Shift Audiogram </summary >
    ''' <remarks>  This Function checks the menu button for the STS audiogram.  If it
    ''' is being toggled on, any other checked menu is using posture probably makes
    ''' additional data invalid.  If it is being toggled off, the Baseline and Shift 
    ''' audiograms are displayed.</remarks>
	Private Sub Menu_View_STS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_STS.Click
		CaseEdited = True
		' This handler and the two below toggle only their own view. They are reachable only while
		' Shift or Age Corrected Shift has enabled them.
		If Menu_View_STS.Checked = True Then
			Menu_View_STS.Checked = False
			ViewSTSState = False
		Else
			Menu_View_STS.Checked = True
			ViewSTSState = True
		End If
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Displays the Age Averaged Audiogram </summary >
    ''' <remarks> This Function checks the menu button for the average audiogram.  If 
    ''' it is being toggled on, any other checked menu is using posture probably makes
    ''' additional data invalid.  If it is being toggled off, the Baseline and Shift 
    ''' audiograms are displayed.</remarks>
	Private Sub Menu_View_Average_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_AverageHearingLevel.Click
		CaseEdited = True
		If Menu_View_AverageHearingLevel.Checked = True Then
			Menu_View_AverageHearingLevel.Checked = False
			ViewAverageHLState = False
		Else
			Menu_View_AverageHearingLevel.Checked = True
			ViewAverageHLState = True
		End If
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Displays the Age Corrected Standard Threshold Shift Audiogram </summary >
    ''' <remarks> This Function checks the menu button for the Age Corrected STS 
    ''' audiogram.  If it is being toggled on, any other checked menu is using posture 
    ''' probably makes additional data invalid.  If it is being toggled off, the 
    ''' Baseline and Shift audiograms are displayed.</remarks>
	Private Sub Menu_View_AgeCorrected_STS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_AgeCorrectedSTS.Click
		CaseEdited = True
		If Menu_View_AgeCorrectedSTS.Checked = True Then
			Menu_View_AgeCorrectedSTS.Checked = False
			ViewAgeCorrectedSTSState = False
		Else
			Menu_View_AgeCorrectedSTS.Checked = True
			ViewAgeCorrectedSTSState = True
		End If
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Toggles the Tally Tables's Display state. </summary>
    ''' <remarks> Toggles the Tally Table between Hide and Show.
    ''' Handles the Tally menu on the view menu.</remarks>
	Private Sub Menu_View_Tally_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_View_Tally.Click
		CaseEdited = True
		If Menu_View_Tally.Checked = False Then
			Menu_View_Tally.Checked = True
			ViewTallyTableState = True
		Else
			Menu_View_Tally.Checked = False
			ViewTallyTableState = False
		End If
		Re_Draw_Rows()
	End Sub
	
    ''' <summary> Prompts the user for an audiogram file to open. </summary>
    ''' <remarks> The subroutine presents the user with a file open dialog and the 
    ''' selected file is checked for existence.  If the file is not found, then the 
    ''' user is prompted to enter a different file or return to the menu.  A file 
    ''' without the .agm extension is reported with message001.</remarks>
	Private Sub Open_Audiogram_File()
		Dim OpenFileDialog1 As New OpenFileDialog
		
		'Set file dialog filters for Audiograms
		OpenFileDialog1.Filter = "TELROMEX (*.agm)|*.agm|All Files (*.*)|*.*"
		OpenFileDialog1.FileName = ""
		OpenFileDialog1.DefaultExt = ".agm"
		OpenFileDialog1.CheckFileExists = True
		OpenFileDialog1.CheckPathExists = True
		OpenFileDialog1.InitialDirectory = TempAudiogramPath
		OpenFileDialog1.Title = TitleString & " - Open Audiogram"
		Dim NewResult As DialogResult = OpenFileDialog1.ShowDialog
		If NewResult = DialogResult.OK Then
			'Return a value if the user clicks ok
			FileOk = True
			FileName = OpenFileDialog1.FileName
			TempAudiogramPath = CStr(GetPath(FileName))
			AudiogramPathState = True
			' The ".agm" ending passes in any case. TempAudiogramPath is already updated, so the
			' next dialog opens in that folder even when the file is rejected.
			If Not OpenFileDialog1.FileName.ToUpper.EndsWith(".AGM") Then
				Display_Message(message001)
				FileOk = False
			End If
			OpenFileDialog1.Dispose()
		Else
			FileOk = False
			OpenFileDialog1.Dispose()
		End If
		
	End Sub
	
    ''' <summary> Returns a string of the active path</summary>
    ''' <remarks> </remarks>
    Public Function GetPath(ByVal PathName As String) As Object
        Dim PathString As New System.Text.StringBuilder
        Dim i As Integer
        Dim Values(0) As String
        ' Splits on backslash and drops the last part, keeping the trailing backslash.
        ' "C:\Data\Case1.agm" gives "C:\Data\". A name with no backslash gives an empty string.
        Values = Split(PathName, "\", -1, CompareMethod.Text)
        For i = 0 To Values.Length - 2
            PathString.Append(Values(i) & "\")
        Next
        Return PathString.ToString
    End Function
	
    ''' <summary> Handles Click Event for Hearing Level Cells </summary>
    ''' <remarks> </remarks>
	Private Sub Current_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' Moving between the two halves of the same 1K split keeps the tally. Any other click
		' clears it before CurrentCell takes the new index.
		If GetIndex(sender) = CurrentLeft1KSplitLeft Then
			If Not (CurrentCell = CurrentLeft1KSplitLeft Or CurrentCell = CurrentLeft1KSplitRight) Then
				Clear_Tally()
			End If
		ElseIf GetIndex(sender) = CurrentLeft1KSplitRight Then 
			If Not (CurrentCell = CurrentLeft1KSplitRight Or CurrentCell = CurrentLeft1KSplitLeft) Then
				Clear_Tally()
			End If
		ElseIf GetIndex(sender) = CurrentRight1KSplitLeft Then 
			If Not (CurrentCell = CurrentRight1KSplitLeft Or CurrentCell = CurrentRight1KSplitRight) Then
				Clear_Tally()
			End If
		ElseIf GetIndex(sender) = CurrentRight1KSplitRight Then 
			If Not (CurrentCell = CurrentRight1KSplitRight Or CurrentCell = CurrentRight1KSplitLeft) Then
				Clear_Tally()
			End If
		Else
			Clear_Tally()
		End If
		
		CurrentCell = GetIndex(sender)
		
		' A right click only changes the selection and tally. The merge branches below run only
		' when that ear's split is active and both halves hold data.
		If e.Button = MouseButtons.Right Then
		ElseIf GetIndex(sender) = CurrentLeft1KSplitLeft And SplitLeft = True And CurrentLeft1KDataSplitLeftState = True And CurrentLeft1KDataSplitRightState = True Then
			' The chosen half's value becomes the single 1K value. The split flags are cleared
			' before Re_Calculate and the row rebuild, so the rebuilt row has one 1K cell.
			Current(CurrentLeft1KData) = CurrentSplitLeft(LeftSide)
			SplitLeft = False
			Clear_Tally()
			CurrentLeft1KDataState = True
			CurrentLeft1KDataSplitLeftState = False
			CurrentLeft1KDataSplitRightState = False
			Re_Calculate()
			Destroy_Current_Row()
			' The current row sits two cell heights below the table top; with Table.Top 40 and
			' CellHeight 20, BottomRow is 80.
			BottomRow = Table.Top + 2 * CellHeight
			Build_Current_Row(CShort(Table.Left), CShort(BottomRow))
			CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
			CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
			CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor
			CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor
		ElseIf GetIndex(sender) = CurrentLeft1KSplitRight And SplitLeft = True And CurrentLeft1KDataSplitLeftState = True And CurrentLeft1KDataSplitRightState = True Then 
			' CurrentCell was just set to the right-half index and steps back by one here, which
			' the left-half branch does not do.
			CurrentCell = CurrentCell - 1
			Current(CurrentLeft1KData) = CurrentSplitLeft(RightSide)
			SplitLeft = False
			Clear_Tally()
			CurrentLeft1KDataState = True
			CurrentLeft1KDataSplitLeftState = False
			CurrentLeft1KDataSplitRightState = False
			Re_Calculate()
			Destroy_Current_Row()
			BottomRow = Table.Top + 2 * CellHeight
			Build_Current_Row(CShort(Table.Left), CShort(BottomRow))
			CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
			CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
			CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor
			CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor
		ElseIf GetIndex(sender) = CurrentRight1KSplitLeft And SplitRight = True And CurrentRight1KDataSplitLeftState = True And CurrentRight1KDataSplitRightState = True Then 
			Current(CurrentRight1KData) = CurrentSplitRight(LeftSide)
			SplitRight = False
			Clear_Tally()
			CurrentRight1KDataState = True
			CurrentRight1KDataSplitLeftState = False
			CurrentRight1KDataSplitRightState = False
			Re_Calculate()
			Destroy_Current_Row()
			BottomRow = Table.Top + 2 * CellHeight
			Build_Current_Row(CShort(Table.Left), CShort(BottomRow))
			CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
			CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
			CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor
			CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor
		ElseIf GetIndex(sender) = CurrentRight1KSplitRight And SplitRight = True And CurrentRight1KDataSplitLeftState = True And CurrentRight1KDataSplitRightState = True Then 
			CurrentCell = CurrentCell - 1
			Current(CurrentRight1KData) = CurrentSplitRight(RightSide)
			SplitRight = False
			Clear_Tally()
			CurrentRight1KDataState = True
			CurrentRight1KDataSplitLeftState = False
			CurrentRight1KDataSplitRightState = False
			Re_Calculate()
			Destroy_Current_Row()
			BottomRow = Table.Top + 2 * CellHeight
			Build_Current_Row(CShort(Table.Left), CShort(BottomRow))
			CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
			CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
			CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor
			CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor
		End If
		Re_Display()
	End Sub
	
	Private Sub Select_Current(ByVal index As Short)
		'If the current cell is populated,
		'Select it and get the data for it.
		If Not IsNothing(CurrentLabel(index)) Then
			CurrentTag = index
			' The first assignment is replaced at once. CurrentTag ends up as the label's Tag,
			' which also indexes FrequencyLabel.
			CurrentTag = CInt(CurrentLabel(index).Tag)
			Frequency_TextBox.Text = FrequencyLabel(CInt(CurrentLabel(index).Tag)).Text
			
			' Tags 8 to 14 belong to the right ear and 1 to 7 to the left, matching GetWav.
			If CurrentLabel(index).Tag > 7 Then
				Select_Right()
			Else
				Select_Left()
			End If
			
			If SplitLeft And CurrentLabel(index).Tag = Left1KColumn Then
				CurrentLabel(CurrentLeft1KSplitLeft).BackColor = LeftCellSelectedColor
				CurrentLabel(CurrentLeft1KSplitLeft).ForeColor = LeftCellSelectedFontColor
				CurrentLabel(CurrentLeft1KSplitRight).BackColor = LeftCellSelectedColor
				CurrentLabel(CurrentLeft1KSplitRight).ForeColor = LeftCellSelectedFontColor
			ElseIf SplitRight And CurrentLabel(index).Tag = Right1KColumn Then 
				CurrentLabel(CurrentRight1KSplitLeft).BackColor = RightCellSelectedColor
				CurrentLabel(CurrentRight1KSplitLeft).ForeColor = RightCellSelectedFontColor
				CurrentLabel(CurrentRight1KSplitRight).BackColor = RightCellSelectedColor
				CurrentLabel(CurrentRight1KSplitRight).ForeColor = RightCellSelectedFontColor
			ElseIf CurrentLabel(index).Tag > 7 Then 
				
				CurrentLabel(index).BackColor = RightCellSelectedColor
				CurrentLabel(index).ForeColor = RightCellSelectedFontColor
			Else
				CurrentLabel(index).BackColor = LeftCellSelectedColor
				CurrentLabel(index).ForeColor = LeftCellSelectedFontColor
			End If
		End If
	End Sub
	
    ''' <summary> Return the Label Index in the constructed array based on the name of 
    ''' the label passed to it.</summary>
    ''' <remarks> This is a duplicate function to the one already in TELROMEX. It is 
    ''' needed misteriously because it cannot be acessed by the control Array since it 
    ''' is not connected to the array, but since the function resides in the Form and
    ''' every control uses MainForm as reference, GetIndex( 'Param') will return 
    ''' errors.  THIS IS NOT A BUG!!! It is a simple way to make all those irritating 
    ''' subs go away.</remarks>
    Public Function GetIndex(ByVal Sender As Object) As Integer
        Dim Text As String = CType(Sender, System.Windows.Forms.Control).Name
        Dim StartNumLoc As Integer = InStr(1, Text, "(", CompareMethod.Binary) + 1
        ' The index is the text between the first "(" and the last character, so the name must end
        ' in ")" with digits before it. For "CurrentLabel(12)", StartNumLoc is 14 and Mid(Text,
        ' 14, 2) gives "12". A name with no "(" makes InStr return 0, so everything but the last
        ' character goes to CInt.
        GetIndex = CInt(Mid(Text, StartNumLoc, Len(Text) - StartNumLoc))
    End Function
	
	Private Sub Select_Right()
		Row_Header(1).BackColor = LeftHeaderUnselectedColor
		Row_Header(1).ForeColor = LeftHeaderFontColor
		Row_Header(2).BackColor = RightHeaderSelectedColor
		Row_Header(2).ForeColor = RightHeaderFontColor
		' After either select, exactly one of RightSelected and LeftSelected is true.
		' Row_Header(1) is the left ear and Row_Header(2) the right.
		RightSelected = True
		LeftSelected = False
	End Sub
	
	Private Sub Select_Left()
		Row_Header(1).BackColor = LeftHeaderSelectedColor
		Row_Header(1).ForeColor = LeftHeaderFontColor
		Row_Header(2).BackColor = RightHeaderUnselectedColor
		Row_Header(2).ForeColor = RightHeaderFontColor
		RightSelected = False
		LeftSelected = True
	End Sub
	
	Private Sub Reload_Current()
		Dim i As Short
		For i = 1 To CurrentColumns
			' The first half of Current comes from the left array and the second half from the
			' right. With CurrentColumns 14, i = 8 reads RightCurrentDataArray(1, 1). Val turns
			' non-numeric text into 0, and CShort throws outside -32768 to 32767.
			If i <= CurrentColumns / 2 Then
				Current(i) = CShort(Val(LeftCurrentDataArray(i, 1)))
			Else
				Current(i) = CShort(Val(RightCurrentDataArray(i - (CurrentColumns / 2), 1)))
			End If
		Next 
	End Sub
	
    ''' <summary> Loads correction values from the appropriate file </summary>
    ''' <remarks> This Function Loads correction values from the appropriate file and
    ''' assigns values to the gobal subs MaleCorrectionList and FemaleCorrectionList
    ''' in an array format.</remarks>
	Private Sub Load_Correction_Values()
		
        FileName = root & "System\Data\Male_Cor.dat"
		Stream = MaleCorrectionList
		' The files hold four values per line and 41 lines. FileName and Stream must be set before
		' each call because Load_File_Stream reads both. Each call overwrites FileOk, so
		' afterwards it reflects only the female table.
		Load_File_Stream(4, 41)
		
        FileName = root & "System\Data\FMale_Cor.dat"
		Stream = FemaleCorrectionList
		Load_File_Stream(4, 41)
		
	End Sub
	
	Private Sub Load_File_Stream(ByVal i As Integer, ByVal j As Integer)
		
		Dim SrReader As System.IO.StreamReader
		Dim myBuff As String
		
		Try
			SrReader = New System.IO.StreamReader(FileName)
			Dim ReadPoint As String
			For y As Integer = 1 To j
				For x As Integer = 1 To i
					' Characters are read one at a time as codes. 44 (comma), 10 (line feed) and
					' 13 (carriage return) end a value and are not kept. At end of file Read
					' returns -1, Chr(-1) throws, and the Catch sets FileOk to False, so a file
					' with fewer than i * j values fails as a whole.
					Do
						myBuff = CStr(SrReader.Read())
						If (CDbl(myBuff) <> 44) And (CDbl(myBuff) <> 10) And (CDbl(myBuff) <> 13) Then
							ReadPoint += CStr(Chr(CInt(myBuff)))
						End If
					Loop While (CDbl(myBuff) <> 44) And (CDbl(myBuff) <> 10) And (CDbl(myBuff) <> 13)
					' A line feed ends a token that has no value. Stepping x back makes the loop
					' read that column again, and the empty token is written one column to the
					' left as Val("") = 0. With CRLF line ends and four values per line, that
					' write lands in Stream(0, y).
					If CDbl(myBuff) = 10 Then
						x = x - 1
					End If
					Stream(x, y) = Val(ReadPoint)
					ReadPoint = ""
				Next 
			Next 
			SrReader.Close()
			FileOk = True
		Catch
			If Not IsNothing(SrReader) Then SrReader.Close()
			FileOk = False
		End Try
		
	End Sub
	
	Private Sub LoadAudiogram(ByVal FullPath As String)
		Dim MyData As String
		Dim MyDataSplit() As String
		Dim i As Short
		Dim Output As String
		Dim CharSplit() As Char
		
		MyData = GetFileContents(FullPath)
		ReDim CharSplit(0)
		CharSplit(0) = ","
		MyDataSplit = MyData.Split(CharSplit)
		' More than eight fields shows the error but does not stop the method; fields 0 to 6 are
		' still shown. Fewer than seven fields throws in the loop below, as does a file that
		' cannot be read, for which GetFileContents returns an empty string.
		If MyDataSplit.GetUpperBound(0) > 7 Then
			MessageBox.Show("Error- Invalid/Corrupt data file")
		End If
		
		For i = 0 To 6
			Output = Output & vbLf & MyDataSplit(i)
		Next i
		MessageBox.Show(Output)
	End Sub
	
    ''' <summary> Loads string data from a file into a string. </summary>
    ''' <param name="FullPath">The complete path to the file.</param> 
    ''' <param name="ErrInfo">Optional error information.</param> 
    ''' <returns>The string read from the file.</returns> 
    ''' <remarks></remarks>
	Public Function GetFileContents(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
		
		Dim strContents As String
		Dim objReader As System.IO.StreamReader
		Try
			
			objReader = New System.IO.StreamReader(FullPath)
			strContents = objReader.ReadToEnd()
			objReader.Close()
			Return strContents
		Catch ex As Exception
			' On any read error the message goes to ErrInfo and the function returns an empty
			' string, which the audiogram readers refuse as a malformed file.
			ErrInfo = ex.Message
			Return ""
		End Try
		
	End Function
	
End Class
