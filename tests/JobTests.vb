<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job of ../shared/NOTES.md, through Form1's own handlers.
Public Class JobTests
    <Fact>
    Sub Start_ShowsOpenFileWithTheTabsHidden()
        ' Start deletes Mono's saved dialog folder, shows the form and pumps its messages once;
        ' before any file is opened only the file controls are visible.
        Using f = Start()
            Assert.True(f.Visible)
            Assert.Equal("Open File", f.BT_open.Text)
            Assert.True(f.BT_open.Visible And f.TB_largeur.Visible And f.TB_hauteur.Visible And f.codagecouleur.Visible)
            Assert.False(f.TabControl1.Visible Or f.Panel1.Visible)
        End Using
    End Sub

    <Fact>
    Sub Open8Bit_ReadsTheHeaderAndShowsTheImageTopRowFirst()
        ' Level 3y + x stays below 256 at every checked point, up to 3 × 59 + 63 = 240, so the Mod
        ' never wraps there; (0, 0) = 0 against (0, 1) = 3 shows that the bottom-up rows Bmp
        ' writes come back with the top row first.
        Dim path = Bmp("open8", 64, 60, 8, Function(x, y, c) (3 * y + x) Mod 256)
        Using f = Open(path)
            Assert.Equal(path, f.TB_nom_fichier.Text)
            ' The colour depth box carries a leading space before the bit count.
            Assert.Equal({"64", "60", " 8 bits"}, {f.TB_largeur.Text, f.TB_hauteur.Text, f.codagecouleur.Text})
            Assert.True(f.TabControl1.Visible)
            For Each p In {(0, 0), (63, 0), (0, 1), (3, 5), (63, 59)}
                Assert.Equal(3 * p.Item2 + p.Item1, Px(f, p.Item1, p.Item2))
            Next
        End Using
    End Sub

    <Fact>
    Sub OpenWidthNotMultipleOf4_WritesA24BitMod4CopyAndOpensTheConversionPanel()
        ' 62 bytes a row is not a multiple of 4; the copy is expected padded to 64 columns at 24
        ' bits, beside the source with "_mod4" before the extension.
        Dim path = Bmp("narrow", 62, 60, 8, Function(x, y, c) 100)
        Using f = Open(path)
            Dim copy = path.Replace(".bmp", "_mod4.bmp")
            Assert.True(IO.File.Exists(copy))
            Using b As New Bitmap(copy)
                Assert.Equal((64, 60, Imaging.PixelFormat.Format24bppRgb), (b.Width, b.Height, b.PixelFormat))
            End Using
            Assert.Equal({"64", " 24 bits"}, {f.TB_largeur.Text, f.codagecouleur.Text})
            Assert.True(f.Panel1.Visible)
            Assert.False(f.TabControl1.Visible)
        End Using
        ' An upper-case ".BMP" gets its own copy too, and the source is left as it was.
        Dim upper = IO.Path.Combine(Folder, "NARROWUP.BMP")
        ' The copy has the same bytes under an upper-case name, so comparing it with path
        ' afterwards shows that opening it wrote nothing into the file it read.
        IO.File.Copy(path, upper)
        Using f = Open(upper)
            ' The copy's name ends in a lower-case "_mod4.bmp" even though the source ends in
            ' ".BMP".
            Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "NARROWUP_mod4.bmp")))
            Assert.Equal(IO.File.ReadAllBytes(path), IO.File.ReadAllBytes(upper))
        End Using
    End Sub

    <Fact>
    Sub Convert24Bit_EachChannelOrTheAverageThenOkShowsTheTabs()
        ' Blue, green and red differ on every pixel, and red is not symmetric in x or y.
        Dim pixel As Func(Of Integer, Integer, Integer, Integer) = Function(x, y, c) {60, 255 - x - y, x + 2 * y}(c)
        ' Every channel stays in range: at (63, 63) green is 255 − 126 = 129 and red 63 + 126 =
        ' 189.
        Using f = Open(Bmp("colour", 64, 64, 24, pixel))
            For Each ch In {("B_blue_Click", 0), ("B_green_Click", 1), ("B_red_Click", 2)}
                ' The green and red checks, made after earlier buttons, show that each button
                ' reads the 24-bit source and not the picture already converted.
                Fire(f, ch.Item1)
                For Each p In {(0, 0), (63, 0), (5, 9), (63, 63)}
                    Assert.Equal(pixel(p.Item1, p.Item2, ch.Item2), Px(f, p.Item1, p.Item2))
                Next
            Next
            Fire(f, "B_rvb_Click")
            ' The average at (7, 5): blue 60, green 255 − 12 = 243, red 7 + 10 = 17, sum 320, and
            ' 320 \ 3 = 106 with the fraction dropped.
            Assert.Equal((60 + 255 - 12 + 7 + 2 * 5) \ 3, Px(f, 7, 5))
            ' OK after a conversion swaps the panel for the tabs, and the picture is then counted
            ' as 8 bits.
            Fire(f, "B_none_Click")
            Assert.False(f.Panel1.Visible)
            Assert.True(f.TabControl1.Visible)
            Assert.Equal(" 8 bits", f.codagecouleur.Text)
        End Using
    End Sub

    <Fact>
    Sub Transversalium_CorrectionsKeepTheBrightestBandAndLiftTheRest()
        Dim pixel As Func(Of Integer, Integer, Integer, Integer) = Function(x, y, c) If(x = 32 Or y = 32, 120, 100)
        Using f = Open(Bmp("banded", 64, 64, 8, pixel))
            ' TrackBar1 at 1 reads "10" in TextBox1 and TB_F2 is echoed in TextBox7, as checked
            ' after the loop.
            f.TrackBar1.Value = 1
            f.TB_F2.Value = 60
            ' Horizontal keeps row 32, Vertical column 32, H and V their crossing.
            For Each c In {("Button2_Click", True, False), ("Button3_Click", False, True), ("Button4_Click", True, True)}
                Fire(f, c.Item1)
                For y = 0 To 63
                    For x = 0 To 63
                        ' A pixel must keep its level only on the kept band: row 32 when rows are
                        ' corrected, column 32 when columns are, their crossing for both; every
                        ' other pixel, even a 120 on the other band, must come out brighter.
                        If (y = 32 Or Not c.Item2) And (x = 32 Or Not c.Item3) Then
                            Assert.Equal(pixel(x, y, 0), Px(f, x, y))
                        Else
                            Assert.True(Px(f, x, y) > pixel(x, y, 0), $"{c.Item1} at {x}, {y}")
                        End If
                    Next
                Next
            Next
            Assert.Equal({"10", "60"}, {f.TextBox1.Text, f.TextBox7.Text})
            ' Level of (0, 0) after the last pass, the H and V correction, kept to compare after
            ' Button8.
            Dim lifted = Px(f, 0, 0)
            ' Button5 brings back the opened picture, where (0, 0) is 100.
            Fire(f, "Button5_Click")
            Assert.Equal(100, Px(f, 0, 0))
            Fire(f, "Button4_Click")
            ' After Button8, Button5 returns to the corrected level instead of 100, so Button8
            ' makes the current picture the one Button5 restores.
            Fire(f, "Button8_Click")
            Fire(f, "Button5_Click")
            Assert.Equal(lifted, Px(f, 0, 0))
        End Using
    End Sub

    <Fact>
    Sub Histogram_DrawnOnMouseEntryThenStretchedAndValidated()
        ' Row 40 holds the levels 0, 4, ... 252 once each; every other pixel is 100.
        Using f = Open(Bmp("levels", 64, 64, 8, Function(x, y, c) If(y = 40, 4 * x, 100)))
            For Each logScale In {False, True}
                f.CB_log.Checked = logScale
                ' The histogram is drawn only when the mouse enters it, so it is redrawn after
                ' each change of scale.
                Fire(f, "Histogram_MouseEnter")
                Dim shot As New Bitmap(259, 259)
                ' The histogram is read from the screen, not from an image, so the form must be
                ' shown and uncovered; the capture takes 259 × 259 pixels from the box's top-left
                ' corner.
                Graphics.FromImage(shot).CopyFromScreen(f.PB_histo.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                ' Level 100 fills its column; level 4, seen once, shows only on the log scale.
                Assert.Equal(Color.White.ToArgb(), shot.GetPixel(100, 10).ToArgb())
                Assert.Equal(logScale, shot.GetPixel(4, 240).ToArgb() = Color.White.ToArgb())
                ' Column 2 holds no level, since row 40 has only multiples of 4, so it is never
                ' white.
                Assert.NotEqual(Color.White.ToArgb(), shot.GetPixel(2, 240).ToArgb())
            Next
            f.TB_LUTmini.Value = 48
            ' The stretch is applied when a slider is released, hence the MouseUp handler after
            ' each value.
            Fire(f, "TB_LUTmini_MouseUp")
            f.TB_LUTmaxi.Value = 152
            Fire(f, "TB_LUTmaxi_MouseUp")
            ' Levels at or below 48 go to 0, at or above 152 to 255, and between them stretch.
            Assert.Equal({0, 0, 9, 127, 255, 255}, {11, 12, 13, 25, 38, 39}.Select(Function(x) Px(f, x, 40)))
            ' Worked stretch over 48..152, a span of 104: level 52 at x = 13 gives 4 × 255 / 104 =
            ' 9.8, shown 9, and level 100 gives 52 × 255 / 104 = 127.5, shown 127, so fractions
            ' are dropped.
            Assert.Equal(127, Px(f, 0, 0))
            Fire(f, "Button7_Click")
            Assert.Equal((0, 255), (f.TB_LUTmini.Value, f.TB_LUTmaxi.Value))
            ' Button7 resets the sliders, yet Button5 then still shows the stretched levels, so
            ' Button7 keeps the stretch as the picture Button5 returns to.
            Fire(f, "Button5_Click")
            Assert.Equal({9, 127}, {Px(f, 13, 40), Px(f, 0, 0)})
        End Using
    End Sub

    <Fact>
    Sub Mask_KeepsTheRectangleOutOfTheMeansUntilStopped()
        Using f = Open(Bmp("spot", 64, 64, 8, Function(x, y, c) If(x >= 20 And x < 30 And y >= 20 And y < 30, 200, 100)))
            ' Screen pixels per image pixel, as the picture box shows the image.
            Dim rx = f.PictureBox1.Width / 64, ry = f.PictureBox1.Height / 64
            Fire(f, "BT_mask_Click")
            ' The half-pixel offsets aim the pointer at the middle of image pixels 20 and 29, away
            ' from their borders.
            Fire(f, "PictureBox1_MouseDown", CInt(20.5 * rx), CInt(20.5 * ry))
            Fire(f, "PictureBox1_MouseMove", CInt(29.5 * rx), CInt(29.5 * ry))
            ' The mouse-up asks for confirmation in a modal box, so the answer must be armed
            ' before the handler is called, which returns only once the box is closed.
            Answer("OK")
            Fire(f, "PictureBox1_MouseUp", CInt(29.5 * rx), CInt(29.5 * ry))
            Assert.Equal("Are you sure ?", Said)
            ' Button12 shows the mask: 255 inside the rectangle, 0 outside, and (30, 29) at 0
            ' shows the rectangle ends at column 29.
            Fire(f, "Button12_Click")
            Assert.Equal({0, 255, 255, 0}, {Px(f, 19, 19), Px(f, 20, 20), Px(f, 29, 29), Px(f, 30, 29)})
            ' Without the spot, every row and column mean is 100, so nothing is corrected.
            Fire(f, "Button2_Click")
            Assert.Equal({100, 200, 100}, {Px(f, 0, 0), Px(f, 25, 25), Px(f, 40, 25)})
            Fire(f, "Button11_Click")
            Fire(f, "Button2_Click")
            ' Once Button11 stops the mask, rows 20 to 29 average (54 × 100 + 10 × 200) / 64 ≈
            ' 115.6, the brightest, so row 0 is lifted.
            Assert.True(Px(f, 0, 0) > 100)
        End Using
    End Sub

    <Fact>
    Sub Sharpen_RaisesAPeakAndKeepsFlatAreas()
        Using f = Open(Bmp("peak", 64, 64, 8, Function(x, y, c) If(x = 10 And y = 10, 150, 100)))
            Fire(f, "B_sharpen_Click")
            ' Expected values are 9 times a pixel less its four side neighbours, over 5: the peak
            ' gives (1350 − 400) / 5 = 190, its right neighbour (900 − 150 − 300) / 5 = 90, and a
            ' flat area (900 − 400) / 5 = 100.
            Assert.Equal({(150 * 9 - 400) \ 5, (900 - 150 - 300) \ 5, 100}, {Px(f, 10, 10), Px(f, 11, 10), Px(f, 30, 30)})
        End Using
    End Sub

    <Fact>
    Sub Geometry_ThresholdStraightensTheDiscAndValidateOpensTheMeasuringPanel()
        ' A bright band 7 pixels wide whose centre moves one column to the right on each row.
        Using f = Open(Bmp("slant", 96, 64, 8, Function(x, y, c) If(Math.Abs(x - 16 - y) <= 3, 200, 10)))
            f.TabControl1.SelectedTab = f.TabPage3
            f.TrackBar2.Value = 200
            ' Released at 200, the threshold turns the band's pixels, all at level 200, white, as
            ' at (16, 0), the band's centre on row 0.
            Fire(f, "TrackBar2_MouseUp")
            Assert.Equal({"200", "255"}, {f.TextBox2.Text, CStr(Px(f, 16, 0))})
            ' The band's centre is at x = 16 + y; straightened, it lies on column 48, its place on
            ' row 32, with 10 four columns either side, and it comes back at 200, so the
            ' straightening does not carry the threshold's white marks.
            Fire(f, "B_ellipse_to_circle_Click")
            For y = 0 To 63
                Assert.Equal({10, 200, 10}, {Px(f, 44, y), Px(f, 48, y), Px(f, 52, y)})
            Next
            ' Validating opens the measuring panel with TrackBar3 spanning the threshold ± 30,
            ' here 170 to 230, and TrackBar4 at the threshold.
            Fire(f, "Button9_Click")
            Assert.True(f.Panel2.Visible)
            Assert.Equal((170, 230, 200), (f.TrackBar3.Minimum, f.TrackBar3.Maximum, f.TrackBar4.Value))
            Assert.Equal("200", f.TextBox3.Text)
        End Using
    End Sub

    <Fact>
    Sub AutoThreshold_PicksALevelOnTheDiscEdgeAndMarksItsPixels()
        ' A disc at level 200 on a background of 20, with an edge ramp 8 pixels wide.
        Dim pixel As Func(Of Integer, Integer, Integer, Integer) =
            Function(x, y, c) CInt(Math.Max(20, Math.Min(200, 20 + (20 - Math.Sqrt((x - 32) ^ 2 + (y - 32) ^ 2)) * 22.5)))
        Using f = Open(Bmp("disc", 64, 64, 8, pixel))
            f.TabControl1.SelectedTab = f.TabPage3
            Fire(f, "Button6_Click")
            Dim w = f.TrackBar2.Value
            Assert.Equal(CStr(w), f.TextBox2.Text)
            ' The chosen level lies strictly between background and disc, on the ramp.
            Assert.InRange(w, 21, 199)
            Dim marked = 0
            For y = 0 To 63
                For x = 0 To 63
                    Dim white = Px(f, x, y) = 255
                    ' Exactly the pixels at level w turn white; no pixel above or below it does.
                    Assert.Equal(pixel(x, y, 0) = w, white)
                    If white Then marked += 1
                Next
            Next
            Assert.True(marked > 0)
        End Using
        ' Over 4.3 million pixels, at levels 100 and 101 only: no flat stretch and no pixel at 0.
        Using f = Open(Bmp("bigflat", 2080, 2080, 8, Function(x, y, c) 100 + x Mod 2))
            Fire(f, "Button6_Click")
            ' On this image Button6 settles on no level: the threshold stays 0 and the picture is
            ' left unmarked.
            Assert.Equal((0, "0", 100), (f.TrackBar2.Value, f.TextBox2.Text, Px(f, 0, 0)))
        End Using
    End Sub

    <Fact>
    Sub Measure_GivesBothDiametersThenSavesTheCircle()
        ' Left and right edges at level 100 on columns 12 and 52, top and bottom at 150 on rows 7 and 57.
        Dim path = Bmp("oval", 64, 64, 8, Function(x, y, c) If(x < 12 Or x > 52 Or y < 7 Or y > 57, 10, If(x = 12 Or x = 52, If(y = 7 Or y = 57, 10, 100), If(y = 7 Or y = 57, 150, 200))))
        ' The source is renamed to ".BMP", so the suggested save name has to be built from an
        ' upper-case extension.
        IO.File.Move(path, IO.Path.ChangeExtension(path, ".BMP"))
        Using f = Open(IO.Path.ChangeExtension(path, ".BMP"))
            f.TabControl1.SelectedTab = f.TabPage3
            f.TrackBar2.Value = 120
            Fire(f, "TrackBar2_MouseUp")
            ' Validating at 120 gives the edge sliders 90 to 150, so both 100 and 150 below are in
            ' range.
            Fire(f, "Button9_Click")
            f.TrackBar4.Value = 100
            Fire(f, "TrackBar4_Scroll")
            f.TrackBar3.Value = 150
            Fire(f, "TrackBar3_Scroll")
            ' At level 100 the left and right edges are columns 12 and 52, 40 apart; at 150 the
            ' top and bottom are rows 7 and 57, 50 apart.
            Assert.Equal({"40", "50"}, {f.TextBox5.Text, f.TextBox6.Text})
            Dim final = path.Replace(".bmp", "_final.bmp")
            ' Cancelled, the dialog has offered "_final.bmp" beside the upper-case source.
            Answer("Cancel")
            Fire(f, "Button10_Click")
            Assert.Equal(final, f.SaveFileDialog1.FileName)
            Answer("Save", final)
            Fire(f, "Button10_Click")
            Using b As New Bitmap(final)
                ' Saved circle: the width is stretched by 50 / 40 to 3200 \ 40 = 80 columns, the
                ' height stays 64, and (40, 32), inside the oval, keeps level 200.
                Assert.Equal((64 * 50 \ 40, 64, 200), (b.Width, b.Height, CInt(b.GetPixel(40, 32).R)))
            End Using
        End Using
    End Sub

    <Fact>
    Sub Save_WritesTheShownImage()
        ' Levels stay below 256 at the checked points, up to 5 + 3 × 63 = 194.
        Dim path = Bmp("tosave", 64, 64, 8, Function(x, y, c) (x + 3 * y) Mod 256)
        IO.File.Move(path, IO.Path.ChangeExtension(path, ".BMP"))
        Using f = Open(IO.Path.ChangeExtension(path, ".BMP"))
            Dim saved = path.Replace(".bmp", "_x.bmp")
            ' Cancelled, the dialog has offered "_x.bmp" beside the upper-case source.
            Answer("Cancel")
            Fire(f, "B_save_Click")
            Assert.Equal(saved, f.SaveFileDialog1.FileName)
            Answer("Save", saved)
            ' The saved file is read back as a Bitmap, so its top row must come first as in the
            ' source.
            Fire(f, "B_save_Click")
            Using b As New Bitmap(saved)
                Assert.Equal({0, 63, 3 * 63 + 5}, {b.GetPixel(0, 0).R, b.GetPixel(63, 0).R, b.GetPixel(5, 63).R})
            End Using
        End Using
    End Sub

    <Fact>
    Sub Help_EachInfoLabelShowsItsMessage()
        Using f = Start()
            For Each l In {("INFO1", "Choose a 8 bits .BMP"), ("Label13", "refresh the histogram"), ("Label14", "Four buttons"),
                           ("Label15", "synthetic flat"), ("Label16", "Mask option"), ("Label17", "second pass"),
                           ("Label18", "edge of the solar ellipse"), ("Label19", "Two thresholds"), ("Label20", "_x.bmp")}
                ' Cleared so that a label opening no box fails instead of passing on the previous
                ' label's text.
                Said = Nothing
                Answer("OK")
                ' The click blocks on the message box until the armed answer presses OK and
                ' records its text in Said.
                Fire(f, l.Item1 & "_Click")
                Assert.Contains(l.Item2, Said)
            Next
        End Using
    End Sub

    <Fact>
    Sub Resize_KeepsThePictureSquareAndMovesTheBottomControls()
        Using f = Start()
            f.Size = New Size(1000, 700)
            ' At 700 high the picture is 620 square, and the form's width becomes 620 + 340 = 960,
            ' not the 1000 asked for.
            Assert.Equal((f.Height - 80, f.Height - 80), (f.PictureBox1.Width, f.PictureBox1.Height))
            Assert.Equal(f.PictureBox1.Width + 340, f.Width)
            ' At 700 high that puts Save at y = 642 and the link at y = 651.
            Assert.Equal((New Point(208, f.Height - 58), New Point(13, f.Height - 49)), (f.B_save.Location, f.LinkLabel1.Location))
        End Using
    End Sub

    <Fact>
    Sub ConvertToMonochrome_WeighsRedGreenAndBlue()
        Dim colour As New Bitmap(5, 2)
        colour.SetResolution(96, 96) ' as on Windows; a new Bitmap under Mono has 0 dpi, which SetResolution refuses
        colour.SetPixel(4, 0, Color.Red)
        colour.SetPixel(4, 1, Color.Lime)
        colour.SetPixel(0, 1, Color.White)
        ' ConvertToMonochrome is called on a form that is never shown.
        Using f As New Form1(), grey = f.ConvertToMonochrome(colour)
            Assert.Equal(Imaging.PixelFormat.Format8bppIndexed, grey.PixelFormat)
            ' Full red gives 76, full green 150 and white 255, so green weighs about twice red;
            ' (0, 0), never set, is zero in every channel and gives 0.
            Assert.Equal({76, 150, 255, 0}, {grey.GetPixel(4, 0).R, grey.GetPixel(4, 1).R, grey.GetPixel(0, 1).R, grey.GetPixel(0, 0).R})
        End Using
    End Sub
End Class
