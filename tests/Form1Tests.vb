''' <summary>The program's jobs, taken through Form1 as a user takes them.</summary>
Public Class Form1Tests

    ' Five separate colonies of 149 pixels and one merged pair of 275 pixels.
    Private Shared ReadOnly PlateFile As String = SavePlate(Plate(300, 240, {60, 60, 7}, {120, 60, 7}, {180, 60, 7}, {60, 150, 7}, {180, 150, 7}, {115, 150, 7}, {125, 152, 7}))

    ''' <summary>
    ''' The form is counted from a cleared registry: it loads PlateFile, marks 1,1 to 298,238,
    ''' colour-selects with Button2, then counts with Button1. The caller disposes the form.
    ''' </summary>
    Private Shared Function Counted() As Form1
        ClearSettings()
        Dim form As Form1 = Start()
        LoadAndMark(form, PlateFile, 1, 1, 298, 238)
        Click(form.Button2)
        Click(form.Button1)
        Return form
    End Function

    <Fact>
    Public Sub StartShowsTheStatusTheFallbacksAndTheGridHeaders()
        ' Clearing the registry first makes the form show its fallback settings and size.
        ClearSettings()
        Using form As Form1 = Start()
            Assert.Equal("Click LOAD button and select your image.", StatusText(form, 0))
            Assert.Equal({"15", "200", "10", "1.8", "5", "1.6"}, {form.TextBox5.Text, form.maxText.Text, form.minText.Text, form.TextBox9.Text, form.TextBox4.Text, form.TextBox6.Text})
            Assert.Equal(New Size(800, 580), form.Size)
            ' GridRows joins the header cells with commas, so the two coordinate headers carry a
            ' leading space.
            Assert.Equal("No., x-co., y-co.,area", GridRows(form)(0))
        End Using
    End Sub

    <Fact>
    Public Sub LoadShowsThePictureAtFullSizeAndRefusesAFileThatIsNoImage()
        Using form As Form1 = Start()
            ' Answer types PlateFile into the open dialog that Button3 shows and presses Open.
            Answer(form, Sub() Click(form.Button3), PlateFile)
            Assert.Equal(New Size(300, 240), form.Picture1.Size)
            Assert.Equal("Selct recognized area and color.", StatusText(form, 0))
            ' Before any colour selection, the colony's centre is painted in its own red.
            Assert.Equal(ColonyRed.ToArgb(), Shown(form).GetPixel(60, 60).ToArgb())

            Dim notAnImage As String = NewFile()
            IO.File.WriteAllText(notAnImage, "no picture here")
            Assert.Equal("This file is unsupported.", Answer(form, Sub() Click(form.Button3), notAnImage))
            ' Answer returns the message box text; the failed load keeps the earlier picture's
            ' size.
            Assert.Equal(New Size(300, 240), form.Picture1.Size)
        End Using
    End Sub

    <Fact>
    Public Sub MarkingTheAreaShowsTheCoordinatesAndBoundsTheColorSelection()
        Using form As Form1 = Start()
            Answer(form, Sub() Click(form.Button3), PlateFile)
            Mouse(form.Picture1, "MouseDown", MouseButtons.Left, 40, 40)
            Mouse(form.Picture1, "MouseMove", MouseButtons.Left, 140, 80)
            ' During the drag, status panel 1 shows the pointer's position.
            Assert.Equal("140,80", StatusText(form, 1))
            Mouse(form.Picture1, "MouseUp", MouseButtons.Left, 140, 80)
            SetRedBounds(form)
            Click(form.Button2)

            Dim bmp As Bitmap = Shown(form)
            ' The marked area, 40..140 by 40..80, takes in the colonies at 60,60 and 120,60 but
            ' not the one at 180,60, which keeps its red.
            Assert.Equal(Color.DarkCyan.ToArgb(), bmp.GetPixel(60, 60).ToArgb())
            Assert.Equal(Color.DarkCyan.ToArgb(), bmp.GetPixel(120, 60).ToArgb())
            Assert.Equal(ColonyRed.ToArgb(), bmp.GetPixel(180, 60).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ReleasingTheSwatchSetsTheBoundsToTheColourPlusOrMinusTheTolerance()
        Using form As Form1 = Start()
            form.Panel1.BackColor = Color.FromArgb(250, 128, 5)
            form.TextBox5.Text = "15"
            ' A right-button release leaves Label9 empty.
            Mouse(form.Panel1, "MouseUp", MouseButtons.Right, 0, 0)
            Assert.Equal("", form.Label9.Text)

            Mouse(form.Panel1, "MouseUp", MouseButtons.Left, 0, 0)
            Assert.Equal("250,128,5", form.Label9.Text)
            ' With tolerance 15, the colour 250,128,5 gives 265, 235, 143, 113, 20 and -10; these
            ' are held to 0..255, so 265 becomes 255 and -10 becomes 0.
            Assert.Equal({"255", "235", "143", "113", "20", "0"}, {form.Red1.Text, form.Red2.Text, form.Green1.Text, form.Green2.Text, form.Blue1.Text, form.Blue2.Text})
        End Using
    End Sub

    <Fact>
    Public Sub ColorSelectionTurnsThePixelsInsideTheBoundsDarkCyan()
        Using form As Form1 = Start()
            LoadAndMark(form, PlateFile, 1, 1, 298, 238)
            Click(form.Button2)
            Dim bmp As Bitmap = Shown(form)
            ' A colony pixel inside the marked area turns DarkCyan, while the white background
            ' stays white.
            Assert.Equal(Color.DarkCyan.ToArgb(), bmp.GetPixel(180, 150).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(150, 100).ToArgb())

            ' An area dragged from the picture's corner.
            Drag(form, 0, 0, 298, 238)
            Click(form.Button2)
            Assert.Equal(Color.DarkCyan.ToArgb(), Shown(form).GetPixel(180, 150).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CountListsTheSingleColoniesEstimatesTheDenseOnesAndDrawsEachEllipse()
        Using form As Form1 = Counted()
            ' The merged 275-pixel pair holds one whole colony of the mean 149 pixels (275/149 ≈
            ' 1.85), which is added to the five singles for 6.
            Assert.Equal({"5", "1", "6"}, {form.TextBox3.Text, form.TextBox1.Text, form.TextBox2.Text})
            ' Centroids count from 1, one above the pixel.
            Dim colonies As List(Of String) = GridRows(form).Skip(1).ToList()
            ' The rows come column by column, by x and then y, not in the order the discs were
            ' drawn; each single disc covers 149 pixels.
            Assert.Equal({"1,61,61,149", "2,61,151,149", "3,121,61,149", "4,181,61,149", "5,181,151,149"}, colonies)

            ' Each kept colony gets its ellipse, whose red axes cross at its centre.
            Dim bmp As Bitmap = Shown(form)
            For Each colony As String In colonies
                Dim cells As String() = colony.Split(","c)
                ' Cells 1 and 2 are the x and y columns.
                Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(CInt(cells(1)), CInt(cells(2))).ToArgb())
            Next
            ' The merged pair gets no ellipse, so its selected pixel at 115,150 stays DarkCyan.
            Assert.Equal(Color.DarkCyan.ToArgb(), bmp.GetPixel(115, 150).ToArgb())
        End Using

        ' A colony at the top edge, whose fitted long axis reaches above the picture.
        Dim topPlate As Bitmap = Plate(300, 240, {60, 120, 7})
        ' The block covers x 144..154 and y 0..11, 132 pixels touching the top edge.
        Fill(topPlate, ColonyRed, Function(x, y) x >= 144 AndAlso x <= 154 AndAlso y <= 11)
        Using form As Form1 = Start()
            LoadAndMark(form, SavePlate(topPlate), 0, 0, 299, 239)
            Click(form.Button2)
            Click(form.Button1)
            ' Both the disc at 60,120 and the edge block count as single colonies.
            Assert.Equal("2", form.TextBox3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CountWithNothingSelectedSaysNoColoniesWereFound()
        Using form As Form1 = Start()
            LoadAndMark(form, PlateFile, 1, 1, 298, 238)
            ' A lower red bound of 240 above the upper 230 leaves no colour strictly between them,
            ' so nothing is selected.
            form.Red2.Text = "240"
            Click(form.Button2)
            Assert.Equal("No clonies were found.", Answer(form, Sub() Click(form.Button1)))
            Assert.Equal("", form.TextBox3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomRescalesThePictureAndTheMarking()
        Using form As Form1 = Start()
            Answer(form, Sub() Click(form.Button3), PlateFile)
            Dim menuShown As Boolean
            ' Showing ContextMenu2 raises Popup; the handler records it and queues the non-public
            ' Hide, so the menu is closed from the form's thread after the right click.
            AddHandler form.ContextMenu2.Popup, Sub()
                                                    menuShown = True
                                                    Later(form, Sub() GetType(ContextMenu).GetMethod("Hide", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.ContextMenu2, Nothing))
                                                End Sub
            Mouse(form.Picture1, "MouseDown", MouseButtons.Right, 10, 10)
            Assert.True(menuShown)

            ' MenuItem13 doubles the picture, MenuItem16 halves it and MenuItem11 restores it, as
            ' the sizes show.
            form.MenuItem13.PerformClick()
            Assert.Equal(New Size(600, 480), form.Picture1.Size)
            ' At 200% a drag over 80..160 marks 40..80 of the image, around the first colony only.
            Drag(form, 80, 80, 160, 160)
            SetRedBounds(form)
            Click(form.Button2)
            Dim bmp As Bitmap = Shown(form)
            ' At 200% the shown pixel 120,120 is image pixel 60,60, the first colony; 240,120 is
            ' image pixel 120,60, outside the marked 40..80, so it keeps its red.
            Assert.Equal(Color.DarkCyan.ToArgb(), bmp.GetPixel(120, 120).ToArgb())
            Assert.Equal(ColonyRed.ToArgb(), bmp.GetPixel(240, 120).ToArgb())

            form.MenuItem16.PerformClick()
            Assert.Equal(New Size(150, 120), form.Picture1.Size)
            form.MenuItem11.PerformClick()
            Assert.Equal(New Size(300, 240), form.Picture1.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsWrittenOnCloseAreReadOnTheNextStart()
        ClearSettings()
        Dim form As Form1 = Start()
        ' These values differ from every fallback, so reading them back shows they were saved.
        form.TextBox5.Text = "22" : form.maxText.Text = "300" : form.minText.Text = "12"
        form.TextBox9.Text = "2.5" : form.TextBox4.Text = "7" : form.TextBox6.Text = "1.4"
        form.SetBounds(120, 1200, 900, 640)
        ' Closing the form writes the settings that the next Start reads.
        form.Close()

        Using again As Form1 = Start()
            Assert.Equal({"22", "300", "12", "2.5", "7", "1.4"}, {again.TextBox5.Text, again.maxText.Text, again.minText.Text, again.TextBox9.Text, again.TextBox4.Text, again.TextBox6.Text})
            ' A top beyond 1000 reads back as 0.
            Assert.Equal(New Rectangle(120, 0, 900, 640), again.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageMode2ShowsJapanese()
        Dim ini As String = IO.Path.Combine(Application.StartupPath, "language.ini")
        ' The existing language.ini is kept, or noted as absent, so the Finally block can restore
        ' or delete it.
        Dim before As String = If(IO.File.Exists(ini), IO.File.ReadAllText(ini), Nothing)
        IO.File.WriteAllText(ini, "Language" & vbCrLf & "2" & vbCrLf)
        Try
            Using form As Form1 = Start()
                Assert.Equal("画像を読み込んでください。", StatusText(form, 0))
                Assert.Equal({"単独コロニー数", "読み込み", "カウント"}, {form.Label1.Text, form.Button3.Text, form.Button1.Text})
            End Using
        Finally
            If before Is Nothing Then IO.File.Delete(ini) Else IO.File.WriteAllText(ini, before)
        End Try
    End Sub

    <Fact>
    Public Sub ExcelOutputWritesTheGridToAFileInTheProgramFolder()
        ' The .xls files already present are listed, so the new one is found by difference.
        Dim before As String() = IO.Directory.GetFiles(Application.StartupPath, "*.xls")
        ' An Excel that the user has open keeps running.
        Dim usersExcel As String = IO.Path.Combine(IO.Path.GetDirectoryName(NewFile()), "excel")
        IO.File.Copy("/bin/sleep", usersExcel, True)
        Using running As Diagnostics.Process = Diagnostics.Process.Start(usersExcel, "60")
            Using form As Form1 = Counted()
                Assert.Equal("excel file was created.", Answer(form, Sub() Click(form.Button4)))
            End Using
            ' The process is still running, so the Excel output did not terminate it.
            Assert.False(running.HasExited)
            running.Kill()
        End Using
        ' Single fails unless exactly one new .xls file appeared.
        Dim written As String = IO.Directory.GetFiles(Application.StartupPath, "*.xls").Except(before).Single()
        Try
            Assert.Matches("^" & Day_folder() & "-\d{6}\.xls$", IO.Path.GetFileName(written))
            Assert.Equal({"#" & vbTab & "x-coordinate" & vbTab & "y-coordinate" & vbTab & "area",
                          "1" & vbTab & "61" & vbTab & "61" & vbTab & "149",
                          "2" & vbTab & "61" & vbTab & "151" & vbTab & "149",
                          "3" & vbTab & "121" & vbTab & "61" & vbTab & "149",
                          "4" & vbTab & "181" & vbTab & "61" & vbTab & "149",
                          "5" & vbTab & "181" & vbTab & "151" & vbTab & "149"}, IO.File.ReadAllLines(written))
        Finally
            ' Deleting the file keeps the next run's before-and-after difference to one file.
            IO.File.Delete(written)
        End Try
    End Sub

End Class
