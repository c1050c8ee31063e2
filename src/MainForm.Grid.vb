' Builds the main form's grid of labels at load time and can tear individual rows down again.
' MainForm_Load reads the configuration, sizes the table, then builds the top header, the
' frequency row and the Current row in that order, each placed below the previous one. Each row
' builder adds a CheckBox-style side button at Table.Left, then places labels left to right by
' accumulating CellLeft, and adds each control to Me.Controls. The rows share the geometry fields
' DataCellWidth, ExtendedWidth, HeaderCellWidth and CellHeight, and SplitLeft and SplitRight
' decide how many Current cells exist and which frequency column each cell's Tag points to. The
' Destroy methods dispose a row's controls through the same arrays the builders fill, so a row can
' be rebuilt.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order matters: DataCellWidth must be set before Build_Top_Header, which uses it to place
    ''' the Right header, and Build_Top_Header must run before Row_Header(1).Height is read to place
    ''' the frequency row.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs before ReadConfigValues, which reads its options through Config.GetOption.
        Config.Initialize("TELROMEX.cfg")

        ReadConfigValues()

        root = Reflection.Assembly.GetExecutingAssembly.Location

        ' Strips everything after the last backslash but keeps the backslash, e.g.
        ' "C:\App\TELROMEX.exe" becomes "C:\App\". The paths built from root below rely on that
        ' trailing separator.
        root = root.Remove(root.LastIndexOf("\") + 1, root.Length - (root.LastIndexOf("\") + 1))

        ' The table is 20 pixels narrower than the form.
        Table.Width = Me.Width - 20

        ' Everything right of the side header is shared out in 15 units, e.g. Table.Width 1000 and
        ' HeaderCellWidth 85 give 915 / 15 = 61 pixels per data cell.
        DataCellWidth = (Table.Width - HeaderCellWidth) / 15

        Build_Top_Header()

        ' The frequency row starts directly under the header row.
        Build_Frequency_Row(Table.Left, CShort(Table.Top + Row_Header(1).Height))

        ' Both flags must be set before Build_Current_Row, because RedimCurrentLabel and the width
        ' and Tag choices there read them. With both True the row gets two extra cells.
        SplitLeft = True
        SplitRight = True
        ' The Current row sits one CellHeight below the frequency row.
        Build_Current_Row(Table.Left, CShort(Table.Top + Row_Header(1).Height + CellHeight))

        Load_Correction_Values()

        Me.Cursor = Cursors.Hand

        loaded = True

        Adjust_Controls()

        Update_Colors()

        Add_Max_Out()

        ' The captions show the step sizes, e.g. an increment of 5 gives "+ 5".
        IncreaseLevelButton.Text = "+ " & IncreaseLevelIncrement
        DecreaseLevelButton.Text = "- " & DecreaseLevelIncrement

        Level_Label.Text = HL
        Level_Label.Tag = CInt(HL / 5) + 3


        ' Because root ends in a backslash these become e.g. "C:\App\User\Audiograms\".
        TempAudiogramPath = root & "User\Audiograms\"
        TempCasePath = root & "User\Cases\"

        If ViewGettingStarted = True Then

            ' The main form stays disabled while Getting Started is open. The Closing handler
            ' registered below gets the chance to react when the dialog goes away. It is disabled
            ' once shown: under Mono a form disabled before it is first shown takes no input again.
            AddHandler Me.Shown, Sub() Me.Enabled = False
            ' Show, not ShowDialog, so Load returns and the main form appears behind the dialog.
            ' As an owned form the dialog stays above its owner.
            Dim Getting As New GettingStarted()

            ' Register a delegate to handle closing of the dialog.
            AddHandler Getting.Closing, AddressOf Me.GettingStarted_Closing

            ' Tell the dialog it’s owned by the main form.
            Me.AddOwnedForm(Getting)

            ' And display the dialog.
            Getting.Show()

        End If

    End Sub

    Private Sub ReadConfigValues()

        ' Boolean.Parse accepts only "True" or "False", ignoring case and surrounding white space.
        ' Any other text throws a FormatException, and a missing value throws an
        ' ArgumentNullException.
        ViewGettingStarted = Boolean.Parse(Config.GetOption("GettingStarted"))
        ' The step is parsed as an Integer and narrowed with CShort, which throws an
        ' OverflowException outside -32768 to 32767.
        DecreaseLevelIncrement = CShort(Integer.Parse(Config.GetOption("HLStep")))

    End Sub

    ''' <summary>
    ''' Writes the same two keys ReadConfigValues reads. Boolean.ToString gives "True" or "False",
    ''' which Boolean.Parse reads back.
    ''' </summary>
    Private Sub WriteConfigValues()

        Config.SetOption("GettingStarted", ViewGettingStarted.ToString)
        Config.SetOption("HLStep", DecreaseLevelIncrement.ToString)

    End Sub

    ''' <summary>
    ''' RowLabel is ByRef, so the new Label lands in the caller's variable or array element, e.g.
    ''' Row_Header(0). Because it is typed Object, every member in the With block is resolved
    ''' late-bound at run time.
    ''' </summary>
    Private Sub Add_Row_Label(ByRef RowLabel As Object, ByVal Top As Short, ByVal Text As String)

        RowLabel = New Windows.Forms.Label

        With RowLabel
            Me.Controls.Add(RowLabel)
            .Location = New System.Drawing.Point(Table.Left, Top)
            .Width = HeaderCellWidth
            .Height = CellHeight
            .BackColor = SideHeaderColor
            .ForeColor = SideHeaderFontColor
            .BorderStyle = BorderStyle.Fixed3D
            .Font = MenuFont
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            .Visible = True
            .Text = Text

        End With

    End Sub

    ''' <summary>
    ''' A CheckBox with Appearance.Button looks like a push button that stays pressed while Checked,
    ''' so the side header can show a toggled state. Being late-bound through Object, the lower-case
    ''' .flatstyle still resolves, since late binding ignores case.
    ''' </summary>
    Private Sub Add_Row_Button(ByRef RowButton As Object, ByVal Top As Short, ByVal Text As String)

        RowButton = New Windows.Forms.CheckBox

        With RowButton
            Me.Controls.Add(RowButton)
            .Appearance = Appearance.Button
            .Location = New System.Drawing.Point(Table.Left, Top)
            .Width = HeaderCellWidth
            .Height = CellHeight
            .BackColor = SideHeaderColor
            .ForeColor = SideHeaderFontColor
            .flatstyle = FlatStyle.Standard
            .Font = MenuFont
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            .Visible = True
            .Text = Text

        End With

    End Sub


    ''' <summary>
    ''' Entry 0 is the side label over the row buttons. Entries 1 to TopHeaderColumns get shared
    ''' styling first, then entries 1 and 2 are placed as the Left and Right headers.
    ''' </summary>
    Private Sub Build_Top_Header()

        Dim Left As Integer = Table.Left

        Add_Row_Label(Row_Header(0), Table.Top, "Patient Information")
        AddHandler Row_Header(0).Click, AddressOf Patient_MouseClick

        For i As Integer = 1 To TopHeaderColumns

            Row_Header(i) = New Windows.Forms.Label
            Me.Controls.Add(Row_Header(i))

            With Row_Header(i)
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Height = CellHeight
                .Visible = True
            End With

        Next

        ' Only entries 1 and 2 get a width, a position and a caption here.
        With Row_Header(1)
            .Width = TopHeaderWidth
            .Location = New System.Drawing.Point(Table.Left + HeaderCellWidth, Table.Top)
            .Text = "Left"
            .ForeColor = LeftHeaderFontColor
            .BackColor = LeftHeaderUnselectedColor
            .Font = MenuFont
        End With

        With Row_Header(2)
            .Width = TopHeaderWidth
            ' The Right header starts 7.5 data cells after the side header. E.g. Table.Left 10,
            ' HeaderCellWidth 85 and DataCellWidth 61 give 552.5, which CInt rounds to even, 552.
            .Location = New System.Drawing.Point(CInt(Table.Left + HeaderCellWidth + 7.5 * DataCellWidth), Table.Top)
            .Text = "Right"
            .ForeColor = RightHeaderFontColor
            .BackColor = RightHeaderUnselectedColor
            .Font = MenuFont
        End With

    End Sub

    ''' <summary>
    ''' Columns Left1K and Right1K get ExtendedWidth and all others get DataCellWidth. The Baseline
    ''' row repeats this rule so its cells line up under these labels.
    ''' </summary>
    Private Sub Build_Frequency_Row(ByVal Left As Short, ByVal Top As Short)

        Dim CellLeft As Short = Left

        Add_Row_Button(FrequencyButton, Top, "Frequency(Hz)")
        AddHandler FrequencyButton.Click, AddressOf FrequencyButton_MouseClick

        CellLeft = CShort(Left + HeaderCellWidth)

        For i As Short = 1 To FrequencyColumns

            FrequencyLabel(i) = New System.Windows.Forms.Label
            FrequencyLabel(i).Location = New System.Drawing.Point(CellLeft, Top)
            Me.Controls.Add(FrequencyLabel(i))

            ' The two 1k columns are wider than the others. Every later column shifts right by the
            ' extra width, because CellLeft accumulates.
            If i = Left1K Or i = Right1K Then

                FrequencyLabel(i).Width = ExtendedWidth
                CellLeft += ExtendedWidth

            Else

                FrequencyLabel(i).Width = DataCellWidth
                CellLeft += DataCellWidth

            End If

            With FrequencyLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .BorderStyle = BorderStyle.Fixed3D
                .Font = FrequencyMenuFont
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                ' The colour reflects FrequencyHighlighted at build time only.
                If FrequencyHighlighted Then .BackColor = Highlighter Else .BackColor = CellColor
            End With

        Next

        ' Element 0 is a placeholder so F(i) matches the 1-based label index. The 500 to 8k
        ' sequence appears twice, at indices 1–7 and 8–14, with "1k" at 2 and 9. FrequencyColumns
        ' above 14 would index past the end and throw.
        Dim F() As String = {"", "500", "1k", "2k", "3k", "4k", "6k", "8k", "500", "1k", "2k", "3k", "4k", "6k", "8k"}

        For i As Short = 1 To FrequencyColumns

            FrequencyLabel(i).Text = F(i)

        Next

    End Sub

    ''' <summary>
    ''' Sizes CurrentLabel through RedimCurrentLabel, then creates UB labels. Each label's width and
    ''' Tag are set through AddCurrentCell. The Tag is the frequency column the cell belongs to, so
    ''' when a 1k column is split both halves carry the same Tag.
    ''' </summary>
    Private Sub Build_Current_Row(ByVal Left As Short, ByVal Top As Short)

        Dim CellLeft As Integer = Left
        ' RedimCurrentLabel is declared without a return type, so CShort converts its Object
        ' result.
        Dim UB As Short = CShort(RedimCurrentLabel())

        IndexCurrentCells()

        Add_Row_Button(CurrentButton, Top, "Current")
        AddHandler CurrentButton.Click, AddressOf CurrentButton_MouseClick

        CellLeft = Left + HeaderCellWidth

        For i As Integer = 1 To UB

            CurrentLabel(i) = New System.Windows.Forms.Label
            CurrentLabel(i).Location = New System.Drawing.Point(CellLeft, Top)
            Me.Controls.Add(CurrentLabel(i))

            With CurrentLabel(i)

                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ""
                .BringToFront()
                .Visible = True
                ' Names run "(1)", "(2)" and so on by position, independent of the Tag.
                .Name = "(" & i & ")"

                ' A split on the left adds one cell to the left half, so the left/right boundary
                ' moves one cell right. E.g. CurrentColumns 14 gives cells 1–8 left with SplitLeft
                ' and cells 1–7 without. A right split adds its cell beyond the boundary, so it
                ' needs no adjustment.
                If SplitLeft = True Then

                    If i <= CurrentColumns / 2 + 1 Then
                        .ContextMenu = CurrentLeftContextMenu
                        .BackColor = LeftCellUnselectedColor
                    Else
                        .ContextMenu = CurrentRightContextMenu
                        .BackColor = RightCellUnselectedColor
                    End If

                Else

                    If i <= CurrentColumns / 2 Then
                        .ContextMenu = CurrentLeftContextMenu
                        .BackColor = LeftCellUnselectedColor
                    Else
                        .ContextMenu = CurrentRightContextMenu
                        .BackColor = RightCellUnselectedColor
                    End If

                End If

                ' Assuming CurrentColumns is 14 and both flags are True, cells 1–16 get Tags 1, 2,
                ' 2, 3 … 8, 9, 9, 10 … 14. Cells 2–3 and 10–11 are the halves of the two 1k
                ' columns, matching "1k" at F(2) and F(9) in Build_Frequency_Row.
                Select Case i

                    Case 1

                        AddCurrentCell(i, DataCellWidth, i)

                    Case 2

                        If SplitLeft = True Then

                            ' The two halves use CShort(ExtendedWidth / 2) each. With an odd width
                            ' such as 81, 40.5 rounds to even 40, so the pair spans 80 pixels.
                            AddCurrentCell(i, CShort(ExtendedWidth / 2), i)

                        Else

                            AddCurrentCell(i, ExtendedWidth, i)

                        End If

                    Case 3

                        If SplitLeft = True Then

                            AddCurrentCell(i, CShort(ExtendedWidth / 2), i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    Case 4

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    Case 5

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    Case 6

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    Case 7

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    Case 8

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        Else

                            AddCurrentCell(i, DataCellWidth, i)

                        End If

                    ' With SplitLeft, cell 9 is already one step behind and holds column 8.
                    ' Without it, cell 9 is the right 1k column itself, whole or as the first half
                    ' of a split.
                    Case 9

                        If SplitLeft = True Then

                            AddCurrentCell(i, DataCellWidth, i - 1)
                        Else

                            If SplitRight = True Then

                                AddCurrentCell(i, CShort(ExtendedWidth / 2), i)

                            Else

                                AddCurrentCell(i, ExtendedWidth, i)

                            End If

                        End If

                    ' Cell 10 is the second right 1k half when SplitRight is set. With only
                    ' SplitLeft it is the whole right 1k column, shifted one cell. With neither
                    ' flag it is column 10.
                    Case 10

                        If SplitRight = True Then

                            AddCurrentCell(i, CShort(ExtendedWidth / 2), i - 1)
                        Else

                            If SplitLeft = True Then

                                AddCurrentCell(i, ExtendedWidth, i - 1)

                            Else

                                AddCurrentCell(i, DataCellWidth, i)

                            End If

                        End If

                    ' From here the Tag lags the position by the number of splits in force: two
                    ' when both are set, none when neither is, otherwise one.
                    Case 11

                        If SplitLeft = True And SplitRight = True Then

                            AddCurrentCell(i, CShort(ExtendedWidth / 2), i - 2)

                        Else
                            If SplitLeft = False And SplitRight = False Then

                                AddCurrentCell(i, DataCellWidth, i)

                            Else

                                AddCurrentCell(i, DataCellWidth, i - 1)

                            End If

                        End If

                    Case 12

                        If SplitLeft = True And SplitRight = True Then

                            AddCurrentCell(i, DataCellWidth, i - 2)

                        Else

                            If SplitLeft = False And SplitRight = False Then

                                AddCurrentCell(i, DataCellWidth, i)

                            Else

                                AddCurrentCell(i, DataCellWidth, i - 1)

                            End If

                        End If

                    Case 13

                        If SplitLeft = True And SplitRight = True Then

                            AddCurrentCell(i, DataCellWidth, i - 2)

                        Else

                            If SplitLeft = False And SplitRight = False Then

                                AddCurrentCell(i, DataCellWidth, i)

                            Else

                                AddCurrentCell(i, DataCellWidth, i - 1)

                            End If

                        End If

                    Case 14

                        If SplitLeft = True And SplitRight = True Then

                            AddCurrentCell(i, DataCellWidth, i - 2)

                        Else

                            If SplitLeft = False And SplitRight = False Then

                                AddCurrentCell(i, DataCellWidth, i)

                            Else

                                AddCurrentCell(i, DataCellWidth, i - 1)

                            End If

                        End If

                    ' With CurrentColumns 14, this case exists only when at least one split is
                    ' set, so only the offsets of 1 and 2 are needed.
                    Case 15

                        If SplitLeft = True And SplitRight = True Then

                            AddCurrentCell(i, DataCellWidth, i - 2)

                        Else

                            AddCurrentCell(i, DataCellWidth, i - 1)

                        End If

                    ' With CurrentColumns 14, cell 16 exists only when both sides are split.
                    Case 16

                        AddCurrentCell(i, DataCellWidth, i - 2)

                End Select

                ' Advancing by the width just assigned makes the cells abut with no gaps.
                CellLeft += .Width
                .Text = ""

            End With

            AddHandler CurrentLabel(i).MouseDown, AddressOf Current_MouseClick

        Next

        ' BottomRow is the running bottom edge of the grid. The Current, Baseline and Shift
        ' builders each add one CellHeight.
        BottomRow = BottomRow + CellHeight

        ' vbLf splits the tooltip into a left line and a right line.
        ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & vbLf & RightCurrentToolTipMessage)

    End Sub

    ''' <summary>
    ''' Disposing a control also removes it from its parent's Controls collection. The array slots
    ''' keep the disposed references, which the ReDim in RedimCurrentLabel discards on the next
    ''' build.
    ''' </summary>
    Private Sub Destroy_Current_Row()

        For i As Short = 0 To CurrentLabel.GetUpperBound(0)

            If Not IsNothing(CurrentLabel(i)) Then

                CurrentLabel(i).Dispose()

            End If

        Next

    End Sub

    ''' <summary>
    ''' x is the position in CurrentLabel, and Tag is the frequency column the cell maps to.
    ''' </summary>
    Private Sub AddCurrentCell(ByVal x As Short, ByVal Width As Short, ByVal Tag As Short)

        With CurrentLabel(x)
            .Width = Width
            .Tag = Tag
        End With

    End Sub

    ''' <summary>
    ''' LeftSplitCell and RightSplitCell are 1 exactly when SplitLeft and SplitRight are True.
    ''' </summary>
    Private Function RedimCurrentLabel()

        ' E.g. 14 columns with both splits: the ReDim gives upper bound 17 (indices 0–17), and the
        ' function returns 16, so cells 1–16 are used and slots 0 and 17 stay Nothing. ReDim
        ' without Preserve drops the old references, so labels still on the form can only be
        ' disposed by running Destroy_Current_Row before this.
        Dim ColumnCount As Short = CShort(CurrentColumns)
        Dim SpareSlot As Short = 1
        Dim LeftSplitCell As Short = 0
        Dim RightSplitCell As Short = 0

        If SplitLeft Then
            LeftSplitCell = 1
        End If

        If SplitRight Then
            RightSplitCell = 1
        End If

        ReDim CurrentLabel(ColumnCount + SpareSlot + LeftSplitCell + RightSplitCell)

        Return ColumnCount + LeftSplitCell + RightSplitCell

    End Function

    ''' <summary>
    ''' Built like the frequency row, with the same width rule so the cells line up. Each cell's Tag
    ''' is its column index, and its text comes from Baseline(i).
    ''' </summary>
    Private Sub Build_Baseline_Row(ByVal Left As Short, ByVal Top As Short)

        Dim CellLeft As Integer = Left

        Add_Row_Button(BaselineButton, Top, "Baseline")
        AddHandler BaselineButton.Click, AddressOf BaselineButton_MouseClick

        CellLeft = Left + HeaderCellWidth

        For i As Integer = 1 To BaselineColumns

            BaselineLabel(i) = New System.Windows.Forms.Label
            BaselineLabel(i).Location = New System.Drawing.Point(CellLeft, Top)
            Me.Controls.Add(BaselineLabel(i))

            ' The division is floating-point, so an odd count such as 13 gives 6.5 and puts cells
            ' 1–6 on the left menu.
            If i <= BaselineColumns / 2 Then

                BaselineLabel(i).ContextMenu = BaselineLeftContextMenu

            Else

                BaselineLabel(i).ContextMenu = BaselineRightContextMenu

            End If

            If i = Left1K Or i = Right1K Then

                BaselineLabel(i).Width = ExtendedWidth
                CellLeft += ExtendedWidth

            Else

                BaselineLabel(i).Width = DataCellWidth
                CellLeft += DataCellWidth

            End If

            With BaselineLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                .Tag = i
                If BaselineHighlighted = True Then

                    .BackColor = Highlighter

                Else

                    .BackColor = CellColor

                End If

                ' An empty Baseline entry shows as blank text rather than a value.
                If Not IsNothing(Baseline(i)) Then

                    .Text = CStr(Baseline(i))

                Else

                    .Text = ""

                End If

            End With

            AddHandler BaselineLabel(i).Click, AddressOf Baseline_MouseClick

        Next

        BottomRow = BottomRow + CellHeight

    End Sub

    ''' <summary>
    ''' Disposes the button and labels 0 to BaselineColumns, skipping Nothing entries. The array
    ''' keeps its size, and Build_Baseline_Row simply overwrites the elements.
    ''' </summary>
    Private Sub Destroy_Baseline_Row()

        If Not IsNothing(BaselineButton) Then BaselineButton.Dispose()

        For i As Short = 0 To BaselineColumns

            If Not IsNothing(BaselineLabel(i)) Then

                BaselineLabel(i).Dispose()

            End If

        Next

    End Sub

    ''' <summary>
    ''' Has its own width pattern rather than the frequency row's. Per half, 2.5 + 1 + 1 + 1 + 2 =
    ''' 7.5 data cells, the same offset at which Build_Top_Header places the Right header.
    ''' </summary>
    Private Sub Build_Shift_Row(ByVal Left As Short, ByVal Top As Short)

        Dim CellLeft As Integer = Left

        Add_Row_Button(ShiftButton, Top, "Shift")
        AddHandler ShiftButton.Click, AddressOf ShiftButton_MouseClick

        CellLeft = Left + HeaderCellWidth

        For i As Integer = 1 To ShiftColumns

            ShiftLabel(i) = New System.Windows.Forms.Label
            ShiftLabel(i).Location = New System.Drawing.Point(CellLeft, Top)
            Me.Controls.Add(ShiftLabel(i))

            With ShiftLabel(i)
                .Height = CellHeight
                .ForeColor = CellFontColor
                .Font = DataCellFont
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .Visible = True
                If ShiftHighlighted Then

                    .BackColor = Highlighter

                Else

                    .BackColor = CellColor

                End If

                If Not IsNothing(Shift(i)) Then

                    .Text = CStr(Shift(i))

                Else

                    .Text = ""

                End If

                ' Cells 1, 5, 6 and 10 take ShadedOutColor. They are set after the highlight
                ' choice, so shading overrides highlighting for those cells.
                Select Case i


                    Case 1, 6

                        .Width = CInt(DataCellWidth * 1.5 + DataCellWidth)
                        ' CellLeft is an Integer, so a fractional width such as 2.5 × 61 = 152.5 is
                        ' rounded on assignment.
                        CellLeft += DataCellWidth * 1.5 + DataCellWidth
                        .BackColor = ShadedOutColor

                    Case 2, 3, 4, 7, 8, 9

                        .Width = DataCellWidth
                        CellLeft += DataCellWidth

                    Case 5, 10

                        .Width = 2 * DataCellWidth
                        CellLeft += 2 * DataCellWidth
                        .BackColor = ShadedOutColor

                End Select

            End With

            ' Shift cells use the same click handler as the Baseline cells.
            AddHandler ShiftLabel(i).Click, AddressOf Baseline_MouseClick

        Next

        BottomRow = BottomRow + CellHeight

    End Sub

    ''' <summary>
    ''' Mirrors Destroy_Baseline_Row for the Shift button and labels 0 to ShiftColumns.
    ''' </summary>
    Private Sub Destroy_Shift_Row()

        If Not IsNothing(ShiftButton) Then ShiftButton.Dispose()

        For i As Short = 0 To ShiftColumns

            If Not IsNothing(ShiftLabel(i)) Then

                ShiftLabel(i).Dispose()

            End If

        Next

    End Sub


End Class
