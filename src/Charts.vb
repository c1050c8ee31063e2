' Builds two read-only tables of labels on Load, one in the MaleChart panel and one in the
' FemaleChart panel, each 4 columns by 42 rows. Each builder lays out its cells in a fixed grid,
' puts the MainForm correction list values into rows 1-41, then fills row 0 with bold headers. The
' two builders share the cell size fields but keep separate label arrays.
Partial Public Class Charts
    Dim i As Decimal = 0
    Private IUp As Boolean = True
    ''' <summary>
    ''' Indexed as (column, row). The arrays allow 0-4 and 0-42, but the builders only fill columns
    ''' 1-4 and rows 0-41.
    ''' </summary>
    Dim Box(4, 42) As Label
    Dim BoxF(4, 42) As Label

    ''' <summary>
    ''' These sizes set the layout: the cell at column J, row K sits at ((J-1)*65, K*30). So column
    ''' 2, row 3 lands at (65, 90), and each full table spans 260 by 1260 pixels.
    ''' </summary>
    Dim CellWidth As Integer = 65
    Dim CellHeight As Integer = 30

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Each builder makes new labels and adds them to its panel, so running a builder twice would
    ''' stack a second set of labels on the first.
    ''' </summary>
    Private Sub Charts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Build_Male_Chart()
        Build_Female_Chart()

    End Sub

    ''' <summary>
    ''' Fills the male table row by row. X steps across the four columns and goes back to 0 at the
    ''' end of each row, while Y and K move down one row.
    ''' </summary>
    Private Sub Build_Male_Chart()
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim J As Integer
        Dim K As Integer = 0
        ' The test comes at the end of each pass, so rows 0 through 41 are built and the loop
        ' stops once K reaches 42.
        Do
            For J = 1 To 4 Step 1
                Box(J, K) = New Label
                Box(J, K).Location = New System.Drawing.Point(X, Y)
                MaleChart.Controls.Add(Box(J, K))
                With Box(J, K)
                    .Width = CellWidth
                    .Height = CellHeight
                    .BackColor = Color.FromArgb(213, 231, 255)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Font = New Font("Arial", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .Visible = True
                End With
                ' Row 0 is left blank here because it gets its header text after the loop. For K
                ' from 1 to 41, MaleCorrectionList must accept column 1-4 and row K.
                If K > 0 Then
                    Box(J, K).Text = CStr(MainForm.MaleCorrectionList(J, K))
                End If
                X = X + CellWidth
            Next J

            X = 0
            Y = Y + CellHeight
            K = K + 1
        Loop Until K = 42

        ' Headers are set after the grid is built, and the bold font replaces the regular font
        ' each header label got in the loop.
        Box(1, 0).Text = "Age"
        Box(1, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Box(2, 0).Text = "2000 Hz"
        Box(2, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Box(3, 0).Text = "3000 Hz"
        Box(3, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Box(4, 0).Text = "4000 Hz"
        Box(4, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        MaleChart.Visible = True
        MaleChart.BringToFront()

    End Sub
    ''' <summary>
    ''' Same as the male builder but uses BoxF, FemaleChart and FemaleCorrectionList. Any change to
    ''' the layout must be made in both builders.
    ''' </summary>
    Private Sub Build_Female_Chart()
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim J As Integer
        Dim K As Integer = 0
        Do
            For J = 1 To 4 Step 1
                BoxF(J, K) = New Label
                BoxF(J, K).Location = New System.Drawing.Point(X, Y)
                FemaleChart.Controls.Add(BoxF(J, K))
                With BoxF(J, K)
                    .Width = CellWidth
                    .Height = CellHeight
                    .BackColor = Color.FromArgb(213, 231, 255)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Font = New Font("Arial", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                    .Visible = True
                End With
                If K > 0 Then
                    BoxF(J, K).Text = CStr(MainForm.FemaleCorrectionList(J, K))
                End If
                X = X + CellWidth
            Next J

            X = 0
            Y = Y + CellHeight
            K = K + 1
        Loop Until K = 42

        Me.BoxF(1, 0).Text = "Age"
        Me.BoxF(1, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.BoxF(2, 0).Text = "2000 Hz"
        Me.BoxF(2, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.BoxF(3, 0).Text = "3000 Hz"
        Me.BoxF(3, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.BoxF(4, 0).Text = "4000 Hz"
        Me.BoxF(4, 0).Font = New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.FemaleChart.Visible = True
        FemaleChart.BringToFront()


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
    End Sub

    Private Sub MaleChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaleTab.Click
    End Sub

    Private Sub MaleChart_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub MaleChart_Paint_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MaleChart.Paint

    End Sub

    Private Sub FemaleChart_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FemaleChart.Paint


    End Sub
End Class
