Partial Public Class Help
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents HelpTextBox As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.HelpTextBox = New System.Windows.Forms.TextBox
        '
        'Timer1
        '
        Me.Timer1.Interval = 25
        '
        'HelpTextBox
        '
        Me.HelpTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpTextBox.Multiline = True
        Me.HelpTextBox.Name = "HelpTextBox"
        Me.HelpTextBox.ReadOnly = True
        Me.HelpTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.HelpTextBox.TabIndex = 0
        Me.HelpTextBox.TabStop = False
        Me.HelpTextBox.Text = "TELROMEX Help" & vbCrLf & _
            "" & vbCrLf & _
            "TESTING A CELL" & vbCrLf & _
            "Click a cell of the Current row to choose the ear and frequency; the Frequency display shows it." & vbCrLf & _
            "+ raises the level by 5 dB and - lowers it by the step set in Settings > Preferences (5 or 10 dB), from -10 to 90 dB HL." & vbCrLf & _
            "Tone presents the tone at the chosen frequency. At 90 dB the Max Output message shows." & vbCrLf & _
            "Yes and No record the patient's answers at the present level in the tally (View > Tally)." & vbCrLf & _
            "Enter stores the present level in the chosen cell. Five No answers at 90 dB store NR." & vbCrLf & _
            "Enter, Tone, Yes and No need a chosen cell." & vbCrLf & _
            "" & vbCrLf & _
            "1 kHz RETEST" & vbCrLf & _
            "Each ear's 1 kHz cell is split in two. Test 1 kHz twice: the two readings must lie within 5 dB of each other, or that ear's audiogram is cleared and must be retested." & vbCrLf & _
            "Then click the half whose reading you keep; the two halves become one cell." & vbCrLf & _
            "" & vbCrLf & _
            "CURRENT AND BASELINE ROWS" & vbCrLf & _
            "Right-click a Current cell for Open Audiogram, Save Audiogram (.agm files; the ear's 1 kHz must be one cell first), Clear Frequency and Clear Audiogram." & vbCrLf & _
            "View > Baseline shows the Baseline row. Right-click it for Open Audiogram, Save Audiogram and Edit; Edit shows buttons that step the value up and down." & vbCrLf & _
            "" & vbCrLf & _
            "PATIENT INFORMATION" & vbCrLf & _
            "Click Patient Information (the top-left cell) to enter the gender, the current age and the baseline age of each ear." & vbCrLf & _
            "A baseline age cannot be above the current age. The ages give the OSHA age corrections." & vbCrLf & _
            "" & vbCrLf & _
            "VIEW ROWS" & vbCrLf & _
            "Baseline, Shift (current minus baseline at 2, 3 and 4 kHz), Age Corrected Shift, STS (the mean of the three shifts), Average Hearing Level (the mean current level at 2, 3 and 4 kHz), Age Corrected STS, Age Correction Values and Tally." & vbCrLf & _
            "Click a row's header to highlight the row." & vbCrLf & _
            "" & vbCrLf & _
            "GRAPH AND CHARTS" & vbCrLf & _
            "View > Graph draws the left and right audiograms; Display Current and Display Baseline choose what is drawn. Its File > Export As Image saves the charts and Edit > Copy To Clipboard copies them." & vbCrLf & _
            "View > OSHA Age Correction Charts and Help > Age Correction Charts show the male and female tables." & vbCrLf & _
            "" & vbCrLf & _
            "CASES" & vbCrLf & _
            "File > Open, Save and Save As keep the whole case in a .mcf file. Edit > Case Notes holds the case's location and comments." & vbCrLf & _
            "Edit > Clear Tally empties the tally and Edit > Clear All empties the whole case." & vbCrLf & _
            "File > Export saves the main window as a JPEG, BMP, GIF, TIFF or PNG image." & vbCrLf & _
            "On File > Exit an edited case can be saved first."
        '
        'Help
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 757)
        Me.Controls.Add(Me.HelpTextBox)
        Me.Name = "Help"
        Me.ShowInTaskbar = False
        Me.Text = MainForm.TitleString & " - TELROMEX Help"

    End Sub

End Class
