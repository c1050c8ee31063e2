''' <summary>
''' Settings > Preferences: the level step of the - button, 5 or 10 dB, kept in
''' MainForm.DecreaseLevelIncrement. Built on frmWindowSettings: OnLoadSettings shows the present step
''' and OnSaveSettings keeps the chosen one unless Cancel turned SaveSettings off.
''' </summary>
Public Class Settings
    Inherits frmWindowSettings

    Friend WithEvents StepGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Step5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Step10RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents SettingsCancelButton As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.StepGroupBox = New System.Windows.Forms.GroupBox
        Me.Step5RadioButton = New System.Windows.Forms.RadioButton
        Me.Step10RadioButton = New System.Windows.Forms.RadioButton
        Me.OKButton = New System.Windows.Forms.Button
        Me.SettingsCancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'StepGroupBox
        '
        Me.StepGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.Step5RadioButton, Me.Step10RadioButton})
        Me.StepGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.StepGroupBox.Name = "StepGroupBox"
        Me.StepGroupBox.Size = New System.Drawing.Size(236, 75)
        Me.StepGroupBox.Text = "Level step (dB)"
        '
        'Step5RadioButton
        '
        Me.Step5RadioButton.Location = New System.Drawing.Point(15, 20)
        Me.Step5RadioButton.Name = "Step5RadioButton"
        Me.Step5RadioButton.Size = New System.Drawing.Size(200, 22)
        Me.Step5RadioButton.Text = "5 dB"
        '
        'Step10RadioButton
        '
        Me.Step10RadioButton.Location = New System.Drawing.Point(15, 45)
        Me.Step10RadioButton.Name = "Step10RadioButton"
        Me.Step10RadioButton.Size = New System.Drawing.Size(200, 22)
        Me.Step10RadioButton.Text = "10 dB"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(92, 100)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 25)
        Me.OKButton.Text = "OK"
        '
        'SettingsCancelButton
        '
        Me.SettingsCancelButton.Location = New System.Drawing.Point(173, 100)
        Me.SettingsCancelButton.Name = "SettingsCancelButton"
        Me.SettingsCancelButton.Size = New System.Drawing.Size(75, 25)
        Me.SettingsCancelButton.Text = "Cancel"
        '
        'Settings
        '
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(260, 137)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.StepGroupBox, Me.OKButton, Me.SettingsCancelButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Settings"
        Me.Text = MainForm.TitleString & " - Preferences"
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnLoadSettings()
        ' Any stored step other than 10 shows as 5 dB, and the 5 dB button is set from the 10 dB
        ' one, so exactly one of the pair is checked.
        Step10RadioButton.Checked = (MainForm.DecreaseLevelIncrement = 10)
        Step5RadioButton.Checked = Not Step10RadioButton.Checked
    End Sub

    Protected Overrides Sub OnSaveSettings()
        If SaveSettings Then
            ' Anything but the 10 dB button being checked stores 5, so this form writes only 5 or
            ' 10.
            If Step10RadioButton.Checked Then
                MainForm.DecreaseLevelIncrement = 10
            Else
                MainForm.DecreaseLevelIncrement = 5
            End If
        End If
    End Sub

    ''' <summary>
    ''' OK closes without writing the step itself; storing it is left to OnSaveSettings.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub SettingsCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsCancelButton.Click
        SaveSettings = False
        Me.Close()
    End Sub

End Class
