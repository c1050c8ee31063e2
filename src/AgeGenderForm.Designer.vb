Partial Class AgeGenderForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    Friend WithEvents AgeGenderFormCancelButton As System.Windows.Forms.Button
    Friend WithEvents CurrentAgeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BaselineAgeLabel As System.Windows.Forms.Label
    Friend WithEvents SameCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MaleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FemaleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CurrentAgeLabel As System.Windows.Forms.Label
    Friend WithEvents RightBaselineAgeLabel As System.Windows.Forms.Label
    Friend WithEvents LeftBaselineAgeLabel As System.Windows.Forms.Label
    Friend WithEvents LeftBaselineAgeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RightBaselineAgeComboBox As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AgeGenderForm))
        Me.SameCheckBox = New System.Windows.Forms.CheckBox
        Me.MaleRadioButton = New System.Windows.Forms.RadioButton
        Me.FemaleRadioButton = New System.Windows.Forms.RadioButton
        Me.CurrentAgeLabel = New System.Windows.Forms.Label
        Me.LeftBaselineAgeLabel = New System.Windows.Forms.Label
        Me.RightBaselineAgeComboBox = New System.Windows.Forms.ComboBox
        Me.RightBaselineAgeLabel = New System.Windows.Forms.Label
        Me.BaselineAgeLabel = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.AgeGenderFormCancelButton = New System.Windows.Forms.Button
        Me.LeftBaselineAgeComboBox = New System.Windows.Forms.ComboBox
        Me.CurrentAgeComboBox = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'SameCheckBox
        '
        Me.SameCheckBox.Checked = True
        Me.SameCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SameCheckBox.Location = New System.Drawing.Point(28, 66)
        Me.SameCheckBox.Name = "SameCheckBox"
        Me.SameCheckBox.Size = New System.Drawing.Size(243, 19)
        Me.SameCheckBox.TabIndex = 3
        Me.SameCheckBox.Text = "Baseline age is the same for both ears"
        '
        'MaleRadioButton
        '
        Me.MaleRadioButton.Checked = True
        Me.MaleRadioButton.Location = New System.Drawing.Point(28, 11)
        Me.MaleRadioButton.Name = "MaleRadioButton"
        Me.MaleRadioButton.TabIndex = 4
        Me.MaleRadioButton.TabStop = True
        Me.MaleRadioButton.Text = "Male"
        '
        'FemaleRadioButton
        '
        Me.FemaleRadioButton.Location = New System.Drawing.Point(28, 32)
        Me.FemaleRadioButton.Name = "FemaleRadioButton"
        Me.FemaleRadioButton.TabIndex = 5
        Me.FemaleRadioButton.Text = "Female"
        '
        'CurrentAgeLabel
        '
        Me.CurrentAgeLabel.Location = New System.Drawing.Point(10, 104)
        Me.CurrentAgeLabel.Name = "CurrentAgeLabel"
        Me.CurrentAgeLabel.Size = New System.Drawing.Size(110, 22)
        Me.CurrentAgeLabel.TabIndex = 6
        Me.CurrentAgeLabel.Text = "Current Age:"
        Me.CurrentAgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LeftBaselineAgeLabel
        '
        Me.LeftBaselineAgeLabel.Location = New System.Drawing.Point(10, 138)
        Me.LeftBaselineAgeLabel.Name = "LeftBaselineAgeLabel"
        Me.LeftBaselineAgeLabel.Size = New System.Drawing.Size(110, 22)
        Me.LeftBaselineAgeLabel.TabIndex = 7
        Me.LeftBaselineAgeLabel.Text = "Left Baseline Age:"
        Me.LeftBaselineAgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LeftBaselineAgeLabel.Visible = False
        '
        'RightBaselineAgeComboBox
        '
        Me.RightBaselineAgeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RightBaselineAgeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightBaselineAgeComboBox.Location = New System.Drawing.Point(125, 173)
        Me.RightBaselineAgeComboBox.Name = "RightBaselineAgeComboBox"
        Me.RightBaselineAgeComboBox.Size = New System.Drawing.Size(91, 24)
        Me.RightBaselineAgeComboBox.TabIndex = 11
        Me.RightBaselineAgeComboBox.Visible = False
        '
        'RightBaselineAgeLabel
        '
        Me.RightBaselineAgeLabel.Location = New System.Drawing.Point(10, 173)
        Me.RightBaselineAgeLabel.Name = "RightBaselineAgeLabel"
        Me.RightBaselineAgeLabel.Size = New System.Drawing.Size(110, 22)
        Me.RightBaselineAgeLabel.TabIndex = 110
        Me.RightBaselineAgeLabel.Text = "Right Baseline Age:"
        Me.RightBaselineAgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RightBaselineAgeLabel.Visible = False
        '
        'BaselineAgeLabel
        '
        Me.BaselineAgeLabel.Location = New System.Drawing.Point(10, 138)
        Me.BaselineAgeLabel.Name = "BaselineAgeLabel"
        Me.BaselineAgeLabel.Size = New System.Drawing.Size(110, 22)
        Me.BaselineAgeLabel.TabIndex = 111
        Me.BaselineAgeLabel.Text = " Baseline Age:"
        Me.BaselineAgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(156, 220)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 32)
        Me.OKButton.TabIndex = 112
        Me.OKButton.Text = "OK"
        '
        'AgeGenderFormCancelButton
        '
        Me.AgeGenderFormCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AgeGenderFormCancelButton.Location = New System.Drawing.Point(34, 220)
        Me.AgeGenderFormCancelButton.Name = "AgeGenderFormCancelButton"
        Me.AgeGenderFormCancelButton.Size = New System.Drawing.Size(77, 32)
        Me.AgeGenderFormCancelButton.TabIndex = 113
        Me.AgeGenderFormCancelButton.Text = "Cancel"
        '
        'LeftBaselineAgeComboBox
        '
        Me.LeftBaselineAgeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LeftBaselineAgeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftBaselineAgeComboBox.ItemHeight = 16
        Me.LeftBaselineAgeComboBox.Location = New System.Drawing.Point(124, 138)
        Me.LeftBaselineAgeComboBox.Name = "LeftBaselineAgeComboBox"
        Me.LeftBaselineAgeComboBox.Size = New System.Drawing.Size(91, 24)
        Me.LeftBaselineAgeComboBox.TabIndex = 9
        '
        'CurrentAgeComboBox
        '
        Me.CurrentAgeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CurrentAgeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentAgeComboBox.ItemHeight = 16
        Me.CurrentAgeComboBox.Location = New System.Drawing.Point(124, 104)
        Me.CurrentAgeComboBox.Name = "CurrentAgeComboBox"
        Me.CurrentAgeComboBox.Size = New System.Drawing.Size(91, 24)
        Me.CurrentAgeComboBox.TabIndex = 117
        '
        'AgeGenderForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(273, 264)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CurrentAgeComboBox, Me.AgeGenderFormCancelButton, Me.OKButton, Me.BaselineAgeLabel, Me.RightBaselineAgeComboBox, Me.RightBaselineAgeLabel, Me.LeftBaselineAgeComboBox, Me.FemaleRadioButton, Me.MaleRadioButton, Me.SameCheckBox, Me.CurrentAgeLabel, Me.LeftBaselineAgeLabel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AgeGenderForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELROMEX v1.1.0 - Patient Info"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
