Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Left and Top are Short. CellLeft is Integer, so the running position can pass the Short
    ''' range without overflow.
    ''' </summary>
    Private Sub Build_STS_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "STS" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the STS row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(STSButton, Top, "STS")                                                           'Add button for the STS row
        AddHandler STSButton.Click, AddressOf Me.STSButton_MouseClick                                   'Tells the button what to do when clicked
        ' Data cells start HeaderCellWidth past Left, leaving that strip of the row for the
        ' header.
        CellLeft = Left + HeaderCellWidth
        ' Cells fill indices 1 through STSColumns, so STSLabel and STS need an upper bound of at
        ' least STSColumns. Only indices 1–6 get a width and advance CellLeft. Any later column
        ' keeps the default Label width, and all such columns start at the same left and overlap.
        For i = 1 To STSColumns                                                                         'For each column
            STSLabel(i) = New System.Windows.Forms.Label                                                'Define the new label
            ' The location takes CellLeft before the Select below advances it. Advancing first
            ' would move every cell right by its own width.
            STSLabel(i).Location = New System.Drawing.Point(CellLeft, Top)                              'Location of cell based on the CellLeft and Top variables
            Controls.Add(STSLabel(i))                                                                   'Now added to the Form's control array
            With STSLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                ' Brings the cell above any control it overlaps, so the grid is not hidden behind
                ' controls added earlier.
                .BringToFront()
                .Visible() = True
                If STSHighlighted = True Then
                    'If the STS row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor 
                    '   (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(STS(i)) Then
                    'If the indexed value for the STS array (1 through STSColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the STS array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = STS(i)
                End If
                ' With DataCellWidth = 20 the six cells are 50, 60, 40, 50, 60, 40 wide, 300 in
                ' all. Each ear spans 7.5 × DataCellWidth, so the row spans 15 × DataCellWidth,
                ' the same total as the ten-cell rows.
                Select Case i
                    Case 1, 4
                        'If this block is the HL block (either the right or left STS values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' This runs after the highlight test, so these cells stay shaded even when
                        ' the row is highlighted. Only cells 2 and 5 ever show the Highlighter
                        ' color.
                        .BackColor = ShadedOutColor
                    Case 2, 5
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to 3 times
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = 3 * DataCellWidth
                        CellLeft = CellLeft + 3 * DataCellWidth
                    Case 3, 6
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight per built row, whatever Top was passed. No Destroy
        ' subroutine lowers it.
        BottomRow = BottomRow + CellHeight
    End Sub

    ''' <summary>
    ''' Destroy walks only the current STSColumns. It must run before that count changes, or cells
    ''' built under the old count stay on the form.
    ''' </summary>
    Private Sub Destroy_STS_Row()
        'This subroutine destroys the STS row.
        Dim i As Short

        ' Dispose leaves the field pointing at the disposed button. The next Build call places a
        ' button through Add_Row_Button again.
        If Not IsNothing(STSButton) Then STSButton.Dispose()                        'If the STSButton has an value, dispose of it
        ' The loop starts at 0 though cells fill from 1, so the label array needs an element 0.
        ' That element is normally Nothing and is skipped. Dispose also takes each label off the
        ' form's Controls.
        For i = 0 To STSColumns
            'For each Column in the STS array, destroy the cell
            If Not IsNothing(STSLabel(i)) Then STSLabel(i).Dispose()
        Next
    End Sub


    ''' <summary>
    ''' Uses the same six-cell layout as the STS row, so its cells sit directly under the STS cells.
    ''' </summary>
    Private Sub Build_Average_Hearing_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "Average_Hearing" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the Average_Hearing row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(AverageHearingButton, Top, "Average HL")                                     'Add button for the Average_Hearing row
        AddHandler AverageHearingButton.Click, AddressOf Me.AverageHearingButton_MouseClick         'Tells the button what to do when clicked
        CellLeft = Left + HeaderCellWidth
        ' AverageHearingLabel and AverageHL must reach index AverageHearingColumns. Indices past 6
        ' get no width and all share one left edge.
        For i = 1 To AverageHearingColumns                                                          'For each column
            AverageHearingLabel(i) = New System.Windows.Forms.Label                                 'Define the new label
            AverageHearingLabel(i).Location = New System.Drawing.Point(CellLeft, Top)               'Location of cell based on the CellLeft and Top variables
            Controls.Add(AverageHearingLabel(i))                                                    'Now added to the Form's control array
            With AverageHearingLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible() = True
                If AverageHearingHighlighted = True Then
                    'If the Average_Hearing row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(AverageHL(i)) Then
                    'If the indexed value for the Average_Hearing array (1 through AverageHearingColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the Average_Hearing array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = AverageHL(i)
                End If
                Select Case i
                    Case 1, 4
                        'If this block is the HL block (either the right or left average hearing loss values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' Set after the highlight test, so cells 1, 3, 4 and 6 stay shaded when
                        ' the row is highlighted.
                        .BackColor = ShadedOutColor
                    Case 2, 5
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to 3 times
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = 3 * DataCellWidth
                        CellLeft = CellLeft + 3 * DataCellWidth
                    Case 3, 6
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight here. Destroying the row does not take it back.
        BottomRow = BottomRow + CellHeight
    End Sub

    Private Sub Destroy_Average_Hearing_Row()
        'This subroutine destroys the Average_Hearing row.
        Dim i As Short

        If Not IsNothing(AverageHearingButton) Then AverageHearingButton.Dispose()              'If the AverageHearingButton has an value, dispose of it
        ' Starts at 0, so AverageHearingLabel must have an element 0. Run this before
        ' AverageHearingColumns changes.
        For i = 0 To AverageHearingColumns                                                      'For each Column in the Average_Hearing array, destroy the cell
            If Not IsNothing(AverageHearingLabel(i)) Then AverageHearingLabel(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Uses a ten-cell layout. Each ear has one wide cell, three single-width cells and one shaded
    ''' cell, matching the width of the six-cell rows.
    ''' </summary>
    Private Sub Build_AgeCorrected_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "AgeCorrected" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the AgeCorrected row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(AgeCorrectedButton, Top, "Age Corrected Shift")                                  'Add button for the AgeCorrected row
        AddHandler AgeCorrectedButton.Click, AddressOf Me.AgeCorrectedButton_MouseClick                 'Tells the button what to do when clicked
        CellLeft = Left + HeaderCellWidth
        ' Only indices 1–10 get a width and advance CellLeft. AgeCorrectedLabel and Corrected must
        ' reach index AgeCorrectedColumns.
        For i = 1 To AgeCorrectedColumns                                                                'For each column
            AgeCorrectedLabel(i) = New System.Windows.Forms.Label                                       'Define the new label
            AgeCorrectedLabel(i).Location = New System.Drawing.Point(CellLeft, Top)                     'Location of cell based on the CellLeft and Top variables
            Controls.Add(AgeCorrectedLabel(i))                                                          'Now added to the Form's control array
            With AgeCorrectedLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible() = True
                If AgeCorrectedHighlighted = True Then
                    'If the AgeCorrected row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(Corrected(i)) Then
                    'If the indexed value for the Corrected array (1 through AgeCorrectedColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the Corrected array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = Corrected(i)
                End If
                ' With DataCellWidth = 20 the ten cells are 50, 20, 20, 20, 40, 50, 20, 20, 20, 40
                ' wide, 300 in all. The three single cells of each ear together span 3 ×
                ' DataCellWidth, the width of cells 2 and 5 in the six-cell rows, so the columns
                ' of both kinds of row line up.
                Select Case i
                    Case 1, 6
                        'If this block is the HL block (either the right or left age corrected shift values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' Set after the highlight test, so cells 1, 5, 6 and 10 stay shaded. Only
                        ' cells 2–4 and 7–9 show the highlight.
                        .BackColor = ShadedOutColor
                    Case 2, 3, 4, 7, 8, 9
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = DataCellWidth
                        CellLeft = CellLeft + DataCellWidth
                    Case 5, 10
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight here. Destroying the row does not take it back.
        BottomRow = BottomRow + CellHeight
    End Sub

    Private Sub Destroy_AgeCorrected_Row()
        'This subroutine destroys the AgeCorrected row.
        Dim i As Short

        If Not IsNothing(AgeCorrectedButton) Then AgeCorrectedButton.Dispose()                      'If the AgeCorrectedButton has an value, dispose of it
        ' Starts at 0, so AgeCorrectedLabel must have an element 0. Run this before
        ' AgeCorrectedColumns changes.
        For i = 0 To AgeCorrectedColumns                                                            'For each Column in the AgeCorrected array, destroy the cell
            If Not IsNothing(AgeCorrectedLabel(i)) Then AgeCorrectedLabel(i).Dispose()
        Next
    End Sub


    ''' <summary>
    ''' Uses the same six-cell layout as the STS row, so its cells line up with STS and Average HL.
    ''' </summary>
    Private Sub Build_Age_Corrected_STS_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "Age_Corrected_STS" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the Age_Corrected_STS row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(AgeCorrectedSTSButton, Top, "Age Corrected STS")                             'Add button for the Age_Corrected_STS row
        AddHandler AgeCorrectedSTSButton.Click, AddressOf Me.AgeCorrectedSTSButton_MouseClick       'Tells the button what to do when clicked
        CellLeft = Left + HeaderCellWidth
        ' AgeCorrectedSTSLabel and AgeCorrectedSTS must reach index AgeCorrectedSTSColumns.
        ' Indices past 6 get no width and do not advance CellLeft.
        For i = 1 To AgeCorrectedSTSColumns                                                         'For each column
            AgeCorrectedSTSLabel(i) = New System.Windows.Forms.Label                                'Define the new label
            AgeCorrectedSTSLabel(i).Location = New System.Drawing.Point(CellLeft, Top)              'Location of cell based on the CellLeft and Top variables
            Controls.Add(AgeCorrectedSTSLabel(i))                                                   'Now added to the Form's control array
            With AgeCorrectedSTSLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible() = True
                If AgeCorrectedSTSHighlighted = True Then
                    'If the AgeCorrected_STS row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(AgeCorrectedSTS(i)) Then
                    'If the indexed value for the AgeCorrectedSTS array (1 through AgeCorrectedSTSColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the AgeCorrectedSTS array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = AgeCorrectedSTS(i)
                End If
                Select Case i
                    Case 1, 4
                        'If this block is the HL block (either the right or left age corrected STS values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' Set after the highlight test, so cells 1, 3, 4 and 6 stay shaded when
                        ' the row is highlighted.
                        .BackColor = ShadedOutColor
                    Case 2, 5
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to 3 times
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = 3 * DataCellWidth
                        CellLeft = CellLeft + 3 * DataCellWidth
                    Case 3, 6
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight here. Destroying the row does not take it back.
        BottomRow = BottomRow + CellHeight
    End Sub

    Private Sub Destroy_Age_Corrected_STS_Row()
        'This subroutine destroys the AgeCorrectedSTS row.
        Dim i As Short

        If Not IsNothing(AgeCorrectedSTSButton) Then AgeCorrectedSTSButton.Dispose()                'If the AgeCorrectedSTSButton has an value, dispose of it
        ' Starts at 0, so AgeCorrectedSTSLabel must have an element 0. Run this before
        ' AgeCorrectedSTSColumns changes.
        For i = 0 To AgeCorrectedSTSColumns                                                         'For each Column in the AgeCorrectedSTS array, destroy the cell
            If Not IsNothing(AgeCorrectedSTSLabel(i)) Then AgeCorrectedSTSLabel(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Laid out like the Age Corrected Shift row with ten cells, so its columns line up with that
    ''' row.
    ''' </summary>
    Private Sub Build_Current_Age_Correction_Values_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "Current Age Corrections" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the Current Age Corrections row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(CurrentAgeCorrectionValueButton, Top, "Current Age Corrections")             'Add button for the Current_Age_Correction_Value row
        AddHandler CurrentAgeCorrectionValueButton.Click, AddressOf Me.CurrentAgeCorrectionValueButton_MouseClick       'Tells the button what to do when clicked
        CellLeft = Left + HeaderCellWidth
        ' CurrentAgeCorrectionValueLabel and CurrentAgeCorrectionValue must reach index
        ' CurrentAgeCorrectionValuesColumns. Only indices 1–10 are laid out.
        For i = 1 To CurrentAgeCorrectionValuesColumns                                                    'For each column
            CurrentAgeCorrectionValueLabel(i) = New System.Windows.Forms.Label                      'Define the new label
            CurrentAgeCorrectionValueLabel(i).Location = New System.Drawing.Point(CellLeft, Top)    'Location of cell based on the CellLeft and Top variables
            Controls.Add(CurrentAgeCorrectionValueLabel(i))                                         'Now added to the Form's control array
            With CurrentAgeCorrectionValueLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible() = True
                If CurrentAgeCorrectionValueHighlighted = True Then
                    'If the Current_Age_Correction_Value row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(CurrentAgeCorrectionValue(i)) Then
                    'If the indexed value for the CurrentAgeCorrectionValue array (1 through CurrentAgeCorrectionValuesColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the CurrentAgeCorrectionValue array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = CurrentAgeCorrectionValue(i)
                End If
                Select Case i
                    ' Cells 1 and 6 are 2.5 × DataCellWidth (50 at width 20) and shaded, as in the
                    ' six-cell rows.
                    Case 1, 6
                        'If this block is the HL block (either the right or left age correction values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' Set after the highlight test, so this shading wins over the highlight.
                        .BackColor = ShadedOutColor
                    Case 2, 3, 4, 7, 8, 9
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = DataCellWidth
                        CellLeft = CellLeft + DataCellWidth
                    Case 5, 10
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight here. Destroying the row does not take it back.
        BottomRow = BottomRow + CellHeight
    End Sub

    Private Sub Destroy_Current_Age_Correction_Values_Row()
        'This subroutine destroys the Current Age Corrections row.
        Dim i As Short

        If Not IsNothing(CurrentAgeCorrectionValueButton) Then CurrentAgeCorrectionValueButton.Dispose()       'If the CurrentAgeCorrectionValueButton has an value, dispose of it
        ' Starts at 0, so CurrentAgeCorrectionValueLabel must have an element 0. Run this before
        ' CurrentAgeCorrectionValuesColumns changes.
        For i = 0 To CurrentAgeCorrectionValuesColumns                                          'For each Column in the CurrentAgeCorrectionValue array, destroy the cell
            If Not IsNothing(CurrentAgeCorrectionValueLabel(i)) Then CurrentAgeCorrectionValueLabel(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Laid out like the Age Corrected Shift row with ten cells, so its columns line up with that
    ''' row.
    ''' </summary>
    Private Sub Build_Baseline_Age_Correction_Values_Row(ByVal Left As Short, ByVal Top As Short)
        'This subroutine sets up the "Baseline Age Corrections" row.  It does this by creating the button used to highlight the row and the labels 
        '   used to make up each of the cells of the Baseline Age Corrections row.  Everything is built dynamically and can be implemented with
        '   and number of columns desired (within reason).
        Dim CellLeft As Integer = Left
        Dim i As Integer

        Add_Row_Button(BaselineAgeCorrectionValueButton, Top, "Baseline Age Corrections")             'Add button for the Baseline_Age_Correction_Value row
        AddHandler BaselineAgeCorrectionValueButton.Click, AddressOf Me.BaselineAgeCorrectionValueButton_MouseClick       'Tells the button what to do when clicked
        CellLeft = Left + HeaderCellWidth
        ' BaselineAgeCorrectionValueLabel and BaselineAgeCorrectionValue must reach index
        ' BaselineAgeCorrectionValuesColumns. Only indices 1–10 are laid out.
        For i = 1 To BaselineAgeCorrectionValuesColumns                                                    'For each column
            BaselineAgeCorrectionValueLabel(i) = New System.Windows.Forms.Label                      'Define the new label
            BaselineAgeCorrectionValueLabel(i).Location = New System.Drawing.Point(CellLeft, Top)    'Location of cell based on the CellLeft and Top variables
            Controls.Add(BaselineAgeCorrectionValueLabel(i))                                         'Now added to the Form's control array
            With BaselineAgeCorrectionValueLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible() = True
                If BaselineAgeCorrectionValueHighlighted = True Then
                    'If the Baseline_Age_Correction_Value row is highlighted, tell the cells to have the background color of the highlight color
                    .BackColor = Highlighter
                Else
                    'If the row is not highlighted, tell the cells to have the background color of the CellColor (default is white).
                    .BackColor = CellColor
                End If
                If IsNothing(BaselineAgeCorrectionValue(i)) Then
                    'If the indexed value for the BaselineAgeCorrectionValue array (1 through BaselineAgeCorrectionValuesColumns is nothing (i.e. no value or unassigned)
                    '   then display an empty string.
                    .Text = ""
                Else
                    'Else (i.e. the indexed value for the BaselineAgeCorrectionValue array is acutally assigned - or real) then displayed the data in the cell.
                    .Text = BaselineAgeCorrectionValue(i)
                End If
                Select Case i
                    ' Cells 1 and 6 are 2.5 × DataCellWidth (50 at width 20) and shaded, as in the
                    ' six-cell rows.
                    Case 1, 6
                        'If this block is the HL block (either the right or left age correction values) then
                        '   assign the proper width (150% DataCellWidth + DataCellWidth for barrier) and shade the barrier cell and
                        '   adjust the CellLeft position accordingly.
                        .Width = DataCellWidth * 1.5 + DataCellWidth
                        CellLeft = CellLeft + DataCellWidth * 1.5 + DataCellWidth
                        ' Set after the highlight test, so this shading wins over the highlight.
                        .BackColor = ShadedOutColor
                    Case 2, 3, 4, 7, 8, 9
                        'If this block is one of the other Left blocks for the right or left ear, then set the width to
                        '   the DataCellWidth and adjust the CellLeft position accordingly.
                        .Width = DataCellWidth
                        CellLeft = CellLeft + DataCellWidth
                    Case 5, 10
                        'If this block is the barrier block (either right, left, or bilateral) then set the width to 2 times the 
                        '   DataCellWidth, shade the cell (formatting) and adjust the location of the position accordingly.
                        .Width = 2 * DataCellWidth
                        CellLeft = CellLeft + 2 * DataCellWidth
                        .BackColor = ShadedOutColor
                End Select
            End With
        Next i
        ' BottomRow grows by one CellHeight here. Destroying the row does not take it back.
        BottomRow = BottomRow + CellHeight
    End Sub

    Private Sub Destroy_Baseline_Age_Correction_Values_Row()
        'This subroutine destroys the Baseline Age Corrections row.
        Dim i As Short

        If Not IsNothing(BaselineAgeCorrectionValueButton) Then BaselineAgeCorrectionValueButton.Dispose()       'If the BaselineAgeCorrectionValueButton has an value, dispose of it
        ' Starts at 0, so BaselineAgeCorrectionValueLabel must have an element 0. Run this before
        ' BaselineAgeCorrectionValuesColumns changes.
        For i = 0 To BaselineAgeCorrectionValuesColumns                                          'For each Column in the BaselineAgeCorrectionValue array, destroy the cell
            If Not IsNothing(BaselineAgeCorrectionValueLabel(i)) Then BaselineAgeCorrectionValueLabel(i).Dispose()
        Next
    End Sub


End Class
