' The rules and error paths that the jobs rest on.
Public Class RuleTests
    <Fact>
    Sub Open_LoadsNothingWhenCancelledOrWithoutTheBmpSignature()
        Using f = Start()
            ' Cancelled, the dialog leaves the name box empty and nothing loads.
            Answer("Cancel")
            f.BT_open_Click(f.BT_open, EventArgs.Empty)
            Assert.Equal("", f.TB_nom_fichier.Text)
            Dim notBmp = IO.Path.Combine(Folder, "text.bmp")
            ' Sixty-four "x" characters under a .bmp name lack the BMP signature.
            IO.File.WriteAllText(notBmp, New String("x"c, 64))
            Answer("Open", notBmp)
            f.BT_open_Click(f.BT_open, EventArgs.Empty)
            ' The name is still shown, but no picture, panel, tabs or save button appear.
            Assert.Equal(notBmp, f.TB_nom_fichier.Text)
            Assert.False(f.TabControl1.Visible Or f.Panel1.Visible Or f.B_save.Visible)
            Assert.Null(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Sub OkNone_WithoutAConversionOnlyClosesThePanel()
        Using f = Open(Bmp("plain24", 64, 64, 24, Function(x, y, c) 50))
            ' With no channel chosen, OK closes the panel without showing the tabs, and the depth
            ' stays 24 bits.
            Fire(f, "B_none_Click")
            Assert.False(f.Panel1.Visible Or f.TabControl1.Visible)
            Assert.Equal(" 24 bits", f.codagecouleur.Text)
        End Using
    End Sub

    <Fact>
    Sub EllipseToCircle_WithADiameterEmptySavesNothing()
        Dim path = Bmp("nodiameter", 64, 64, 8, Function(x, y, c) 50)
        Using f = Open(path), guard = Answer("Cancel")
            ' Only one diameter is filled in; TextBox6 stays empty.
            f.TextBox5.Text = "40"
            Fire(f, "Button10_Click")
            ' The guard stops itself when it answers a dialog; no dialog opened.
            Assert.True(guard.Enabled)
            Assert.False(IO.File.Exists(path.Replace(".bmp", "_final.bmp")))
        End Using
    End Sub

    <Fact>
    Sub Corrections_ClampLiftedPixelsAt255()
        ' Row 32 and column 32 are the bright bands; the pixel at (10, 10) is lifted past 255.
        Dim pixel As Func(Of Integer, Integer, Integer, Integer) = Function(x, y, c) If(x = 10 And y = 10, 250, If(x = 32 Or y = 32, 120, 100))
        Using f = Open(Bmp("clamped", 64, 64, 8, pixel))
            f.TrackBar1.Value = 1
            For Each handler In {"Button2_Click", "Button3_Click", "Button4_Click"}
                Fire(f, handler)
                ' Lifted from 250, the pixel is held at 255 by every one of the three corrections.
                Assert.Equal(255, Px(f, 10, 10))
            Next
        End Using
    End Sub
End Class
