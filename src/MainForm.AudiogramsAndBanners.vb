' Loads left and right baseline audiograms from comma-separated files, exports the form's
' on-screen image, clears current audiogram cells, and keeps the overlay banners in step with the
' data. Every path works on shared form fields: per-frequency DataState flags, the Baseline array,
' the 1 kHz split flags and the View*State switches. Edits set these flags and CaseEdited, and
' then call Re_Calculate before Re_Display, so the screen shows recalculated values. When clearing
' changes how 1 kHz is split, Destroy_Current_Row and Build_Current_Row rebuild the current row
' first. Adjust_Banners reads the flags and shows or removes each "Insufficient Data" style label.
#Region " Imports "
Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Menu Items "
    ''' <summary>
    ''' Reads a left-ear baseline file of seven comma-separated thresholds into Baseline(1) to
    ''' Baseline(7). The file is checked in full before anything is written, so a bad file leaves
    ''' the existing baseline, its flags and its filename untouched.
    ''' </summary>
    Private Sub BaselineLeftContextMenuOpenAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaselineLeftContextMenuOpenAudiogram.Click
        Dim FileContentsString As String
        Dim TempParsed() As String
        Dim TempNumeric As Short
        Dim FormatOk As Boolean
        ' Evaluates to 7, one field per baseline frequency from 500 Hz to 8 kHz.
        Const NumberOfFrequencies As Short = 14 - 7
        Dim I As Short

        FormatOk = True
        ' The open routine returns nothing, so its outcome is read back through the shared FileOk
        ' and FileName fields.
        Open_Audiogram_File()

        If FileOk = True Then
            FileContentsString = GetFileContents(FileName, "")
            ' For example, "25,30,NR,40,,55,60" splits into seven strings with indexes 0 to 6. An
            ' empty field between two commas still counts as a field.
            TempParsed = FileContentsString.Split(",")

            ' The count must be exact. Six fields give an upper bound of 5, and eight give 7, and
            ' both are rejected before any value is parsed.
            If TempParsed.GetUpperBound(0) <> (NumberOfFrequencies - 1) Then FormatOk = False

            For I = 0 To NumberOfFrequencies - 1
                If FormatOk = False Then Exit For
                ' This guard only matters if the count check above is removed, because with
                ' exactly seven fields the index never passes the upper bound.
                If I > TempParsed.GetUpperBound(0) Then
                    FormatOk = False
                    Exit For
                End If
                Try
                    ' This is a trial parse for validation only. Values too large for a Short
                    ' throw OverflowException here, land in the general catch, and fail the check
                    ' unless they are one of the allowed tokens.
                    TempNumeric = Short.Parse(TempParsed(I))
                Catch ex As Exception
                    ' Only four non-numeric forms are accepted: "NR", an empty field, and either
                    ' of these with the CR/LF that ends the file attached to the last field.
                    ' Anything else, such as "abc", marks the file as malformed.
                    If TempParsed(I) <> "NR" And TempParsed(I) <> "NR" & Chr(13) & Chr(10) And TempParsed(I) <> "" And TempParsed(I) <> Chr(13) & Chr(10) Then
                        FormatOk = False
                        Exit For
                    Else : FormatOk = True
                    End If
                End Try
            Next

            If FormatOk = False Then
                MessageBox.Show(message014)
            Else
                ' All seven flags start as present. The loop below clears only the ones whose
                ' field is empty, so flags left over from a previous file cannot survive.
                BaselineLeft500DataState = True
                BaselineLeft1KDataState = True
                BaselineLeft2KDataState = True
                BaselineLeft3KDataState = True
                BaselineLeft4KDataState = True
                BaselineLeft6KDataState = True
                BaselineLeft8KDataState = True

                For I = 0 To NumberOfFrequencies - 1 'Transfers information from array into baseline'

                    Try
                        ' Left values go to slots 1 to 7, shifted up by one from the parsed index.
                        ' Only FormatException needs catching here, because overflowing values
                        ' were already rejected above.
                        Baseline(I + 1) = Short.Parse(TempParsed(I))
                    Catch ex As FormatException
                        If TempParsed(I) = "NR" Or TempParsed(I) = "NR" & Chr(13) & Chr(10) Then
                            ' A no-response entry is stored as 100 and keeps its data flag set, so
                            ' it is treated as a real value.
                            Baseline(I + 1) = 100
                        Else
                            ' An empty field is stored as 0 and its frequency flag is turned off.
                            ' The Select matches I + 1 against the slot constants, so in the
                            ' earlier example field 4 clears the flag whose constant equals 5.
                            Baseline(I + 1) = 0
                            Select Case I + 1
                                Case BaselineLeft500
                                    BaselineLeft500DataState = False
                                Case BaselineLeft1K
                                    BaselineLeft1KDataState = False
                                Case BaselineLeft2K
                                    BaselineLeft2KDataState = False
                                Case BaselineLeft3K
                                    BaselineLeft3KDataState = False
                                Case BaselineLeft4K
                                    BaselineLeft4KDataState = False
                                Case BaselineLeft6K
                                    BaselineLeft6KDataState = False
                                Case BaselineLeft8K
                                    BaselineLeft8KDataState = False
                            End Select
                        End If
                    End Try

                Next
                ' Loading a file resets the left modification flag and records the file for the
                ' tooltip. The case is marked as edited, and then values are recalculated before
                ' they are redrawn.
                LeftCurrentModificationState = False
                LeftBaselineFilename = FileName
                LeftBaselineToolTipMessage = "Left =" & LeftBaselineFilename
                CaseEdited = True
                Re_Calculate()
                Re_Display()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the left loader for the right ear, but writes Baseline(8) to Baseline(14)
    ''' and the right-ear flags. Like the left loader, it makes no changes if any field fails
    ''' validation.
    ''' </summary>
    Private Sub BaselineRightContextMenuOpenAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaselineRightContextMenuOpenAudiogram.Click
        Dim FileContentsString As String
        Dim TempParsed() As String
        Dim TempNumeric As Short
        Dim FormatOk As Boolean
        Const RightIndex As Short = 14
        Const LeftIndex As Integer = 7

        Dim I As Short

        FormatOk = True
        Open_Audiogram_File()

        If FileOk = True Then
            FileContentsString = GetFileContents(FileName, "")
            TempParsed = FileContentsString.Split(",")

            ' 14 - 7 - 1 is 6, so the right file must also hold exactly seven fields.
            If TempParsed.GetUpperBound(0) <> (RightIndex - LeftIndex - 1) Then FormatOk = False

            For I = LeftIndex To RightIndex - 1
                If FormatOk = False Then Exit For
                If I - LeftIndex > TempParsed.GetUpperBound(0) Then
                    FormatOk = False
                    Exit For
                End If
                Try
                    TempNumeric = Short.Parse(TempParsed(I - LeftIndex))
                Catch ex As Exception
                    If TempParsed(I - LeftIndex) <> "NR" And TempParsed(I - LeftIndex) <> "NR" & Chr(13) & Chr(10) And TempParsed(I - LeftIndex) <> "" And TempParsed(I - LeftIndex) <> Chr(13) & Chr(10) Then
                        FormatOk = False
                        Exit For
                    Else : FormatOk = True
                    End If
                End Try
            Next

            If FormatOk = False Then
                MessageBox.Show(message014)
            Else
                BaselineRight500DataState = True
                BaselineRight1KDataState = True
                BaselineRight2KDataState = True
                BaselineRight3KDataState = True
                BaselineRight4KDataState = True
                BaselineRight6KDataState = True
                BaselineRight8KDataState = True

                For I = LeftIndex To RightIndex - 1 'Transfers information from array into baseline'

                    Try
                        ' For example, I = 7 reads TempParsed(0) into Baseline(8), and I = 13
                        ' reads TempParsed(6) into Baseline(14). This places the right ear
                        ' directly after the left ear's slots.
                        Baseline(I + 1) = Short.Parse(TempParsed(I - LeftIndex))
                    Catch ex As FormatException
                        If TempParsed(I - LeftIndex) = "NR" Or TempParsed(I - LeftIndex) = "NR" & Chr(13) & Chr(10) Then
                            Baseline(I + 1) = 100
                        Else
                            Baseline(I + 1) = 0
                            Select Case I + 1
                                Case BaselineRight500
                                    BaselineRight500DataState = False
                                Case BaselineRight1K
                                    BaselineRight1KDataState = False
                                Case BaselineRight2K
                                    BaselineRight2KDataState = False
                                Case BaselineRight3K
                                    BaselineRight3KDataState = False
                                Case BaselineRight4K
                                    BaselineRight4KDataState = False
                                Case BaselineRight6K
                                    BaselineRight6KDataState = False
                                Case BaselineRight8K
                                    BaselineRight8KDataState = False
                            End Select
                        End If
                    End Try

                Next

                RightCurrentModificationState = False
                RightBaselineFilename = FileName
                RightBaselineToolTipMessage = "Right =" & RightBaselineFilename
                CaseEdited = True
                Re_Calculate()
                Re_Display()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the age and gender form without blocking. The main form is disabled first so nothing
    ''' else can be edited while the form is open.
    ''' </summary>
    Private Sub Patient_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Nothing in this routine enables the form again. Control comes back through the Closing
        ' handler attached below.
        Me.Enabled = False
        Dim AgeGender As New AgeGenderForm
        AddHandler AgeGender.Closing, AddressOf AgeGenderForm_Closing
        ' As an owned form, the dialog stays above the main form and is minimized with it.
        AddOwnedForm(AgeGender)

        AgeGender.Show()

    End Sub ' Displays Gender/Age selection form

    ''' <summary>
    ''' Saves a picture of the form's client area as it currently appears on screen. The image
    ''' format follows the chosen filter entry.
    ''' </summary>
    Private Sub Menu_File_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_Export.Click
        Dim SourceRectangle As Rectangle = Me.ClientRectangle ' Gets dimensions of a region, in the form's own coordinates
        Dim DestinationRectangle As Rectangle = Me.RectangleToScreen(SourceRectangle) ' sets a destination rectangle with right coordinates in relation to the screen
        Dim SourceImage As Bitmap = GetScreen(DestinationRectangle.X, DestinationRectangle.Y, DestinationRectangle.Width, DestinationRectangle.Height) ' creates the bitmap
        Dim SaveFileDialog1 As New SaveFileDialog
        Dim MyFileStream As FileStream

        'Open filter to choose type of image file
        With SaveFileDialog1
            ' Filter entries are numbered from 1 in this order: JPEG, BMP, GIF, TIFF, PNG. The
            ' Select below relies on that order.
            .Filter = "JPEG (*.JPG;*.JPEG;*.JPE;*.JFIF)|*.JPG|Bitmap (*.bmp;*.dib)|*.bmp|GIF (*.GIF)|*.gif|TIFF (*.TIF; *.TIFF)|*.tif|PNG (*.PNG)|*.png"
            .Title = TitleString & " - Export as Image..."
            .ShowDialog()
        End With

        ' The dialog's result is not checked. A cancelled dialog leaves FileName empty, so nothing
        ' is written.
        If SaveFileDialog1.FileName <> "" Then 'If you have chosen a path to save the image in, then write the file.
            MyFileStream = SaveFileDialog1.OpenFile
            ' The format comes from the selected filter entry, not from the extension typed in the
            ' name. For example, choosing entry 5 writes PNG data even if the name ends in .jpg.
            Select Case SaveFileDialog1.FilterIndex
                Case 1
                    SourceImage.Save(MyFileStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case 2
                    SourceImage.Save(MyFileStream, System.Drawing.Imaging.ImageFormat.Bmp)
                Case 3
                    SourceImage.Save(MyFileStream, System.Drawing.Imaging.ImageFormat.Gif)
                Case 4
                    SourceImage.Save(MyFileStream, System.Drawing.Imaging.ImageFormat.Tiff)
                Case 5
                    SourceImage.Save(MyFileStream, System.Drawing.Imaging.ImageFormat.Png)
            End Select
            MyFileStream.Close()
        End If
        ' The captured bitmap is released whether or not anything was saved.
        SourceImage.Dispose()
    End Sub

    ''' <summary>
    ''' Copies a screen rectangle, given in screen coordinates, into a managed Bitmap through GDI. A
    ''' screen device context is copied into a compatible memory bitmap, which is then wrapped as a
    ''' Bitmap. Each handle is released in the reverse order of creation, and each step runs only if
    ''' the one before it returned a nonzero handle.
    ''' </summary>
    Private Function GetScreen(ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer) As Bitmap

        Dim hSrcDC As Integer
        Dim hMemDC As Integer
        Dim hMemBmp As Integer
        Dim hPreBmp As Integer
        Dim dimBitmap As System.Drawing.Bitmap
        Dim hPtr As System.IntPtr

        ' Create a device context for the screen
        hSrcDC = CreateDC("DISPLAY", "", "", "")

        ' Make sure nothing went wrong
        If hSrcDC Then

            ' Create a memory device context for the copy
            hMemDC = CreateCompatibleDC(hSrcDC)

            ' Make sure nothing went wrong
            If hMemDC Then

                ' Create a compatible bitmap
                hMemBmp = CreateCompatibleBitmap(hSrcDC, Width, Height)

                ' Make sure nothing went wrong
                If hMemBmp Then

                    ' Select the memory bitmap into the memory device context 
                    ' Save the pre-copy to bitmap for later clean up
                    hPreBmp = SelectObject(hMemDC, hMemBmp)

                    ' Copy form image to the bitmap
                    BitBlt(hMemDC, 0, 0, Width, Height, hSrcDC, X, Y, SRCCOPY)

                    ' Restore the bitmap and cleanup
                    hPtr = New IntPtr(hMemBmp)
                    ' FromHbitmap makes a separate managed copy of the pixels, so the GDI bitmap
                    ' can be deleted afterwards.
                    dimBitmap = Image.FromHbitmap(hPtr)
                    ' The original bitmap is selected back into the memory context, which hands
                    ' back the capture bitmap so it can be deleted. A bitmap still selected into a
                    ' device context cannot be deleted, so this order is required.
                    Call DeleteObject(SelectObject(hMemDC, hPreBmp))

                End If

                ' The memory context is deleted only after its bitmap has been swapped out and
                ' freed.
                DeleteDC(hMemDC)
            End If

            DeleteDC(hSrcDC)
        End If

        ' The caller owns the returned Bitmap and must dispose of it, as the export routine does.
        Return dimBitmap

    End Function
#End Region

#Region " Procedures "
    ''' <summary>
    ''' Clears the current left-ear value under the right-clicked cell, then rebuilds the current
    ''' row. Clearing part of 1 kHz can change how many cells that row holds.
    ''' </summary>
    Private Sub CurrentLeftContextMenuClearFrequency_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentLeftContextMenuClearFrequency.Click
        CurrentLeftContextMenu.SourceControl.Text = "" 'kills display of target data

        ' GetIndex turns the clicked label into the index that Clear_Frequency switches on.
        Clear_Frequency(GetIndex(CurrentLeftContextMenu.SourceControl))

        Re_Calculate()

        ' The row is destroyed and rebuilt at the same place, two cell heights below the table
        ' top, so the labels match the new split state.
        Destroy_Current_Row()
        BottomRow = Table.Top + (2 * CellHeight)
        Build_Current_Row(Table.Left, BottomRow)
        Re_Display()
    End Sub

    ''' <summary>
    ''' Does the same as the left version, using the right-ear context menu.
    ''' </summary>
    Private Sub CurrentRightContextMenuClearFrequency_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentRightContextMenuClearFrequency.Click
        CurrentRightContextMenu.SourceControl.Text = "" 'kills display of target data
        Clear_Frequency(GetIndex(CurrentRightContextMenu.SourceControl))

        Re_Calculate()

        Destroy_Current_Row()
        BottomRow = Table.Top + (2 * CellHeight)
        Build_Current_Row(Table.Left, BottomRow)
        Re_Display()
    End Sub

    Private Sub CurrentLeftContextMenuClearAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentLeftContextMenuClearAudiogram.Click
        ' The rebuilt row splits 1 kHz again, so the old cell index would point at another frequency.
        CurrentCell = 0
        Clear_Left_Audiogram()
    End Sub

    ''' <summary>
    ''' Clears every current left-ear cell and returns 1 kHz to its split layout. It then rebuilds
    ''' the row, resets the filename and tooltip, and recalculates.
    ''' </summary>
    Private Sub Clear_Left_Audiogram()
        Dim I As Short

        For I = CurrentLeft500 To CurrentLeft8K
            CurrentLabel(I).Text = "" 'kills display of target data
            ' 1 kHz is reset directly instead of through Clear_Frequency. This clears all three of
            ' its flags whatever their previous combination, and avoids the extra redraw that
            ' ClearSplitLeft performs.
            If I = CurrentLeft1K Then
                CurrentLeft1KDataState = False
                CurrentLeft1KDataSplitLeftState = False
                CurrentLeft1KDataSplitRightState = False
                SplitLeft = True
            Else
                Clear_Frequency(I)
            End If
        Next I

        ' The row is rebuilt after the loop because SplitLeft is now True, which can change the
        ' cell layout.
        Destroy_Current_Row()
        BottomRow = Table.Top + (2 * CellHeight)
        Build_Current_Row(Table.Left, BottomRow)

        'Change modification state
        LeftCurrentModificationState = False

        'Reset Tool Tips
        LeftCurrentToolTipMessage = "Left ="
        LeftCurrentFilename = ""
        ' The tooltip always joins both ears' messages with a line break, so clearing one side
        ' keeps the other side's text.
        ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & Chr(10) & RightCurrentToolTipMessage)

        ' Recalc
        Re_Calculate()
        ' Clear_Tally runs between the recalculation and the final redraw.
        Clear_Tally()
        Re_Display()
    End Sub

    Private Sub CurrentRightContextMenuClearAudiogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentRightContextMenuClearAudiogram.Click
        ' The rebuilt row splits 1 kHz again, so the old cell index would point at another frequency.
        CurrentCell = 0
        Clear_Right_Audiogram()
    End Sub

    ''' <summary>
    ''' Mirrors Clear_Left_Audiogram for the right ear, using the right-ear flags, filename and
    ''' SplitRight.
    ''' </summary>
    Private Sub Clear_Right_Audiogram()
        Dim I As Short

        For I = CurrentRight500 To CurrentRight8K
            CurrentLabel(I).Text = "" 'kills display of target data
            If I = CurrentRight1K Then 'handle case of 1kHz expansions
                CurrentRight1KDataState = False
                CurrentRight1KDataSplitLeftState = False
                CurrentRight1KDataSplitRightState = False
                SplitRight = True
            Else
                Clear_Frequency(I)
            End If
        Next I

        Destroy_Current_Row()
        BottomRow = Table.Top + (2 * CellHeight)
        Build_Current_Row(Table.Left, BottomRow)

        'Change modification state
        RightCurrentModificationState = False

        'Reset Tool Tips
        RightCurrentToolTipMessage = "Right ="
        RightCurrentFilename = ""
        ToolTip2.SetToolTip(CurrentButton, LeftCurrentToolTipMessage & Chr(10) & RightCurrentToolTipMessage)

        ' Recalc
        Re_Calculate()
        Clear_Tally()
        Re_Display()
    End Sub

    ''' <summary>
    ''' Turns off the data flag for one current-audiogram label index and marks the case as edited.
    ''' Each frequency has its own flag, except 1 kHz.
    ''' </summary>
    Private Sub Clear_Frequency(ByVal index As Short)
        Select Case index

            Case CurrentLeft500
                CurrentLeft500DataState = False

            ' All three 1 kHz indexes of an ear, meaning the whole cell and both split halves, go
            ' through the same split-clearing routine. Clearing any of them applies the same state
            ' rules.
            Case CurrentLeft1KSplitLeft
                ClearSplitLeft()

            Case CurrentLeft1KSplitRight
                ClearSplitLeft()

            Case CurrentLeft1K
                ClearSplitLeft()

            Case CurrentLeft2K
                CurrentLeft2KDataState = False

            Case CurrentLeft3K
                CurrentLeft3KDataState = False

            Case CurrentLeft4K
                CurrentLeft4KDataState = False

            Case CurrentLeft6K
                CurrentLeft6KDataState = False

            Case CurrentLeft8K
                CurrentLeft8KDataState = False


            Case CurrentRight500
                CurrentRight500DataState = False

            Case CurrentRight1KSplitLeft
                ClearSplitRight()

            Case CurrentRight1KSplitRight
                ClearSplitRight()

            Case CurrentRight1K
                ClearSplitRight()

            Case CurrentRight2K
                CurrentRight2KDataState = False

            Case CurrentRight3K
                CurrentRight3KDataState = False

            Case CurrentRight4K
                CurrentRight4KDataState = False

            Case CurrentRight6K
                CurrentRight6KDataState = False

            Case CurrentRight8K
                CurrentRight8KDataState = False

        End Select
        ' This line runs even when the index matches no case, so the case is marked as edited with
        ' no data change.
        CaseEdited = True
    End Sub

    ''' <summary>
    ''' Resets the left 1 kHz flags and leaves SplitLeft set to True. The three checks run in order
    ''' on the same flags, so a block that clears the flags stops the later ones from matching.
    ''' </summary>
    Private Sub ClearSplitLeft()
        'ClearSplitLeft() should '1. WORK   2. Delete old expansion   3. Keep track of states, including savefile'

        If SplitLeft = True Then ' if the original is split
            ' Only the right half holds data. All three flags are cleared, so the checks below
            ' find nothing left to clear.
            If CurrentLeft1KDataSplitRightState = True And CurrentLeft1KDataSplitLeftState = False Then
                'Original expands right?   Clear original, expansion, and mouse irrespective of target'
                CurrentLeft1KDataSplitLeftState = False
                CurrentLeft1KDataSplitRightState = False
                CurrentLeft1KDataState = False
            End If
            ' Both halves hold data. Only the left half's flag and the combined flag are cleared,
            ' and the right half's flag stays set.
            If CurrentLeft1KDataSplitLeftState = True And CurrentLeft1KDataSplitRightState = True Then
                CurrentLeft1KDataSplitLeftState = False
                CurrentLeft1KDataSplitRightState = True
                CurrentLeft1KDataState = False
            End If
            ' Any remaining combined value is cleared together with both halves.
            If CurrentLeft1KDataState = True Then
                CurrentLeft1KDataSplitLeftState = False
                CurrentLeft1KDataSplitRightState = False
                CurrentLeft1KDataState = False
            End If
            ' Both branches end with SplitLeft set to True, so after any clear the 1 kHz cell is
            ' treated as split.
            SplitLeft = True

        Else ' if the original is NOT split
            If CurrentLeft1KDataState = True Then
                CurrentLeft1KDataSplitLeftState = False
                CurrentLeft1KDataSplitRightState = False
                CurrentLeft1KDataState = False
            End If
            SplitLeft = True
        End If

        ' Redraws immediately. Callers that also recalculate will redraw again afterwards.
        Re_Display()
    End Sub

    ''' <summary>
    ''' Mirrors ClearSplitLeft for the right-ear 1 kHz flags and SplitRight.
    ''' </summary>
    Private Sub ClearSplitRight()

        'ClearSplitRight() should '1. WORK   2. Delete old expansion   3. Keep track of states, including savefile'
        If SplitRight = True Then ' if the original is split
            If CurrentRight1KDataSplitRightState = True And CurrentRight1KDataSplitLeftState = False Then
                'Original expands right?   Clear original, expansion, and mouse irrespective of target'
                CurrentRight1KDataSplitLeftState = False
                CurrentRight1KDataSplitRightState = False
                CurrentRight1KDataState = False
            End If
            If CurrentRight1KDataSplitLeftState = True And CurrentRight1KDataSplitRightState = True Then
                CurrentRight1KDataSplitLeftState = False
                CurrentRight1KDataSplitRightState = True
                CurrentRight1KDataState = False
            End If
            If CurrentRight1KDataState = True Then
                CurrentRight1KDataSplitLeftState = False
                CurrentRight1KDataSplitRightState = False
                CurrentRight1KDataState = False
            End If
            SplitRight = True

        Else ' if the original is NOT split

            If CurrentRight1KDataState = True Then
                CurrentRight1KDataSplitLeftState = False
                CurrentRight1KDataSplitRightState = False
                CurrentRight1KDataState = False
            End If
            SplitRight = True

        End If

        Re_Display()

    End Sub

    ''' <summary>
    ''' Selects the cell under the menu as it opens, so the cell the menu acts on is the one shown
    ''' as selected.
    ''' </summary>
    Private Sub CurrentLeftContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentLeftContextMenu.Popup
        Select_Current(GetIndex(CurrentLeftContextMenu.SourceControl))
    End Sub

    Private Sub CurrentRightContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentRightContextMenu.Popup
        Select_Current(GetIndex(CurrentRightContextMenu.SourceControl))

    End Sub

    ''' <summary>
    ''' Shows or removes each overlay label that covers a result area. A banner is built when the
    ''' data it covers cannot be shown, and disposed when the data is available or its view is
    ''' switched off. Disposing a control also removes it from the form's Controls.
    ''' </summary>
    Private Sub Adjust_Banners()
        If ViewAgeCorrectionValuesState = True Then
            ' Age correction values need a selected gender and age. Once one is selected, the
            ' banners are removed. Until then, they are rebuilt on every call.
            If GenderAgeSelected = True Then
                'dispose of everthing before rebuilding
                If Not LeftCurrentACVBanner Is Nothing Then LeftCurrentACVBanner.Dispose()
                If Not RightCurrentACVBanner Is Nothing Then RightCurrentACVBanner.Dispose()

                ' The baseline age-correction banners are only touched while the baseline view is
                ' on. When it is off, this branch leaves them as they are.
                If ViewBaselineState = True Then
                    If Not LeftBaselineACVBanner Is Nothing Then LeftBaselineACVBanner.Dispose()
                    If Not RightBaselineACVBanner Is Nothing Then RightBaselineACVBanner.Dispose()
                End If
            Else
                Build_LeftCurrentACVBanner()
                Build_RightCurrentACVBanner()

                If ViewBaselineState = True Then
                    Build_LeftBaselineACVBanner()
                    Build_RightBaselineACVBanner()
                End If
            End If
        Else

            If Not LeftCurrentACVBanner Is Nothing Then LeftCurrentACVBanner.Dispose()
            If Not RightCurrentACVBanner Is Nothing Then RightCurrentACVBanner.Dispose()
            If Not LeftBaselineACVBanner Is Nothing Then LeftBaselineACVBanner.Dispose()
            If Not RightBaselineACVBanner Is Nothing Then RightBaselineACVBanner.Dispose()
        End If

        If ViewShiftState = True Then
            ' The shift area is uncovered only when the baseline has all of 2, 3 and 4 kHz and the
            ' current audiogram has at least one of them. For example, a full baseline with only a
            ' current 3 kHz removes the banner, while a baseline missing 4 kHz keeps it.
            If BaselineLeft2KDataState = True And BaselineLeft3KDataState = True And BaselineLeft4KDataState = True And (CurrentLeft2KDataState = True Or CurrentLeft3KDataState = True Or CurrentLeft4KDataState = True) Then
                If Not LeftShiftBanner Is Nothing Then LeftShiftBanner.Dispose()
            Else
                Build_LeftShiftBanner()
            End If

            If BaselineRight2KDataState = True And BaselineRight3KDataState = True And BaselineRight4KDataState = True And (CurrentRight2KDataState = True Or CurrentRight3KDataState = True Or CurrentRight4KDataState = True) Then
                If Not RightShiftBanner Is Nothing Then RightShiftBanner.Dispose()
            Else
                Build_RightShiftBanner()
            End If
        Else
            If Not LeftShiftBanner Is Nothing Then LeftShiftBanner.Dispose()
            If Not RightShiftBanner Is Nothing Then RightShiftBanner.Dispose()
        End If

        If ViewSTSState = True Then
            ' The STS area needs all three shift values on that ear before its banner is removed.
            If ShiftLeft2KDataState = True And ShiftLeft3KDataState = True And ShiftLeft4KDataState = True Then
                If Not LeftSTSBanner Is Nothing Then LeftSTSBanner.Dispose()
            Else
                Build_LeftSTSBanner()
            End If

            If ShiftRight2KDataState = True And ShiftRight3KDataState = True And ShiftRight4KDataState = True Then
                If Not RightSTSBanner Is Nothing Then RightSTSBanner.Dispose()
            Else
                Build_RightSTSBanner()
            End If
        Else
            If Not LeftSTSBanner Is Nothing Then LeftSTSBanner.Dispose()
            If Not RightSTSBanner Is Nothing Then RightSTSBanner.Dispose()
        End If

        If ViewAgeCorrectedState = True Then
            If GenderAgeSelected = True Then

                ' With gender and age known, a single shift value at 2, 3 or 4 kHz is enough to
                ' uncover the age-corrected area. Without gender and age, both banners are always
                ' built.
                If ShiftLeft2KDataState = True Or ShiftLeft3KDataState = True Or ShiftLeft4KDataState = True Then
                    If Not LeftAgeCorrectedBanner Is Nothing Then LeftAgeCorrectedBanner.Dispose()
                Else
                    Build_LeftAgeCorrectedBanner()
                End If

                If ShiftRight2KDataState = True Or ShiftRight3KDataState = True Or ShiftRight4KDataState = True Then
                    If Not RightAgeCorrectedBanner Is Nothing Then RightAgeCorrectedBanner.Dispose()
                Else
                    Build_RightAgeCorrectedBanner()
                End If
            Else
                Build_LeftAgeCorrectedBanner()
                Build_RightAgeCorrectedBanner()
            End If
        Else
            If Not LeftAgeCorrectedBanner Is Nothing Then LeftAgeCorrectedBanner.Dispose()
            If Not RightAgeCorrectedBanner Is Nothing Then RightAgeCorrectedBanner.Dispose()
        End If

        If ViewAverageHLState = True Then
            ' The average hearing level needs all three current values at 2, 3 and 4 kHz.
            If CurrentLeft2KDataState = True And CurrentLeft3KDataState = True And CurrentLeft4KDataState = True Then
                If Not LeftAverageHLBanner Is Nothing Then LeftAverageHLBanner.Dispose()
            Else
                Build_LeftAverageHLBanner()
            End If

            If CurrentRight2KDataState = True And CurrentRight3KDataState = True And CurrentRight4KDataState = True Then
                If Not RightAverageHLBanner Is Nothing Then RightAverageHLBanner.Dispose()
            Else
                Build_RightAverageHLBanner()
            End If
        Else
            If Not LeftAverageHLBanner Is Nothing Then LeftAverageHLBanner.Dispose()
            If Not RightAverageHLBanner Is Nothing Then RightAverageHLBanner.Dispose()
        End If

        If ViewAgeCorrectedSTSState = True Then
            ' Age-corrected STS depends on a single flag per ear.
            If AgeCorrectedSTSLeftDataState = True Then
                If Not LeftAgeCorrectedSTSBanner Is Nothing Then LeftAgeCorrectedSTSBanner.Dispose()
            Else
                Build_LeftAgeCorrectedSTSBanner()
            End If

            If AgeCorrectedSTSRightDataState = True Then
                If Not RightAgeCorrectedSTSBanner Is Nothing Then RightAgeCorrectedSTSBanner.Dispose()
            Else
                Build_RightAgeCorrectedSTSBanner()
            End If
        Else
            If Not LeftAgeCorrectedSTSBanner Is Nothing Then LeftAgeCorrectedSTSBanner.Dispose()
            If Not RightAgeCorrectedSTSBanner Is Nothing Then RightAgeCorrectedSTSBanner.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Builds the left banner over the shift row, sized to span exactly the left half of the shift
    ''' columns.
    ''' </summary>
    Private Sub Build_LeftShiftBanner()
        Dim F As Short
        Dim TotalWidth As Integer = 0

        ' Any earlier banner is disposed first, so repeated calls leave only one label in this
        ' slot.
        If Not LeftShiftBanner Is Nothing Then LeftShiftBanner.Dispose()
        ' The left half covers columns 1 to ShiftColumns / 2. For example, with 10 columns the
        ' widths of labels 1 to 5 are added together.
        For F = 1 To ShiftColumns / 2
            TotalWidth = TotalWidth + ShiftLabel(F).Width
        Next F
        LeftShiftBanner = New Label
        ' The label is added to the form's controls and brought to the front so it draws over the
        ' data labels it hides.
        Me.Controls.Add(LeftShiftBanner)
        With LeftShiftBanner
            .Location = New Point(ShiftLabel(1).Left, ShiftLabel(1).Top)
            .Height = CellHeight
            .Width = TotalWidth
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Select a Baseline to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Builds the right-half shift banner. It uses the same process as the left one, with columns
    ''' from ShiftColumns / 2 + 1 to the end.
    ''' </summary>
    Private Sub Build_RightShiftBanner()
        Dim F As Short
        Dim TotalWidth As Integer = 0

        If Not RightShiftBanner Is Nothing Then RightShiftBanner.Dispose()
        For F = (ShiftColumns / 2) + 1 To ShiftColumns
            TotalWidth = TotalWidth + ShiftLabel(F).Width
        Next F

        RightShiftBanner = New Label
        Me.Controls.Add(RightShiftBanner)
        With RightShiftBanner
            ' The horizontal position comes from label 6 and the vertical position from label 1,
            ' which keeps the banner on the same row as the left banner.
            .Location = New Point(ShiftLabel(6).Left, ShiftLabel(1).Top)
            .Height = CellHeight
            .Width = TotalWidth
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Select a Baseline to reveal data."
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Builds the left STS banner the same way as the shift banner, over the first half of the STS
    ''' columns and with "Insufficient Data" as its text.
    ''' </summary>
    Private Sub Build_LeftSTSBanner()
        Dim F As Short
        Dim TotalWidth As Integer = 0

        If Not LeftSTSBanner Is Nothing Then LeftSTSBanner.Dispose()
        For F = 1 To STSColumns / 2
            TotalWidth = TotalWidth + STSLabel(F).Width
        Next F
        LeftSTSBanner = New Label
        Me.Controls.Add(LeftSTSBanner)
        With LeftSTSBanner
            .Location = New Point(STSLabel(1).Left, STSLabel(1).Top)
            .Height = CellHeight
            .Width = TotalWidth
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Builds the right STS banner over columns STSColumns / 2 + 1 to STSColumns. It is placed at
    ''' label 4's left edge, on the row of label 1.
    ''' </summary>
    Private Sub Build_RightSTSBanner()
        Dim F As Short
        Dim TotalWidth As Integer = 0

        If Not RightSTSBanner Is Nothing Then RightSTSBanner.Dispose()
        For F = (STSColumns / 2) + 1 To STSColumns
            TotalWidth = TotalWidth + STSLabel(F).Width
        Next F

        RightSTSBanner = New Label
        Me.Controls.Add(RightSTSBanner)
        With RightSTSBanner
            .Location = New Point(STSLabel(4).Left, STSLabel(1).Top)
            .Height = CellHeight
            .Width = TotalWidth
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Font = DataCellFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Insufficient Data"
            .Visible = True
            .BringToFront()
        End With
    End Sub

#End Region

End Class
