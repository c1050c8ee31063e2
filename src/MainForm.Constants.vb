' Holds the form-wide settings and working state for MainForm as private fields: cell sizes, fonts
' and colours for the grid, label arrays, numeric result arrays, fixed column indices for each
' frequency, on/off flags and the text of user-facing messages. Field initializers run in
' declaration order when an instance is built, after the base Form constructor and before the body
' of New, so every value here is ready when InitializeComponent runs. Left-side values use the
' lower column indices and right-side values the higher ones. Dispose releases the components
' container and then the base form.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "IPC Constants"

    ''' <summary>
    ''' Sizes are in pixels. ExtendedWidth further down is derived from DataCellWidth, so it reads
    ''' whatever value this holds at construction.
    ''' </summary>
    Private DataCellWidth As Short = 56
    Private TopHeaderWidth As Short = 420
    Private HeaderCellWidth As Integer = 160
    Private CellHeight As Integer = 40
    Private BaselineIncrement As Short = 5
    ''' <summary>
    ''' Each Font is a new object per form instance. All are Arial Bold; the 16-point ones add
    ''' Italic, and the rest are 12-point.
    ''' </summary>
    Private MenuFont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
    Private TallyHeaderFont As New Font("Arial", 16, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
    Private TallyFont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
    Private FrequencyMenuFont As New Font("Arial", 16, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
    Private DataCellFont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

#End Region

#Region "IPC Colors"

    ''' <summary>
    ''' Several later colours (Yes/No button up, SideHeaderColor, ShadedOutColor) repeat this RGB
    ''' value, so those elements blend into the form background.
    ''' </summary>
    Private BackgroundColor As Color = Color.FromArgb(213, 208, 200)
    Private ToneButtonUpColor As Color = Color.Maroon
    Private ToneButtonDownColor As Color = Color.FromArgb(255, 0, 0)
    Private ToneButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Yes and No buttons share identical up, down and font colours, so changing one pair without
    ''' the other makes them look different.
    ''' </summary>
    Private YesButtonUpColor As Color = Color.FromArgb(213, 208, 200)
    Private YesButtonDownColor As Color = Color.FromArgb(138, 138, 138)
    Private YesButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    Private NoButtonUpColor As Color = Color.FromArgb(213, 208, 200)
    Private NoButtonDownColor As Color = Color.FromArgb(138, 138, 138)
    Private NoButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Up and down colours are the same DarkGray, so a pressed Save button shows no colour change.
    ''' </summary>
    Private SaveButtonUpColor As Color = Color.DarkGray
    Private SaveButtonDownColor As Color = Color.DarkGray
    Private SaveButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' The increase and decrease buttons share an up colour and differ only in their down colour.
    ''' </summary>
    Private IncreaseLevelButtonUpColor As Color = Color.FromArgb(255, 204, 0)
    Private IncreaseLevelButtonDownColor As Color = Color.FromArgb(255, 247, 0)
    Private IncreaseLevelButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    Private DecreaseLevelButtonUpColor As Color = Color.FromArgb(255, 204, 0)
    Private DecreaseLevelButtonDownColor As Color = Color.FromArgb(255, 162, 0)
    Private DecreaseLevelButtonFontColor As Color = Color.FromArgb(0, 0, 0)
    Private HearingLevelDisplayColor As Color = Color.FromArgb(245, 196, 61)
    Private HearingLevelDisplayFontColor As Color = Color.FromArgb(0, 0, 0)
    Private FrequencyDisplayColor As Color = Color.FromArgb(47, 194, 61)
    Private FrequencyDisplayFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' The left side uses blues and the right side uses reds. Each has a brighter selected shade
    ''' and a duller unselected shade for headers, with white header text.
    ''' </summary>
    Private LeftHeaderSelectedColor As Color = Color.FromArgb(0, 4, 245)
    Private LeftHeaderUnselectedColor As Color = Color.FromArgb(65, 65, 126)
    Private LeftHeaderFontColor As Color = Color.FromArgb(255, 255, 255)
    Private RightHeaderSelectedColor As Color = Color.FromArgb(255, 0, 0)
    Private RightHeaderUnselectedColor As Color = Color.FromArgb(166, 55, 55)
    Private RightHeaderFontColor As Color = Color.FromArgb(255, 255, 255)
    ''' <summary>
    ''' LeftCellSelectedColor is (0,4,255), while DefaultLeftCellSelectedColor below is (0,4,245),
    ''' the same as LeftHeaderSelectedColor. The current and default values therefore differ by a
    ''' few blue units.
    ''' </summary>
    Private LeftCellSelectedColor As Color = Color.FromArgb(0, 4, 255)
    Private LeftCellUnselectedColor As Color = Color.FromArgb(255, 255, 255)
    Private LeftCellSelectedFontColor As Color = Color.FromArgb(255, 255, 255)
    Private LeftCellUnselectedFontColor As Color = Color.FromArgb(0, 0, 0)
    Private RightCellSelectedColor As Color = Color.FromArgb(255, 0, 0)
    Private RightCellUnselectedColor As Color = Color.FromArgb(255, 255, 255)
    Private RightCellSelectedFontColor As Color = Color.FromArgb(255, 255, 255)
    Private RightCellUnselectedFontColor As Color = Color.FromArgb(0, 0, 0)
    Private SideHeaderColor As Color = Color.FromArgb(213, 208, 200)
    Private SideHeaderFontColor As Color = Color.FromArgb(0, 0, 0)
    Private ShadedOutColor As Color = Color.FromArgb(213, 208, 200)
    Private Highlighter As Color = Color.FromArgb(255, 255, 0)
    Private HighlighterFontColor As Color = Color.FromArgb(0, 0, 0)
    Private TallyHeaderColor As Color = Color.FromArgb(25, 25, 112)
    Private TallyHeaderFontColor As Color = Color.FromArgb(255, 255, 255)
    Private CellColor As Color = Color.FromArgb(255, 255, 255)
    Private CellFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' These Default values mirror the cell colours above, the one difference being the blue of the
    ''' selected left cell.
    ''' </summary>
    Private DefaultLeftCellSelectedColor As Color = Color.FromArgb(0, 4, 245)
    Private DefaultLeftCellSelectedFontColor As Color = Color.White
    Private DefaultLeftCellUnselectedFontColor As Color = Color.Black
    Private DefaultCellUnselectedColor As Color = Color.FromArgb(255, 255, 255)

#End Region

#Region "Labels"

    ''' <summary>
    ''' These four labels are created here, unlike the label arrays below.
    ''' </summary>
    Private Current_Left_Split1 As New Label
    Private Current_Left_Split2 As New Label
    Private Current_Right_Split1 As New Label
    Private Current_Right_Split2 As New Label

    ''' <summary>
    ''' A VB array declared with (n) has n+1 slots, so Row_Header holds 4 labels. Every slot starts
    ''' as Nothing until a label is assigned to it.
    ''' </summary>
    Private Row_Header(3) As Label

    ''' <summary>
    ''' 16 slots, indices 0 to 15. The column constants further down run from 1 to 14, with left at
    ''' 1 to 7 and right at 8 to 14.
    ''' </summary>
    Private FrequencyLabel(15) As Label
    Private CurrentLabel(15) As Label
    Private BaselineLabel(15) As Label

    ''' <summary>
    ''' Each label array is sized to match the numeric array of the same name in Counters: 12 slots
    ''' for the shift, corrected and correction-value arrays, and 8 for STS and average arrays.
    ''' </summary>
    Private ShiftLabel(11) As Label
    Private STSLabel(7) As Label
    Private AverageHearingLabel(7) As Label
    Private AgeCorrectedLabel(11) As Label
    Private AgeCorrectedSTSLabel(7) As Label
    Private CurrentAgeCorrectionValueLabel(11) As Label
    Private BaselineAgeCorrectionValueLabel(11) As Label

    ''' <summary>
    ''' 22 slots each, indices 0 to 21. TallyTableColumns (21) is the last index, not the count.
    ''' </summary>
    Private TallyTableHeaderLabel(21) As Label
    Private TallyTableYesLabel(21) As Label
    Private TallyTableNoLabel(21) As Label

#End Region

#Region "Counters"

    ''' <summary>
    ''' Three slots each.
    ''' </summary>
    Private CurrentSplitLeft(2) As Short
    Private CurrentSplitRight(2) As Short

    ''' <summary>
    ''' STS, AverageHL and AgeCorrectedSTS are Decimal, while Shift and Corrected are Short.
    ''' Fractional results are therefore kept only in the 8-slot arrays.
    ''' </summary>
    Private Shift(11) As Short
    Private STS(7) As Decimal
    Private AverageHL(7) As Decimal
    Private Corrected(11) As Short
    Private AgeCorrectedSTS(7) As Decimal

    ''' <summary>
    ''' CurrentAgeCorrection is Integer, while the two Value arrays beside it are Short.
    ''' </summary>
    Private CurrentAgeCorrectionValue(11) As Short
    Private BaselineAgeCorrectionValue(11) As Short
    Private CurrentAgeCorrection(11) As Integer

    ''' <summary>
    ''' Four slots each.
    ''' </summary>
    Private RightBaselineAgeCorrection(3) As Short
    Private LeftBaselineAgeCorrection(3) As Short

    ''' <summary>
    ''' Four rows by 22 columns of Short.
    ''' </summary>
    Private TallyTable(3, 21) As Short

    ''' <summary>
    ''' These counts are one less than the matching array's upper bound. For example,
    ''' FrequencyColumns is 14 against FrequencyLabel(15), and ShiftColumns is 10 against Shift(11).
    ''' </summary>
    Private TopHeaderColumns As Integer = 2
    Private FrequencyColumns As Integer = 14
    Private CurrentColumns As Integer = 14
    Private BaselineColumns As Integer = 14
    Private ShiftColumns As Integer = 10
    Private AverageHearingColumns As Integer = 6
    Private STSColumns As Integer = 6
    Private AgeCorrectedColumns As Integer = 10
    Private AgeCorrectedSTSColumns As Integer = 6

    Private CurrentAgeCorrectionValuesColumns As Short = 10
    Private BaselineAgeCorrectionValuesColumns As Short = 10

    Private TallyTableColumns As Short = 21

    ''' <summary>
    ''' These equal CurrentLeft1KData (2) and CurrentRight1KData (9), and Left1K and Right1K below
    ''' hold the same values. A change to one must be mirrored in the others.
    ''' </summary>
    Private Left1KColumn As Short = 2
    Private Right1KColumn As Short = 9
    ''' <summary>
    ''' Left is numbered 1 and right is numbered 0.
    ''' </summary>
    Private LeftSide As Short = 1
    Private RightSide As Short = 0

    ''' <summary>
    ''' Each right index is the left index plus 7. For example, 500 goes from 1 to 8 and 8K goes
    ''' from 7 to 14. This follows the same layout as the CurrentLeft/CurrentRight indices.
    ''' </summary>
    Private BaselineLeft500 As Short = 1
    Private BaselineLeft1K As Short = 2
    Private BaselineLeft2K As Short = 3
    Private BaselineLeft3K As Short = 4
    Private BaselineLeft4K As Short = 5
    Private BaselineLeft6K As Short = 6
    Private BaselineLeft8K As Short = 7

    ''' <summary>
    ''' The right-side baseline indices are 8 to 14, the upper half of a 16-slot array.
    ''' </summary>
    Private BaselineRight500 As Short = 8
    Private BaselineRight1K As Short = 9
    Private BaselineRight2K As Short = 10
    Private BaselineRight3K As Short = 11
    Private BaselineRight4K As Short = 12
    Private BaselineRight6K As Short = 13
    Private BaselineRight8K As Short = 14

    ''' <summary>
    ''' Shift, Corrected and AgeCorrectionValues all place 2K, 3K and 4K at 2 to 4 on the left and 7
    ''' to 9 on the right, an offset of 5.
    ''' </summary>
    Private ShiftLeft2K As Short = 2
    Private ShiftLeft3K As Short = 3
    Private ShiftLeft4K As Short = 4

    Private ShiftRight2K As Short = 7
    Private ShiftRight3K As Short = 8
    Private ShiftRight4K As Short = 9

    ''' <summary>
    ''' STS, AverageHL and AgeCorrectedSTS use index 2 for left and 5 for right, an offset of 3,
    ''' within their 8-slot arrays.
    ''' </summary>
    Private STSLeft As Short = 2
    Private STSRight As Short = 5

    Private AverageHLLeft As Short = 2
    Private AverageHLRight As Short = 5

    ''' <summary>
    ''' Same layout as the Shift indices: left 2 to 4 and right 7 to 9.
    ''' </summary>
    Private CorrectedLeft2K As Short = 2
    Private CorrectedLeft3K As Short = 3
    Private CorrectedLeft4K As Short = 4

    Private CorrectedRight2K As Short = 7
    Private CorrectedRight3K As Short = 8
    Private CorrectedRight4K As Short = 9

    ''' <summary>
    ''' Same layout again, indexing the 12-slot age correction value arrays.
    ''' </summary>
    Private AgeCorrectionValuesLeft2K As Short = 2
    Private AgeCorrectionValuesLeft3K As Short = 3
    Private AgeCorrectionValuesLeft4K As Short = 4

    Private AgeCorrectionValuesRight2K As Short = 7
    Private AgeCorrectionValuesRight3K As Short = 8
    Private AgeCorrectionValuesRight4K As Short = 9

    Private AgeCorrectedSTSLeft As Short = 2
    Private AgeCorrectedSTSRight As Short = 5

    ''' <summary>
    ''' Every view flag starts False.
    ''' </summary>
    Private ViewBaselineState As Boolean = False
    Private ViewShiftState As Boolean = False
    Private ViewSTSState As Boolean = False
    Private ViewAverageHLState As Boolean = False
    Private ViewAgeCorrectedState As Boolean = False
    Private ViewAgeCorrectedSTSState As Boolean = False
    Private ViewAgeCorrectionValuesState As Boolean = False
    Private ViewTallyTableState As Boolean = False
    Private LeftSelected As Boolean = False
    Private RightSelected As Boolean = False

    ''' <summary>
    ''' With no As clause, each of these fields is typed Object and holds a boxed Boolean.
    ''' </summary>
    Private LeftCurrentModificationState = False
    Private RightCurrentModificationState = False
    Private LeftBaselineModificationState = False
    Private RightBaselineModificationState = False

    ''' <summary>
    ''' Both start True, unlike the other flags here.
    ''' </summary>
    Private SplitLeft As Boolean = True
    Private SplitRight As Boolean = True

    ''' <summary>
    ''' These flags apply only to the 1K columns (2 and 9).
    ''' </summary>
    Private CurrentLeft1KDataSplitLeftState As Boolean = False
    Private CurrentLeft1KDataSplitRightState As Boolean = False
    Private CurrentRight1KDataSplitLeftState As Boolean = False
    Private CurrentRight1KDataSplitRightState As Boolean = False

    Private FrequencyHighlighted As Boolean = False
    Private BaselineHighlighted As Boolean = False
    Private CurrentHighlighted As Boolean = False
    Private ShiftHighlighted As Boolean = False
    Private AgeCorrectedHighlighted As Boolean = False
    Private AgeCorrectedSTSHighlighted As Boolean = False
    Private AverageHearingHighlighted As Boolean = False
    Private BaselineAgeCorrectionValueHighlighted As Boolean = False
    Private CurrentAgeCorrectionValueHighlighted As Boolean = False
    Private STSHighlighted As Boolean = False
    Private TallyTableYesHighlighted As Boolean = False
    Private TallyTableNoHighlighted As Boolean = False

    ''' <summary>
    ''' These duplicate the Baseline indices, with left 500 to 8K at 1 to 7 and right at 8 to 14, so
    ''' current and baseline values line up column for column.
    ''' </summary>
    Private CurrentLeft500Data As Short = 1
    Private CurrentLeft1KData As Short = 2
    Private CurrentLeft2KData As Short = 3
    Private CurrentLeft3KData As Short = 4
    Private CurrentLeft4KData As Short = 5
    Private CurrentLeft6KData As Short = 6
    Private CurrentLeft8KData As Short = 7

    Private CurrentRight500Data As Short = 8
    Private CurrentRight1KData As Short = 9
    Private CurrentRight2KData As Short = 10
    Private CurrentRight3KData As Short = 11
    Private CurrentRight4KData As Short = 12
    Private CurrentRight6KData As Short = 13
    Private CurrentRight8KData As Short = 14

    ''' <summary>
    ''' One flag per Shift index pair above. The AverageHL pair lacks the DataState suffix but
    ''' follows the same pattern.
    ''' </summary>
    Private ShiftLeft2KDataState As Boolean = False
    Private ShiftLeft3KDataState As Boolean = False
    Private ShiftLeft4KDataState As Boolean = False
    Private ShiftRight2KDataState As Boolean = False
    Private ShiftRight3KDataState As Boolean = False
    Private ShiftRight4KDataState As Boolean = False

    Private STSLeftDataState As Boolean = False
    Private STSRightDataState As Boolean = False

    Private AverageHLLeftData As Boolean = False
    Private AverageHLRightData As Boolean = False

    Private AgeCorrectedLeft2KDataState As Boolean = False
    Private AgeCorrectedLeft3KDataState As Boolean = False
    Private AgeCorrectedLeft4KDataState As Boolean = False

    Private AgeCorrectedRight2KDataState As Boolean = False
    Private AgeCorrectedRight3KDataState As Boolean = False
    Private AgeCorrectedRight4KDataState As Boolean = False

    Private AgeCorrectedSTSLeftDataState As Boolean = False
    Private AgeCorrectedSTSRightDataState As Boolean = False

    ''' <summary>
    ''' All of these start False.
    ''' </summary>
    Private Left1 As Boolean = False
    Private Left2 As Boolean = False
    Private Right1 As Boolean = False
    Private Right2 As Boolean = False
    Private BaselineSelect As Boolean = False

    Private AgeCheck As Boolean = True

    Private RightHeaderState As Boolean = False
    Private LeftHeaderState As Boolean = False
    Private FileOk As Boolean = False

    ''' <summary>
    ''' HL starts at 30, inside the HLMin to HLMax range of -10 to 90 declared below.
    ''' </summary>
    Private CurrentTag As Integer = 0
    Private CurrentCell As Integer = 0
    Private HL As Short = 30

    ''' <summary>
    ''' Left and right prefixes are paired for both current and baseline.
    ''' </summary>
    Private LeftCurrentToolTipMessage As String = "Left ="
    Private RightCurrentToolTipMessage As String = "Right ="
    Private LeftBaselineToolTipMessage As String = "Left ="
    Private RightBaselineToolTipMessage As String = "Right ="

    ''' <summary>
    ''' Each array has 8 rows by 2 columns of Integer.
    ''' </summary>
    Private LeftBaselineDataArray(7, 1) As Integer
    Private RightBaselineDataArray(7, 1) As Integer
    Private LeftCurrentDataArray(7, 1) As Integer
    Private RightCurrentDataArray(7, 1) As Integer

    Private Loaded As Boolean = False
    Private Left1K As Short = 2
    Private Right1K As Short = 9

    ''' <summary>
    ''' Evaluated once at construction. DataCellWidth (56) times 1.5 gives the Double 84.0, which
    ''' converts to Short 84. The initializer depends on DataCellWidth being declared earlier in
    ''' this file.
    ''' </summary>
    Private ExtendedWidth As Short = (DataCellWidth * 1.5)

    ''' <summary>
    ''' HLMax equals NR_Level (90).
    ''' </summary>
    Private HLMax As Short = 90
    Private HLMin As Short = -10

    Private AudiogramPathState As Boolean = False
    Private CasePathState As Boolean = False

#End Region

#Region "Message Boxes"

    ''' <summary>
    ''' Numbered message texts, kept together so each wording can be edited in one place.
    ''' </summary>
    Private message001 As String = "Unexpected file format"
    Private message002 As String = "Hasn't threshold been determined yet?"
    Private message003 As String = "You must first select a frequency before you can save any thresholds."
    Private message004 As String = "You must first select a frequency before you can present any tones."
    Private message005 As String = "The Current Age must be greater than the Baseline Age."
    Private message006 As String = "Patient did not respond at maximum output."
    Private message007 As String = "Please complete the Audiogram before attempting to save to file."
    Private message008 As String = "This ear has already been tested at 1kHz. Please select a value."
    Private message009 As String = "Clear Cell to retest at 1kHz."
    Private message010 As String = "1K retest error: Retest this ear."
    Private message011 As String = "You must first select a frequency before testing for a response."
    Private message012 As String = "No response at 1K Hz.  Is this the better ear?  Check for technical problems. Start audiometric test of this ear again."
    Private message013 As String = "Reinstruct patient?"
    Private message014 As String = "Error- Invalid/Corrupt data file"
    Private message015 As String = "Error - could not write to file..."
    Private message016 As String = "I/O Error- Unauthorized File Access..."
    Private message017 As String = "Please select a 1kHz threshold before saving to file"
    Private message018 As String = "A baseline audiogram must be loaded before you can attempt to edit a cell."
    Private message019 As String = "Is this the better ear?"
    Private message020 As String = "No response at 1kHz. Check for technical problems and start audiometric test of this ear again."

#End Region

#Region "Misc Variables"

    ''' <summary>
    ''' Same value as HLMax (90).
    ''' </summary>
    Private NR_Level As Short = 90

#End Region

    ''' <summary>
    ''' Field initializers have already run when this body starts, so the fonts, colours and four
    ''' split labels exist before InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The disposing flag is True for a call to Dispose() and False during finalization.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only when disposing is True and it is not Nothing.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
