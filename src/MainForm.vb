' Declares the main form's members: the control fields its designer region fills, Win32 imports
' for playing a sound and copying pixels from one device context into an off-screen bitmap, and
' the per-ear state the form's methods share. WithEvents fields let handler methods attach through
' Handles clauses, while the plain Dim controls further down can only be wired with AddHandler.
' The GDI imports are used as a chain: create a device context, make a matching memory context and
' bitmap, select the bitmap in, BitBlt into it, then delete the bitmap and both contexts. A few
' fields are Shared, so all MainForm instances see one value.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, assigning a new control to a field detaches
    ''' handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents UpButton As System.Windows.Forms.Button
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents TELROMEX As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents FrequencyButton As System.Windows.Forms.CheckBox
    Friend WithEvents CurrentButton As System.Windows.Forms.CheckBox
    Friend WithEvents CurrentAgeCorrectionValueButton As System.Windows.Forms.CheckBox
    Friend WithEvents BaselineButton As System.Windows.Forms.CheckBox
    Friend WithEvents BaselineAgeCorrectionValueButton As System.Windows.Forms.CheckBox
    Friend WithEvents Menu_View_OSHAAgeCorrectionCharts As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File_Save As System.Windows.Forms.MenuItem
    Friend WithEvents ShiftButton As System.Windows.Forms.CheckBox
    Friend WithEvents Menu_Edit_CaseNotes As System.Windows.Forms.MenuItem
    Friend WithEvents STSButton As System.Windows.Forms.CheckBox
    Friend WithEvents AverageHearingButton As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents OutsideControlPanel As System.Windows.Forms.Panel
    Friend WithEvents HLOutsidePanel As System.Windows.Forms.Panel
    Friend WithEvents HLUpDownPanel As System.Windows.Forms.Panel
    Friend WithEvents InsideControlPanel As System.Windows.Forms.Panel
    Friend WithEvents MenuSeparator12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator10 As System.Windows.Forms.MenuItem
    Friend WithEvents AgeCorrectedButton As System.Windows.Forms.CheckBox
    Friend WithEvents MenuSeparator9 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuSeparator8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents TestPanel As System.Windows.Forms.Panel
    Friend WithEvents AgeCorrectedSTSButton As System.Windows.Forms.CheckBox
    Friend WithEvents FrequencyInsidePanel As System.Windows.Forms.Panel
    Friend WithEvents FrequencyOutsidePanel As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Level_Label As System.Windows.Forms.Label
    Friend WithEvents IncreaseLevelButton As System.Windows.Forms.Button
    Friend WithEvents Save_Button As System.Windows.Forms.Button
    Friend WithEvents TallyTableYesButton As System.Windows.Forms.CheckBox
    Friend WithEvents No_Button As System.Windows.Forms.Button
    Friend WithEvents Yes_Button As System.Windows.Forms.Button
    Friend WithEvents Tone_Button As System.Windows.Forms.Button
    Friend WithEvents Frequency_TextBox As System.Windows.Forms.Label
    Friend WithEvents TallyTableNoButton As System.Windows.Forms.CheckBox
    Friend WithEvents DecreaseLevelButton As System.Windows.Forms.Button
    Friend WithEvents DownButton As System.Windows.Forms.Button
    Friend WithEvents Table As System.Windows.Forms.Panel
    Friend WithEvents Frequency_Label As System.Windows.Forms.Label
    Friend WithEvents dB_Level_Label As System.Windows.Forms.Label
    Friend WithEvents Menu_Settings_Preferences As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File As System.Windows.Forms.MenuItem
    Friend WithEvents TallyTableContextMenuClearTally As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View As System.Windows.Forms.MenuItem
    Friend WithEvents TallyTableContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Menu_View_Shift As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_STS As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_Tally As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Edit_ClearTally As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Help As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_Baseline As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentRightContextMenuSaveAudiogram As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Typed as a whole Form, not a control, so it is a separate window the main form can hold and
    ''' show.
    ''' </summary>
    Friend WithEvents Colors As System.Windows.Forms.Form
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents CurrentLeftContextMenuSaveAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Being Shared, one label is used by every MainForm instance. A WinForms control has only one
    ''' parent, so it can sit on just one form at a time.
    ''' </summary>
    Friend Shared WithEvents ImportLabel As System.Windows.Forms.Label
    Friend WithEvents BaselineRightContextMenuSaveAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_AgeCorrectionValues As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineLeftContextMenuSaveAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineRightContextMenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentLeftContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents BaselineLeftContextMenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentRightContextMenuClearFrequency As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentRightContextMenuClearAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentLeftContextMenuClearFrequency As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentRightContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents CurrentLeftContextMenuClearAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentLeftContextMenuOpenAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Help_TELROMEXHelp As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineLeftContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Menu_Help_AgeCorrectionCharts As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Help_AboutTELROMEX As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Settings As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_Graph As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineRightContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Menu_View_AverageHearingLevel As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_AgeCorrectedShift As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Edit_ClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents CurrentRightContextMenuOpenAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineLeftContextMenuOpenAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File_SaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents BaselineRightContextMenuOpenAudiogram As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File_Open As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_View_AgeCorrectedSTS As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_File_Export As System.Windows.Forms.MenuItem

#End Region


    'Declare APIs
    Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' The "A" alias picks the ANSI entry point, so the strings are marshalled as ANSI. A returned
    ''' handle of zero means the call failed.
    ''' </summary>
    Private Declare Function CreateDC Lib "gdi32" Alias "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As String, ByVal lpOutput As String, ByVal lpInitData As String) As Integer
    ''' <summary>
    ''' Returns a memory device context with the same format as hDC, which is a valid destination
    ''' for BitBlt.
    ''' </summary>
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    ''' <summary>
    ''' The bitmap must be made compatible with the screen context, not the memory context. A new
    ''' memory context holds a 1x1 monochrome bitmap, so a bitmap based on it would be monochrome.
    ''' </summary>
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    ''' <summary>
    ''' Returns the object that was selected before. GDI expects that object to be selected back in
    ''' before the memory context is deleted.
    ''' </summary>
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' Copies an nWidth by nHeight block from (SrcX, SrcY) in hSrcDC to (X, Y) in hDestDC. Rop
    ''' chooses how source and destination pixels are combined.
    ''' </summary>
    Private Declare Function BitBlt Lib "GDI32" (ByVal hDestDC As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal SrcX As Integer, ByVal SrcY As Integer, ByVal Rop As Integer) As Integer
    ''' <summary>
    ''' The BitBlt raster operation that copies source pixels unchanged.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020
    ''' <summary>
    ''' Frees a GDI object such as the compatible bitmap. A bitmap still selected into a context
    ''' should not be deleted, so it is swapped out first.
    ''' </summary>
    Private Declare Function DeleteObject Lib "GDI32" (ByVal hObj As Integer) As Integer
    ''' <summary>
    ''' Releases a context made by CreateDC or CreateCompatibleDC. Each context created should be
    ''' deleted exactly once, or GDI handles leak.
    ''' </summary>
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer

    'Declare Variables




    Dim TallyTableFrame As Panel
    ''' <summary>
    ''' Declared with Dim rather than WithEvents, so its events can only be handled through
    ''' AddHandler.
    ''' </summary>
    Dim TallyTableCells As Panel
    ''' <summary>
    ''' Like the tally panels, this scroll bar has no Handles wiring and needs AddHandler for its
    ''' events.
    ''' </summary>
    Dim BaselineScroll As VScrollBar

    ''' <summary>
    ''' Banner labels come in Left/Right pairs, one label per ear for each view. As plain fields
    ''' they start as Nothing until code creates and assigns them.
    ''' </summary>
    Dim LeftShiftBanner As Label
    Dim RightShiftBanner As Label
    Dim LeftCurrentACVBanner As Label
    Dim RightCurrentACVBanner As Label
    Dim LeftBaselineACVBanner As Label
    Dim RightBaselineACVBanner As Label
    Dim LeftSTSBanner As Label
    Dim RightSTSBanner As Label
    Dim LeftAgeCorrectedSTSBanner As Label
    Dim RightAgeCorrectedSTSBanner As Label
    Dim LeftAverageHLBanner As Label
    Dim RightAverageHLBanner As Label
    Dim LeftAgeCorrectedBanner As Label
    Dim RightAgeCorrectedBanner As Label

    ''' <summary>
    ''' Holds one Short per frequency column for the left ear. These fields start at 0 when the form
    ''' is constructed, so an unset frequency reads the same as a stored 0.
    ''' </summary>
    Dim CurrentLeft500, CurrentLeft1K, CurrentLeft1KSplitLeft, CurrentLeft1KSplitRight, CurrentLeft2K, CurrentLeft3K, CurrentLeft4K, CurrentLeft6K, CurrentLeft8K As Short
    ''' <summary>
    ''' Mirrors the left-ear fields for the right ear, column for column, so code that walks one ear
    ''' can walk the other with the same names.
    ''' </summary>
    Dim CurrentRight500, CurrentRight1K, CurrentRight1KSplitLeft, CurrentRight1KSplitRight, CurrentRight2K, CurrentRight3K, CurrentRight4K, CurrentRight6K, CurrentRight8K As Short


    Dim FileName As String
    ''' <summary>
    ''' Shared, so a single value can be read as MainForm.root without a form instance.
    ''' </summary>
    Friend Shared root As String


    ''' <summary>
    ''' Four file names, one for each audiogram slot (current or baseline, left or right ear), so
    ''' each slot keeps its own source file.
    ''' </summary>
    Dim LeftCurrentFilename As String
    Dim RightCurrentFilename As String
    Dim LeftBaselineFilename As String
    Dim RightBaselineFilename As String
    ''' <summary>
    ''' Typed only as System.Array, so the element type is not fixed at compile time. Reading
    ''' elements needs a cast or late binding.
    ''' </summary>
    Dim Stream As Array
    Dim BottomRow As Integer

    ''' <summary>
    ''' Kept as a field so the same label can be reached by several methods rather than recreated
    ''' each time.
    ''' </summary>
    Dim MaxOutLabel As Label
    ''' <summary>
    ''' Audiogram and case data have separate temporary path fields, so one can change without
    ''' affecting the other.
    ''' </summary>
    Dim TempAudiogramPath As String
    Dim TempCasePath As String

    ''' <summary>
    ''' Shared like root and CaseLocation, so these strings persist across instances and can be read
    ''' without a form reference.
    ''' </summary>
    Friend Shared Comments As String
    Friend Shared CaseLocation As String
    ''' <summary>
    ''' This index and the DataTable below form a pair. The index is a Short, so it can only address
    ''' positions up to 32767.
    ''' </summary>
    Dim BaselineEditIndex As Short
    Dim BaselineEditDataTable As DataTable

    'Temporary Message Strings

    Dim UpArrowImage As Image

End Class
