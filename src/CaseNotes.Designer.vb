Partial Public Class CaseNotes
    Inherits System.Windows.Forms.Form

    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsBox As System.Windows.Forms.TextBox
    Friend WithEvents CaseLocation As System.Windows.Forms.Label

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CaseNotes))
        Me.LocationLabel = New System.Windows.Forms.Label
        Me.CommentsLabel = New System.Windows.Forms.Label
        Me.CommentsBox = New System.Windows.Forms.TextBox
        Me.CaseLocation = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LocationLabel
        '
        Me.LocationLabel.Location = New System.Drawing.Point(25, 50)
        Me.LocationLabel.Name = "LocationLabel"
        Me.LocationLabel.Size = New System.Drawing.Size(50, 25)
        Me.LocationLabel.TabIndex = 0
        Me.LocationLabel.Text = "Location:"
        '
        'CommentsLabel
        '
        Me.CommentsLabel.Location = New System.Drawing.Point(25, 75)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(150, 25)
        Me.CommentsLabel.TabIndex = 1
        Me.CommentsLabel.Text = "Comments:"
        '
        'CommentsBox
        '
        Me.CommentsBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommentsBox.Location = New System.Drawing.Point(100, 75)
        Me.CommentsBox.Multiline = True
        Me.CommentsBox.Name = "CommentsBox"
        Me.CommentsBox.Size = New System.Drawing.Size(350, 150)
        Me.CommentsBox.TabIndex = 2
        Me.CommentsBox.Text = ""
        '
        'CaseLocation
        '
        Me.CaseLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CaseLocation.Location = New System.Drawing.Point(100, 50)
        Me.CaseLocation.Name = "CaseLocation"
        Me.CaseLocation.Size = New System.Drawing.Size(350, 25)
        Me.CaseLocation.TabIndex = 3
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.Location = New System.Drawing.Point(275, 250)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 25)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel.Location = New System.Drawing.Point(375, 250)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 25)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "Cancel"
        '
        'CaseNotes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(467, 298)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Cancel, Me.OK, Me.CaseLocation, Me.CommentsBox, Me.CommentsLabel, Me.LocationLabel})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CaseNotes"
        Me.Text = "TELROMEX v1.1.0 - Case Notes"
        Me.ResumeLayout(False)

    End Sub

End Class
