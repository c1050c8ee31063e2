Option Strict On
Imports System.ComponentModel

Partial Public Class CaseNotes

    ''' <summary>
    ''' Set by the comments box's TextChanged handler, and cleared once Load has filled the box. OK
    ''' reads it to decide whether to mark the case as changed.
    ''' </summary>
    Dim Edited As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent() 'Required by the Windows Form Designer
    End Sub

    Private Sub CaseNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If MainForm.CaseLocation IsNot Nothing Then
            CaseLocation.Text = MainForm.CaseLocation
        Else : CaseLocation.Text = "Untitled"
        End If
        If MainForm.Comments IsNot Nothing Then
            CommentsBox.Text = MainForm.Comments
        End If
        Edited = False
        CommentsBox.HideSelection = False
        OK.Focus()

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        MainForm.Comments = CommentsBox.Text
        ' CaseEdited is only raised here, never cleared.
        If Edited = True Then
            MainForm.CaseEdited = True
        End If
        Me.Close()

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
        'else no change
    End Sub

    Private Sub CommentsBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentsBox.TextChanged
        Me.Edited = True
    End Sub

End Class
