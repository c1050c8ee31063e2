' Lets the user pick a gender, a current age and left and right baseline ages, then writes them
' back to shared state on MainForm. Load fills three identical age lists, preselects each combo
' from MainForm (or from 20 if nothing was chosen yet), and then sets the same-ear layout. The
' same-ear checkbox hides the right-ear controls, and the left baseline then serves both ears. OK
' rejects a baseline above the current age, copies the values to MainForm and closes.
Partial Public Class AgeGenderForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each combo gets its own table so the three bindings keep separate positions instead of
    ''' moving together; Code always holds a numeric string from 20 to 60.
    ''' </summary>
    Private CurrentAgeTable As New DataTable
    Private LeftBaselineAgeTable As New DataTable
    Private RightBaselineAgeTable As New DataTable
    ''' <summary>
    ''' Scratch value reused for each combo in turn to decide which row is preselected.
    ''' </summary>
    Private ReferenceAge As Short
    ''' <summary>
    ''' Stays False until the combos are bound, so SameCheckBox_CheckStateChanged acts only on the
    ''' changes made at the end of Load and by the user.
    ''' </summary>
    Private Ready As Boolean = False

    Private Sub AgeGenderForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim SelectedIndex As Integer = 0
        Dim I As Short

        '****************
        'set up radio buttons
        '****************
        FemaleRadioButton.Checked = (MainForm.GenderState)

        '****************
        'set up current age combobox
        '****************
        CurrentAgeTable.Columns.Add("Description", GetType(String))
        LeftBaselineAgeTable.Columns.Add("Description", GetType(String))
        RightBaselineAgeTable.Columns.Add("Description", GetType(String))
        CurrentAgeTable.Columns.Add("Code", GetType(String))
        LeftBaselineAgeTable.Columns.Add("Code", GetType(String))
        RightBaselineAgeTable.Columns.Add("Code", GetType(String))

        ' Row order fixes the index rule OK relies on: index 0 is code 20, index k is code 20 + k,
        ' and the last index, 40, is code 60.
        With CurrentAgeTable.Rows
            .Add(New Object() {"<=20", 20})
        End With
        With LeftBaselineAgeTable.Rows
            .Add(New Object() {"<=20", 20})
        End With
        With RightBaselineAgeTable.Rows
            .Add(New Object() {"<=20", 20})
        End With

        For I = 21 To 59
            With CurrentAgeTable.Rows
                .Add(New Object() {I, I})
            End With
            With LeftBaselineAgeTable.Rows
                .Add(New Object() {I, I})
            End With
            With RightBaselineAgeTable.Rows
                .Add(New Object() {I, I})
            End With
        Next I

        With CurrentAgeTable.Rows
            .Add(New Object() {">=60", 60})
        End With

        With LeftBaselineAgeTable.Rows
            .Add(New Object() {">=60", 60})
        End With

        With RightBaselineAgeTable.Rows
            .Add(New Object() {">=60", 60})
        End With

        '****************
        'current age combobox
        '****************
        With CurrentAgeComboBox
            .DataSource = CurrentAgeTable
            .DisplayMember = "Description"
            .ValueMember = "Code"
            If MainForm.GenderAgeSelected = False Then
                ReferenceAge = 20
            Else
                ReferenceAge = MainForm.CurrentAge
            End If
            ' Ages 21 to 59 are matched by text prefix, so a CurrentAge of 35 makes
            ' FindString("35") return index 15. A value above 60 matches no case and leaves
            ' SelectedIndex as it was.
            Select Case ReferenceAge
                Case 20
                    SelectedIndex = .FindString("<=20")
                Case Is < 60
                    SelectedIndex = .FindString(MainForm.CurrentAge)
                Case 60
                    SelectedIndex = .FindString(">=60")
            End Select
            .SelectedIndex = SelectedIndex
        End With

        '****************
        'Left baseline age combobox
        '****************
        With LeftBaselineAgeComboBox
            .DataSource = LeftBaselineAgeTable
            .DisplayMember = "Description"
            .ValueMember = "Code"
            If MainForm.GenderAgeSelected = False Then
                ReferenceAge = 20
            Else
                ReferenceAge = MainForm.LeftBaselineAge
            End If
            Select Case ReferenceAge
                Case 20
                    SelectedIndex = .FindString("<=20")
                Case Is < 60
                    SelectedIndex = .FindString(MainForm.LeftBaselineAge)
                Case 60
                    SelectedIndex = .FindString(">=60")
            End Select
            .SelectedIndex = SelectedIndex
        End With

        '****************
        'Right baseline age combobox
        '****************
        With RightBaselineAgeComboBox
            .DataSource = RightBaselineAgeTable
            .DisplayMember = "Description"
            .ValueMember = "Code"
            If MainForm.GenderAgeSelected = False Then
                ReferenceAge = 20
            Else
                ReferenceAge = MainForm.RightBaselineAge
            End If
            Select Case ReferenceAge
                Case 20
                    SelectedIndex = .FindString("<=20")
                Case Is < 60
                    SelectedIndex = .FindString(MainForm.RightBaselineAge)
                Case 60
                    SelectedIndex = .FindString(">=60")
            End Select
            .SelectedIndex = SelectedIndex
        End With

        '***************
        'Ready to assign state of controls
        '***************
        Ready = True

        '**************
        'Set the state of the controls
        '**************
        If MainForm.GenderAgeSelected = False Then
            ' With nothing chosen yet, the dialog defaults to male, age 20 everywhere and one
            ' shared baseline.
            MaleRadioButton.Checked = True
            SameCheckBox.Checked = True
            ' Setting Checked raises CheckStateChanged only when the state actually changes, so
            ' Redisplay is also called directly to apply the layout either way.
            SameEarBaseline_Redisplay(True)
        Else
            FemaleRadioButton.Checked = (MainForm.GenderState)
            If MainForm.SameEarBaselineState = True Then
                SameCheckBox.Checked = True
                SameEarBaseline_Redisplay(True)
            Else
                SameCheckBox.Checked = False
                SameEarBaseline_Redisplay(False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes the flag to MainForm on every toggle, not only on OK, so the change remains even if
    ''' the dialog is then cancelled.
    ''' </summary>
    Private Sub SameCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SameCheckBox.CheckStateChanged
        If Ready = True Then
            If SameCheckBox.CheckState <> CheckState.Unchecked Then
                MainForm.SameEarBaselineState = True
                SameEarBaseline_Redisplay(True)
            Else
                MainForm.SameEarBaselineState = False
                SameEarBaseline_Redisplay(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' When true, the left combo serves both ears under the combined BaselineAgeLabel; the left
    ''' combo itself is never hidden.
    ''' </summary>
    Private Sub SameEarBaseline_Redisplay(ByVal state As Boolean)
        If state Then
            RightBaselineAgeLabel.Visible = False
            LeftBaselineAgeLabel.Visible = False
            RightBaselineAgeComboBox.Visible = False
            BaselineAgeLabel.Visible = True
        Else
            RightBaselineAgeLabel.Visible = True
            LeftBaselineAgeLabel.Visible = True
            RightBaselineAgeComboBox.Visible = True
            BaselineAgeLabel.Visible = False
        End If
    End Sub
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click

        '*************
        'Serious error checking
        '*************
        ' Nothing reaches MainForm until the ages pass. Equal ages pass; only a baseline above the
        ' current age keeps the dialog open.
        If CShort(LeftBaselineAgeComboBox.SelectedValue) > CShort(CurrentAgeComboBox.SelectedValue) Or _
            (Not SameCheckBox.Checked And CShort(RightBaselineAgeComboBox.SelectedValue) > CShort(CurrentAgeComboBox.SelectedValue)) Then
            ' Reached when the left baseline, or the right one when the ears differ, exceeds the
            ' current age; codes compare as numbers, so "<=20" acts as 20 and ">=60" as 60.
            MessageBox.Show("The Current Age must be greater than the Baseline Age.")
            Exit Sub
        End If

        '**************
        '  Assign various variables
        '**************
        MainForm.GenderState = CShort(FemaleRadioButton.Checked) 'will assign 0 or -1
        ' Takes the code from the table row at the selected index; for index 15 that is "35",
        ' which Int and CShort turn into 35.
        MainForm.CurrentAge = CShort(Int(CurrentAgeTable.Rows(CurrentAgeComboBox.SelectedIndex)("code")))
        If SameCheckBox.Checked Then
            MainForm.SameEarBaselineState = True
            MainForm.LeftBaselineAge = CShort(Int(LeftBaselineAgeTable.Rows(LeftBaselineAgeComboBox.SelectedIndex)("code")))
            ' With one shared baseline, the right ear copies the left value.
            MainForm.RightBaselineAge = MainForm.LeftBaselineAge
        Else
            MainForm.SameEarBaselineState = False
            MainForm.LeftBaselineAge = CShort(Int(LeftBaselineAgeTable.Rows(LeftBaselineAgeComboBox.SelectedIndex)("code")))
            MainForm.RightBaselineAge = CShort(Int(RightBaselineAgeTable.Rows(RightBaselineAgeComboBox.SelectedIndex)("code")))
        End If
        ' Marks the values as chosen, so the next Load preselects them instead of the defaults.
        MainForm.GenderAgeSelected = True
        MainForm.CaseEdited = True

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing back; only a same-ear toggle made earlier has already reached
    ''' MainForm.
    ''' </summary>
    Private Sub AgeGenderFormCancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AgeGenderFormCancelButton.Click
        Me.Close()
    End Sub
End Class
