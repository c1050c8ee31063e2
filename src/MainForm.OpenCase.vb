Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs when File &gt; Open is clicked. Open_Case sets the shared fields FileOk and FileName.
    ''' When FileOk is True, the handler reads a SOAP-serialized Hashtable from FileName and copies
    ''' each entry into the form field of matching meaning. It then derives the View menu checks and
    ''' enablement from the loaded view flags, recalculates and redraws the table.
    ''' </summary>
    Private Sub Menu_File_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles Menu_File_Open.Click

        ' Open_Case must run first, because the rest of this handler reads only the FileOk and
        ' FileName values it leaves behind.
        Open_Case() 'openCase()
        ' FileOk is False when the dialog was cancelled or the chosen name lacks the .mcf
        ' extension, and then nothing is read or changed.
        If FileOk = True Then


        ' The stream is opened read-only and closed on both the success path and the Catch path
        ' below.
        Dim strmFile As New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Dim ht As Hashtable
        ' The binder is set before Deserialize so that every type name the formatter resolves
        ' passes through CaseFileBinder.BindToType. A type outside its list throws
        ' SerializationException, which the Catch below turns into message014.
        Dim fmt As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        fmt.Binder = New CaseFileBinder()
        Try
        ' If the stream's root object is not a Hashtable, CType throws InvalidCastException, and
        ' that is handled by the same Catch.
        ht = CType(fmt.Deserialize(strmFile), Hashtable)

        ' Hashtable.Item returns Nothing for a key the file lacks. CType(Nothing, ...) then gives
        ' Nothing for arrays and strings, 0 for Short and Integer, and False for Boolean. A case
        ' file missing a key therefore loads that field's default instead of failing.
        Current = CType(ht.Item("Current"), Short())
        CurrentSplitLeft = CType(ht.Item("CurrentSplitLeft"), Short())
        CurrentSplitRight = CType(ht.Item("CurrentSplitRight"), Short())
        Baseline = CType(ht.Item("Baseline"), Short())
        Shift = CType(ht.Item("Shift"), Short())
        STS = CType(ht.Item("STS"), Decimal())
        AverageHL = CType(ht.Item("AverageHL"), Decimal())
        Corrected = CType(ht.Item("Corrected"), Short())
        AgeCorrectedSTS = CType(ht.Item("AgeCorrectedSTS"), Decimal())
        CurrentAgeCorrectionValue = CType(ht.Item("CurrentAgeCorrectionValue"), Short())
        BaselineAgeCorrectionValue = CType(ht.Item("BaselineAgeCorrectionValue"), Short())
        CurrentAgeCorrection = CType(ht.Item("CurrentAgeCorrection"), Integer())
        RightBaselineAgeCorrection = CType(ht.Item("RightBaselineAgeCorrection"), Short())
        LeftBaselineAgeCorrection = CType(ht.Item("LeftBaselineAgeCorrection"), Short())
        ' TallyTable is the only two-dimensional array read, which is why CaseFileBinder lists
        ' Short(,).
        TallyTable = CType(ht.Item("TallyTable"), Short(,))

        'Data holder variables
        CurrentLeft500 = CType(ht.Item("CurrentLeft500"), Short)
        CurrentLeft1K = CType(ht.Item("CurrentLeft1K"), Short)
        CurrentLeft1KSplitLeft = CType(ht.Item("CurrentLeft1KSplitLeft"), Short)
        CurrentLeft1KSplitRight = CType(ht.Item("CurrentLeft1KSplitRight"), Short)
        CurrentLeft2K = CType(ht.Item("CurrentLeft2K"), Short)
        CurrentLeft3K = CType(ht.Item("CurrentLeft3K"), Short)
        CurrentLeft4K = CType(ht.Item("CurrentLeft4K"), Short)
        CurrentLeft6K = CType(ht.Item("CurrentLeft6K"), Short)
        CurrentLeft8K = CType(ht.Item("CurrentLeft8K"), Short)
        CurrentRight500 = CType(ht.Item("CurrentRight500"), Short)
        CurrentRight1K = CType(ht.Item("CurrentRight1K"), Short)
        CurrentRight1KSplitLeft = CType(ht.Item("CurrentRight1KSplitLeft"), Short)
        CurrentRight1KSplitRight = CType(ht.Item("CurrentRight1KSplitRight"), Short)
        CurrentRight2K = CType(ht.Item("CurrentRight2K"), Short)
        CurrentRight3K = CType(ht.Item("CurrentRight3K"), Short)
        CurrentRight4K = CType(ht.Item("CurrentRight4K"), Short)
        CurrentRight6K = CType(ht.Item("CurrentRight6K"), Short)
        CurrentRight8K = CType(ht.Item("CurrentRight8K"), Short)

        'View Check Flags
        ViewBaselineState = CType(ht.Item("ViewBaselineState"), Boolean)
        ViewShiftState = CType(ht.Item("ViewShiftState"), Boolean)
        ViewSTSState = CType(ht.Item("ViewSTSState"), Boolean)
        ViewAverageHLState = CType(ht.Item("ViewAverageHLState"), Boolean)
        ViewAgeCorrectedState = CType(ht.Item("ViewAgeCorrectedState"), Boolean)
        ViewAgeCorrectedSTSState = CType(ht.Item("ViewAgeCorrectedSTSState"), Boolean)
        ViewAgeCorrectionValuesState = CType(ht.Item("ViewAgeCorrectionValuesState"), Boolean)
        ViewTallyTableState = CType(ht.Item("ViewTallyTableState"), Boolean)

        'Ear selection flags
        LeftSelected = CType(ht.Item("LeftSelected"), Boolean)
        RightSelected = CType(ht.Item("RightSelected"), Boolean)

        ' These four are assigned without CType, so they rely on the declared type of the fields
        ' or on implicit conversion under Option Strict Off.
        LeftCurrentModificationState = ht.Item("LeftCurrentModificationState")
        RightCurrentModificationState = ht.Item("RightCurrentModificationState")
        LeftBaselineModificationState = ht.Item("LeftBaselineModificationState")
        RightBaselineModificationState = ht.Item("RightBaselineModificationState")
        SplitLeft = CType(ht.Item("SplitLeft"), Boolean)
        SplitRight = CType(ht.Item("SplitRight"), Boolean)

        'testing enablement of data for delete on return
        CurrentLeft500DataState = CType(ht.Item("CurrentLeft500DataState"), Boolean)
        CurrentLeft1KDataSplitLeftState = CType(ht.Item("CurrentLeft1KDataSplitLeftState"), Boolean)
        CurrentLeft1KDataSplitRightState = CType(ht.Item("CurrentLeft1KDataSplitRightState"), Boolean)
        CurrentLeft1KDataState = CType(ht.Item("CurrentLeft1KDataState"), Boolean)
        CurrentLeft2KDataState = CType(ht.Item("CurrentLeft2KDataState"), Boolean)
        CurrentLeft3KDataState = CType(ht.Item("CurrentLeft3KDataState"), Boolean)
        CurrentLeft4KDataState = CType(ht.Item("CurrentLeft4KDataState"), Boolean)
        CurrentLeft6KDataState = CType(ht.Item("CurrentLeft6KDataState"), Boolean)
        CurrentLeft8KDataState = CType(ht.Item("CurrentLeft8KDataState"), Boolean)
        CurrentRight500DataState = CType(ht.Item("CurrentRight500DataState"), Boolean)
        CurrentRight1KDataSplitLeftState = CType(ht.Item("CurrentRight1KDataSplitLeftState"), Boolean)
        CurrentRight1KDataSplitRightState = CType(ht.Item("CurrentRight1KDataSplitRightState"), Boolean)
        CurrentRight1KDataState = CType(ht.Item("CurrentRight1KDataState"), Boolean)
        CurrentRight2KDataState = CType(ht.Item("CurrentRight2KDataState"), Boolean)
        CurrentRight3KDataState = CType(ht.Item("CurrentRight3KDataState"), Boolean)
        CurrentRight4KDataState = CType(ht.Item("CurrentRight4KDataState"), Boolean)
        CurrentRight6KDataState = CType(ht.Item("CurrentRight6KDataState"), Boolean)
        CurrentRight8KDataState = CType(ht.Item("CurrentRight8KDataState"), Boolean)
        BaselineLeft500DataState = CType(ht.Item("BaselineLeft500DataState"), Boolean)
        BaselineLeft1KDataState = CType(ht.Item("BaselineLeft1KDataState"), Boolean)
        BaselineLeft2KDataState = CType(ht.Item("BaselineLeft2KDataState"), Boolean)
        BaselineLeft3KDataState = CType(ht.Item("BaselineLeft3KDataState"), Boolean)
        BaselineLeft4KDataState = CType(ht.Item("BaselineLeft4KDataState"), Boolean)
        BaselineLeft6KDataState = CType(ht.Item("BaselineLeft6KDataState"), Boolean)
        BaselineLeft8KDataState = CType(ht.Item("BaselineLeft8KDataState"), Boolean)
        BaselineRight500DataState = CType(ht.Item("BaselineRight500DataState"), Boolean)
        BaselineRight1KDataState = CType(ht.Item("BaselineRight1KDataState"), Boolean)
        BaselineRight2KDataState = CType(ht.Item("BaselineRight2KDataState"), Boolean)
        BaselineRight3KDataState = CType(ht.Item("BaselineRight3KDataState"), Boolean)
        BaselineRight4KDataState = CType(ht.Item("BaselineRight4KDataState"), Boolean)
        BaselineRight6KDataState = CType(ht.Item("BaselineRight6KDataState"), Boolean)
        BaselineRight8KDataState = CType(ht.Item("BaselineRight8KDataState"), Boolean)
        ShiftLeft2KDataState = CType(ht.Item("ShiftLeft2KDataState"), Boolean)
        ShiftLeft3KDataState = CType(ht.Item("ShiftLeft3KDataState"), Boolean)
        ShiftLeft4KDataState = CType(ht.Item("ShiftLeft4KDataState"), Boolean)
        ShiftRight2KDataState = CType(ht.Item("ShiftRight2KDataState"), Boolean)
        ShiftRight3KDataState = CType(ht.Item("ShiftRight3KDataState"), Boolean)
        ShiftRight4KDataState = CType(ht.Item("ShiftRight4KDataState"), Boolean)
        STSLeftDataState = CType(ht.Item("STSLeftDataState"), Boolean)
        STSRightDataState = CType(ht.Item("STSRightDataState"), Boolean)
        ' The key strings must match the ones used when the case is written, including irregular
        ' ones such as AverageHLLeftData without the State suffix.
        AverageHLLeftData = CType(ht.Item("AverageHLLeftData"), Boolean)
        AverageHLRightData = CType(ht.Item("AverageHLRightData"), Boolean)
        AgeCorrectedLeft2KDataState = CType(ht.Item("AgeCorrectedLeft2KDataState"), Boolean)
        AgeCorrectedLeft3KDataState = CType(ht.Item("AgeCorrectedLeft3KDataState"), Boolean)
        AgeCorrectedLeft4KDataState = CType(ht.Item("AgeCorrectedLeft4KDataState"), Boolean)
        AgeCorrectedRight2KDataState = CType(ht.Item("AgeCorrectedRight2KDataState"), Boolean)
        AgeCorrectedRight3KDataState = CType(ht.Item("AgeCorrectedRight3KDataState"), Boolean)
        AgeCorrectedRight4KDataState = CType(ht.Item("AgeCorrectedRight4KDataState"), Boolean)
        AgeCorrectedSTSLeftDataState = CType(ht.Item("AgeCorrectedSTSLeftDataState"), Boolean)
        AgeCorrectedSTSRightDataState = CType(ht.Item("AgeCorrectedSTSRightDataState"), Boolean)

        'Gender processing flags
        GenderState = CType(ht.Item("GenderState"), Integer)
        Left1 = CType(ht.Item("Left1"), Boolean)
        Left2 = CType(ht.Item("Left2"), Boolean)
        Right1 = CType(ht.Item("Right1"), Boolean)
        Right2 = CType(ht.Item("Right2"), Boolean)
        BaselineSelect = CType(ht.Item("BaselineSelect"), Boolean)
        GenderAgeSelected = CType(ht.Item("GenderAgeSelected"), Boolean)
        AgeCheck = CType(ht.Item("AgeCheck"), Boolean)
        RightHeaderState = CType(ht.Item("RightHeaderState"), Boolean)
        LeftHeaderState = CType(ht.Item("LeftHeaderState"), Boolean)

        'Age
        CurrentAge = CType(ht.Item("CurrentAge"), Short)
        LeftBaselineAge = CType(ht.Item("LeftBaselineAge"), Short)
        RightBaselineAge = CType(ht.Item("RightBaselineAge"), Short)

        'File Name
        LeftCurrentFilename = CType(ht.Item("LeftCurrentFilename"), String)
        RightCurrentFilename = CType(ht.Item("RightCurrentFilename"), String)
        LeftCurrentToolTipMessage = CType(ht.Item("LeftCurrentToolTipMessage"), String)
        RightCurrentToolTipMessage = CType(ht.Item("RightCurrentToolTipMessage"), String)
        LeftBaselineFilename = CType(ht.Item("LeftBaselineFilename"), String)
        RightBaselineFilename = CType(ht.Item("RightBaselineFilename"), String)
        LeftBaselineToolTipMessage = CType(ht.Item("LeftBaselineToolTipMessage"), String)
        RightBaselineToolTipMessage = CType(ht.Item("RightBaselineToolTipMessage"), String)

        'Element Highlight flags
        FrequencyHighlighted = CType(ht.Item("FrequencyHighlighted"), Boolean)
        BaselineHighlighted = CType(ht.Item("BaselineHighlighted"), Boolean)
        CurrentHighlighted = CType(ht.Item("CurrentHighlighted"), Boolean)
        ShiftHighlighted = CType(ht.Item("ShiftHighlighted"), Boolean)
        AgeCorrectedHighlighted = CType(ht.Item("AgeCorrectedHighlighted"), Boolean)
        AgeCorrectedSTSHighlighted = CType(ht.Item("AgeCorrectedSTSHighlighted"), Boolean)
        AverageHearingHighlighted = CType(ht.Item("AverageHearingHighlighted"), Boolean)
        BaselineAgeCorrectionValueHighlighted = CType(ht.Item("BaselineAgeCorrectionValueHighlighted"), Boolean)
        CurrentAgeCorrectionValueHighlighted = CType(ht.Item("CurrentAgeCorrectionValueHighlighted"), Boolean)
        STSHighlighted = CType(ht.Item("STSHighlighted"), Boolean)
        TallyTableYesHighlighted = CType(ht.Item("TallyTableYesHighlighted"), Boolean)
        TallyTableNoHighlighted = CType(ht.Item("TallyTableNoHighlighted"), Boolean)

        'Data Entries
        CurrentLeft500Data = CType(ht.Item("CurrentLeft500Data"), Short)
        CurrentLeft1KData = CType(ht.Item("CurrentLeft1KData"), Short)
        CurrentLeft2KData = CType(ht.Item("CurrentLeft2KData"), Short)
        CurrentLeft3KData = CType(ht.Item("CurrentLeft3KData"), Short)
        CurrentLeft4KData = CType(ht.Item("CurrentLeft4KData"), Short)
        CurrentLeft6KData = CType(ht.Item("CurrentLeft6KData"), Short)
        CurrentLeft8KData = CType(ht.Item("CurrentLeft8KData"), Short)
        CurrentRight500Data = CType(ht.Item("CurrentRight500Data"), Short)
        CurrentRight1KData = CType(ht.Item("CurrentRight1KData"), Short)
        CurrentRight2KData = CType(ht.Item("CurrentRight2KData"), Short)
        CurrentRight3KData = CType(ht.Item("CurrentRight3KData"), Short)
        CurrentRight4KData = CType(ht.Item("CurrentRight4KData"), Short)
        CurrentRight6KData = CType(ht.Item("CurrentRight6KData"), Short)
        CurrentRight8KData = CType(ht.Item("CurrentRight8KData"), Short)

        Comments = CType(ht.Item("Comments"), String)
        ' The key here is "SameEarBaseline", not the field name, so renaming either side breaks
        ' the round trip.
        SameEarBaselineState = CType(ht.Item("SameEarBaseline"), Boolean)

        'Check state for view menus
        Menu_View_Baseline.Checked = CType(ht.Item("Menu_View_Baseline.Checked"), Boolean)
        Menu_View_Shift.Checked = CType(ht.Item("Menu_View_Shift.Checked"), Boolean)
        Menu_View_AgeCorrectedShift.Checked = CType(ht.Item("Menu_View_AgeCorrectedShift.Checked"), Boolean)
        Menu_View_STS.Checked = CType(ht.Item("Menu_View_STS.Checked"), Boolean)
        Menu_View_AverageHearingLevel.Checked = CType(ht.Item("Menu_View_AverageHearingLevel.Checked"), Boolean)
        Menu_View_AgeCorrectedSTS.Checked = CType(ht.Item("Menu_View_AgeCorrectedSTS.Checked"), Boolean)
        Menu_View_AgeCorrectionValues.Checked = CType(ht.Item("Menu_View_AgeCorrectionValues.Checked"), Boolean)
        Menu_View_Tally.Checked = CType(ht.Item("Menu_View_Tally.Checked"), Boolean)

        Menu_View_STS.Enabled = CType(ht.Item("Menu_View_STS.Enabled"), Boolean)
        Menu_View_AverageHearingLevel.Enabled = CType(ht.Item("Menu_View_AverageHearingLevel.Enabled"), Boolean)
        Menu_View_AgeCorrectedSTS.Enabled = CType(ht.Item("Menu_View_AgeCorrectedSTS.Enabled"), Boolean)

        ' On success the stream is closed here, before any menu or drawing work starts.
        strmFile.Close()
        Catch ex As Exception
            ' If a key fails partway, fields assigned before it keep their newly read values.
            ' CaseLocation and CaseEdited stay unchanged, and nothing is recalculated or redrawn.
            strmFile.Close()
            MessageBox.Show(message014)
            Exit Sub
        End Try

        ' Recording the location and clearing CaseEdited means Exit_Point will not offer to save a
        ' case that was only opened.
        CaseLocation = FileName
        CaseEdited = False

        ' Setting True then False leaves both the Shift and AgeCorrectedShift items unchecked
        ' before the rules below decide which one, if any, to check.
        Menu_View_Shift.Checked = True
        Menu_View_Shift.Checked = False
        Menu_View_AgeCorrectedShift.Checked = True
        Menu_View_AgeCorrectedShift.Checked = False

        ' Example: STS, AverageHL and AgeCorrectedSTS all off gives Baseline checked. STS and
        ' AverageHL on with AgeCorrectedSTS off gives Shift. All three on gives AgeCorrectedShift.
        ' Any other mix, such as STS on and AverageHL off, leaves Baseline as loaded and the other
        ' two unchecked.
        If ViewSTSState = False And ViewAverageHLState = False And ViewAgeCorrectedSTSState = False Then
            Menu_View_Baseline.Checked = True
        End If

        If ViewSTSState = True And ViewAverageHLState = True And ViewAgeCorrectedSTSState = False Then
            Menu_View_Shift.Checked = True
        End If

        If ViewSTSState = True And ViewAverageHLState = True And ViewAgeCorrectedSTSState = True Then
            Menu_View_AgeCorrectedShift.Checked = True
        End If
        ' These blocks run in order, and later ones override earlier ones. With both
        ' ViewShiftState and ViewAgeCorrectedState True, all three items end up enabled. With none
        ' of the three flags True, Enabled keeps the values loaded from the file.
        If ViewBaselineState = True Then
            Menu_View_STS.Enabled = False
            Menu_View_AverageHearingLevel.Enabled = False
            Menu_View_AgeCorrectedSTS.Enabled = False
        End If

        If ViewShiftState = True Then
            Menu_View_STS.Enabled = True
            Menu_View_AverageHearingLevel.Enabled = True
            Menu_View_AgeCorrectedSTS.Enabled = False
        End If

        If ViewAgeCorrectedState = True Then
            Menu_View_STS.Enabled = True
            Menu_View_AverageHearingLevel.Enabled = True
            Menu_View_AgeCorrectedSTS.Enabled = True
        End If

        ' These checks only switch items on. A False state leaves the Checked value that was
        ' loaded from the file.
        If ViewSTSState = True Then
            Menu_View_STS.Checked = True
        End If
        If ViewAverageHLState = True Then
            Menu_View_AverageHearingLevel.Checked = True
        End If
        If ViewAgeCorrectedSTSState = True Then
            Menu_View_AgeCorrectedSTS.Checked = True
        End If
        If ViewAgeCorrectionValuesState = True Then
            Menu_View_AgeCorrectionValues.Checked = True
        End If

        If ViewTallyTableState = True Then
            Menu_View_Tally.Checked = True
        End If

        ' Derived values are recalculated from the loaded arrays before the current row is
        ' destroyed and rebuilt, so the new row shows the loaded case.
        Re_Calculate()
        Destroy_Current_Row()

        ' The current row sits two cell heights below the table top. For example, Top 40 and
        ' CellHeight 20 give 80. CShort throws OverflowException for values above 32767.
        BottomRow = Table.Top + (CellHeight * 2)
        Build_Current_Row(CShort(Table.Left), CShort(BottomRow))

        Re_Draw_Rows()
        End If

    End Sub


    ''' <summary>
    ''' Shows the open dialog and leaves its outcome in FileOk and FileName for
    ''' Menu_File_Open_Click. On OK it also moves TempCasePath to the chosen folder.
    ''' </summary>
    Private Sub Open_Case()

        Dim OpenDialog As New OpenFileDialog 'populate a new instance of OpenFileDialog()
        OpenDialog.Filter = "TELROMEX (*.mcf)|*.mcf|All Files (*.*)|*.*" 'display the case file type or all files
        ' An empty name means no file is preselected.
        OpenDialog.FileName = ""
        OpenDialog.DefaultExt = ".mcf" 'if user enters a file without a defaultExt appened it with .mcf
        OpenDialog.CheckFileExists = True 'the file must exist CheckFileExists
        OpenDialog.CheckPathExists = True 'make sure that the file is located in the current path CheckPathExists
        ' The dialog starts in the last case folder, which is updated on each accepted choice
        ' below.
        OpenDialog.InitialDirectory = TempCasePath
        OpenDialog.Title = TitleString + " - Open Case" 'Assign title text to the dialog box
        Dim result As DialogResult

        result = OpenDialog.ShowDialog 'Show the dialog
        If result = DialogResult.OK Then
            FileOk = True
            ' The folder is remembered even when the extension check below then rejects the file.
            TempCasePath = GetPath(OpenDialog.FileName)

            ' The filter also offers All Files, so the extension is checked here without regard to
            ' case. "case.MCF" passes; "case.txt" shows message001 and clears FileOk.
            If OpenDialog.FileName.ToUpper.EndsWith(".MCF") = False Then
                Display_Message(message001)
                FileOk = False
            End If

          Else
            ' On cancel the dialog is disposed here and again further down. The caller skips
            ' loading because FileOk is False.
            FileOk = False
            OpenDialog.Dispose()
            'if the user cancel's the case open operation then leave the program preventing the attempt to open the file
        End If

        ' FileName is assigned on every path, including cancel, but the open handler only uses it
        ' when FileOk is True.
        FileName = OpenDialog.FileName 'points to the save path of the temp file and the path of the open case file
        OpenDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Handles both the Exit menu item and the form's Closing event, so each route goes through
    ''' Exit_Point, which ends the process.
    ''' </summary>
    Private Sub Menu_File_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles Menu_File_Exit.Click, Me.Closing

        Exit_Point()

    End Sub
    ''' <summary>
    ''' When CaseEdited is True it asks once whether to save, then writes and stores the
    ''' configuration, and finally ends the program with End.
    ''' </summary>
    Private Sub Exit_Point()
        Dim response As DialogResult

        If CaseEdited = True Then
            ' With DefaultDesktopOnly the box is shown on the active desktop. Any answer other
            ' than Yes skips saving.
            response = MessageBox.Show("Would you like to save the case file before exiting TELROMEX?", TitleString, _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, _
                              MessageBoxOptions.DefaultDesktopOnly)

        If response = DialogResult.Yes Then
            ' PerformClick runs the Save As handler synchronously. Exit then continues regardless
            ' of what that handler did, for example if its dialog was cancelled.
            Menu_File_SaveAs.PerformClick()

        End If
    End If


        ' The configuration is written before End, because End stops execution at once and nothing
        ' after it runs.
        WriteConfigValues()
        Config.Store()
        End

    End Sub

    ''' <summary>
    ''' Saves the left ear's baseline, then marks it unmodified and refreshes the tooltip. These
    ''' steps also run when the save dialog is cancelled, in which case LeftBaselineFilename keeps
    ''' its previous value.
    ''' </summary>
    Private Sub BaselineLeftContextMenuSaveAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaselineLeftContextMenuSaveAudiogram.Click

        'this routine saves the baseline audiogram to a file other than (.mcf)
        Save_Baseline_Audiogram_File(True)
        LeftBaselineModificationState = False
        LeftBaselineToolTipMessage = "Left =" + LeftBaselineFilename
        ' The tooltip always shows both ears, left message first, separated by a line feed.
        ToolTip2.SetToolTip(BaselineButton, LeftBaselineToolTipMessage + ControlChars.Lf + RightBaselineToolTipMessage)

    End Sub

    ''' <summary>
    ''' Mirrors the left handler for the right ear, updating only the right-side state and message.
    ''' </summary>
    Private Sub BaselineRightContextMenuSaveAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaselineRightContextMenuSaveAudiogram.Click

        'this routine saves the baseline audiogram to a file other than (.mcf)
        Save_Baseline_Audiogram_File(False)
        RightBaselineModificationState = False
        RightBaselineToolTipMessage = "Right =" + RightBaselineFilename
        ToolTip2.SetToolTip(BaselineButton, LeftBaselineToolTipMessage + ControlChars.Lf + RightBaselineToolTipMessage)

    End Sub

    ''' <summary>
    ''' Writes one ear's baseline as an .agm record, the twin of Save_Current_Audiogram_File: seven
    ''' comma-separated fields from 500 Hz to 8 kHz, NR above HLMax, empty where there is no data.
    ''' </summary>
    Private Sub Save_Baseline_Audiogram_File(ByVal left As Boolean)

        ' DataString is built field by field in the loop below, starting empty.
        Dim DataString As String = ""
        Dim First As Short
        Dim States() As Boolean
        Dim myStream As StreamWriter

        Dim MySaveFileDialog As New SaveFileDialog
        MySaveFileDialog.Filter = "TELROMEX (*.agm)|*.agm|All Files (*.*)|*.*"
        MySaveFileDialog.FileName = ""
        MySaveFileDialog.InitialDirectory = TempAudiogramPath
        MySaveFileDialog.DefaultExt = ".agm"
        MySaveFileDialog.OverwritePrompt = True
        MySaveFileDialog.Title = "Save audiogram file..."

        ' On cancel nothing changes: neither the filename field nor TempAudiogramPath.
        If MySaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        If left = True Then
            LeftBaselineFilename = MySaveFileDialog.FileName
            ' First is the index of the ear's 500 Hz entry in Baseline. The six higher frequencies
            ' follow at First+1 through First+6, in the same order as States.
            First = BaselineLeft500
            States = New Boolean() {BaselineLeft500DataState, BaselineLeft1KDataState, BaselineLeft2KDataState, BaselineLeft3KDataState, BaselineLeft4KDataState, BaselineLeft6KDataState, BaselineLeft8KDataState}
        Else
            RightBaselineFilename = MySaveFileDialog.FileName
            First = BaselineRight500
            States = New Boolean() {BaselineRight500DataState, BaselineRight1KDataState, BaselineRight2KDataState, BaselineRight3KDataState, BaselineRight4KDataState, BaselineRight6KDataState, BaselineRight8KDataState}
        End If
        ' The default folder moves to the chosen one before writing, so it changes even if the
        ' write below fails.
        TempAudiogramPath = GetPath(MySaveFileDialog.FileName)

        ' Example: States {T,T,F,T,T,T,T} with values 10, 15, -, 20, 25, HLMax+5, 30 gives
        ' "10,15,,20,25,NR,30". With no data at all the line is six commas.
        For i As Short = 0 To 6
            ' A comma is written before every field except the first, so the field count stays
            ' seven whatever the states are.
            If i > 0 Then DataString = DataString & ","
            If States(i) = True Then
                ' The test is strictly greater, so a value equal to HLMax is written as a number,
                ' not NR.
                If Baseline(First + i) > HLMax Then
                    DataString = DataString & "NR"
                Else
                    DataString = DataString & CStr(Baseline(First + i))
                End If
            End If
        Next i

        Try
            ' StreamWriter replaces an existing file. OverwritePrompt has already asked the user
            ' about that, and the record ends with CRLF.
            myStream = New StreamWriter(MySaveFileDialog.FileName)
            myStream.Write(DataString & vbCrLf)
            myStream.Close()
        Catch ex As UnauthorizedAccessException
            MessageBox.Show(message016)
        Catch ex As SystemException
            MessageBox.Show(message015)
        End Try

    End Sub

    ''' <summary>
    ''' Lets a case file name only the types that Save_Case writes: a Hashtable of Short, Integer,
    ''' Decimal, Boolean and String values and their arrays. Any other type is refused.
    ''' </summary>
    Private Class CaseFileBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' Types are matched by full name only, so this list fixes exactly which names may appear.
        ''' Short(,) is included for TallyTable.
        ''' </summary>
        Private Shared ReadOnly CaseTypes() As Type = {GetType(Hashtable), GetType(Short), GetType(Short()), GetType(Short(,)), _
            GetType(Integer), GetType(Integer()), GetType(Decimal), GetType(Decimal()), GetType(Boolean), GetType(String)}

        ''' <summary>
        ''' Returns the first listed type whose FullName equals typeName, ignoring assemblyName. For
        ''' example, "System.Int16[]" resolves to Short().
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each CaseType As Type In CaseTypes
                If CaseType.FullName = typeName Then Return CaseType
            Next
            ' The throw aborts Deserialize, and the open handler's Catch reports it as message014.
            Throw New SerializationException("A case file holds no " & typeName)
        End Function
    End Class

End Class
