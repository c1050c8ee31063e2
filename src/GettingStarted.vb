''' <summary>
''' Dialog whose button writes the checkbox state into MainForm.ViewGettingStarted, then closes the
''' form.
''' </summary>
Public Class GettingStarted
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Both branches assign, so the flag always ends up matching the checkbox.
        If CheckBox1.Checked = True Then
            MainForm.ViewGettingStarted = True
        Else
            MainForm.ViewGettingStarted = False
        End If

        Me.Close()

    End Sub
End Class
