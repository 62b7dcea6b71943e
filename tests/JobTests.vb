<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job of ../shared/NOTES.md, through Form1's own handlers.
Public Class JobTests
    <Fact>
    Sub Start_ShowsOpenFileWithTheTabsHidden()
        Using f = Start()
            Assert.True(f.Visible)
            Assert.Equal("Open File", f.BT_open.Text)
            Assert.True(f.BT_open.Visible And f.TB_largeur.Visible And f.TB_hauteur.Visible And f.codagecouleur.Visible)
            Assert.False(f.TabControl1.Visible Or f.Panel1.Visible)
        End Using
    End Sub

    <Fact>
    Sub Open8Bit_ReadsTheHeaderAndShowsTheImageTopRowFirst()
        Dim path = Bmp("open8", 64, 60, 8, Function(x, y, c) (3 * y + x) Mod 256)
        Using f = Open(path)
            Assert.Equal(path, f.TB_nom_fichier.Text)
            Assert.Equal({"64", "60", " 8 bits"}, {f.TB_largeur.Text, f.TB_hauteur.Text, f.codagecouleur.Text})
            Assert.True(f.TabControl1.Visible)
            For Each p In {(0, 0), (63, 0), (0, 1), (3, 5), (63, 59)}
                Assert.Equal(3 * p.Item2 + p.Item1, Px(f, p.Item1, p.Item2))
            Next
        End Using
    End Sub

    <Fact>
    Sub OpenWidthNotMultipleOf4_WritesA24BitMod4CopyAndOpensTheConversionPanel()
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
    End Sub

    <Fact>
    Sub Convert24Bit_EachChannelOrTheAverageThenOkShowsTheTabs()
        ' Blue, green and red differ on every pixel, and red is not symmetric in x or y.
        Dim pixel As Func(Of Integer, Integer, Integer, Integer) = Function(x, y, c) {60, 255 - x - y, x + 2 * y}(c)
        Using f = Open(Bmp("colour", 64, 64, 24, pixel))
            For Each ch In {("B_blue_Click", 0), ("B_green_Click", 1), ("B_red_Click", 2)}
                Fire(f, ch.Item1)
                For Each p In {(0, 0), (63, 0), (5, 9), (63, 63)}
                    Assert.Equal(pixel(p.Item1, p.Item2, ch.Item2), Px(f, p.Item1, p.Item2))
                Next
            Next
            Fire(f, "B_rvb_Click")
            Assert.Equal((60 + 255 - 12 + 7 + 2 * 5) \ 3, Px(f, 7, 5))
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
            f.TrackBar1.Value = 1
            f.TB_F2.Value = 60
            ' Horizontal keeps row 32, Vertical column 32, H and V their crossing.
            For Each c In {("Button2_Click", True, False), ("Button3_Click", False, True), ("Button4_Click", True, True)}
                Fire(f, c.Item1)
                For y = 0 To 63
                    For x = 0 To 63
                        If (y = 32 Or Not c.Item2) And (x = 32 Or Not c.Item3) Then
                            Assert.Equal(pixel(x, y, 0), Px(f, x, y))
                        Else
                            Assert.True(Px(f, x, y) > pixel(x, y, 0), $"{c.Item1} at {x}, {y}")
                        End If
                    Next
                Next
            Next
            Assert.Equal({"10", "60"}, {f.TextBox1.Text, f.TextBox7.Text})
            Dim lifted = Px(f, 0, 0)
            Fire(f, "Button5_Click")
            Assert.Equal(100, Px(f, 0, 0))
            Fire(f, "Button4_Click")
            Fire(f, "Button8_Click")
            Fire(f, "Button5_Click")
            Assert.Equal(lifted, Px(f, 0, 0))
        End Using
    End Sub
End Class
