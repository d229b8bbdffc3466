''' <summary>The rules that the count rests on, and the analyser's calls beyond those Form1 makes.</summary>
Public Class AnalyserTests

    ''' <summary>Selects the plates' red over the whole plate and applies the rules, as Count does.</summary>
    Private Shared Function Analysed(ByVal bmp As Bitmap, Optional ByVal analyser As obriroImageAnalysing = Nothing) As obriroImageAnalysing
        ' A passed analyser is reused, so repeated calls build on one instance, as the cumulative
        ' test needs.
        analyser = If(analyser, New obriroImageAnalysing)
        analyser.Load(bmp)
        ' The region is inset one pixel on each side: for a 300 by 240 plate it runs 1 to 298 and
        ' 1 to 238, the area Form1Tests marks.
        analyser.SetRegion(1, CShort(bmp.Width - 2), 1, CShort(bmp.Height - 2))
        ' The bounds go upper, then lower, for each channel; ColonyRed (200, 40, 40) lies strictly
        ' inside all three ranges, and white lies outside them.
        analyser.ColorSelect(230, 170, 70, 10, 70, 10)
        analyser.CountBlob2()
        analyser.Load(bmp)
        analyser.DiameterProportion = 1.8 : analyser.Distance = 15 : analyser.AreaProportion = 1.6
        analyser.AreaMin = 10 : analyser.AreaMax = 200
        analyser.SelectSize() : analyser.SelectShape() : analyser.SelectDistance() : analyser.SelectAreaProp()
        Return analyser
    End Function

    Private Shared Function Kept(ByVal analyser As obriroImageAnalysing) As List(Of String)
        Dim centres As New List(Of String)
        For i As Integer = 1 To analyser.numB_return
            If Not analyser.MissIt_return(i) Then centres.Add(analyser.JusinX_return(i) & "," & analyser.JusinY_return(i))
        Next
        Return centres
    End Function

    <Fact>
    Public Sub CountRejectsWhatIsTooSmallTooLargeTooLongHollowOrTooClose()
        ' The radius-7 disc covers 149 pixels, radius 1 covers 5 (below AreaMin 10) and radius 9
        ' covers 253 (above AreaMax 200). The two radius-5 discs of 81 pixels have centres 13
        ' apart, leaving a 3-pixel gap.
        Dim bmp As Bitmap = Plate(300, 240, {150, 120, 7}, {100, 80, 1}, {200, 80, 9}, {100, 120, 5}, {113, 120, 5})
        ' A bar of 31 by 4, 124 pixels, long and thin.
        Fill(bmp, ColonyRed, Function(x, y) x >= 85 AndAlso x <= 115 AndAlso y >= 160 AndAlso y <= 163)
        ' A 140-pixel ring: the 253 pixels of radius 9 less the 113 of radius 6.
        Fill(bmp, ColonyRed, Function(x, y) (x - 200) ^ 2 + (y - 160) ^ 2 <= 81 AndAlso (x - 200) ^ 2 + (y - 160) ^ 2 > 36)
        Dim analyser As obriroImageAnalysing = Analysed(bmp)
        ' Only the radius-7 disc at 150,120 survives, and its centre is reported one above on each
        ' axis.
        Assert.Equal({"151,121"}, Kept(analyser))
        analyser.GetAverage()
        Assert.Equal(1, analyser.FinalNumberColonyCounter())
        ' Only the large disc, 253 pixels, holds a whole colony of the mean area 149.
        Assert.Equal(1, analyser.numInit2_return)
    End Sub

    <Fact>
    Public Sub ColorSelectTakesColoursStrictlyBetweenTheBoundsInsideTheEllipseOnly()
        Dim bmp As Bitmap = Plate(100, 80)
        bmp.SetPixel(50, 40, Color.FromArgb(229, 40, 40))
        bmp.SetPixel(52, 40, Color.FromArgb(230, 40, 40))
        bmp.SetPixel(54, 40, Color.FromArgb(171, 40, 40))
        bmp.SetPixel(56, 40, Color.FromArgb(170, 40, 40))
        bmp.SetPixel(4, 4, ColonyRed)
        Dim analyser As New obriroImageAnalysing
        analyser.Load(bmp)
        analyser.SetRegion(1, 98, 1, 78)
        analyser.ColorSelect(230, 170, 70, 10, 70, 10)
        Dim shown As New Bitmap(100, 80)
        analyser.Refresh(Graphics.FromImage(shown))
        ' The comparison goes by ARGB, because Color equality also compares names, and the named
        ' DarkCyan never equals a pixel read back.
        Dim selected = Function(x As Integer, y As Integer) shown.GetPixel(x, y).ToArgb() = Color.DarkCyan.ToArgb()
        ' Reds of 229 and 171 are taken while 230 and 170 are not, so the bounds are exclusive;
        ' the corner pixel lies inside the rectangle but outside its inscribed ellipse.
        Assert.Equal({True, False, True, False, False}, {selected(50, 40), selected(52, 40), selected(54, 40), selected(56, 40), selected(4, 4)})
    End Sub

    <Fact>
    Public Sub CumulativePassesAddEachColonyOnce()
        Dim first As Bitmap = Plate(300, 240, {100, 120, 7}, {200, 120, 7})
        Dim analyser As New obriroImageAnalysing
        analyser.Load(first)
        analyser.TotalInitialize()
        ' A colony added by hand before the passes takes the first entry.
        analyser.MakeBlob(30, 30, 5)
        For Each bmp As Bitmap In {first, Plate(300, 240, {100, 120, 7}, {150, 60, 7})}
            Analysed(bmp, analyser)
            analyser.SelectDistance2()
            analyser.FinalNumber()
            analyser.TotalAreaBlotting()
            analyser.AddBlobData()
        Next
        ' One hand-made colony plus three distinct discs gives 4; the disc at 100,120, on both
        ' plates, counts once.
        Assert.Equal(4, analyser.DrawEllipse())
        Assert.Equal(4, analyser.ToTalnumInit_return)
        ' The pixel 151,61 lies in the second plate's disc at 150,60, the fourth entry, whose
        ' centre again reads one above.
        Assert.Equal(4, analyser.ttlPixel_return(151, 61))
        Assert.Equal(151, analyser.ClickedCenterX(4))
        ' 150,120 is white on both plates, so it belongs to no colony.
        Assert.Equal(0, analyser.ttlPixel_return(150, 120))
    End Sub

    <Fact>
    Public Sub ManualColoniesAreAddedRemovedAndWrittenOut()
        Dim analyser As New obriroImageAnalysing
        analyser.Load(Plate(300, 240))
        analyser.TotalInitialize()
        Assert.Equal(1, analyser.MakeBlob(60, 50, 5))
        Assert.Equal(2, analyser.MakeBlob(150, 100, 4))
        ' 152,101 lies inside the radius-4 disc around 150,100; a hand-made colony keeps the
        ' centre it was given, with no offset.
        Dim clicked As Short = analyser.ttlPixel_return(152, 101)
        Assert.Equal({2S, 150S, 100S}, {clicked, analyser.ClickedCenterX(clicked), analyser.ClickedCenterY(clicked)})

        ' ReverseBlob toggles an entry: the first call drops it from the drawn count, and the
        ' second brings it back.
        analyser.ReverseBlob(clicked)
        Assert.Equal(1, analyser.DrawEllipse())
        ' Only the remaining colony, at 60,50 with radius 5, is written, as one line ending in
        ' CRLF.
        Assert.Equal("60,50,5,1,0,78" & vbCrLf, analyser.FileOutput1())
        analyser.ReverseBlob(clicked)
        Assert.Equal(2, analyser.DrawEllipse())

        ' A new start forgets the removals.
        analyser.ReverseBlob(1)
        analyser.TotalInitialize()
        Assert.Equal(1, analyser.MakeBlob(60, 50, 5))
    End Sub

End Class
