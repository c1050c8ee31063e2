' Saves the current case to disk for the two File menu save commands. Both handlers choose a
' target path and pass it to Save_Case. Save As always takes the path from a save dialog, while
' Save uses CaseLocation when it is set. Save_Case copies a fixed list of form fields and menu
' item states into a Hashtable under string keys. It then writes that table with the SOAP
' formatter into one file, replacing any existing content, and reports errors in a message box
' instead of raising them to the caller.
Option Strict On

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Component Objects "

#End Region

#Region " Private Variable Declarations "

#End Region

#Region " Public Variable Declarations "

#End Region

    ''' <summary>
    ''' Always asks for a path, even when the case already has one, so the same data can be written
    ''' to a different file; cancelling the dialog saves nothing.
    ''' </summary>
    Private Sub Menu_File_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_SaveAs.Click

        Dim SaveAsFile As New SaveFileDialog
        Dim DialogResult As DialogResult

        ' Two filter entries; the first is selected by default, so the dialog opens showing only
        ' files with the case extension.
        SaveAsFile.Filter = "TELROMEX (*.mcf)|*.mcf|All Files (*.*)|*.*"
        ' Starts the name box empty so no earlier name is offered.
        SaveAsFile.FileName = ""
        ' The dialog opens in TempCasePath, but the user may still browse to any other folder.
        SaveAsFile.InitialDirectory = TempCasePath
        ' Appended when the user types a name without an extension, e.g. typing case1 produces
        ' case1.mcf.
        SaveAsFile.DefaultExt = ".mcf"
        ' Asks before replacing an existing file, because Save_Case truncates the target with
        ' FileMode.Create.
        SaveAsFile.OverwritePrompt = True
        SaveAsFile.Title = TitleString + " - Save Case As..."

        DialogResult = SaveAsFile.ShowDialog

        ' Any result other than OK, such as Cancel, leaves the disk untouched.
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
        
            Save_Case(SaveAsFile.FileName)

        End If
    End Sub

    ''' <summary>
    ''' Saves straight to the known case path when there is one and falls back to a dialog only when
    ''' CaseLocation is Nothing.
    ''' </summary>
    Private Sub Menu_File_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_Save.Click

        Dim SaveFile As New SaveFileDialog
        Dim DialogResult As DialogResult

        ' Only a CaseLocation of Nothing shows the dialog; its setup matches Save As apart from
        ' the title.
        If CaseLocation Is Nothing Then

            SaveFile.Filter = "TELROMEX (*.mcf)|*.mcf|All Files (*.*)|*.*"
            SaveFile.FileName = ""
            SaveFile.InitialDirectory = TempCasePath
            SaveFile.DefaultExt = ".mcf"
            SaveFile.OverwritePrompt = True
            SaveFile.Title = TitleString + " - Save Case"

            DialogResult = SaveFile.ShowDialog

            If DialogResult = System.Windows.Forms.DialogResult.OK Then
                Save_Case(SaveFile.FileName)
            End If
        Else
            ' No dialog and no overwrite prompt here, so an existing file at CaseLocation is
            ' replaced without confirmation.
            Save_Case(CaseLocation)
        End If
    End Sub

    ''' <summary>
    ''' Writes a snapshot of the form state to Filename. Every value put in the table must be
    ''' serializable by the SOAP formatter; a value that is not makes Serialize throw, and the
    ''' general handler below reports it.
    ''' </summary>
    Private Sub Save_Case(ByVal Filename As String)

        'Create an instance of the StreamingContext Structure.
        'The File state marks data that is persisted to a file.
        Dim Context As New StreamingContext(StreamingContextStates.File)

        'Create an instance of the SoapFormatter Object.
        'No surrogate selector is needed, so NOTHING is passed with the context.
        Dim Formatter As New SoapFormatter(Nothing, Context)

        ' Keys are the field names as strings. A Hashtable does not keep insertion order, so the
        ' order of the Add calls does not shape the file. A repeated key makes Add throw
        ' ArgumentException and aborts the save.
        Dim HashTable As New Collections.Hashtable
        Dim Stream As Stream

        Try

            ' The file is opened before the table is filled, so Create has already emptied an
            ' existing file when a later step fails; the file is then left empty or partly
            ' written.
            Stream = New FileStream(Filename, FileMode.Create)

            ' Any reader of these files must look values up by these exact key strings, so
            ' renaming a key changes the file format even if the field keeps its name.
            HashTable.Add("Current", Current)
            HashTable.Add("CurrentSplitLeft", CurrentSplitLeft)
            HashTable.Add("CurrentSplitRight", CurrentSplitRight)
            HashTable.Add("Baseline", Baseline)
            HashTable.Add("Shift", Shift)
            HashTable.Add("STS", STS)
            HashTable.Add("AverageHL", AverageHL)
            HashTable.Add("Corrected", Corrected)
            HashTable.Add("AgeCorrectedSTS", AgeCorrectedSTS)
            HashTable.Add("CurrentAgeCorrectionValue", CurrentAgeCorrectionValue)
            HashTable.Add("BaselineAgeCorrectionValue", BaselineAgeCorrectionValue)
            HashTable.Add("CurrentAgeCorrection", CurrentAgeCorrection)
            HashTable.Add("RightBaselineAgeCorrection", RightBaselineAgeCorrection)
            HashTable.Add("LeftBaselineAgeCorrection", LeftBaselineAgeCorrection)
            ' TallyTable goes in as a single object, so its whole object graph has to be
            ' serializable.
            HashTable.Add("TallyTable", TallyTable)
            HashTable.Add("CurrentLeft500", CurrentLeft500)
            HashTable.Add("CurrentLeft1K", CurrentLeft1K)
            HashTable.Add("CurrentLeft1KSplitLeft", CurrentLeft1KSplitLeft)
            HashTable.Add("CurrentLeft1KSplitRight", CurrentLeft1KSplitRight)
            HashTable.Add("CurrentLeft2K", CurrentLeft2K)
            HashTable.Add("CurrentLeft3K", CurrentLeft3K)
            HashTable.Add("CurrentLeft4K", CurrentLeft4K)
            HashTable.Add("CurrentLeft6K", CurrentLeft6K)
            HashTable.Add("CurrentLeft8K", CurrentLeft8K)
            HashTable.Add("CurrentRight500", CurrentRight500)
            HashTable.Add("CurrentRight1K", CurrentRight1K)
            HashTable.Add("CurrentRight1KSplitLeft", CurrentRight1KSplitLeft)
            HashTable.Add("CurrentRight1KSplitRight", CurrentRight1KSplitRight)
            HashTable.Add("CurrentRight2K", CurrentRight2K)
            HashTable.Add("CurrentRight3K", CurrentRight3K)
            HashTable.Add("CurrentRight4K", CurrentRight4K)
            HashTable.Add("CurrentRight6K", CurrentRight6K)
            HashTable.Add("CurrentRight8K", CurrentRight8K)
            ' Value-type fields are boxed when added, so the table holds their values as of this
            ' call; reference-type fields are written as they stand when Serialize runs below.
            HashTable.Add("ViewBaselineState", ViewBaselineState)
            HashTable.Add("ViewShiftState", ViewShiftState)
            HashTable.Add("ViewSTSState", ViewSTSState)
            HashTable.Add("ViewAverageHLState", ViewAverageHLState)
            HashTable.Add("ViewAgeCorrectedState", ViewAgeCorrectedState)
            HashTable.Add("ViewAgeCorrectedSTSState", ViewAgeCorrectedSTSState)
            HashTable.Add("ViewAgeCorrectionValuesState", ViewAgeCorrectionValuesState)
            HashTable.Add("ViewTallyTableState", ViewTallyTableState)
            HashTable.Add("LeftSelected", LeftSelected)
            HashTable.Add("RightSelected", RightSelected)
            HashTable.Add("LeftCurrentModificationState", LeftCurrentModificationState)
            HashTable.Add("RightCurrentModificationState", RightCurrentModificationState)
            HashTable.Add("LeftBaselineModificationState", LeftBaselineModificationState)
            HashTable.Add("RightBaselineModificationState", RightBaselineModificationState)
            HashTable.Add("SplitLeft", SplitLeft)
            HashTable.Add("SplitRight", SplitRight)
            HashTable.Add("CurrentLeft500DataState", CurrentLeft500DataState)
            HashTable.Add("CurrentLeft1KDataSplitLeftState", CurrentLeft1KDataSplitLeftState)
            HashTable.Add("CurrentLeft1KDataSplitRightState", CurrentLeft1KDataSplitRightState)
            HashTable.Add("CurrentLeft1KDataState", CurrentLeft1KDataState)
            HashTable.Add("CurrentLeft2KDataState", CurrentLeft2KDataState)
            HashTable.Add("CurrentLeft3KDataState", CurrentLeft3KDataState)
            HashTable.Add("CurrentLeft4KDataState", CurrentLeft4KDataState)
            HashTable.Add("CurrentLeft6KDataState", CurrentLeft6KDataState)
            HashTable.Add("CurrentLeft8KDataState", CurrentLeft8KDataState)
            HashTable.Add("CurrentRight500DataState", CurrentRight500DataState)
            HashTable.Add("CurrentRight1KDataSplitLeftState", CurrentRight1KDataSplitLeftState)
            HashTable.Add("CurrentRight1KDataSplitRightState", CurrentRight1KDataSplitRightState)
            HashTable.Add("CurrentRight1KDataState", CurrentRight1KDataState)
            HashTable.Add("CurrentRight2KDataState", CurrentRight2KDataState)
            HashTable.Add("CurrentRight3KDataState", CurrentRight3KDataState)
            HashTable.Add("CurrentRight4KDataState", CurrentRight4KDataState)
            HashTable.Add("CurrentRight6KDataState", CurrentRight6KDataState)
            HashTable.Add("CurrentRight8KDataState", CurrentRight8KDataState)
            HashTable.Add("BaselineLeft500DataState", BaselineLeft500DataState)
            HashTable.Add("BaselineLeft1KDataState", BaselineLeft1KDataState)
            HashTable.Add("BaselineLeft2KDataState", BaselineLeft2KDataState)
            HashTable.Add("BaselineLeft3KDataState", BaselineLeft3KDataState)
            HashTable.Add("BaselineLeft4KDataState", BaselineLeft4KDataState)
            HashTable.Add("BaselineLeft6KDataState", BaselineLeft6KDataState)
            HashTable.Add("BaselineLeft8KDataState", BaselineLeft8KDataState)
            HashTable.Add("BaselineRight500DataState", BaselineRight500DataState)
            HashTable.Add("BaselineRight1KDataState", BaselineRight1KDataState)
            HashTable.Add("BaselineRight2KDataState", BaselineRight2KDataState)
            HashTable.Add("BaselineRight3KDataState", BaselineRight3KDataState)
            HashTable.Add("BaselineRight4KDataState", BaselineRight4KDataState)
            HashTable.Add("BaselineRight6KDataState", BaselineRight6KDataState)
            HashTable.Add("BaselineRight8KDataState", BaselineRight8KDataState)
            HashTable.Add("ShiftLeft2KDataState", ShiftLeft2KDataState)
            HashTable.Add("ShiftLeft3KDataState", ShiftLeft3KDataState)
            HashTable.Add("ShiftLeft4KDataState", ShiftLeft4KDataState)
            HashTable.Add("ShiftRight2KDataState", ShiftRight2KDataState)
            HashTable.Add("ShiftRight3KDataState", ShiftRight3KDataState)
            HashTable.Add("ShiftRight4KDataState", ShiftRight4KDataState)
            HashTable.Add("STSLeftDataState", STSLeftDataState)
            HashTable.Add("STSRightDataState", STSRightDataState)
            HashTable.Add("AverageHLLeftData", AverageHLLeftData)
            HashTable.Add("AverageHLRightData", AverageHLRightData)
            HashTable.Add("AgeCorrectedLeft2KDataState", AgeCorrectedLeft2KDataState)
            HashTable.Add("AgeCorrectedLeft3KDataState", AgeCorrectedLeft3KDataState)
            HashTable.Add("AgeCorrectedLeft4KDataState", AgeCorrectedLeft4KDataState)
            HashTable.Add("AgeCorrectedRight2KDataState", AgeCorrectedRight2KDataState)
            HashTable.Add("AgeCorrectedRight3KDataState", AgeCorrectedRight3KDataState)
            HashTable.Add("AgeCorrectedRight4KDataState", AgeCorrectedRight4KDataState)
            HashTable.Add("AgeCorrectedSTSLeftDataState", AgeCorrectedSTSLeftDataState)
            HashTable.Add("AgeCorrectedSTSRightDataState", AgeCorrectedSTSRightDataState)
            HashTable.Add("GenderState", GenderState)
            HashTable.Add("Left1", Left1)
            HashTable.Add("Left2", Left2)
            HashTable.Add("Right1", Right1)
            HashTable.Add("Right2", Right2)
            HashTable.Add("BaselineSelect", BaselineSelect)
            HashTable.Add("GenderAgeSelected", GenderAgeSelected)
            HashTable.Add("AgeCheck", AgeCheck)
            HashTable.Add("RightHeaderState", RightHeaderState)
            HashTable.Add("LeftHeaderState", LeftHeaderState)
            HashTable.Add("CurrentAge", CurrentAge)
            HashTable.Add("LeftBaselineAge", LeftBaselineAge)
            HashTable.Add("RightBaselineAge", RightBaselineAge)
            HashTable.Add("LeftCurrentFilename", LeftCurrentFilename)
            HashTable.Add("RightCurrentFilename", RightCurrentFilename)
            HashTable.Add("LeftCurrentToolTipMessage", LeftCurrentToolTipMessage)
            HashTable.Add("RightCurrentToolTipMessage", RightCurrentToolTipMessage)
            HashTable.Add("LeftBaselineFilename", LeftBaselineFilename)
            HashTable.Add("RightBaselineFilename", RightBaselineFilename)
            HashTable.Add("LeftBaselineToolTipMessage", LeftBaselineToolTipMessage)
            HashTable.Add("RightBaselineToolTipMessage", RightBaselineToolTipMessage)
            HashTable.Add("FrequencyHighlighted", FrequencyHighlighted)
            HashTable.Add("BaselineHighlighted", BaselineHighlighted)
            HashTable.Add("CurrentHighlighted", CurrentHighlighted)
            HashTable.Add("ShiftHighlighted", ShiftHighlighted)
            HashTable.Add("AgeCorrectedHighlighted", AgeCorrectedHighlighted)
            HashTable.Add("AgeCorrectedSTSHighlighted", AgeCorrectedSTSHighlighted)
            HashTable.Add("AverageHearingHighlighted", AverageHearingHighlighted)
            HashTable.Add("BaselineAgeCorrectionValueHighlighted", BaselineAgeCorrectionValueHighlighted)
            HashTable.Add("CurrentAgeCorrectionValueHighlighted", CurrentAgeCorrectionValueHighlighted)
            HashTable.Add("STSHighlighted", STSHighlighted)
            HashTable.Add("TallyTableYesHighlighted", TallyTableYesHighlighted)
            HashTable.Add("TallyTableNoHighlighted", TallyTableNoHighlighted)
            ' Each of these Data keys has a matching DataState key earlier in the table, except
            ' the 1K split entries, which are stored only as DataState values; the Baseline
            ' entries have DataState keys and no Data keys at all.
            HashTable.Add("CurrentLeft500Data", CurrentLeft500Data)
            HashTable.Add("CurrentLeft1KData", CurrentLeft1KData)
            HashTable.Add("CurrentLeft2KData", CurrentLeft2KData)
            HashTable.Add("CurrentLeft3KData", CurrentLeft3KData)
            HashTable.Add("CurrentLeft4KData", CurrentLeft4KData)
            HashTable.Add("CurrentLeft6KData", CurrentLeft6KData)
            HashTable.Add("CurrentLeft8KData", CurrentLeft8KData)
            HashTable.Add("CurrentRight500Data", CurrentRight500Data)
            HashTable.Add("CurrentRight1KData", CurrentRight1KData)
            HashTable.Add("CurrentRight2KData", CurrentRight2KData)
            HashTable.Add("CurrentRight3KData", CurrentRight3KData)
            HashTable.Add("CurrentRight4KData", CurrentRight4KData)
            HashTable.Add("CurrentRight6KData", CurrentRight6KData)
            HashTable.Add("CurrentRight8KData", CurrentRight8KData)
            ' Comments is stored as it stands, with no length limit applied here.
            HashTable.Add("Comments", Comments)
            ' The key SameEarBaseline differs from the field name SameEarBaselineState, so any
            ' lookup must use the key as written here.
            HashTable.Add("SameEarBaseline", SameEarBaselineState)
            ' Menu item properties are copied as Boolean values under keys made of control name
            ' and property, e.g. Menu_View_Baseline.Checked; the dot is just part of the key
            ' string.
            HashTable.Add("Menu_View_Baseline.Checked", Menu_View_Baseline.Checked)
            HashTable.Add("Menu_View_Shift.Checked", Menu_View_Shift.Checked)
            HashTable.Add("Menu_View_AgeCorrectedShift.Checked", Menu_View_AgeCorrectedShift.Checked)
            HashTable.Add("Menu_View_STS.Checked", Menu_View_STS.Checked)
            HashTable.Add("Menu_View_AverageHearingLevel.Checked", Menu_View_AverageHearingLevel.Checked)
            HashTable.Add("Menu_View_AgeCorrectedSTS.Checked", Menu_View_AgeCorrectedSTS.Checked)
            HashTable.Add("Menu_View_AgeCorrectionValues.Checked", Menu_View_AgeCorrectionValues.Checked)
            HashTable.Add("Menu_View_Tally.Checked", Menu_View_Tally.Checked)
            ' Enabled is saved for only these three view items, while Checked is saved for all
            ' eight listed above.
            HashTable.Add("Menu_View_STS.Enabled", Menu_View_STS.Enabled)
            HashTable.Add("Menu_View_AverageHearingLevel.Enabled", Menu_View_AverageHearingLevel.Enabled)
            HashTable.Add("Menu_View_AgeCorrectedSTS.Enabled", Menu_View_AgeCorrectedSTS.Enabled)

            ' Writes the whole table as one SOAP document. The StreamingContext with the File
            ' state is passed to any serialization callbacks of the stored objects.
            Formatter.Serialize(Stream, HashTable)

            ' Closing flushes buffered output and releases the file handle so the file can be
            ' opened again.
            Stream.Close()

        Catch ex As UnauthorizedAccessException
            ' Raised by the FileStream constructor when the path cannot be opened for writing, for
            ' example a read-only file or a folder without write permission; no data has been
            ' written at that point.
            MessageBox.Show("I/O Error - Unauthorized File Access...")
        Catch ex As Exception
            ' Stream is still Nothing when the constructor itself failed, e.g. on an invalid path,
            ' so it is checked before closing; otherwise the partly written file is closed.
            If Stream IsNot Nothing Then Stream.Close()
            MessageBox.Show(message015)
        End Try

    End Sub
End Class
