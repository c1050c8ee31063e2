Imports System.IO

''' <summary>File > Save As, Save and Open of a whole case (.mcf), and the graph of its values.</summary>
Public Class CaseFileTests

    <Fact>
    Public Sub SavedCaseOpensAgainWithItsValuesAgesViewsAndNotes()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("case.mcf")
        ' The file is removed first, so the Exists check below can only pass if this Save As wrote
        ' it.
        File.Delete(Path)
        ClickCell(Main, 5)
        Main.Save_Button.PerformClick()
        MainForm.Comments = "Retest in six months"
        MainForm.CurrentAge = 45
        MainForm.GenderState = -1
        Main.Menu_View_Tally.PerformClick()
        Main.Menu_View_Shift.PerformClick()
        ' The dialog opens inside PerformClick, so its handler must be registered before the
        ' click.
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.Menu_File_SaveAs.PerformClick()
        Assert.True(File.Exists(Path))

        ' A new form with a different age and no comments, so each value asserted after Open can
        ' only have come from the file.
        Main = StartMainForm()
        MainForm.CurrentAge = 20
        Assert.Null(MainForm.Comments)
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.Menu_File_Open.PerformClick()
        Assert.Equal("30", CurrentCell(Main, 5).Text)
        Assert.True(MainForm.CurrentLeft3KDataState)
        Assert.Equal("Retest in six months", MainForm.Comments)
        Assert.Equal(45, MainForm.CurrentAge)
        Assert.Equal(-1, MainForm.GenderState)
        ' View states come back too: the shift view, the ticked tally item and the enabled STS
        ' item, with the shift button still alive.
        Assert.True(CBool(GetField(Main, "ViewShiftState")) And Main.Menu_View_Tally.Checked And Main.Menu_View_STS.Enabled)
        Assert.False(Main.ShiftButton.IsDisposed)
        Assert.Equal(Path, MainForm.CaseLocation)

        ' Once the case has its own file, Save writes there without asking.
        ClickCell(Main, 6)
        ' The 30 dB in cell 6 can reach the file only through File > Save, which is shown by
        ' reading it back in a third new form.
        Main.Save_Button.PerformClick()
        Main.Menu_File_Save.PerformClick()
        Main = StartMainForm()
        WhenShown(Sub(dialog) ChooseFile(dialog, Path))
        Main.Menu_File_Open.PerformClick()
        Assert.Equal("30", CurrentCell(Main, 6).Text)
    End Sub

    <Fact>
    Public Sub OpenCaseRefusesAnotherEndingAndFilesThatHoldNoCase()
        Dim Main As MainForm = StartMainForm()
        Dim Path As String = IO.Path.GetFullPath("case.txt")
        File.WriteAllText(Path, "not a case")
        Dim Seen As List(Of String) = AnswerMessages("OK")
        ' The .txt file is chosen with filter index 2 and is refused with the format message
        ' before anything is read.
        WhenShown(Sub(dialog) ChooseFile(dialog, Path, 2))
        Main.Menu_File_Open.PerformClick()
        ' A damaged file, and a saved case that also holds a type that no case holds.
        Dim Damaged As String = IO.Path.GetFullPath("damaged.mcf")
        File.WriteAllText(Damaged, "not a case")
        Dim Foreign As String = IO.Path.GetFullPath("foreign.mcf")
        File.Delete(Foreign)
        ' The foreign file starts as a real saved case, is read back into a Hashtable with the
        ' same SOAP formatter, gains a Uri entry and is written again.
        WhenShown(Sub(dialog) ChooseFile(dialog, Foreign))
        Main.Menu_File_SaveAs.PerformClick()
        Dim Formatter As New Runtime.Serialization.Formatters.Soap.SoapFormatter()
        Dim Table As Hashtable = CType(Formatter.Deserialize(New MemoryStream(File.ReadAllBytes(Foreign))), Hashtable)
        Table.Add("Link", New Uri("http://localhost/"))
        Using Stream As New FileStream(Foreign, FileMode.Create)
            Formatter.Serialize(Stream, Table)
        End Using
        For Each CaseFile As String In {Damaged, Foreign}
            WhenShown(Sub(dialog) ChooseFile(dialog, CaseFile))
            Main.Menu_File_Open.PerformClick()
            ' The refused file is closed again.
            File.Open(CaseFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Next
        ' The damaged and the foreign file both give the corrupt-data message, and neither sets
        ' CaseLocation or Comments.
        Assert.Equal({"Unexpected file format", "Error- Invalid/Corrupt data file", "Error- Invalid/Corrupt data file"}, Seen)
        Assert.Null(MainForm.CaseLocation)
        Assert.Null(MainForm.Comments)
    End Sub

    <Fact>
    Public Sub GraphDrawsEachEarsCurrentAndBaselineWhenTheirBoxesAreTicked()
        Dim Main As MainForm = StartMainForm()
        ClickCell(Main, 1)
        Main.Save_Button.PerformClick()
        ' A baseline value plus its data flag give the right ear a curve, drawn in gray on the
        ' right chart.
        MainForm.Baseline(9) = 20
        MainForm.BaselineRight1KDataState = True
        Main.Menu_View_Graph.PerformClick()
        Dim Graph As Audiogram = Application.OpenForms.OfType(Of Audiogram)().Single()
        ' The counters re-read each chart's image at every call, so every box change is measured
        ' against the picture as it is redrawn.
        Dim Blue As Func(Of Integer) = Function() Pixels(CType(Graph.LeftPictureBox.Image, Bitmap), Color.Blue)
        Dim Gray As Func(Of Integer) = Function() Pixels(CType(Graph.RightPictureBox.Image, Bitmap), Color.Gray)
        Graph.LeftCurrentCheckBox.Checked = False
        ' Unticking a box must remove every pixel of that colour; ticking it must bring at least
        ' one back.
        Assert.Equal(0, Blue())
        Graph.LeftCurrentCheckBox.Checked = True
        Assert.True(Blue() > 0)
        Graph.RightBaselineCheckBox.Checked = False
        Assert.Equal(0, Gray())
        Graph.RightBaselineCheckBox.Checked = True
        Assert.True(Gray() > 0)
        ' File > Export As Image writes the charts. Edit > Copy To Clipboard captures them too, but Mono's
        ' clipboard takes no image, so only the capture is checked (it runs without an error).
        Application.DoEvents()
        Dim Path As String = IO.Path.GetFullPath("graph.bmp")
        File.Delete(Path)
        ' Filter index 2 with a .bmp name gives a bitmap, confirmed by RawFormat.
        WhenShown(Sub(dialog) ChooseFile(dialog, Path, 2))
        Graph.MenuFileExport.PerformClick()
        Using Shot As New Bitmap(Path)
            Assert.Equal(Imaging.ImageFormat.Bmp, Shot.RawFormat)
            Assert.True(Pixels(Shot, Color.Blue) > 0)
        End Using
        Graph.MenuEditCopyToClipboard.PerformClick()
        Graph.MenuFileExit.PerformClick()
        Assert.True(Graph.IsDisposed)
    End Sub

    ''' <summary>
    ''' Scans every pixel with GetPixel and counts exact ARGB matches, so a pixel of a near shade,
    ''' such as a blended edge, is not counted.
    ''' </summary>
    Private Function Pixels(ByVal image As Bitmap, ByVal color As Color) As Integer
        Dim Count As Integer = 0
        For X As Integer = 0 To image.Width - 1
            For Y As Integer = 0 To image.Height - 1
                If image.GetPixel(X, Y).ToArgb() = color.ToArgb() Then Count += 1
            Next
        Next
        Return Count
    End Function

End Class
