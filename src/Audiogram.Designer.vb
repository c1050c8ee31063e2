Partial Class Audiogram
    Inherits System.Windows.Forms.Form

    Friend WithEvents LeftBaselineCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LeftPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RightCurrentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RightBaselineCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSeperator2 As System.Windows.Forms.MenuItem
    Friend WithEvents LeftCurrentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RightPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents PrintPreviewDialog2 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog2 As System.Windows.Forms.PrintDialog
    Friend WithEvents MenuFileExport As System.Windows.Forms.MenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MenuEditCopyToClipboard As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem

#Region " Windows Form Designer generated code "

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Audiogram))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuFile = New System.Windows.Forms.MenuItem
        Me.MenuFileExport = New System.Windows.Forms.MenuItem
        Me.MenuSeperator2 = New System.Windows.Forms.MenuItem
        Me.MenuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuEdit = New System.Windows.Forms.MenuItem
        Me.MenuEditCopyToClipboard = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.PrintDialog2 = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog2 = New System.Windows.Forms.PrintPreviewDialog
        Me.RightBaselineCheckBox = New System.Windows.Forms.CheckBox
        Me.RightCurrentCheckBox = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.RightPictureBox = New System.Windows.Forms.PictureBox
        Me.LeftBaselineCheckBox = New System.Windows.Forms.CheckBox
        Me.LeftCurrentCheckBox = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.LeftPictureBox = New System.Windows.Forms.PictureBox
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuEdit, Me.MenuItem1})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFileExport, Me.MenuSeperator2, Me.MenuFileExit})
        Me.MenuFile.Text = "File"
        '
        'MenuFileExport
        '
        Me.MenuFileExport.Index = 0
        Me.MenuFileExport.Text = "Export As Image..."
        '
        'MenuSeperator2
        '
        Me.MenuSeperator2.Index = 1
        Me.MenuSeperator2.Text = "-"
        '
        'MenuFileExit
        '
        Me.MenuFileExit.Index = 2
        Me.MenuFileExit.Text = "Exit"
        '
        'MenuEdit
        '
        Me.MenuEdit.Index = 1
        Me.MenuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditCopyToClipboard})
        Me.MenuEdit.Text = "Edit"
        '
        'MenuEditCopyToClipboard
        '
        Me.MenuEditCopyToClipboard.Index = 0
        Me.MenuEditCopyToClipboard.Text = "Copy To Clipboard"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = ""
        '
        'PrintPreviewDialog2
        '
        Me.PrintPreviewDialog2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog2.Enabled = True
        Me.PrintPreviewDialog2.Icon = CType(resources.GetObject("PrintPreviewDialog2.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog2.Location = New System.Drawing.Point(237, 17)
        Me.PrintPreviewDialog2.MaximumSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.Name = "PrintPreviewDialog2"
        Me.PrintPreviewDialog2.Opacity = 1
        Me.PrintPreviewDialog2.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreviewDialog2.Visible = False
        '
        'RightBaselineCheckBox
        '
        Me.RightBaselineCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RightBaselineCheckBox.BackColor = System.Drawing.Color.White
        Me.RightBaselineCheckBox.Location = New System.Drawing.Point(70, 400)
        Me.RightBaselineCheckBox.Name = "RightBaselineCheckBox"
        Me.RightBaselineCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.RightBaselineCheckBox.TabIndex = 3
        Me.RightBaselineCheckBox.Text = "Display Baseline"
        '
        'RightCurrentCheckBox
        '
        Me.RightCurrentCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RightCurrentCheckBox.BackColor = System.Drawing.Color.White
        Me.RightCurrentCheckBox.Location = New System.Drawing.Point(70, 380)
        Me.RightCurrentCheckBox.Name = "RightCurrentCheckBox"
        Me.RightCurrentCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.RightCurrentCheckBox.TabIndex = 2
        Me.RightCurrentCheckBox.Text = "Display Current"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.RightPictureBox, Me.RightBaselineCheckBox, Me.RightCurrentCheckBox})
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.DockPadding.All = 10
        Me.Panel4.Location = New System.Drawing.Point(316, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(316, 453)
        Me.Panel4.TabIndex = 3
        '
        'RightPictureBox
        '
        Me.RightPictureBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.RightPictureBox.Location = New System.Drawing.Point(10, 10)
        Me.RightPictureBox.Name = "RightPictureBox"
        Me.RightPictureBox.Size = New System.Drawing.Size(296, 350)
        Me.RightPictureBox.TabIndex = 4
        Me.RightPictureBox.TabStop = False
        '
        'LeftBaselineCheckBox
        '
        Me.LeftBaselineCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftBaselineCheckBox.BackColor = System.Drawing.Color.White
        Me.LeftBaselineCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.LeftBaselineCheckBox.Location = New System.Drawing.Point(70, 400)
        Me.LeftBaselineCheckBox.Name = "LeftBaselineCheckBox"
        Me.LeftBaselineCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.LeftBaselineCheckBox.TabIndex = 1
        Me.LeftBaselineCheckBox.Text = "Display Baseline"
        '
        'LeftCurrentCheckBox
        '
        Me.LeftCurrentCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftCurrentCheckBox.BackColor = System.Drawing.Color.White
        Me.LeftCurrentCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.LeftCurrentCheckBox.Location = New System.Drawing.Point(70, 380)
        Me.LeftCurrentCheckBox.Name = "LeftCurrentCheckBox"
        Me.LeftCurrentCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.LeftCurrentCheckBox.TabIndex = 0
        Me.LeftCurrentCheckBox.Text = "Display Current"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.LeftPictureBox, Me.LeftBaselineCheckBox, Me.LeftCurrentCheckBox})
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.DockPadding.All = 10
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(316, 453)
        Me.Panel3.TabIndex = 2
        '
        'LeftPictureBox
        '
        Me.LeftPictureBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.LeftPictureBox.Location = New System.Drawing.Point(10, 10)
        Me.LeftPictureBox.Name = "LeftPictureBox"
        Me.LeftPictureBox.Size = New System.Drawing.Size(296, 350)
        Me.LeftPictureBox.TabIndex = 2
        Me.LeftPictureBox.TabStop = False
        '
        'Audiogram
        '
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel3, Me.Panel4})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "Audiogram"
        Me.Text = "TELROMEX v1.1.0 - Graph"
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

#End Region 'Windows Form Designer generated code

End Class
