Partial Public Class GettingStarted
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
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GettingStarted))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(618, 561)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = " Getting Started" & Chr(10) & Chr(10) & "TELROMEX (Manual Audiometer Computer Simulator User Gizmo) is a simulated audiometer" & _
        " interface that provides hearing conservation and audiology educators " & _
        "with an educational resource for simulating and illustrating techniques and princ" & _
        "iples of manual audiometry and audiogram review. " & Chr(10) & Chr(10) & "TELROMEX simulates screen displays of a typical microprocessor audiometer, inc" & _
        "luding key functions used to determine hearing thresholds in manual air conducti" & _
        "on audiometry.  The TELROMEX screen also illustrates parameters associated with au" & _
        "diogram review and OSHA recordability determination for industrial hearing conse" & _
        "rvation programs, including calculation of shifts, STS metrics (with and without" & _
        " age corrections) and average hearing level.   TELROMEX does not include features " & _
        "related to clinical audiology education (e.g., bone conduction or speech audiome" & _
        "try). " & Chr(10) & Chr(10) & "TELROMEX assumes that the user is familiar with the Windows® operating environm" & _
        "ent and with the use of file browsers." & Chr(10) & Chr(10) & "It is recommended that TELROMEX be run on a PC running Windows®95, Windows®98," & _
        " Windows ME®, Windows®2000, or Windows XP®.  The minimum recommended display re" & _
        "solution for TELROMEX is 1024 x 768." & Chr(10) & Chr(10) & "Help files for TELROMEX are provided in the Microsoft® Word document TELROMEX_Help.doc." & _
        Chr(10) & Chr(10) & "Windows, XP, and ME  are either registered trademarks or trademarks " & _
        "of Microsoft Corporation in the United States and/or other countries."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(398, 510)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(178, 34)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Continue to TELROMEX"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.White
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(20, 516)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(300, 24)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Show at startup."
        '
        'GettingStarted
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(618, 561)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBox1, Me.Button1, Me.RichTextBox1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GettingStarted"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELROMEX v1.1.0 - Getting Started"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
