' Builds the bordered placeholder labels that cover the left and right halves of several rows of
' result cells, and handles editing of baseline cells and loading a left current audiogram from
' file. Each Build_* banner method disposes its previous label, sums the widths of the cells it
' must cover, then adds a new label over them and brings it to the front. Baseline editing runs in
' this order: a context-menu click shows a pair of up/down buttons over the chosen cell, and
' records its index in BaselineEditIndex. Each later button click changes Baseline at that index,
' toggles its per-frequency data state, and calls Re_Calculate then Re_Display.
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

    'Average Hearing Methods
    Private Sub Build_LeftAverageHLBanner()
        ' Width accumulates the pixel widths of the left half of the average-hearing cells so the
        ' banner spans exactly those cells.
        Dim Width As Integer, G As Short
        Width = 0

        ' Disposing the old banner also removes it from the form's Controls, so calling this again
        ' replaces the label rather than stacking a second one on top.
        If Not LeftAverageHLBanner Is Nothing Then LeftAverageHLBanner.Dispose()

        'build cell
        For G = 1 To CType(AverageHearingColumns / 2, Short)
            ' The column count is divided as a Double and CType rounds to even, so 6 columns gives
            ' labels 1 to 3 and 7 columns gives 3.5, which rounds to 4.
            Width = Width + AverageHearingLabel(G).Width
        Next

        LeftAverageHLBanner = New Label
        ' The label is added to the form before its properties are set; the With block then
        ' positions it in form coordinates, which match the cell labels' Left and Top.
        Me.Controls.Add(LeftAverageHLBanner)
        With LeftAverageHLBanner
            ' Anchored at the first cell, so the banner starts where the left half of the row
            ' starts.
            .Location = New Point(AverageHearingLabel(1).Left, AverageHearingLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            ' BringToFront is needed because the cell labels occupy the same area; without it the
            ' banner could be drawn underneath them.
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Mirrors Build_LeftAverageHLBanner for the right half of the average-hearing row.
    ''' </summary>
    Private Sub Build_RightAverageHLBanner()
        Dim Width As Integer, G As Short
        Width = 0

        If Not RightAverageHLBanner Is Nothing Then RightAverageHLBanner.Dispose()

        'build cell
        For G = CType(AverageHearingColumns / 2 + 1, Short) To AverageHearingColumns
            ' With 6 columns the loop runs from 6 / 2 + 1 = 4 to 6, summing the widths of labels
            ' 4, 5 and 6.
            Width = Width + AverageHearingLabel(G).Width
        Next

        RightAverageHLBanner = New Label
        Me.Controls.Add(RightAverageHLBanner)
        With RightAverageHLBanner
            ' X comes from label 4, matching the first index of the loop when there are 6 columns;
            ' Y is taken from label 1, so both banners share one top edge.
            .Location = New Point(AverageHearingLabel(4).Left, AverageHearingLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub
    'Current Age Correct Value Header Bar
    Private Sub Build_LeftCurrentACVBanner()
        ' Covers the left half of the current age-correction-value row with a prompt until age and
        ' gender are chosen.
        Dim Width As Integer, G As Short
        Width = 0

        If Not LeftCurrentACVBanner Is Nothing Then LeftCurrentACVBanner.Dispose()

        'build cell
        For G = 1 To CType(CurrentAgeCorrectionValuesColumns / 2, Short)
            ' With 10 columns this sums labels 1 to 5.
            Width = Width + CurrentAgeCorrectionValueLabel(G).Width
        Next

        LeftCurrentACVBanner = New Label
        Me.Controls.Add(LeftCurrentACVBanner)
        With LeftCurrentACVBanner
            .Location = New Point(CurrentAgeCorrectionValueLabel(1).Left, CurrentAgeCorrectionValueLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            ' UseMnemonic is off so the ampersand in the text is shown literally instead of
            ' underlining the next character.
            .UseMnemonic = False
            .Text = "Select Age & Gender to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Right-hand banner for the current age-correction-value row; unlike the average-hearing right
    ''' banner, its width is summed from the first half's labels rather than the second half's.
    ''' </summary>
    Private Sub Build_RightCurrentACVBanner()
        Dim Width As Integer, G As Short
        Width = 0
        If Not RightCurrentACVBanner Is Nothing Then RightCurrentACVBanner.Dispose()

        'build cell
        For G = 1 To CType(CurrentAgeCorrectionValuesColumns / 2, Short)
            ' Width is the sum of labels 1 to half the column count, so it equals the right half
            ' only when both halves have the same cell widths.
            Width = Width + CurrentAgeCorrectionValueLabel(G).Width
        Next

        RightCurrentACVBanner = New Label
        Me.Controls.Add(RightCurrentACVBanner)
        With RightCurrentACVBanner
            ' The banner starts at label 6, which is the first cell of the right half when there
            ' are 10 columns.
            .Location = New Point(CurrentAgeCorrectionValueLabel(6).Left, CurrentAgeCorrectionValueLabel(6).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            ' Same reason as the left banner: the ampersand must appear as text.
            .UseMnemonic = False
            .Text = "Select Age & Gender to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub
    'Baseline Age Correct Value Header Bar
    Private Sub Build_LeftBaselineACVBanner()
        ' Covers the left half of the baseline age-correction-value row with the same
        ' age-and-gender prompt.
        Dim Width As Integer, G As Short
        Width = 0

        ' Dispose removes the previous banner from Controls before a new one is created.
        If Not LeftBaselineACVBanner Is Nothing Then LeftBaselineACVBanner.Dispose()
        'build cell
        For G = 1 To CType(BaselineAgeCorrectionValuesColumns / 2, Short)
            ' Width spans labels 1 to half the column count of the baseline row.
            Width = Width + BaselineAgeCorrectionValueLabel(G).Width
        Next

        LeftBaselineACVBanner = New Label
        Me.Controls.Add(LeftBaselineACVBanner)
        With LeftBaselineACVBanner
            ' Anchored at the first baseline age-correction cell.
            .Location = New Point(BaselineAgeCorrectionValueLabel(1).Left, BaselineAgeCorrectionValueLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .UseMnemonic = False
            .Text = "Select Age & Gender to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Right-hand banner for the baseline age-correction-value row, sized from the first half's
    ''' labels and placed at label 6.
    ''' </summary>
    Private Sub Build_RightBaselineACVBanner()
        Dim Width As Integer, G As Short
        Width = 0
        If Not RightBaselineACVBanner Is Nothing Then RightBaselineACVBanner.Dispose()

        'build cell
        For G = 1 To CType(BaselineAgeCorrectionValuesColumns / 2, Short)
            ' As with the current row, the right banner borrows the left half's widths.
            Width = Width + BaselineAgeCorrectionValueLabel(G).Width
        Next

        RightBaselineACVBanner = New Label
        Me.Controls.Add(RightBaselineACVBanner)
        With RightBaselineACVBanner
            ' Label 6 is used for both X and Y, so this banner follows that cell's position.
            .Location = New Point(BaselineAgeCorrectionValueLabel(6).Left, BaselineAgeCorrectionValueLabel(6).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .UseMnemonic = False
            .Text = "Select Age & Gender to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub

    'Age Corrected HL Banner
    Private Sub Build_LeftAgeCorrectedBanner()
        ' Covers the left half of the age-corrected hearing-level row with "Insufficient Data".
        Dim Width As Integer, G As Short
        Width = 0

        ' Replaces any earlier banner; Dispose detaches it from the form.
        If Not LeftAgeCorrectedBanner Is Nothing Then LeftAgeCorrectedBanner.Dispose()

        'build cell
        For G = 1 To CType(AgeCorrectedColumns / 2, Short)
            ' Sums labels 1 to half of AgeCorrectedColumns; with 10 columns that is labels 1 to 5.
            Width = Width + AgeCorrectedLabel(G).Width
        Next

        LeftAgeCorrectedBanner = New Label
        Me.Controls.Add(LeftAgeCorrectedBanner)
        With LeftAgeCorrectedBanner
            .Location = New Point(AgeCorrectedLabel(1).Left, AgeCorrectedLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Right-half counterpart for the age-corrected row.
    ''' </summary>
    Private Sub Build_RightAgeCorrectedBanner()
        Dim Width As Integer, G As Short
        Width = 0
        If Not RightAgeCorrectedBanner Is Nothing Then RightAgeCorrectedBanner.Dispose()

        'build cell
        For G = CType(AgeCorrectedColumns / 2 + 1, Short) To AgeCorrectedColumns
            ' With 10 columns this runs from 6 to 10, the same cells the banner is placed over
            ' below.
            Width = Width + AgeCorrectedLabel(G).Width
        Next

        RightAgeCorrectedBanner = New Label
        Me.Controls.Add(RightAgeCorrectedBanner)
        With RightAgeCorrectedBanner
            ' Starts at label 6, which is the first index of the loop when there are 10 columns.
            .Location = New Point(AgeCorrectedLabel(6).Left, AgeCorrectedLabel(6).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub
    'Age Corrected STS Banner
    Private Sub Build_LeftAgeCorrectedSTSBanner()
        ' Covers the left half of the age-corrected STS row with "Insufficient Data".
        Dim Width As Integer, G As Short
        Width = 0

        If Not LeftAgeCorrectedSTSBanner Is Nothing Then LeftAgeCorrectedSTSBanner.Dispose()

        'build cell
        For G = 1 To CType(AgeCorrectedSTSColumns / 2, Short)
            ' Width spans labels 1 to half of AgeCorrectedSTSColumns.
            Width = Width + AgeCorrectedSTSLabel(G).Width
        Next

        LeftAgeCorrectedSTSBanner = New Label
        Me.Controls.Add(LeftAgeCorrectedSTSBanner)
        With LeftAgeCorrectedSTSBanner
            .Location = New Point(AgeCorrectedSTSLabel(1).Left, AgeCorrectedSTSLabel(1).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Right-half counterpart for the age-corrected STS row.
    ''' </summary>
    Private Sub Build_RightAgeCorrectedSTSBanner()
        Dim Width As Integer, G As Short
        Width = 0

        If Not RightAgeCorrectedSTSBanner Is Nothing Then RightAgeCorrectedSTSBanner.Dispose()

        'build cell
        For G = CType(AgeCorrectedSTSColumns / 2 + 1, Short) To AgeCorrectedSTSColumns
            ' With 6 columns this sums labels 4 to 6.
            Width = Width + AgeCorrectedSTSLabel(G).Width
        Next

        RightAgeCorrectedSTSBanner = New Label
        Me.Controls.Add(RightAgeCorrectedSTSBanner)
        With RightAgeCorrectedSTSBanner
            ' Placed at label 4, the first right-half cell when there are 6 columns.
            .Location = New Point(AgeCorrectedSTSLabel(4).Left, AgeCorrectedSTSLabel(4).Top)
            .Height = CellHeight
            .Width = Width
            .BorderStyle = BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub


    'Baseline Context Menu
    Private Sub BaselineLeftContextMenuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BaselineLeftContextMenuEdit.Click
        ' The index comes from the Tag of the control the menu was opened on, and is used directly
        ' as the index into BaselineLabel and Baseline.
        Edit_Baseline_Value(CType(BaselineLeftContextMenu.SourceControl.Tag, Short))

        'set tooltip message, and case edited flag
        LeftBaselineToolTipMessage = "Left = " & LeftBaselineFilename & " (Modified)"
        ' The tooltip and CaseEdited are set as soon as the editor opens, before any value is
        ' actually changed.
        CaseEdited = True
    End Sub
    ''' <summary>
    ''' Right-ear counterpart: opens the spin buttons for the clicked baseline cell and marks the
    ''' right baseline as modified.
    ''' </summary>
    Private Sub BaselineRightContextMenuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BaselineRightContextMenuEdit.Click
        Edit_Baseline_Value(CType(BaselineRightContextMenu.SourceControl.Tag, Short))

        'set tooltip message, and case edited flag
        RightBaselineToolTipMessage = "Right = " & RightBaselineFilename & " (Modified)"
        CaseEdited = True
    End Sub

    ''' <summary>
    ''' Thin wrapper; all of the editing setup happens in Build_Baseline_SpinBox.
    ''' </summary>
    Private Sub Edit_Baseline_Value(ByVal index As Short)
        Build_Baseline_SpinBox(index)
    End Sub

    ''' <summary>
    ''' Overlays two small buttons on the right edge of the chosen baseline cell, with up on the top
    ''' half and down on the bottom half. It then stores the index that the click handlers will
    ''' edit.
    ''' </summary>
    Private Sub Build_Baseline_SpinBox(ByVal index As Short)
        ' Each button is half the cell's height, so the pair together fills the cell vertically;
        ' for example, a 20-pixel cell gives two 10-pixel buttons.
        Dim ButtonHeight As Short = CType(BaselineLabel(index).Height / 2, Short)
        Dim ButtonWidth As Short = 16

        ' X places the 16-pixel buttons flush with the cell's right edge, leaving the cell's left
        ' part visible.
        Dim X As Short = CType(BaselineLabel(index).Left + BaselineLabel(index).Width - ButtonWidth, Short)
        Dim Y As Short = CType(BaselineLabel(index).Top, Short)

        ' Only one spin pair exists at a time; the previous pair is disposed before the new one is
        ' made.
        Destroy_Baseline_Spinbox()

        'build buttons
        UpButton = New Button
        DownButton = New Button

        Me.Controls.Add(UpButton)
        Me.Controls.Add(DownButton)
        With UpButton
            .Location = New Point(X, Y)
            .Height = ButtonHeight
            .Width = ButtonWidth
            ' The text is drawn in the Marlett symbol font, so the character shows as that font's
            ' glyph rather than as a digit.
            .Font = New Font("Marlett", 10, FontStyle.Bold, GraphicsUnit.Point, CType(2, Byte))
            .Text = "5"
            .Visible = True
            .BringToFront()
            ' The handler is attached to this new button; the disposed buttons are not reused.
            AddHandler .Click, AddressOf Me.UpButton_MouseClick
        End With

        With DownButton
            ' The down button sits directly under the up button, offset by one button height.
            .Location = New Point(X, CType(Y + ButtonHeight, Short))
            .Height = ButtonHeight
            .Font = New Font("Marlett", 10, FontStyle.Bold, GraphicsUnit.Point, CType(2, Byte))
            .Width = ButtonWidth
            .Text = "6"
            .Visible = True
            .BringToFront()
            AddHandler .Click, AddressOf Me.DownButton_MouseClick
        End With

        ' Set last, after the buttons exist; both click handlers read this value to decide which
        ' Baseline entry and data-state flag to change.
        BaselineEditIndex = index
    End Sub

    ''' <summary>
    ''' Disposing each button also removes it from the form's Controls; the fields keep their
    ''' references afterwards.
    ''' </summary>
    Private Sub Destroy_Baseline_Spinbox()
        If Not IsNothing(UpButton) Then UpButton.Dispose()
        If Not IsNothing(DownButton) Then DownButton.Dispose()
    End Sub

    'up/down buttons
    Private Sub UpButton_MouseClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The first up click on a cell whose data state is False turns the missing value into
        ' HLMin and marks it present. It then jumps straight to redisplay, so that click does not
        ' also add an increment.
        Select Case BaselineEditIndex
            Case BaselineLeft500
                If BaselineLeft500DataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft500DataState = True

                    ' Skips the increment below, so a missing value becomes exactly HLMin rather
                    ' than HLMin plus BaselineIncrement.
                    GoTo Redisplay
                End If
            Case BaselineLeft1K
                If BaselineLeft1KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft1KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineLeft2K
                If BaselineLeft2KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft2KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineLeft3K
                If BaselineLeft3KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft3KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineLeft4K
                If BaselineLeft4KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft4KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineLeft6K
                If BaselineLeft6KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft6KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineLeft8K
                If BaselineLeft8KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineLeft8KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight500
                If BaselineRight500DataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight500DataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight1K
                If BaselineRight1KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight1KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight2K
                If BaselineRight2KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight2KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight3K
                If BaselineRight3KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight3KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight4K
                If BaselineRight4KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight4KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight6K
                If BaselineRight6KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight6KDataState = True

                    GoTo Redisplay
                End If
            Case BaselineRight8K
                If BaselineRight8KDataState = False Then
                    Baseline(BaselineEditIndex) = HLMin
                    BaselineRight8KDataState = True

                    GoTo Redisplay
                End If
        End Select
        ' Values already at or above HLMax are left unchanged, so repeated clicks cannot push the
        ' value past the top.
        If Baseline(BaselineEditIndex) < HLMax Then
            Baseline(BaselineEditIndex) = Baseline(BaselineEditIndex) + BaselineIncrement
            ' Landing exactly on HLMax stores 100 instead, so the top step always shows as 100.
            If Baseline(BaselineEditIndex) = HLMax Then Baseline(BaselineEditIndex) = 100
        End If

' Both the first-entry path and the increment path end here, so every up click recalculates and
' redraws.
Redisplay:
        Re_Calculate()
        Re_Display()
    End Sub
    Private Sub DownButton_MouseClick(ByVal sender As Object, ByVal e As EventArgs)
        ' A down click on a cell already at HLMin marks that frequency as having no data; the
        ' value itself stays at HLMin because the check below fails.
        If Baseline(BaselineEditIndex) = HLMin Then
            Select Case BaselineEditIndex
                Case BaselineLeft500
                    BaselineLeft500DataState = False
                Case BaselineLeft1K
                    BaselineLeft1KDataState = False
                Case BaselineLeft2K
                    BaselineLeft2KDataState = False
                Case BaselineLeft3K
                    BaselineLeft3KDataState = False
                Case BaselineLeft4K
                    BaselineLeft4KDataState = False
                Case BaselineLeft6K
                    BaselineLeft6KDataState = False
                Case BaselineLeft8K
                    BaselineLeft8KDataState = False
                Case BaselineRight500
                    BaselineRight500DataState = False
                Case BaselineRight1K
                    BaselineRight1KDataState = False
                Case BaselineRight2K
                    BaselineRight2KDataState = False
                Case BaselineRight3K
                    BaselineRight3KDataState = False
                Case BaselineRight4K
                    BaselineRight4KDataState = False
                Case BaselineRight6K
                    BaselineRight6KDataState = False
                Case BaselineRight8K
                    BaselineRight8KDataState = False
            End Select
        End If

        ' Only values above HLMin are lowered; from HLMin the only effect is the data-state change
        ' above.
        If Baseline(BaselineEditIndex) > HLMin Then
            ' 100 always steps down by 10, so 100 becomes 90 whatever BaselineIncrement is.
            If Baseline(BaselineEditIndex) = 100 Then
                Baseline(BaselineEditIndex) = CType(Baseline(BaselineEditIndex) - 10, Short)
            Else
                Baseline(BaselineEditIndex) = Baseline(BaselineEditIndex) - BaselineIncrement
            End If
        End If

        Re_Calculate()
        Re_Display()
    End Sub
    ''' <summary>
    ''' Clicking a baseline cell removes any visible spin buttons.
    ''' </summary>
    Private Sub Baseline_MouseClick(ByVal sender As Object, ByVal e As EventArgs)
        Destroy_Baseline_Spinbox()
    End Sub
    'Current Context Menu
    Private Sub CurrentLeftContextMenuOpenAudiogram_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CurrentLeftContextMenuOpenAudiogram.Click
        ' Loads a seven-field comma-separated audiogram into the left current row. It validates
        ' every field first, then parses them into Current(1..7), rebuilds the current row and
        ' re-highlights the clicked cell.
        Dim G, Index As Short
        Dim Values() As String
        Dim Value As Short, Count As Short = 7, FormatOk As Boolean = True

        ' Index is the clicked cell's position, used later to restore the selection highlight.
        Index = CType(GetIndex(CurrentLeftContextMenu.SourceControl), Short)

        ' When the row is split, cells after the split column sit one place further right.
        ' SplitLeft is cleared below and the row is rebuilt, so the index is shifted back to name
        ' the same cell.
        If SplitLeft AndAlso Index > CurrentLeft1KSplitLeft Then Index = CType(Index - 1, Short)

        ' Relies on Open_Audiogram_File to set FileOk and FileName, which are read straight after.
        Open_Audiogram_File()

        If FileOk = True Then
            'assign values from selected audiogram to left current array
            'enter data into left current 
            Values = GetFileContents(FileName, "").Split(","c)

            'check file contents for proper format
            If Values.GetUpperBound(0) <> Count - 1 Then FormatOk = False

            ' First pass only validates, so a bad file is rejected before any Current value or
            ' data state is touched.
            For G = 0 To Count - 1
                If FormatOk = False Then Exit For
                Try
                    ' Short.Parse throws both FormatException and OverflowException; both are
                    ' caught here, so an out-of-range number fails validation.
                    Value = Short.Parse(Values(G))
                Catch ex As Exception
                    ' "NR" and empty fields, each with or without a trailing CrLf, count as valid;
                    ' for example "10,15,20,25,30,NR," passes with seven fields.
                    If (StrComp(Values(G), "NR") <> 0) And (StrComp(Values(G), "NR" & vbCrLf) <> 0) And _
                    (StrComp(Values(G), "") <> 0) And (StrComp(Values(G), vbCrLf) <> 0) Then
                        FormatOk = False
                        Exit For
                    Else
                        FormatOk = True
                    End If
                End Try
            Next

            'die if proper format not detected
            If FormatOk = False Then
                ' A rejected file leaves every Current value, data state and filename as it was.
                MessageBox.Show(message014)
                Exit Sub
            End If

            ' All seven data states start True and are cleared below only for blank fields.
            CurrentLeft500DataState = True
            CurrentLeft1KDataState = True
            CurrentLeft2KDataState = True
            CurrentLeft3KDataState = True
            CurrentLeft4KDataState = True
            CurrentLeft6KDataState = True
            CurrentLeft8KDataState = True

            ' Second pass writes field G into Current(G + 1), because Current is indexed from 1
            ' for these seven frequencies.
            For G = 0 To Count - 1
                'load new file values
                Try
                    ' Only FormatException is caught here, which is enough because the first pass
                    ' has already rejected any field that would overflow.
                    Current(G + 1) = Short.Parse(Values(G))
                Catch ex As FormatException
                    ' A no-response field is stored as 100.
                    If StrComp(Values(G), "NR") = 0 Or StrComp(Values(G), "NR" & vbCrLf) = 0 Then
                        Current(G + 1) = 100
                    Else
                        ' A blank field is stored as 0, and its data state is cleared so the value
                        ' is treated as missing.
                        Current(G + 1) = 0
                        ' G + 1 is compared with the CurrentLeft...Data constants, which must
                        ' match the slots in Current for the right flag to be cleared.
                        Select Case G + 1
                            Case CurrentLeft500Data
                                CurrentLeft500DataState = False
                            Case CurrentLeft1KData
                                CurrentLeft1KDataState = False
                            Case CurrentLeft2KData
                                CurrentLeft2KDataState = False
                            Case CurrentLeft3KData
                                CurrentLeft3KDataState = False
                            Case CurrentLeft4KData
                                CurrentLeft4KDataState = False
                            Case CurrentLeft6KData
                                CurrentLeft6KDataState = False
                            Case CurrentLeft8KData
                                CurrentLeft8KDataState = False
                        End Select
                    End If
                End Try
            Next

            'set filename, and Modified states for Left Audiogram
            SplitLeft = False

            ' A freshly loaded file counts as unmodified, even though CaseEdited is set for the
            ' case as a whole.
            LeftCurrentModificationState = False
            Clear_Tally()
            CaseEdited = True
            ' The filename is recorded only after a successful parse, so the tooltip never names a
            ' rejected file.
            LeftCurrentFilename = FileName
            LeftCurrentToolTipMessage = "Left =" & LeftCurrentFilename
            ' Recalculates before the row is rebuilt, so the new row is drawn from the freshly
            ' loaded values.
            Re_Calculate()

            'Delete old current row if one is present
            Destroy_Current_Row()

            'recalculate table height and toptable anchor
            BottomRow = Table.Top + (2 * CellHeight)

            'draw row
            Build_Current_Row(CType(Table.Left, Short), CType(BottomRow, Short))

            'Highlight selected current cell (Re_Display selects CurrentCell, so it follows the cell too)
            CurrentCell = Index
            ' The highlight is set before Re_Display so the selected cell keeps its colours after
            ' the redraw.
            CurrentLabel(Index).BackColor = LeftCellSelectedColor
            CurrentLabel(Index).ForeColor = LeftCellSelectedFontColor

            Re_Display()
        End If
    End Sub

End Class
