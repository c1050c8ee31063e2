Partial Public Class Charts
    Inherits System.Windows.Forms.Form
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MaleChart As System.Windows.Forms.Panel
    Friend WithEvents MaleTab As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Male As System.Windows.Forms.TabPage
    Friend WithEvents Female As System.Windows.Forms.TabPage
    Friend WithEvents FemaleChart As System.Windows.Forms.Panel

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Charts))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Male = New System.Windows.Forms.TabPage
        Me.MaleChart = New System.Windows.Forms.Panel
        Me.MaleTab = New System.Windows.Forms.Label
        Me.Female = New System.Windows.Forms.TabPage
        Me.FemaleChart = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.Male.SuspendLayout()
        Me.Female.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Male, Me.Female})
        Me.TabControl1.Location = New System.Drawing.Point(16, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(288, 656)
        Me.TabControl1.TabIndex = 0
        '
        'Male
        '
        Me.Male.BackColor = System.Drawing.Color.White
        Me.Male.Controls.AddRange(New System.Windows.Forms.Control() {Me.MaleChart, Me.MaleTab})
        Me.Male.Location = New System.Drawing.Point(4, 22)
        Me.Male.Name = "Male"
        Me.Male.Size = New System.Drawing.Size(280, 630)
        Me.Male.TabIndex = 0
        Me.Male.Text = "Male"
        '
        'MaleChart
        '
        Me.MaleChart.AutoScroll = True
        Me.MaleChart.BackColor = System.Drawing.Color.FromArgb(CType(213, Byte), CType(231, Byte), CType(255, Byte))
        Me.MaleChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaleChart.Name = "MaleChart"
        Me.MaleChart.Size = New System.Drawing.Size(280, 630)
        Me.MaleChart.TabIndex = 1
        '
        'MaleTab
        '
        Me.MaleTab.BackColor = System.Drawing.Color.White
        Me.MaleTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaleTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaleTab.Name = "MaleTab"
        Me.MaleTab.Size = New System.Drawing.Size(280, 630)
        Me.MaleTab.TabIndex = 0
        '
        'Female
        '
        Me.Female.BackColor = System.Drawing.Color.White
        Me.Female.Controls.AddRange(New System.Windows.Forms.Control() {Me.FemaleChart})
        Me.Female.Location = New System.Drawing.Point(4, 22)
        Me.Female.Name = "Female"
        Me.Female.Size = New System.Drawing.Size(280, 630)
        Me.Female.TabIndex = 1
        Me.Female.Text = "Female"
        '
        'FemaleChart
        '
        Me.FemaleChart.AutoScroll = True
        Me.FemaleChart.BackColor = System.Drawing.Color.FromArgb(CType(213, Byte), CType(231, Byte), CType(255, Byte))
        Me.FemaleChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FemaleChart.Name = "FemaleChart"
        Me.FemaleChart.Size = New System.Drawing.Size(280, 630)
        Me.FemaleChart.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Interval = 40
        '
        'Charts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(318, 683)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Charts"
        Me.Text = "TELROMEX v1.1.0 - Age Correction Charts"
        Me.ShowInTaskbar = False
        Me.TabControl1.ResumeLayout(False)
        Me.Male.ResumeLayout(False)
        Me.Female.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
