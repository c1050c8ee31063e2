''' <summary>
''' Draws a two-chart audiogram, one chart per ear, from hearing-level readings held on MainForm,
''' and lets the user copy, export or print a screen capture of the charts. Load_Values turns each
''' MainForm reading into a row index through Set_Y_Axis. Draw_Left and Draw_Right then build a
''' fresh bitmap, lay down the grid with Draw_Chart, and plot each series whose checkbox flag is
''' set: X markers on the left chart and circles on the right, joined by connector lines trimmed by
''' Find_Points. Draw_Chart must run before any marker is drawn, because it refills the shared db
''' and XPos tables that every marker and connector reads. Resize, Move, Activated and the
''' checkboxes all trigger full redraws, while WndProc keeps the window at the aspect ratio it had
''' when it was first dragged.
''' </summary>
Public Class Audiogram
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

    ''' <summary>
    ''' Chart origins in picture-box pixels. The right chart sits 10 pixels further in than the
    ''' left, which matches the 40 versus 50 padding Draw_Chart uses to place the rotated dB label.
    ''' </summary>
    Dim LeftSmallOx As Integer = 65
    Dim RightSmallOx As Integer = 75
    Dim SmallOy As Integer = 110

    ''' <summary>
    ''' Pixel Y for each of the 22 row indices that Set_Y_Axis produces, rebuilt by every Draw_Chart
    ''' call. Index 0 is the top border and each step is half a grid row, so index 20 lands on the
    ''' bottom border and index 21 lies half a row below it.
    ''' </summary>
    Dim db(21) As Integer
    ''' <summary>
    ''' Shared chart size read by Draw_Chart and the layout code. Resize, Activated and Zoom_Chart
    ''' each overwrite it, so the last writer decides the size of the next redraw.
    ''' </summary>
    Dim ChartWidth As Integer = 200
    Dim ChartHeight As Integer = 200
    Dim CircleHeight As Integer = 15
    Dim CircleWidth As Integer = 15
    ''' <summary>
    ''' An Integer field, so the 7.5 from CircleWidth / 2 is rounded to a whole pixel when the field
    ''' is initialised.
    ''' </summary>
    Dim CircleRadius As Integer = CircleWidth / 2
    Dim CheckboxOffset As Integer = 15
    Dim XWidth As Integer = 15
    Dim XHeight As Integer = 15
    ''' <summary>
    ''' Outputs of Find_Points, which Connect_Circle and Connect_X read right after calling it.
    ''' DrawX, DrawCircleArrow and DrawXArrow declare locals with the same names, and those locals
    ''' hide these fields inside those methods.
    ''' </summary>
    Dim px1, px2, py1, py2 As Integer

    ''' <summary>
    ''' Pixel X of the eight frequency columns, filled by Draw_Chart. Index 0 is the left border
    ''' labelled 250, and the plotted series use indices 1 to 7.
    ''' </summary>
    Dim XPos(8) As Integer
    Dim YPos(7) As Integer
    Dim ColumnWidth As Integer
    ''' <summary>
    ''' Shared drawing surface. Each drawing helper assigns it from the bitmap it is given and
    ''' disposes it before returning, so no method can rely on it staying valid after another helper
    ''' has run.
    ''' </summary>
    Dim Graphics As Drawing.Graphics

    ''' <summary>
    ''' Extra gap in pixels, beyond half the marker width, that Find_Points leaves between a
    ''' connector's end and a marker.
    ''' </summary>
    Dim LineSeperation As Integer = 3

    'Coordinate Labels, Units, and Title Declarations
    Dim OrdinateUnitFont As New Font("Arial", 8, FontStyle.Bold)
    Dim OrdinateLabelFont As New Font("Arial", 12, FontStyle.Bold)
    Dim OrdinateTextPadding As Integer = 4
    Dim TitleFont As New Font("Arial", 18, FontStyle.Bold)
    Dim CustomCursor(1) As Cursor
    Dim AbscissaUnitFont As New Font("Arial", 8, FontStyle.Bold)
    Dim AbscissaLabelFont As New Font("Arial", 12, FontStyle.Bold)
    Dim AbscissaTextPadding As Integer = 4
    Dim Brush As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Current series are red (right) and blue (left), and both baselines are gray. The 4-pixel
    ''' pens draw markers and the 2-pixel pens draw connectors.
    ''' </summary>
    Dim RightCurrentPen As New Pen(Color.Red, 4)
    Dim RightCurrentConnectionPen As New Pen(Color.Red, 2)
    Dim RightBaselinePen As New Pen(Color.Gray, 4)
    Dim RightBaselineConnectionPen As New Pen(Color.Gray, 2)
    Dim LeftCurrentPen As New Pen(Color.Blue, 4)
    Dim LeftCurrentConnectionPen As New Pen(Color.Blue, 2)
    Dim LeftBaselinePen As New Pen(Color.Gray, 4)
    Dim LeftBaselineConnectionPen As New Pen(Color.Gray, 2)
    ''' <summary>
    ''' Set only by the four checkbox handlers. Draw_Left and Draw_Right plot a series only while
    ''' its flag is True.
    ''' </summary>
    Dim LeftCurrentState As Boolean = False
    Dim LeftBaselineState As Boolean = False
    Dim RightCurrentState As Boolean = False
    Dim RightBaselineState As Boolean = False

    Friend WithEvents PrintDocument1 As New System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Row indices into db, not decibel values. Slots 0 to 6 hold the 500 Hz to 8 kHz readings, and
    ''' Load_Values fills them from MainForm.
    ''' </summary>
    Dim LeftCurrent(7) As Integer
    Dim LeftBaseline(7) As Integer
    Dim RightCurrent(7) As Integer
    Dim RightBaseline(7) As Integer
    Dim LeftCanvas As Bitmap
    Dim RightCanvas As Bitmap

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Splits the form width between the two panels and makes each chart square at two thirds of a
    ''' panel's width. It then grows the picture boxes to fit the chart plus the text rows above it,
    ''' redraws both charts, and centres the checkboxes under them. All of this is skipped while the
    ''' window is minimized.
    ''' </summary>
    Private Sub Audiogram_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If WindowState <> FormWindowState.Minimized Then
            Panel3.Width = Me.Width / 2
            Panel4.Width = Me.Width / 2

            ' Example: a Panel3 600 pixels wide gives a ChartWidth and ChartHeight of 400.
            ChartWidth = Panel3.Width * 2 / 3
            ChartHeight = ChartWidth
            LeftPictureBox.Height = LeftPictureBox.Width + OrdinateLabelFont.Height + OrdinateTextPadding + OrdinateLabelFont.Height
            ' Uses the left box's width for the right box too, so both picture boxes get the same
            ' height: width plus two label-font heights plus the padding.
            RightPictureBox.Height = LeftPictureBox.Width + OrdinateLabelFont.Height + OrdinateTextPadding + OrdinateLabelFont.Height
            Draw_Left(Panel3, LeftSmallOx, SmallOy)
            Draw_Right(Panel4, RightSmallOx, SmallOy)

            ' Centres each checkbox on its chart's midpoint: picture box left, plus the chart
            ' origin, plus half the chart width, minus half a checkbox width. All four checkboxes
            ' use the Current checkbox's width.
            LeftCurrentCheckBox.Left = LeftPictureBox.Left + LeftSmallOx + (ChartWidth / 2) - LeftCurrentCheckBox.Width / 2
            LeftBaselineCheckBox.Left = LeftPictureBox.Left + LeftSmallOx + (ChartWidth / 2) - LeftCurrentCheckBox.Width / 2
            RightCurrentCheckBox.Left = RightPictureBox.Left + RightSmallOx + (ChartWidth / 2) - RightCurrentCheckBox.Width / 2
            RightBaselineCheckBox.Left = RightPictureBox.Left + RightSmallOx + (ChartWidth / 2) - RightCurrentCheckBox.Width / 2

            ' Puts the Current checkbox CheckboxOffset pixels below its picture box; the next
            ' lines stack the Baseline checkbox directly under it.
            LeftCurrentCheckBox.Top = LeftPictureBox.Top + LeftPictureBox.Height + CheckboxOffset
            RightCurrentCheckBox.Top = RightPictureBox.Top + RightPictureBox.Height + CheckboxOffset

            LeftBaselineCheckBox.Top = LeftCurrentCheckBox.Top + LeftCurrentCheckBox.Height
            RightBaselineCheckBox.Top = RightCurrentCheckBox.Top + RightCurrentCheckBox.Height
        End If

    End Sub

#Region "Audiogram Code"
    ''' <summary>
    ''' Builds a bitmap the size of LeftPictureBox and draws the grid on it. It plots the baseline
    ''' before the current series, so current markers paint over baseline ones. Finally it swaps the
    ''' bitmap into the picture box. Ox and Oy only move the grid and labels, and markers follow
    ''' because they read the db and XPos tables that Draw_Chart rebuilds from that origin.
    ''' </summary>
    Private Sub Draw_Left(ByVal Canvas As Object, ByVal Ox As Short, ByVal Oy As Short)
        Dim Temp As Integer
        Dim Image As New Bitmap(LeftPictureBox.Width, LeftPictureBox.Height)
        Draw_Chart(Image, "LEFT EAR", Ox, Oy)

        If LeftBaselineState = True Then
            ' DrawLeftBaseline ends by calling Load_Values, which puts back any 21 it had lowered
            ' to 20. The copy below maps 21 to 20 again, so connector lookups stay on the bottom
            ' border instead of half a row below it.
            DrawLeftBaseline(Image)
            Dim Baseline(LeftBaseline.GetUpperBound(0)) As Integer
            For Temp = 0 To LeftBaseline.GetUpperBound(0)
                If LeftBaseline(Temp) <> 21 Then
                    Baseline(Temp) = LeftBaseline(Temp)
                Else
                    Baseline(Temp) = 20
                End If
            Next
            ' Segment k joins the points at XPos(k+1) and XPos(k+2). It is drawn only when both
            ' readings are flagged present on MainForm and neither raw reading is 100. Example:
            ' segment 0 joins 500 Hz and 1 kHz using MainForm.Baseline(1) and Baseline(2), which
            ' are held in Baseline(0) and Baseline(1) here.
            If MainForm.BaselineLeft500DataState And MainForm.BaselineLeft1KDataState And (MainForm.Baseline(1) <> 100) And (MainForm.Baseline(2) <> 100) Then Connect_X(Image, 0, Baseline, LeftBaselineConnectionPen)
            If MainForm.BaselineLeft1KDataState And MainForm.BaselineLeft2KDataState And (MainForm.Baseline(2) <> 100) And (MainForm.Baseline(3) <> 100) Then Connect_X(Image, 1, Baseline, LeftBaselineConnectionPen)
            If MainForm.BaselineLeft2KDataState And MainForm.BaselineLeft3KDataState And (MainForm.Baseline(3) <> 100) And (MainForm.Baseline(4) <> 100) Then Connect_X(Image, 2, Baseline, LeftBaselineConnectionPen)
            If MainForm.BaselineLeft3KDataState And MainForm.BaselineLeft4KDataState And (MainForm.Baseline(4) <> 100) And (MainForm.Baseline(5) <> 100) Then Connect_X(Image, 3, Baseline, LeftBaselineConnectionPen)
            If MainForm.BaselineLeft4KDataState And MainForm.BaselineLeft6KDataState And (MainForm.Baseline(5) <> 100) And (MainForm.Baseline(6) <> 100) Then Connect_X(Image, 4, Baseline, LeftBaselineConnectionPen)
            If MainForm.BaselineLeft6KDataState And MainForm.BaselineLeft8KDataState And (MainForm.Baseline(6) <> 100) And (MainForm.Baseline(7) <> 100) Then Connect_X(Image, 5, Baseline, LeftBaselineConnectionPen)
        End If

        ' Drawn after the baseline so current markers and lines lie on top.
        If LeftCurrentState = True Then
            DrawLeftCurrent(Image)
            Dim Current(LeftCurrent.GetUpperBound(0)) As Integer
            For Temp = 0 To LeftCurrent.GetUpperBound(0)
                If LeftCurrent(Temp) <> 21 Then
                    Current(Temp) = LeftCurrent(Temp)
                Else
                    Current(Temp) = 20
                End If
            Next
            If MainForm.CurrentLeft500DataState And MainForm.CurrentLeft1KDataState And (MainForm.Current(1) <> 100) And (MainForm.Current(2) <> 100) Then Connect_X(Image, 0, Current, LeftCurrentConnectionPen)
            If MainForm.CurrentLeft1KDataState And MainForm.CurrentLeft2KDataState And (MainForm.Current(2) <> 100) And (MainForm.Current(3) <> 100) Then Connect_X(Image, 1, Current, LeftCurrentConnectionPen)
            If MainForm.CurrentLeft2KDataState And MainForm.CurrentLeft3KDataState And (MainForm.Current(3) <> 100) And (MainForm.Current(4) <> 100) Then Connect_X(Image, 2, Current, LeftCurrentConnectionPen)
            If MainForm.CurrentLeft3KDataState And MainForm.CurrentLeft4KDataState And (MainForm.Current(4) <> 100) And (MainForm.Current(5) <> 100) Then Connect_X(Image, 3, Current, LeftCurrentConnectionPen)
            If MainForm.CurrentLeft4KDataState And MainForm.CurrentLeft6KDataState And (MainForm.Current(5) <> 100) And (MainForm.Current(6) <> 100) Then Connect_X(Image, 4, Current, LeftCurrentConnectionPen)
            If MainForm.CurrentLeft6KDataState And MainForm.CurrentLeft8KDataState And (MainForm.Current(6) <> 100) And (MainForm.Current(7) <> 100) Then Connect_X(Image, 5, Current, LeftCurrentConnectionPen)
        End If
        ' Disposes the previous image before replacing it, so each redraw releases the bitmap it
        ' supersedes.
        If Not IsNothing(LeftPictureBox.Image) Then LeftPictureBox.Image.Dispose()
        LeftPictureBox.Image = Image
    End Sub

    ''' <summary>
    ''' Same steps as Draw_Left for the right ear, but with circles instead of X markers. Readings
    ''' come from MainForm indices 8 to 14, so segment k checks MainForm entries k+8 and k+9.
    ''' </summary>
    Private Sub Draw_Right(ByVal Canvas As Object, ByVal Ox As Short, ByVal Oy As Short)
        Dim Temp As Integer
        Dim Image As New Bitmap(RightPictureBox.Width, RightPictureBox.Height)
        Draw_Chart(Image, "RIGHT EAR", Ox, Oy)

        If RightBaselineState = True Then
            DrawRightBaseline(Image)
            Dim Baseline(RightBaseline.GetUpperBound(0)) As Integer
            For Temp = 0 To RightBaseline.GetUpperBound(0)
                If RightBaseline(Temp) <> 21 Then
                    Baseline(Temp) = RightBaseline(Temp)
                Else
                    Baseline(Temp) = 20
                End If
            Next
            ' Example: segment 0 joins 500 Hz and 1 kHz, guarded by MainForm.Baseline(8) and
            ' Baseline(9) and plotted from Baseline(0) and Baseline(1).
            If MainForm.BaselineRight500DataState And MainForm.BaselineRight1KDataState And (MainForm.Baseline(8) <> 100) And (MainForm.Baseline(9) <> 100) Then Connect_Circle(Image, 0, Baseline, RightBaselineConnectionPen)
            If MainForm.BaselineRight1KDataState And MainForm.BaselineRight2KDataState And (MainForm.Baseline(9) <> 100) And (MainForm.Baseline(10) <> 100) Then Connect_Circle(Image, 1, Baseline, RightBaselineConnectionPen)
            If MainForm.BaselineRight2KDataState And MainForm.BaselineRight3KDataState And (MainForm.Baseline(10) <> 100) And (MainForm.Baseline(11) <> 100) Then Connect_Circle(Image, 2, Baseline, RightBaselineConnectionPen)
            If MainForm.BaselineRight3KDataState And MainForm.BaselineRight4KDataState And (MainForm.Baseline(11) <> 100) And (MainForm.Baseline(12) <> 100) Then Connect_Circle(Image, 3, Baseline, RightBaselineConnectionPen)
            If MainForm.BaselineRight4KDataState And MainForm.BaselineRight6KDataState And (MainForm.Baseline(12) <> 100) And (MainForm.Baseline(13) <> 100) Then Connect_Circle(Image, 4, Baseline, RightBaselineConnectionPen)
            If MainForm.BaselineRight6KDataState And MainForm.BaselineRight8KDataState And (MainForm.Baseline(13) <> 100) And (MainForm.Baseline(14) <> 100) Then Connect_Circle(Image, 5, Baseline, RightBaselineConnectionPen)
        End If

        If RightCurrentState = True Then
            DrawRightCurrent(Image)
            Dim Current(RightCurrent.GetUpperBound(0)) As Integer
            For Temp = 0 To RightCurrent.GetUpperBound(0)
                If RightCurrent(Temp) <> 21 Then
                    Current(Temp) = RightCurrent(Temp)
                Else
                    Current(Temp) = 20
                End If
            Next
            If MainForm.CurrentRight500DataState And MainForm.CurrentRight1KDataState And (MainForm.Current(8) <> 100) And (MainForm.Current(9) <> 100) Then Connect_Circle(Image, 0, Current, RightCurrentConnectionPen)
            If MainForm.CurrentRight1KDataState And MainForm.CurrentRight2KDataState And (MainForm.Current(9) <> 100) And (MainForm.Current(10) <> 100) Then Connect_Circle(Image, 1, Current, RightCurrentConnectionPen)
            If MainForm.CurrentRight2KDataState And MainForm.CurrentRight3KDataState And (MainForm.Current(10) <> 100) And (MainForm.Current(11) <> 100) Then Connect_Circle(Image, 2, Current, RightCurrentConnectionPen)
            If MainForm.CurrentRight3KDataState And MainForm.CurrentRight4KDataState And (MainForm.Current(11) <> 100) And (MainForm.Current(12) <> 100) Then Connect_Circle(Image, 3, Current, RightCurrentConnectionPen)
            If MainForm.CurrentRight4KDataState And MainForm.CurrentRight6KDataState And (MainForm.Current(12) <> 100) And (MainForm.Current(13) <> 100) Then Connect_Circle(Image, 4, Current, RightCurrentConnectionPen)
            If MainForm.CurrentRight6KDataState And MainForm.CurrentRight8KDataState And (MainForm.Current(13) <> 100) And (MainForm.Current(14) <> 100) Then Connect_Circle(Image, 5, Current, RightCurrentConnectionPen)
        End If
        If Not IsNothing(RightPictureBox.Image) Then RightPictureBox.Image.Dispose()
        RightPictureBox.Image = Image
    End Sub

    ''' <summary>
    ''' Draws the empty grid and its labels onto Canvas. As a side effect it rebuilds the shared db
    ''' and XPos tables from Ox, Oy, ChartWidth and ChartHeight, and every marker and connector
    ''' drawn afterwards depends on those tables.
    ''' </summary>
    Private Sub Draw_Chart(ByVal Canvas As Bitmap, ByVal Ear As String, ByVal Ox As Short, ByVal Oy As Short)
        Dim OyIncre As Integer
        Dim Temp As Integer


        ' Example: a 200-by-200 chart gives an OyIncre of 20 and a ColumnWidth of 40, so the ten
        ' grid rows are 20 pixels apart.
        OyIncre = ChartHeight / 10
        ColumnWidth = ChartWidth / 5

        Graphics = Graphics.FromImage(Canvas)


        Graphics.DrawRectangle(New Pen(Color.Black, 4), New Rectangle(Ox, Oy, ChartWidth, ChartHeight))
        ' The thicker line marks grid row 1, which the row labels below name 0 dB.
        Graphics.DrawLine(New Pen(Color.Black, 3), Ox, Oy + OyIncre, Ox + ChartWidth, Oy + OyIncre)
        db(0) = Oy
        For Temp = 0 To 10
            Graphics.DrawLine(New Pen(Color.Black, 1), Ox, Oy + OyIncre * Temp, Ox + ChartWidth, Oy + OyIncre * Temp)
        Next
        ' Uses half-row steps. With OyIncre 20 and Oy 110, db(0) is 110, db(2) is 130, db(20) is
        ' 310 on the bottom border, and db(21) is 320 just beneath it.
        For Temp = 0 To 21
            db(Temp) = Oy + (Temp * OyIncre / 2)
        Next
        XPos(0) = Ox
        XPos(1) = 1 * ColumnWidth + Ox
        XPos(2) = 2 * ColumnWidth + Ox
        XPos(3) = 3 * ColumnWidth + Ox
        ' Columns are not evenly spaced. With ColumnWidth 40 the offsets from Ox are 0, 40, 80,
        ' 120, 144, 160, 184 and 200, which places 3k and 6k between their neighbours.
        XPos(4) = 3.6 * ColumnWidth + Ox
        XPos(5) = 4 * ColumnWidth + Ox
        XPos(6) = 4.6 * ColumnWidth + Ox
        XPos(7) = 5 * ColumnWidth + Ox
        ' Starts at 1 because the border rectangle already draws the left edge; XPos(7) falls on
        ' the right border.
        For Temp = 1 To 7
            Graphics.DrawLine(New Pen(Color.Black, 1), XPos(Temp), Oy, XPos(Temp), Oy + ChartHeight)
        Next

        Dim OrdinateUnits(8) As RectangleF
        For Temp = 0 To 7
            ' Each frequency label box is one column wide and centred on its column's X, just
            ' above the chart's top edge.
            OrdinateUnits(Temp).Location = New PointF((XPos(Temp) - ColumnWidth / 2), Oy - OrdinateTextPadding - OrdinateUnitFont.Height)
            OrdinateUnits(Temp).Width = ColumnWidth
            OrdinateUnits(Temp).Height = OrdinateUnitFont.Height
        Next
        Dim AbscissaUnits(11) As RectangleF
        For Temp = 0 To 10
            ' Each row label sits in a column-wide box to the left of Ox, vertically centred on
            ' its grid line.
            AbscissaUnits(Temp).Location = New PointF((Ox - ColumnWidth - AbscissaTextPadding), (Oy + Temp * OyIncre - AbscissaUnitFont.Height / 2))
            AbscissaUnits(Temp).Width = ColumnWidth
            AbscissaUnits(Temp).Height = AbscissaUnitFont.Height
        Next

        Dim OrdinateFormat As New StringFormat
        OrdinateFormat.Alignment = StringAlignment.Center
        Graphics.DrawString("250", OrdinateUnitFont, Brush, OrdinateUnits(0), OrdinateFormat)
        Graphics.DrawString("500", OrdinateUnitFont, Brush, OrdinateUnits(1), OrdinateFormat)
        Graphics.DrawString("1k", OrdinateUnitFont, Brush, OrdinateUnits(2), OrdinateFormat)
        Graphics.DrawString("2k", OrdinateUnitFont, Brush, OrdinateUnits(3), OrdinateFormat)
        Graphics.DrawString("3k", OrdinateUnitFont, Brush, OrdinateUnits(4), OrdinateFormat)
        Graphics.DrawString("4k", OrdinateUnitFont, Brush, OrdinateUnits(5), OrdinateFormat)
        Graphics.DrawString("6k", OrdinateUnitFont, Brush, OrdinateUnits(6), OrdinateFormat)
        Graphics.DrawString("8k", OrdinateUnitFont, Brush, OrdinateUnits(7), OrdinateFormat)
        OrdinateFormat.Alignment = StringAlignment.Far
        For Temp = 0 To 10
            ' Labels grid line Temp as Temp*10-10, giving -10 at the top and 90 at the bottom. The
            ' shared StringFormat was switched to right alignment, so the numbers sit against the
            ' chart's left edge.
            Graphics.DrawString((Temp * 10 - 10), AbscissaUnitFont, Brush, AbscissaUnits(Temp), OrdinateFormat)
        Next

        'Draw Horizontal and Vertical Axis Labels
        Dim OrdinateTitle As New RectangleF(Ox, Oy - OrdinateTextPadding - OrdinateUnitFont.Height - OrdinateLabelFont.Height, ChartWidth, OrdinateLabelFont.Height)
        OrdinateFormat.Alignment = StringAlignment.Center
        Graphics.DrawString("Frequency (Hz)", OrdinateLabelFont, Brush, OrdinateTitle, OrdinateFormat)
        ' The title box sits above the Frequency label, with one label-height of space between
        ' them.
        Dim ChartTitle As New RectangleF(Ox, Oy - OrdinateTextPadding - OrdinateUnitFont.Height - (2 * OrdinateLabelFont.Height) - TitleFont.Height, ChartWidth, TitleFont.Height)
        OrdinateFormat.Alignment = StringAlignment.Center
        Graphics.DrawString(Ear, TitleFont, Brush, ChartTitle, OrdinateFormat)

        ' The vertical flag stays set on this StringFormat, which is used only for the last label.
        OrdinateFormat.FormatFlags = StringFormatFlags.DirectionVertical
        Dim AbscissaTitle As New RectangleF(0, 0, 20, ChartHeight)
        Dim PaddingFactor As Short
        If Ear = "LEFT EAR" Then
            PaddingFactor = 40
        Else
            PaddingFactor = 50
        End If

        ' Translates the origin to (PaddingFactor, chart bottom) and rotates by 180 degrees. The
        ' 20-by-ChartHeight box then covers x from PaddingFactor-20 to PaddingFactor and y from Oy
        ' to the chart bottom, so the vertical text spans the chart's height and reads upward.
        Graphics.TranslateTransform(PaddingFactor, Oy + ChartHeight)
        Graphics.RotateTransform(180)
        Graphics.DrawString("Hearing  Level (dB)", OrdinateLabelFont, Brush, AbscissaTitle, OrdinateFormat)
        Graphics.ResetTransform()

        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Plots one X for each frequency whose MainForm data flag is set, at XPos(Temp) and the db row
    ''' stored in LeftCurrent(Temp-1). A stored 21, from a 100 dB reading, is lowered to 20 so it
    ''' lands on the bottom border, and that marker gets an arrow. Load_Values at the end reloads
    ''' all four arrays from MainForm, which restores the 21.
    ''' </summary>
    Private Sub DrawLeftCurrent(ByVal Canvas As Object)
        Dim Temp As Integer
        Dim Max As Boolean = False
        For Temp = 1 To 7
            Select Case Temp
                Case 1
                    If MainForm.CurrentLeft500DataState = True Then
                        ' Example: MainForm.Current(1) = 100 gives LeftCurrent(0) = 21. The X is
                        ' drawn at db(20) with an arrow pointing down and to the right.
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        ' Max is recomputed for every drawn point, so an arrow never carries over
                        ' from a previous frequency.
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 2
                    If MainForm.CurrentLeft1KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 3
                    If MainForm.CurrentLeft2KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 4
                    If MainForm.CurrentLeft3KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 5
                    If MainForm.CurrentLeft4KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 6
                    If MainForm.CurrentLeft6KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
                Case 7
                    If MainForm.CurrentLeft8KDataState = True Then
                        If LeftCurrent(Temp - 1) = 21 Then
                            LeftCurrent(Temp - 1) = LeftCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftCurrent(Temp - 1)), Canvas, LeftCurrentPen, Max)
                    End If
            End Select
        Next
        ' Reloading also brings in any MainForm readings that changed since the arrays were last
        ' filled.
        Load_Values()
    End Sub

    ''' <summary>
    ''' Same pattern as DrawLeftCurrent for the left baseline, using the gray baseline pen and the
    ''' BaselineLeft flags.
    ''' </summary>
    Private Sub DrawLeftBaseline(ByVal Canvas As Object)
        Dim Temp As Integer
        Dim Max As Boolean = False
        For Temp = 1 To 7
            Select Case Temp
                Case 1
                    If MainForm.BaselineLeft500DataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 2
                    If MainForm.BaselineLeft1KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 3
                    If MainForm.BaselineLeft2KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 4
                    If MainForm.BaselineLeft3KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 5
                    If MainForm.BaselineLeft4KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 6
                    If MainForm.BaselineLeft6KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
                Case 7
                    If MainForm.BaselineLeft8KDataState = True Then
                        If LeftBaseline(Temp - 1) = 21 Then
                            LeftBaseline(Temp - 1) = LeftBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawX(XPos(Temp), db(LeftBaseline(Temp - 1)), Canvas, LeftBaselinePen, Max)
                    End If
            End Select
        Next
        Load_Values()
    End Sub

    ''' <summary>
    ''' Same pattern for the right current series, drawing circles with the red pen instead of X
    ''' markers.
    ''' </summary>
    Private Sub DrawRightCurrent(ByVal Canvas As Object)
        Dim Temp As Integer
        Dim Max As Boolean = False
        For Temp = 1 To 7
            Select Case Temp
                Case 1
                    If MainForm.CurrentRight500DataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        ' A circle whose reading was capped at 100 dB also gets an arrow down and
                        ' to the left (see DrawCircleArrow).
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 2
                    If MainForm.CurrentRight1KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 3
                    If MainForm.CurrentRight2KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 4
                    If MainForm.CurrentRight3KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 5
                    If MainForm.CurrentRight4KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 6
                    If MainForm.CurrentRight6KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
                Case 7
                    If MainForm.CurrentRight8KDataState = True Then
                        If RightCurrent(Temp - 1) = 21 Then
                            RightCurrent(Temp - 1) = RightCurrent(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightCurrent(Temp - 1)), Canvas, RightCurrentPen, Max)
                    End If
            End Select
        Next
        Load_Values()
    End Sub

    ''' <summary>
    ''' Same pattern for the right baseline, with circles in the gray baseline pen.
    ''' </summary>
    Private Sub DrawRightBaseline(ByVal Canvas As Object)
        Dim Temp As Integer
        Dim Max As Boolean = False
        For Temp = 1 To 7
            Select Case Temp
                Case 1
                    If MainForm.BaselineRight500DataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 2
                    If MainForm.BaselineRight1KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 3
                    If MainForm.BaselineRight2KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 4
                    If MainForm.BaselineRight3KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 5
                    If MainForm.BaselineRight4KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 6
                    If MainForm.BaselineRight6KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
                Case 7
                    If MainForm.BaselineRight8KDataState = True Then
                        If RightBaseline(Temp - 1) = 21 Then
                            RightBaseline(Temp - 1) = RightBaseline(Temp - 1) - 1
                            Max = True
                        Else
                            Max = False
                        End If
                        DrawCircle(XPos(Temp), db(RightBaseline(Temp - 1)), Canvas, RightBaselinePen, Max)
                    End If
            End Select
        Next
        Load_Values()
    End Sub

    ''' <summary>
    ''' Draws a CircleWidth-by-CircleHeight ellipse centred on (x, y). Only when the reading was at
    ''' the 100 dB cap does it add an arrow in the marker pen's colour.
    ''' </summary>
    Private Sub DrawCircle(ByVal x As Integer, ByVal y As Integer, ByVal Canvas As Object, ByVal Pen As Pen, ByVal MaxOutput As Boolean)
        Graphics = Graphics.FromImage(Canvas)
        Graphics.DrawEllipse(Pen, New Rectangle(x - CircleWidth / 2, y - CircleHeight / 2, CircleWidth, CircleHeight))
        Graphics.Dispose()
        If MaxOutput = True Then DrawCircleArrow(x, y, Canvas, Pen.Color)
    End Sub

    ''' <summary>
    ''' Draws two diagonals across an XWidth-by-XHeight box centred on (x, y). The Double
    ''' coordinates are rounded when stored in the Integer corner variables.
    ''' </summary>
    Private Sub DrawX(ByVal x As Double, ByVal y As Double, ByVal Canvas As Object, ByVal pen As Pen, ByVal MaxOutput As Boolean)
        'Declare and fill the points needed to draw the 'X'
        Dim px1 As Integer = x - XWidth / 2
        Dim px2 As Integer = x + XWidth / 2
        Dim py1 As Integer = y - XHeight / 2
        Dim py2 As Integer = y + XHeight / 2
        'Draw the 'X' marker at the appropriate location
        Graphics = Graphics.FromImage(Canvas)
        Graphics.DrawLine(pen, px1, py2, px2, py1)
        Graphics.DrawLine(pen, px1, py1, px2, py2)
        Graphics.Dispose()
        ' DrawXArrow takes Integer coordinates, so x and y are rounded again at this call.
        If MaxOutput = True Then DrawXArrow(x, y, Canvas, pen.Color)
    End Sub

    ''' <summary>
    ''' Starts the arrow on the circle's rim at its lower-left 45-degree point and runs 10 pixels
    ''' further down and to the left. Since sin 45 is about 0.707, a radius of 8 puts the start
    ''' about 5.7 pixels left of and below the centre, and the end about 7.1 pixels beyond that,
    ''' each rounded to whole pixels.
    ''' </summary>
    Private Sub DrawCircleArrow(ByVal x As Integer, ByVal y As Integer, ByVal Canvas As Object, ByVal color As Color)
        Dim Length As Integer = 10
        Dim px1 As Integer = x - (CircleRadius * Math.Sin(45 * Math.PI / 180))
        Dim py1 As Integer = y + (CircleRadius * Math.Sin(45 * Math.PI / 180))
        Dim px2 As Integer = px1 - (Length * Math.Sin(45 * Math.PI / 180))
        Dim py2 As Integer = py1 + (Length * Math.Sin(45 * Math.PI / 180))
        Dim ArrowPen As New Pen(color, 2)
        ' A filled arrowhead 3 units wide and 2 high, scaled by the 2-pixel pen width and placed
        ' at the line's end point.
        Dim arrowCap As New Drawing2D.AdjustableArrowCap(3, 2, True)
        ArrowPen.CustomEndCap = arrowCap
        Graphics = Graphics.FromImage(Canvas)
        Graphics.DrawLine(ArrowPen, px1, py1, px2, py2)
        ArrowPen.Dispose()
        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Starts the arrow Spacing pixels beyond the X's lower-right corner, at x + 9.5 rounded, and
    ''' runs 10 pixels down and to the right at 45 degrees. XWidth is used for both offsets; this
    ''' reaches the corner only because XWidth equals XHeight.
    ''' </summary>
    Private Sub DrawXArrow(ByVal x As Integer, ByVal y As Integer, ByVal Canvas As Object, ByVal color As Color)
        Dim Length As Integer = 10
        Dim Spacing As Integer = 2
        Dim px1 As Integer = x + XWidth / 2 + Spacing
        Dim py1 As Integer = y + XWidth / 2 + Spacing
        Dim px2 As Integer = px1 + (Length * Math.Sin(45 * Math.PI / 180))
        Dim py2 As Integer = py1 + (Length * Math.Sin(45 * Math.PI / 180))
        Dim ArrowPen As New Pen(color, 2)
        Dim arrowCap As New Drawing2D.AdjustableArrowCap(3, 2, True)
        ArrowPen.CustomEndCap = arrowCap
        Graphics = Graphics.FromImage(Canvas)
        Graphics.DrawLine(ArrowPen, px1, py1, px2, py2)
        ArrowPen.Dispose()
        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Draws segment Segment between columns Segment+1 and Segment+2 at the rows held in Dataset.
    ''' Find_Points must run first, because it leaves the trimmed endpoints in the shared px1..py2
    ''' fields that DrawLine reads.
    ''' </summary>
    Private Sub Connect_Circle(ByVal Canvas As Object, ByVal Segment As Integer, ByVal Dataset As Array, ByVal pen As Pen)
        Graphics = Graphics.FromImage(Canvas)
        Find_Points(XPos(Segment + 1), db(Dataset(Segment)), XPos(Segment + 2), db(Dataset(Segment + 1)))
        Graphics.DrawLine(pen, px1, py1, px2, py2)
        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as Connect_Circle, called for the left-ear X series.
    ''' </summary>
    Private Sub Connect_X(ByVal Canvas As Object, ByVal Segment As Integer, ByVal Dataset As Array, ByVal pen As Pen)
        Graphics = Graphics.FromImage(Canvas)
        Find_Points(XPos(Segment + 1), db(Dataset(Segment)), XPos(Segment + 2), db(Dataset(Segment + 1)))
        Graphics.DrawLine(pen, px1, py1, px2, py2)
        Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Moves each endpoint gl pixels along the segment toward the other, so the line stops short of
    ''' both markers. gl is half the circle width rounded, plus LineSeperation; Math.Round(7.5) is 8
    ''' under .NET's round-half-to-even, so gl is 11. Example: from (100,150) to (140,120), dx is
    ''' 40, dy is 30 and L is 50. That gives px1 = 108.8, stored as 109, and px2 = 131.2, stored as
    ''' 131. Since y1 &gt; y2, py1 = 143.4, stored as 143, and py2 = 126.6, stored as 127.
    ''' </summary>
    Private Sub Find_Points(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim dx, dy As Integer
        Dim L, gl As Integer

        gl = Math.Round(CircleWidth / 2) + LineSeperation
        dx = x2 - x1
        ' dy is kept positive and the branch below applies its sign, so each endpoint always moves
        ' toward the other point.
        dy = Math.Abs(y1 - y2)
        ' L is stored as an Integer, so the length is rounded to whole pixels before the ratios
        ' are taken. dx is positive for adjacent columns, so L is never zero here.
        L = Math.Sqrt(dx ^ 2 + dy ^ 2)

        px1 = x1 + gl * dx / L
        px2 = x2 - gl * dx / L
        If y1 < y2 Then
            py1 = y1 + gl * dy / L
            py2 = y2 - gl * dy / L
        Else
            py1 = y1 - gl * dy / L
            py2 = y2 + gl * dy / L
        End If
    End Sub

    ''' <summary>
    ''' Updates the flag and redraws the whole left chart. Unchecking hides the series because
    ''' Draw_Left always starts from a blank bitmap.
    ''' </summary>
    Private Sub LeftCurrentCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftCurrentCheckBox.CheckedChanged
        If LeftCurrentCheckBox.Checked Then
            LeftCurrentState = True
        Else
            LeftCurrentState = False
            Panel3.Refresh()
        End If
        Draw_Left(Panel3, LeftSmallOx, SmallOy)
    End Sub

    ''' <summary>
    ''' Same as the Current handler, for the left baseline flag.
    ''' </summary>
    Private Sub LeftBaselineCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftBaselineCheckBox.CheckedChanged
        If LeftBaselineCheckBox.Checked Then
            LeftBaselineState = True
        Else
            LeftBaselineState = False
            Panel3.Refresh()
        End If
        Draw_Left(Panel3, LeftSmallOx, SmallOy)
    End Sub

    ''' <summary>
    ''' Same pattern for the right chart's current series.
    ''' </summary>
    Private Sub RightCurrentCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightCurrentCheckBox.CheckedChanged
        If RightCurrentCheckBox.Checked Then
            RightCurrentState = True
        Else
            RightCurrentState = False
            Panel4.Refresh()
        End If
        Draw_Right(Panel4, RightSmallOx, SmallOy)
    End Sub

    ''' <summary>
    ''' Same pattern for the right chart's baseline series.
    ''' </summary>
    Private Sub RightBaselineCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightBaselineCheckBox.CheckedChanged
        If RightBaselineCheckBox.Checked Then
            RightBaselineState = True
        Else
            RightBaselineState = False
            Panel4.Refresh()
        End If
        Draw_Right(Panel4, RightSmallOx, SmallOy)
    End Sub

    Private Sub Panel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.Click

    End Sub

    Private Sub Panel4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel4.Click

    End Sub

    ''' <summary>
    ''' Opens a maximized window with a white docked panel and a File menu holding Print and Exit.
    ''' It sets the shared ChartWidth and ChartHeight to two thirds of the panel height and computes
    ''' an origin that centres the chart horizontally, 150 pixels from the top. Example: a
    ''' 1200-by-900 panel gives a ChartWidth of 600 and an Ox of 300. The new size stays in the
    ''' shared fields until Resize or Activated recalculates it.
    ''' </summary>
    Private Sub Zoom_Chart(ByVal Left As Boolean)
        Dim Form As New System.Windows.Forms.Form
        Dim Canvas As System.Windows.Forms.Panel
        Form.Text = "TELROMEX - Audiogram Plot Generator"
        Canvas = New Panel
        Canvas.Name = "Canvas"
        Canvas.Dock = DockStyle.Fill
        Canvas.BackColor = Color.White
        Canvas.BringToFront()
        Dim ChartMenu As New MainMenu
        Dim chartMenuFile As MenuItem = New MenuItem()
        Dim menuPrint As MenuItem = New MenuItem()
        Dim menuExit As MenuItem = New MenuItem()
        chartMenuFile.Text = "File"
        menuPrint.Text = "Print"
        menuExit.Text = "Exit"
        ChartMenu.MenuItems.Add(chartMenuFile)
        chartMenuFile.MenuItems.Add(menuPrint)
        chartMenuFile.MenuItems.Add(menuExit)
        Form.Controls.Add(Canvas)
        Form.WindowState = FormWindowState.Maximized
        Form.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Form.Menu = ChartMenu
        ' Owned by this form, so it is minimized and closed along with it.
        Me.AddOwnedForm(Form)
        Form.Show()
        ChartWidth = Canvas.Height * 2 / 3
        ChartHeight = ChartWidth
        Dim Ox As Short = (Canvas.Width - ChartWidth) / 2
        Dim Oy As Short = 150
        If Left = False Then
            Draw_Right(Canvas, Ox, Oy)
        ElseIf Left = True Then
            Draw_Left(Canvas, Ox, Oy)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Recomputes the chart size from Panel3 and redraws both charts every time the form is
    ''' activated. This also undoes any size that Zoom_Chart left in the shared fields.
    ''' </summary>
    Private Sub Audiogram_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ChartWidth = Panel3.Width * 2 / 3
        ChartHeight = ChartWidth
        Draw_Right(Panel4, RightSmallOx, SmallOy)
        Draw_Left(Panel3, LeftSmallOx, SmallOy)
    End Sub

    ''' <summary>
    ''' Win32 GDI entry points that GetScreen uses to copy screen pixels into a memory bitmap.
    ''' </summary>
    Private Declare Function CreateDC Lib "gdi32" Alias _
    "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As _
    String, ByVal lpOutput As String, ByVal lpInitData As String) As Integer

    Private Declare Function CreateCompatibleDC Lib "GDI32" _
    (ByVal hDC As Integer) As Integer

    Private Declare Function CreateCompatibleBitmap Lib "GDI32" _
    (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal _
    nHeight As Integer) As Integer

    Private Declare Function SelectObject Lib "GDI32" _
    (ByVal hDC As Integer, ByVal hObject As Integer) _
    As Integer

    Private Declare Function BitBlt Lib "GDI32" _
    (ByVal hDestDC As Integer, ByVal X As Integer, ByVal Y As _
    Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, _
    ByVal hSrcDC As Integer, ByVal SrcX As Integer, ByVal SrcY _
    As Integer, ByVal Rop As Integer) As Integer

    Private Declare Function DeleteObject Lib "GDI32" _
    (ByVal hObj As Integer) As Integer

    Private Declare Function DeleteDC Lib "GDI32" _
    (ByVal hDC As Integer) As Integer

    ''' <summary>
    ''' Raster operation code for BitBlt that copies source pixels to the destination unchanged.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    Private Declare Function ClientToScreen Lib "user32" (ByVal _
    hwnd As Long, ByVal lpPoint As POINTAPI) As Long


    Structure POINTAPI
        Public x As Long
        Public y As Long
    End Structure

    ''' <summary>
    ''' Copies a rectangle given in screen coordinates into a new Bitmap. It opens a device context
    ''' for the whole display, creates a matching memory DC and bitmap, and blits the region across.
    ''' It then wraps the bitmap handle with Image.FromHbitmap and releases the GDI objects. Each
    ''' step runs only if the previous handle is non-zero; if any creation fails, Bmp stays Nothing
    ''' and Nothing is returned. Because it reads the screen, whatever is visible over that area at
    ''' that moment is what gets captured.
    ''' </summary>
    Private Function GetScreen(ByVal X As Integer, ByVal Y As Integer, _
                    ByVal Width As Integer, ByVal Height As Integer) As Bitmap

        Dim hDestDC As Integer
        Dim hSrcDC As Integer
        Dim hBmp As Integer
        Dim hBmpPrev As Integer

        Dim Bmp As Bitmap

        hSrcDC = CreateDC("DISPLAY", "", "", "")
        ' The Integer handle converts to True when non-zero, so a failed CreateDC skips every step
        ' below.
        If hSrcDC Then

            hDestDC = CreateCompatibleDC(hSrcDC)
            If hDestDC Then

                hBmp = CreateCompatibleBitmap(hSrcDC, Width, _
                                                Height)
                If hBmp Then

                    ' The memory bitmap must be selected into hDestDC for BitBlt to write into it;
                    ' the bitmap it replaces is kept in hBmpPrev.
                    hBmpPrev = SelectObject(hDestDC, hBmp)

                    BitBlt(hDestDC, 0, 0, Width, Height, hSrcDC, _
                            X, Y, SRCCOPY)

                    Dim Hnd As New IntPtr(hBmp)

                    Bmp = System.Drawing.Image.FromHbitmap(Hnd)

                    ' SelectObject returns the bitmap being replaced, which is hBmp. So this line
                    ' both restores the DC's original bitmap and deletes hBmp.
                    DeleteObject(SelectObject(hDestDC, hBmpPrev))
                End If

                DeleteDC(hDestDC)
            End If

            DeleteDC(hSrcDC)
        End If

        GetScreen = Bmp
    End Function


    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileExit.Click
        Me.Close()
    End Sub

    Private Sub MenuEditCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCopyToClipboard.Click

        ' The rectangle starts at Panel3's top-left corner. Its width is Panel4's right edge and
        ' its height is the Current checkbox's top, both in client coordinates. RectangleToScreen
        ' then moves the corner to screen coordinates for GetScreen.
        Dim MyRect As New Rectangle(Panel3.Left, Panel3.Top, Panel4.Left + Panel4.Width, LeftCurrentCheckBox.Top)

        Dim MyRectCorner As Rectangle = Me.RectangleToScreen(MyRect)
        Dim ChartPic As Bitmap = GetScreen(MyRectCorner.X, MyRectCorner.Y, MyRectCorner.Width, MyRectCorner.Height)
        Clipboard.SetDataObject(ChartPic)
    End Sub

    Private Sub MenuFilePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        PrintDocument1.Print()
    End Sub

    ''' <summary>
    ''' Captures the same screen region used by Copy and stretches it to the page's visible clip
    ''' bounds, reporting a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim MyRect As New Rectangle(Panel3.Left, Panel3.Top, Panel4.Left + Panel4.Width, LeftCurrentCheckBox.Top)
        Dim MyRectCorner As Rectangle = Me.RectangleToScreen(MyRect)
        Dim ChartPic As Bitmap = GetScreen(MyRectCorner.X, MyRectCorner.Y, MyRectCorner.Width, MyRectCorner.Height)
        ev.Graphics.DrawImage(ChartPic, ev.Graphics.VisibleClipBounds)
        ev.HasMorePages = False
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

    End Sub

    ''' <summary>
    ''' Captures the charts, asks for a file name and saves the image in the format of the chosen
    ''' filter entry. FilterIndex is 1-based, so 1 is JPEG and 5 is PNG. A cancelled dialog leaves
    ''' FileName empty and nothing is written; the capture is disposed either way.
    ''' </summary>
    Private Sub MenuFileExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileExport.Click
        Dim MyRect As New Rectangle(Panel3.Left, Panel3.Top, Panel4.Left + Panel4.Width, LeftCurrentCheckBox.Top)
        Dim MyRectCorner As Rectangle = Me.RectangleToScreen(MyRect)
        Dim ChartPic As Bitmap = GetScreen(MyRectCorner.X, MyRectCorner.Y, MyRectCorner.Width, MyRectCorner.Height)
        Dim MyDialog As New SaveFileDialog()
        MyDialog.Filter = "JPEG (*.JPG;*.JPEG;*.JPE;*.JFIF)|*.JPG|Bitmap (*.bmp;*.dib)|*.bmp|GIF (*.GIF)|*.gif|TIFF (*.TIF; *.TIFF)|*.tif|PNG (*.PNG)|*.png"
        MyDialog.Title = "TELROMEX - Export Audiogram as Image File"
        MyDialog.ShowDialog()
        If MyDialog.FileName <> "" Then
            ' OpenFile creates the chosen file or overwrites it, and the stream is closed once the
            ' image has been saved.
            Dim filestr As System.IO.FileStream = CType(MyDialog.OpenFile(), System.IO.FileStream)
            Select Case MyDialog.FilterIndex
                Case 1
                    ChartPic.Save(filestr, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case 2
                    ChartPic.Save(filestr, System.Drawing.Imaging.ImageFormat.Bmp)
                Case 3
                    ChartPic.Save(filestr, System.Drawing.Imaging.ImageFormat.Gif)
                Case 4
                    ChartPic.Save(filestr, System.Drawing.Imaging.ImageFormat.Tiff)
                Case 5
                    ChartPic.Save(filestr, System.Drawing.Imaging.ImageFormat.Png)
            End Select
            filestr.Close()
        End If
        ChartPic.Dispose()
    End Sub

    ''' <summary>
    ''' Any exception from showing the preview is reported in a message box instead of propagating
    ''' out of the menu handler.
    ''' </summary>
    Private Sub MenuFilePrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub MenuFilePageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Gives the dialog the document's current defaults and copies the edited settings back
        ' only when the user confirms with OK.
        PageSetupDialog1.PageSettings = PrintDocument1.DefaultPageSettings

        'display the page setup dialog
        Try
            If PageSetupDialog1.ShowDialog() = DialogResult.OK Then
                'and set the default page to what is selected in the dialog.
                PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the index arrays before the first draw, so Activated and Resize have data to plot,
    ''' then creates the three print-related dialogs.
    ''' </summary>
    Private Sub Audiogram_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_Values()
        PrintDialog1 = New System.Windows.Forms.PrintDialog()
        PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
    End Sub

    'These functions reads in data for current and baseline values per frequency.
    Private Sub Load_Values()
        ' Converts each MainForm reading to a db row index. MainForm entries 1 to 7 feed the left
        ' arrays and entries 8 to 14 feed the right ones, with slot 0 being 500 Hz. Each slot's
        ' previous value is passed in, so a reading that Set_Y_Axis does not recognise leaves the
        ' old index in place.
        Dim Temp As Short
        For Temp = 0 To 6
            LeftCurrent(Temp) = Set_Y_Axis(LeftCurrent(Temp), MainForm.Current(Temp + 1))
            LeftBaseline(Temp) = Set_Y_Axis(LeftBaseline(Temp), MainForm.Baseline(Temp + 1))
        Next
        For Temp = 0 To 6
            RightCurrent(Temp) = Set_Y_Axis(RightCurrent(Temp), MainForm.Current(Temp + 8))
            RightBaseline(Temp) = Set_Y_Axis(RightBaseline(Temp), MainForm.Baseline(Temp + 8))
        Next

    End Sub

    ''' <summary>
    ''' Maps a hearing level in 5 dB steps from -10 to 90 onto row indices 0 to 20, and 100 onto 21,
    ''' which the draw methods clamp to the bottom border and mark with an arrow. Any other value
    ''' returns DataSet unchanged. Example: 35 gives 9, which db places at Oy plus 4.5 rows, midway
    ''' between the 30 and 40 lines.
    ''' </summary>
    Public Function Set_Y_Axis(ByVal DataSet As Object, ByVal HL As Short) As Object

        Select Case HL
            Case -10
                DataSet = 0
            Case -5
                DataSet = 1
            Case 0
                DataSet = 2
            Case 5
                DataSet = 3
            Case 10
                DataSet = 4
            Case 15
                DataSet = 5
            Case 20
                DataSet = 6
            Case 25
                DataSet = 7
            Case 30
                DataSet = 8
            Case 35
                DataSet = 9
            Case 40
                DataSet = 10
            Case 45
                DataSet = 11
            Case 50
                DataSet = 12
            Case 55
                DataSet = 13
            Case 60
                DataSet = 14
            Case 65
                DataSet = 15
            Case 70
                DataSet = 16
            Case 75
                DataSet = 17
            Case 80
                DataSet = 18
            Case 85
                DataSet = 19
            Case 90
                DataSet = 20
            Case 100
                DataSet = 21
        End Select
        Return DataSet
    End Function

    ''' <summary>
    ''' Redraws both charts on every move of the form, at the small-chart origins.
    ''' </summary>
    Private Sub Audiogram_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        Draw_Left(Panel3, LeftSmallOx, SmallOy)
        Draw_Right(Panel4, RightSmallOx, SmallOy)
    End Sub

    ''' <summary>
    ''' Four Integers in left, top, right, bottom order, matching the Win32 RECT layout, so the
    ''' WM_SIZING rectangle can be marshalled into and out of it.
    ''' </summary>
    Structure Rect
        Dim left, top, right, bottom As Integer
    End Structure

    ''' <summary>
    ''' During a WM_SIZING drag on this window, reshapes the proposed window rectangle so its
    ''' height-to-width ratio stays fixed. The edge or corner being dragged moves, and the opposite
    ''' side stays anchored. All messages, whether adjusted or not, are then passed to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As  _
        System.Windows.Forms.Message)

        Const WM_SIZING = &H214
        Const WMSZ_LEFT = 1
        Const WMSZ_RIGHT = 2
        Const WMSZ_TOP = 3
        Const WMSZ_TOPLEFT = 4
        Const WMSZ_TOPRIGHT = 5
        Const WMSZ_BOTTOM = 6
        Const WMSZ_BOTTOMLEFT = 7
        Const WMSZ_BOTTOMRIGHT = 8
        ' Static locals keep their values between calls. The ratio is captured from the first
        ' WM_SIZING rectangle and reused for every later drag.
        Static IncrementCheck As Boolean = True
        Static AspectRatio As Double
        If (m.Msg = WM_SIZING) And (m.HWnd.Equals(Me.Handle)) Then
            Dim rc As Rect = CType(System.Runtime.InteropServices. _
                Marshal.PtrToStructure(m.LParam, GetType(Rect)), Rect)
            If IncrementCheck = True Then
                IncrementCheck = False
                AspectRatio = (rc.bottom - rc.top) / (rc.right - rc.left)
            End If
            Dim w As Double = rc.right - rc.left
            Dim h As Double = rc.bottom - rc.top
            ' Grows whichever dimension is too small for the ratio. Example: with a ratio of 0.75
            ' and a proposed 1000-by-900 rectangle, h/w is 0.9, so w becomes 900 / 0.75 = 1200.
            If (h / w) > AspectRatio Then
                w = h / AspectRatio
            Else
                h = w * AspectRatio
            End If
            ' When the top edge or a top corner is dragged, the bottom stays fixed and the top
            ' moves; otherwise the top stays fixed.
            If ((m.WParam.ToInt32 = WMSZ_TOP) Or _
                    (m.WParam.ToInt32 = WMSZ_TOPLEFT) Or _
                    (m.WParam.ToInt32 = WMSZ_TOPRIGHT)) Then
                rc.top = rc.bottom - h
            Else
                rc.bottom = rc.top + h
            End If
            ' Likewise, the right edge stays fixed only when the left edge or a left corner is
            ' dragged.
            If ((m.WParam.ToInt32 = WMSZ_LEFT) Or _
              (m.WParam.ToInt32 = WMSZ_TOPLEFT) Or _
              (m.WParam.ToInt32 = WMSZ_BOTTOMLEFT)) Then
                rc.left = rc.right - w
            Else
                rc.right = rc.left + w
            End If
            ' Writes the adjusted rectangle back through lParam, so the system uses it as the new
            ' window bounds.
            System.Runtime.InteropServices.Marshal.StructureToPtr(rc, m.LParam, True)
        End If
        MyBase.WndProc(m)
    End Sub

End Class
