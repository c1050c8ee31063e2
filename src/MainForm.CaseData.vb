' Holds the case data MainForm keeps as Shared fields: the level step sizes, the window title
' text, arrays of current and baseline values, a flag for each ear and frequency telling whether
' data is stored, the gender and age choices, two correction tables, and flags for editing and
' display. Because every member is Shared, all MainForm instances read and write one copy, and
' each value lasts until it is reassigned or the process ends.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Math
Imports System.IO.Path
Imports System.Data.OleDb

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' These are the step sizes for raising and lowering a level. Both start at 5, and since they
    ''' are Shared and not ReadOnly they can change at run time.
    ''' </summary>
    Friend Shared IncreaseLevelIncrement As Short = 5
    Friend Shared DecreaseLevelIncrement As Short = 5
    Friend Shared TitleString As String = "TELROMEX v1.1.0"

    ''' <summary>
    ''' VB sizes an array by its upper bound, so each of these arrays holds 16 Short entries,
    ''' indices 0 to 15, all starting at 0.
    ''' </summary>
    Friend Shared Current(15) As Short
    Friend Shared Baseline(15) As Short

    'Array assignment (current(3)) --- LEFT500, LEFT1K, LEFT2K, LEFT3K, 
    'LEFT4K, LEFT6K, LEFT8K, RIGHT500, RIGHT1K, RIGHT2K, RIGHT3K, RIGHT4K, 
    'RIGHT6K, RIGHT8K

    'If true data is stored in the corresponding index of the array
    Friend Shared CurrentLeft500DataState As Boolean = False
    Friend Shared CurrentLeft1KDataState As Boolean = False
    Friend Shared CurrentLeft2KDataState As Boolean = False
    Friend Shared CurrentLeft3KDataState As Boolean = False
    Friend Shared CurrentLeft4KDataState As Boolean = False
    Friend Shared CurrentLeft6KDataState As Boolean = False
    Friend Shared CurrentLeft8KDataState As Boolean = False
    Friend Shared CurrentRight500DataState As Boolean = False
    Friend Shared CurrentRight1KDataState As Boolean = False
    Friend Shared CurrentRight2KDataState As Boolean = False
    Friend Shared CurrentRight3KDataState As Boolean = False
    Friend Shared CurrentRight4KDataState As Boolean = False
    Friend Shared CurrentRight6KDataState As Boolean = False
    Friend Shared CurrentRight8KDataState As Boolean = False

    ''' <summary>
    ''' The baseline flags match the current flags one for one, and all start False.
    ''' </summary>
    Friend Shared BaselineLeft500DataState As Boolean = False
    Friend Shared BaselineLeft1KDataState As Boolean = False
    Friend Shared BaselineLeft2KDataState As Boolean = False
    Friend Shared BaselineLeft3KDataState As Boolean = False
    Friend Shared BaselineLeft4KDataState As Boolean = False
    Friend Shared BaselineLeft6KDataState As Boolean = False
    Friend Shared BaselineLeft8KDataState As Boolean = False
    Friend Shared BaselineRight500DataState As Boolean = False
    Friend Shared BaselineRight1KDataState As Boolean = False
    Friend Shared BaselineRight2KDataState As Boolean = False
    Friend Shared BaselineRight3KDataState As Boolean = False
    Friend Shared BaselineRight4KDataState As Boolean = False
    Friend Shared BaselineRight6KDataState As Boolean = False
    Friend Shared BaselineRight8KDataState As Boolean = False

    ''' <summary>
    ''' The three ages each start at 20, and the left and right ears keep separate baseline ages.
    ''' </summary>
    Friend Shared GenderState As Integer = 0
    Friend Shared GenderAgeSelected As Boolean = False
    Friend Shared CurrentAge As Short = 20
    Friend Shared LeftBaselineAge As Short = 20
    Friend Shared RightBaselineAge As Short = 20

    ''' <summary>
    ''' The bounds 4 and 41 give 5 × 42 = 210 Integer entries per table, all 0 until filled.
    ''' </summary>
    Friend Shared MaleCorrectionList(4, 41) As Integer
    Friend Shared FemaleCorrectionList(4, 41) As Integer

    ''' <summary>
    ''' CaseEdited starts False, while SameEarBaselineState and ViewGettingStarted start True.
    ''' </summary>
    Friend Shared CaseEdited As Boolean = False
    Friend Shared SameEarBaselineState As Boolean = True
    Friend Shared ViewGettingStarted As Boolean = True

End Class
