' Loads an uncompressed BMP, copies its pixel bytes into form-level arrays, and offers interactive
' corrections on the grey image: histogram stretching, flat correction from smoothed row and
' column means, threshold search, row re-centring, ellipse measurement and scaled export. tab3
' holds the working image, tab1 the displayed copy that tab1_to_picbox pushes to PictureBox1, and
' tab2 a mask where 255 marks excluded pixels; all use index x + xx * y with row 0 at the top once
' inverse_image has run. Most handlers read tab3, write tab1 and redisplay, while the validate
' buttons copy tab1 back into tab3 and refresh the statistics. Opening or converting a file must
' come first, because it sets xx, yy, bytes and the array sizes. The threshold w is shared by the
' threshold, measuring and distortion handlers.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class Form1
    ''' <summary>
    ''' xx and yy are the image width and height in pixels, and every pixel index in this class is x
    ''' + xx * y, so xx * yy must equal bytes. The form-level i is the loop counter used by most
    ''' methods, so a method that calls another one that loops on i cannot rely on i afterwards.
    ''' </summary>
    Dim xx, yy, xc, yc, xli, li1, li2, offset, pas, img2, temp, imax As Integer
    ''' <summary>
    ''' force is the smoothing window set from TrackBar1 (slider value times 10, so always even),
    ''' and f2 is the offset added to both sides of the flat-correction ratio. vmax and hmax are the
    ''' largest column and row profile values after traitement.
    ''' </summary>
    Dim tot, x, y, z, w, i, vmax, hmax, force, f2, col, vmin, hmin As Integer
    Dim xmi, xma, ymi, yma, cmi, cma, dx, dy As Integer
    ''' <summary>
    ''' Drag coordinates in PictureBox1 client pixels, not image pixels; blobw and blobh are the
    ''' dragged size.
    ''' </summary>
    Dim Xstart, ystart, xend, yend, blobh, blobw As Integer
    ''' <summary>
    ''' PictureBox1 size divided by the image size; dividing a mouse position by these gives the
    ''' image column or row.
    ''' </summary>
    Dim reducx, reducy As Single
    Dim nc, flag As Short
    ''' <summary>
    ''' Byte offsets of red and blue inside a 24-bit pixel, which BMP stores as blue, green, red.
    ''' </summary>
    Dim R As Integer = 2
    Dim B As Integer = 0
    Dim bytes, img As Long
    Dim ty, sw, minimage, maximage, moyimage As Byte
    Dim C24 As Integer = 4
    Dim fn, fname As String
    ''' <summary>
    ''' tab1 is the display buffer, tab2 the mask and tab3 the working image; after loading, each
    ''' has bytes + 1 elements because ReDim takes an upper bound.
    ''' </summary>
    Dim tab1(1), tab2(1), tab3(1), tab4(1) As Byte
    ''' <summary>
    ''' v and h are the column and row profiles, vs and hs their unsmoothed copies, and npixx and
    ''' npixy the per-row and per-column counts of unmasked pixels.
    ''' </summary>
    Dim v(1), h(1), vv(1), hh(1), vs(1), hs(1), npixx(1), npixy(1) As Integer
    ''' <summary>
    ''' Count of pixels per grey level, filled by mini_maxi_moy_histo and drawn by
    ''' Histogram_MouseEnter.
    ''' </summary>
    Dim histo(255) As Integer
    Dim histomax As Integer = 0
    Dim histomin As Integer = 255
    Dim yd(1)

    Dim bmp1 As New Bitmap(200, 200)
    Dim bmpData As Imaging.BitmapData = New System.Drawing.Imaging.BitmapData
    Dim ptr1 As IntPtr
    ''' <summary>
    ''' choix is set once a 24-bit file has been turned into 8-bit data; blob makes the next left
    ''' drag select a mask rectangle; mask makes the profile means skip pixels whose tab2 value is
    ''' not 0.
    ''' </summary>
    Dim rep, choix, blob, mask As Boolean

    Public Sub BT_open_Click(sender As Object, e As EventArgs) Handles BT_open.Click
        ' Closes every file number still open, so the fixed file number 1 can be reused below.
        FileClose()
        Panel1.Visible = False
        TabControl1.Visible = False
        B_save.Visible = False
        Label20.Visible = False
        ' The name is cleared first so that a cancelled dialog leaves it empty and the If below
        ' skips loading.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "images 8 bits mono|*.bmp"
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            TB_nom_fichier.Text = OpenFileDialog1.FileName
            fn = OpenFileDialog1.FileName
            ' fname is the path without its last four characters, the extension.
            fname = Strings.Left(fn, Len(fn) - 4)
            While True
                ' Each pass opens the file only to read the header, then closes it before deciding
                ' what to do.
                FileOpen(1, fn, OpenMode.Binary) 'pour lire entete  ************************************************

                FileGet(1, ty, 1)       ' type  (2 caractères)
                ' FileGet positions are 1-based, so positions 11, 19, 23 and 29 read the header
                ' bytes at offsets 10, 18, 22 and 28; the data offset, width and height fill
                ' 4-byte Integers and the bit count fills a 2-byte Short.
                FileGet(1, offset, 11)   ' offset pour accéder aux données
                FileGet(1, xx, 19)    ' largeur (offset 18 sur 4 octets)
                FileGet(1, yy, 23)    ' hauteur  (offset 22 sur 4 octets)
                FileGet(1, nc, 29)      ' nb de couleurs  ( sur 2 octets)

                TB_largeur.Text = xx
                TB_hauteur.Text = yy
                bytes = CLng(xx) * yy
                FileClose(1)
                codagecouleur.Text = Str(nc) & " bits"
                ' Only the first header byte is checked; 66 is the ASCII code of B. A file that
                ' fails this jumps to label 55 and nothing else is loaded or shown.
                If ty = 66 Then
                    z = 0
                    ' An 8-bit row of a width divisible by 4 has no padding. Otherwise z is the
                    ' padding per row, e.g. xx = 1022 gives 1022 Mod 4 = 2 and z = 2, and
                    ' largeur_modulo4 writes a stretched copy whose name replaces fn, so the next
                    ' pass reads that file's header.
                    If xx Mod 4 = 0 Then
                        Exit While
                    Else
                        TB_largeur.BackColor = System.Drawing.Color.Coral
                        ' z is reset to 0 at the start of every pass and the loop is only left
                        ' through the divisible-width branch, so z is 0 after the loop.
                        z = 4 - xx Mod 4
                        largeur_modulo4()
                    End If
                Else
                    GoTo 55
                End If
            End While
            TB_largeur.BackColor = System.Drawing.Color.LightGreen
            codagecouleur.BackColor = System.Drawing.Color.Coral
            ' An 8-bit file is loaded here directly; a 24-bit file only shows Panel1, where one of
            ' the conversion buttons builds the 8-bit data.
            Select Case nc
                Case 8
                    codagecouleur.BackColor = System.Drawing.Color.LightGreen

                    bytes = (xx + z) * yy
                    ReDim tab1(bytes)
                    ReDim tab2(bytes)
                    ReDim tab3(bytes)
                    ReDim tab4(bytes)

                    ReDim histo(255)

                    FileOpen(1, fn, OpenMode.Binary) 'pour lire données binaires
                    ' FileGet fills the whole array, so it reads bytes + 1 values from the file
                    ' starting at that position.
                    FileGet(1, tab3, offset)   ' "offset", pour accéder aux données ( sur 4 octets)
                    FileClose(1)
                    ' FileGet positions are 1-based, so position offset is the byte before the
                    ' pixel data: tab3(0) holds that byte and pixel i is tab3(i + 1).
                    i = 1
                    ' xx is widened by the padding first, so the inner bound xx - 1 - z below is
                    ' the unpadded width and i skips z padding bytes after each row.
                    xx = xx + z
                    For y = 0 To yy - 1
                        For x = 0 To xx - 1 - z
                            tab1(x + xx * y) = tab3(i)
                            i = i + 1
                        Next
                        i = i + z
                    Next    ' lignes

                    PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                    TB_largeur.Text = xx
                    ' BMP rows are stored bottom to top; inverse_image turns them over so row 0 is
                    ' the top of the picture, in both tab3 and tab1.
                    inverse_image()

                    '  calcul min, max, moy et histo
                    mini_maxi_moy_histo()

                    ' Builds the profiles with the current slider values and shows tab1.
                    traitement()
                    ' Must be recomputed after any change of xx or yy, since the mouse handlers
                    ' divide by these ratios.
                    reducx = PictureBox1.Width / xx
                    reducy = PictureBox1.Height / yy
                    TabControl1.Visible = True
                Case 24
                    Panel1.Visible = True
            End Select
            Panel2.Visible = False
            B_save.Visible = True
            Label20.Visible = True
55:
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the histogram, minimum, maximum and mean from tab3, skipping the first three rows
    ''' and the rows near the end. For xx = 4 and yy = 10, bytes is 40 and i runs from 12 to 28. It
    ''' also copies tab3 into tab1 over that range, so calling it discards unvalidated changes
    ''' there.
    ''' </summary>
    Sub mini_maxi_moy_histo()
        ' This local Long hides the form field w and holds the grey-level sum, which can exceed
        ' the Integer range for large images.
        Dim w As Long
        ReDim histo(255)
        minimage = 255
        maximage = 0
        w = 0
        For i = 3 * xx To bytes - 3 * xx
            tab1(i) = tab3(i)
            histo(tab1(i)) = histo(tab1(i)) + 1
            maximage = Math.Max(maximage, tab1(i))
            minimage = Math.Min(minimage, tab1(i))
            w = w + tab1(i)
        Next
        ' The sum covers only the scanned range but is divided by bytes, using integer division.
        moyimage = (w \ bytes)

    End Sub

    ''' <summary>
    ''' The order matters: profiles are averaged, then lissage turns them into residuals, then the
    ''' maxima are taken from those residuals for the correction buttons.
    ''' </summary>
    Sub traitement()
        force = TrackBar1.Value * 10
        f2 = TB_F2.Value
        TextBox7.Text = f2
        TextBox1.Text = force
        moyennes_lignes_colonnes()
        lissage()
        maximums_lignes_colonnes()
        tab1_to_picbox()

    End Sub

    ''' <summary>
    ''' Builds the mean grey level of each column in v and each row in h from tab3. With mask set,
    ''' only pixels whose tab2 value is 0 count, and each sum is divided by the number of pixels
    ''' that counted. Means are rounded half up: a row sum of 1023 over 4 pixels gives Int(255.75 +
    ''' 0.5) = 256.
    ''' </summary>
    Sub moyennes_lignes_colonnes()
        ReDim v(xx)
        ReDim h(yy)
        ReDim npixx(yy)
        ReDim npixy(xx)

        Dim y As Integer

        If mask Then
            'v(x) contient la valeur de la somme des pixels de la colonne x
            'h(y) contient la valeur de la somme des pixels de la ligne y

            For i = 0 To xx - 1
                For y = 0 To yy - 1

                    If tab2(y * xx + i) = 0 Then
                        ' The form field x is reused here to hold the pixel value.
                        x = tab3(y * xx + i)
                        v(i) = v(i) + x
                        h(y) = h(y) + x
                        npixx(y) = npixx(y) + 1
                        npixy(i) = npixy(i) + 1
                    End If
                Next
            Next

            For y = 0 To yy - 1
                h(y) = Int(h(y) / npixx(y) + 0.5)
            Next

            For x As Integer = 0 To xx - 1
                v(x) = Int(v(x) / npixy(x) + 0.5)
            Next

        Else
            'v(x) contient la valeur de la somme des pixels de la colonne x
            'h(y) contient la valeur de la somme des pixels de la ligne y

            For i = 0 To xx - 1
                For y = 0 To yy - 1

                    x = tab3(y * xx + i)
                    v(i) = v(i) + x
                    h(y) = h(y) + x
                Next
            Next
            ' On calcule la valeur moyenne
            For y = 0 To yy - 1
                h(y) = Int(h(y) / xx + 0.5)
            Next

            For x As Integer = 0 To xx - 1
                v(x) = Int(v(x) / yy + 0.5)
            Next
        End If


    End Sub

    ''' <summary>
    ''' Both maxima start at 0, so when every profile value is negative the result stays 0.
    ''' </summary>
    Sub maximums_lignes_colonnes()
        'longue méthode qui donne un résultat moins bon avec "diviseurs 2"
        Dim x, y As Integer
        vmax = 0
        hmax = 0

        For x = 0 To xx - 1
            If v(x) > vmax Then vmax = v(x)
        Next
        For y = 0 To yy - 1
            If h(y) > hmax Then hmax = h(y)
        Next

    End Sub

    ''' <summary>
    ''' Marks each column x at row v(x) and each row y at column h(y) with grey level col, drawing
    ''' the profiles onto tab1. Every v value must be below yy and every h value below xx, or the
    ''' index leaves the array.
    ''' </summary>
    Sub affiche_profils_hv(col)
        For i = 0 To xx - 1
            tab1(i + xx * v(i)) = col
        Next
        For i = 0 To yy - 1
            tab1(i * xx + h(i)) = col
        Next
    End Sub

    ''' <summary>
    ''' Replaces each profile value by the median of a window of force + 1 neighbours, sorted by
    ''' repeated adjacent swaps until a pass makes no swap. It then keeps the difference between the
    ''' original and the median, shifted by its minimum. With force = 10, position i uses v(i - 5)
    ''' to v(i + 5) and takes yd(5); the first and last five positions keep their value, so their
    ''' difference is 0.
    ''' </summary>
    Sub mediane()

        Dim n, y, z As Integer
        ReDim hh(yy)
        ReDim vv(xx)
        ReDim hs(yy)
        ReDim vs(xx)
        ' This local array hides the form field yd and has force + 1 elements, one per window
        ' position.
        Dim yd(force)

        For i = 0 To xx - 1
            vs(i) = v(i)
        Next
        For i = 0 To yy - 1
            hs(i) = h(i)
        Next

        ' force is even, so force / 2 is a whole number and the Double bounds convert to exact
        ' integers.
        For i = force / 2 To xx - 1 - force / 2
            For y = 0 To force
                yd(y) = v(i - force / 2 + y)
            Next
            n = 0
            Do While n = 0
                n = 1
                For y = 1 To force
                    If yd(y - 1) > yd(y) Then
                        z = yd(y - 1)
                        yd(y - 1) = yd(y)
                        yd(y) = z
                        n = 0
                    End If
                Next
            Loop
            v(i) = yd(force / 2)
        Next

        For i = force / 2 To yy - 1 - force / 2
            For y = 0 To force
                yd(y) = h(i - force / 2 + y)
            Next
            n = 0
            Do While n = 0
                n = 1
                For y = 1 To force
                    If yd(y - 1) > yd(y) Then
                        z = yd(y - 1)
                        yd(y - 1) = yd(y)
                        yd(y) = z
                        n = 0
                    End If
                Next
            Loop
            h(i) = yd(force / 2)
        Next

        ' vmin and hmin start at 100, so they only reach the true minimum when some difference is
        ' below 100; otherwise 100 is subtracted from every value.
        vmin = 100
        hmin = 100
        For i = 0 To yy - 1
            If hs(i) - h(i) < hmin Then hmin = hs(i) - h(i)
        Next
        For i = 0 To yy - 1
            h(i) = hs(i) - h(i) - hmin
        Next

        For i = 0 To xx - 1
            If vs(i) - v(i) < vmin Then vmin = vs(i) - v(i)
        Next
        For i = 0 To xx - 1
            v(i) = vs(i) - v(i) - vmin
        Next

    End Sub

    ''' <summary>
    ''' Row correction: each pixel of row y is scaled by (f2 + hmax) / (h(y) + f2) with integer
    ''' division, then clamped to 0..255. With f2 = 50 and hmax = 20, a value of 100 in a row with
    ''' h(y) = 0 becomes 100 * 70 \ 50 = 140, and in a row with h(y) = 20 it stays 100. Only tab1
    ''' changes; the validate button makes it the new tab3.
    ''' </summary>
    Public Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim x, y As Integer
        traitement()
        For x = 0 To xx - 1
            For y = 0 To yy - 1
                ' The result goes through the Integer field i so that values above 255 can be
                ' clamped before storing them in a byte.
                i = tab3(x + y * xx) * (f2 + hmax) \ (h(y) + f2)
                tab1(x + y * xx) = Math.Min(Math.Max(i, 0), 255)
            Next
        Next
        tab1_to_picbox()
    End Sub

    ''' <summary>
    ''' Column correction, the same ratio as the row correction but using v(x) and vmax.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim x, y As Integer
        traitement()
        For y = 0 To yy - 1
            For x = 0 To xx - 1
                i = tab3(x + y * xx) * (f2 + vmax) \ (v(x) + f2)
                tab1(x + y * xx) = Math.Min(Math.Max(i, 0), 255)
            Next
        Next
        tab1_to_picbox()
    End Sub

    ''' <summary>
    ''' Combined correction: the divisor adds the column and row residuals, and the numerator their
    ''' maxima, so a pixel where both residuals are at their maximum keeps its value.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim x, y As Integer
        traitement()
        For y = 0 To yy - 1
            For x = 0 To xx - 1
                i = tab3(x + y * xx) * (vmax + hmax + f2) \ (v(x) + h(y) + f2)
                tab1(x + y * xx) = Math.Min(Math.Max(i, 0), 255)
            Next
        Next
        tab1_to_picbox()
    End Sub

    ''' <summary>
    ''' Shows tab3, the last validated image, discarding what tab1 showed. One block copy fits the
    ''' bitmap only because an 8-bit row is padded to a multiple of 4 bytes and xx is such a
    ''' multiple, so the stride equals xx.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim bmp1 As New Bitmap(xx, yy, Imaging.PixelFormat.Format8bppIndexed) ' tab3 est ici remodulé ligne par ligne
        Dim colors = bmp1.Palette

        For i As Integer = 0 To 255
            colors.Entries(i) = Color.FromArgb(255, i, i, i)
        Next
        bmp1.Palette = colors
        Dim rect1 As New Rectangle(0, 0, xx, yy)
        bmpData = bmp1.LockBits(rect1, Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format8bppIndexed)
        Dim ptr1 As IntPtr = bmpData.Scan0
        Runtime.InteropServices.Marshal.Copy(tab3, 0, ptr1, bytes)
        bmp1.UnlockBits(bmpData)
        ' The old image is disposed only after the new one is assigned, so PictureBox1 never holds
        ' a disposed bitmap.
        Dim shown = PictureBox1.Image
        PictureBox1.Image = bmp1
        shown?.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moving-average version of mediane: each profile value becomes the rounded mean of force + 1
    ''' neighbours, then the difference between original and mean is kept, shifted by its minimum.
    ''' With force = 10, h1 = 5 and vv(i) = Int(sum of v(i - 5) .. v(i + 5) / 11 + 0.5).
    ''' </summary>
    Sub lissage()
        Dim x, y As Integer
        Dim h1 As Integer
        ReDim hh(yy)
        ReDim vv(xx)
        ReDim hs(yy)
        ReDim vs(xx)

        h1 = force / 2

        For i = 0 To xx - 1
            vs(i) = v(i)
        Next
        For i = 0 To yy - 1
            hs(i) = h(i)
        Next

        ' Edge positions with no full window keep their original value.
        For i = 0 To h1 - 1
            vv(i) = v(i)
        Next
        For i = h1 To xx - 1 - h1
            For y = 0 To force
                ' vv(i) starts at 0 from the ReDim above, so it can be used as the running sum.
                vv(i) = vv(i) + v(i - h1 + y)
            Next
            vv(i) = Int(vv(i) / (force + 1) + 0.5)

        Next
        For i = xx - h1 To xx - 1
            vv(i) = v(i)
        Next
        ' Only positions 2 to xx - 3 take the smoothed value; the outer two at each end keep the
        ' original, so their difference is 0.
        For x = 2 To xx - 3
            v(x) = vv(x)
        Next
        For i = 0 To h1 - 1
            hh(i) = h(i)
        Next
        For i = h1 To yy - 1 - h1
            For y = 0 To force
                hh(i) = hh(i) + h(i - h1 + y)
            Next
            hh(i) = Int(hh(i) / (force + 1) + 0.5)

        Next
        For i = yy - h1 To yy - 1
            hh(i) = h(i)
        Next
        For i = 2 To yy - 3
            h(i) = hh(i)
        Next

        vmin = 100
        hmin = 100
        For i = 0 To yy - 1
            If hs(i) - h(i) < hmin Then hmin = hs(i) - h(i)
        Next
        For i = 0 To yy - 1
            h(i) = hs(i) - h(i) - hmin
        Next

        For i = 0 To xx - 1
            If vs(i) - v(i) < vmin Then vmin = vs(i) - v(i)
        Next
        For i = 0 To xx - 1
            v(i) = vs(i) - v(i) - vmin
        Next

    End Sub

    ''' <summary>
    ''' Recomputes the profiles whenever the smoothing slider moves.
    ''' </summary>
    Public Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        force = TrackBar1.Value * 10
        traitement()
    End Sub

    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll
        TextBox2.Text = TrackBar2.Value
    End Sub

    Private Sub TB_F2_Scroll(sender As Object, e As EventArgs) Handles TB_F2.Scroll
        TextBox7.Text = TB_F2.Value
    End Sub


    ''' <summary>
    ''' Shows in white every pixel whose tab3 value equals the slider value and the rest unchanged,
    ''' and stores that value as the shared threshold w.
    ''' </summary>
    Private Sub TrackBar2_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBar2.MouseUp
        Dim val As Short
        val = TrackBar2.Value

        For i = 0 To bytes - 1   ' remplacement de val par 255 pour la visu en binaire
            If tab3(i) = val Then
                tab1(i) = 255
            Else
                tab1(i) = tab3(i)

            End If
        Next

        Application.DoEvents()
        TextBox2.Text = val
        w = val

        tab1_to_picbox()
    End Sub

    ''' <summary>
    ''' Automatic threshold. For each level var it takes the share of pixels at or above var, scaled
    ''' to 500: with bytes = 1,000,000 and 250,000 such pixels, histogr(var) = 125. It then averages
    ''' ten neighbours, takes a centred difference, finds the longest run of levels where that
    ''' difference is below 2 in magnitude and picks the middle of that run.
    ''' </summary>
    Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim somme, imax As Integer
        Dim var As Short
        Dim histogr(255) As Integer
        Dim derivee(255), courbe(255) As Single
        Dim classe(255) As Byte
        mini_maxi_moy_histo()
        ' On recherche la valeur max du seuil

        For var = minimage To Math.Max(maximage \ 2, moyimage)
            somme = 0

            For i = 0 To bytes - 1

                If tab3(i) >= var Then
                    somme = somme + 1   ' 1 si tab3(i)>= var, moins cher que  compteur = compteur +CInt (tab3(i)>= var)
                End If
            Next
            ' courbe proche du nb d'éléments > var * nb défini
            histogr(var) = Int((500L * somme) / bytes)  ' 500 choix arbitraire
            TrackBar2.Value = var
            Application.DoEvents()
        Next

        ' lissage (5, plus ou - que 5, si vraiment trop apres)
        For x = minimage + 5 To maximage - 5
            ' The mean uses the five levels on each side and leaves out x itself.
            courbe(x) = (histogr(x - 5) + histogr(x - 4) + histogr(x - 3) + histogr(x - 2) + histogr(x - 1) + histogr(x + 1) + histogr(x + 2) + histogr(x + 3) + histogr(x + 4) + histogr(x + 5)) / 10
        Next

        ' calcul de la derivee: courbe(x+1)-courbe(x-1)
        ' on garde les courbes plates: valeur abs de la derivée inf à 2, valeur très dépendante de l'image
        w = 0
        For x = minimage + 5 To moyimage - 5
            derivee(x) = courbe(x + 1) - courbe(x - 1)
            If (Math.Abs(derivee(x)) < 2) Then
                w = w + 1
                imax = w
                ' classe is indexed by the first level of the current run and keeps that run's
                ' length as it grows: a run from 60 to 69 ends with classe(60) = 10.
                classe(x - w + 1) = w
            Else
                w = 0
            End If
        Next
        ' taille de la partie plate  (valeur choisie par imax), w=0
        imax = 0
        w = 0
        For x = minimage + 5 To moyimage - 5
            If classe(x) > imax Then
                imax = classe(x)
                w = x

            End If
        Next

        ' on garde, du meilleur rectangle que le milieu de la partie plate
        If w > 0 Then w = w + imax \ 2

        'selection du threshold correspondant
        flag = 0
        ' flag records whether any pixel has exactly the value w, which decides whether the lower
        ' levels are tried.
        For i = 0 To bytes - 1

            If tab3(i) = w Then
                tab1(i) = 255           'valeur max dans l'image, blanchâtre pour visu
                flag = 1
            End If

        Next

        ' If no pixel sits exactly at level w, the levels one and two below are tried, down to 0.
        If flag = 0 And w > 0 Then
            w = w - 1
            For i = 0 To bytes - 1      ' Test avec valeur -1, un bricolage à améliorer, analyse de la courbe initiale

                If tab3(i) = w Then
                    tab1(i) = 255          ' w est la valeur optimale non plate dans l'image
                    flag = 1
                End If
            Next
        End If

        If flag = 0 And w > 0 Then
            w = w - 1
            For i = 0 To bytes - 1      ' Test avec valeur -2, un bricolage à améliorer

                If tab3(i) = w Then
                    tab1(i) = 255           ' w est la valeur optimale non plate dans l'image
                    flag = 1
                End If
            Next
        End If

        ' TrackBar2 must allow the value w, including 0 when no flat run was found.
        TextBox2.Text = w
        TrackBar2.Value = w
        tab1_to_picbox()

    End Sub

    ' ***********************   Histo
    Sub Histogram_MouseEnter(sender As Object, e As EventArgs) Handles Histogram.MouseEnter
        ' Drawing through CreateGraphics is not kept by the control, so the bars are redrawn on
        ' each mouse entry.
        Dim g As Graphics = PB_histo.CreateGraphics
        g.Clear(Color.DimGray)
        Dim point1 As New Point
        Dim point2 As New Point
        Dim max As Integer = 0
        For i = 0 To 255
            If histo(i) > max Then max = histo(i)

        Next

        For i = 0 To 255
            If CB_log.Checked = True Then
                ' Bars are up to 255 pixels tall. In log mode z = 255 * log10(n + 1) / log10(max +
                ' 1); n = 99 with max = 9999 gives 255 * 2 / 4 = 127.5, stored in the Integer z as
                ' 128.
                z = 255 * Math.Log10(histo(i) + 1) / Math.Log10(max + 1)
            Else
                z = 255 * histo(i) / max
            End If
            point1.X = i
            point1.Y = 255
            point2.X = i
            point2.Y = 255 - z
            g.DrawLine(Pens.White, point1, point2)
        Next
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Linear stretch of tab3 into tab1: values at or below the low slider become 0, those at or
    ''' above the high slider 255, and those between are scaled by 255 / (high - low). With 50 and
    ''' 150, a value of 100 gives Int(50 * 2.55) = 127.
    ''' </summary>
    Sub TB_LUTmaxi_MouseUp(sender As Object, e As MouseEventArgs) Handles TB_LUTmaxi.MouseUp
        Dim figmin, figmax, delta

        ' Keeping the high slider above the low one keeps the divisor below at 1 or more.
        If TB_LUTmaxi.Value <= TB_LUTmini.Value Then TB_LUTmaxi.Value = TB_LUTmini.Value + 1
        figmin = TB_LUTmini.Value
        figmax = TB_LUTmaxi.Value
        delta = 255 / (figmax - figmin)


        ProgressBar3.Visible = True

        For i = 0 To bytes - 1
            If tab3(i) <= figmin Then
                tab1(i) = 0
            Else
                If tab3(i) >= figmax Then
                    tab1(i) = 255
                Else
                    tab1(i) = Int((tab3(i) - figmin) * delta)
                End If
            End If

            ProgressBar3.Value = 100L * i / bytes
        Next
        tab1_to_picbox()

        ProgressBar3.Visible = False
    End Sub

    ''' <summary>
    ''' Same stretch as the high-slider handler, but this one pushes the low slider down instead
    ''' when the two meet.
    ''' </summary>
    Sub TB_LUTmini_MouseUp(sender As Object, e As MouseEventArgs) Handles TB_LUTmini.MouseUp
        Dim figmin, figmax, delta

        If TB_LUTmini.Value >= (TB_LUTmaxi.Value) Then TB_LUTmini.Value = TB_LUTmaxi.Value - 1
        figmin = TB_LUTmini.Value
        figmax = TB_LUTmaxi.Value
        delta = 255 / (figmax - figmin)


        ProgressBar3.Visible = True

        For i = 0 To bytes - 1
            If tab3(i) <= figmin Then
                tab1(i) = 0
            Else
                If tab3(i) >= figmax Then
                    tab1(i) = 255
                Else
                    tab1(i) = Int((tab3(i) - figmin) * delta)
                End If
            End If

            ProgressBar3.Value = 100L * i / bytes
        Next
        tab1_to_picbox()
        ProgressBar3.Visible = False
    End Sub

    ''' <summary>
    ''' Validates the displayed image as the new working image; resetting the slider values in code
    ''' raises no MouseUp, so no stretch is reapplied.
    ''' </summary>
    Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        For i = 0 To bytes - 1
            tab3(i) = tab1(i)
        Next
        TB_LUTmaxi.Value = 255
        TB_LUTmini.Value = 0
        mini_maxi_moy_histo()
    End Sub

    Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        For i = 0 To bytes - 1
            tab3(i) = tab1(i)
        Next
        TB_LUTmaxi.Value = 255
        TB_LUTmini.Value = 0
        mini_maxi_moy_histo()
    End Sub


    ' ************************************************************* outils

    Sub tab1_to_picbox()
        ' Copies tab1 into a new 8-bit grey-palette bitmap and shows it. The single block copy
        ' relies on the stride equalling xx, which holds because xx is a multiple of 4.
        Dim bmp1 As New Bitmap(xx, yy, Imaging.PixelFormat.Format8bppIndexed) ' tab1 est ici remodulé ligne par ligne
        Dim colors = bmp1.Palette

        For i As Integer = 0 To 255
            colors.Entries(i) = Color.FromArgb(255, i, i, i)
        Next
        bmp1.Palette = colors
        Dim rect1 As New Rectangle(0, 0, xx, yy)
        bmpData = bmp1.LockBits(rect1, Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format8bppIndexed)
        Dim ptr1 As IntPtr = bmpData.Scan0
        Runtime.InteropServices.Marshal.Copy(tab1, 0, ptr1, bytes)
        bmp1.UnlockBits(bmpData)
        Dim shown = PictureBox1.Image
        PictureBox1.Image = bmp1
        shown?.Dispose()
        Application.DoEvents()
    End Sub

    ' ********************************************************  Conversion Mono

    Public Sub B_blue_Click(sender As Object, e As EventArgs) Handles B_blue.Click
        ' c is the byte offset of the channel inside a pixel: 0 for blue, 1 for green, 2 for red.
        conv_mono(B)
    End Sub

    Public Sub B_green_Click(sender As Object, e As EventArgs) Handles B_green.Click
        conv_mono(1)
    End Sub

    Public Sub B_red_Click(sender As Object, e As EventArgs) Handles B_red.Click
        conv_mono(R)
    End Sub

    ''' <summary>
    ''' Builds the 8-bit image from one channel of the 24-bit file at fn, then runs the same flip,
    ''' statistics and display steps as an 8-bit load.
    ''' </summary>
    Sub conv_mono(c)
        ' Sized for three bytes per pixel plus the byte read before the pixel data.
        ReDim tab3(bytes * 3)
        ReDim tab1(bytes)

        FileOpen(1, fn, OpenMode.Binary) 'pour lire données binaires
        FileGet(1, tab3, offset)   ' "offset", pour accéder aux données ( sur 4 octets)
        FileClose(1)

        For i = 0 To bytes - 1
            ' The read starts at the byte before the pixel data, so channel c of pixel i is
            ' tab3(3 * i + c + 1). Compacting in place works because that read index is above the
            ' write index i, so no source byte is overwritten before it is read. BMP pixels are
            ' stored blue, green, red, so c = 0 is blue, 1 green and 2 red. With xx a multiple of
            ' 4, 3 * xx is one too, so these 24-bit rows carry no padding.
            tab3(i) = tab3(i * 3 + c + 1)
            tab1(i) = tab3(i)
        Next
        ' Shrinking to bytes + 1 elements keeps the compacted channel and matches the size the
        ' 8-bit path uses.
        ReDim Preserve tab3(bytes)
        ReDim histo(255)
        inverse_image()
        mini_maxi_moy_histo()
        traitement()
        tab1_to_picbox()

        reducx = PictureBox1.Width / xx
        reducy = PictureBox1.Height / yy

        ' A fresh all-zero mask, so no pixel is excluded after a conversion.
        ReDim tab2(bytes)
        ' Lets the None button mark the data as 8-bit and show the tabs.
        choix = True
    End Sub

    'Panel 
    Public Sub B_rvb_Click(sender As Object, e As EventArgs) Handles B_rvb.Click
        ' Builds the 8-bit image as the mean of the three channels.
        bytes = (xx + z) * yy
        ReDim tab3(bytes * 3)
        ReDim tab1(bytes)

        ' bug
        FileOpen(1, fn, OpenMode.Binary) 'pour lire données binaires
        FileGet(1, tab3, offset)   ' "offset", pour accéder aux données ( sur 4 octets)
        FileClose(1)

        'resolution bug buffer
        FileOpen(1, fn, OpenMode.Binary) 'pour lire données binaires
        ReDim tab3(bytes * 3)
        ReDim tab1(bytes)
        FileGet(1, tab3, offset)   ' "offset", pour accéder aux données ( sur 4 octets)
        FileClose(1)

        'traitement
        For i = 0 To bytes - 1
            ' Same in-place compaction as conv_mono: the reads at 3 * i + 1 to 3 * i + 3 lie above
            ' the write at i. The sum can reach 765, so it goes through the Integer temp; values
            ' 10, 20 and 31 give 61 \ 3 = 20.
            temp = tab3(i * 3 + 1)
            temp = temp + tab3(i * 3 + 2)
            temp = temp + tab3(i * 3 + 3)
            tab3(i) = temp \ 3
            tab1(i) = tab3(i)
        Next
        ReDim Preserve tab3(bytes)
        ReDim histo(255)
        inverse_image()
        mini_maxi_moy_histo()
        traitement()
        tab1_to_picbox()

        reducx = PictureBox1.Width / xx
        reducy = PictureBox1.Height / yy

        ReDim tab2(bytes)
        choix = True
    End Sub

    ''' <summary>
    ''' Hides the conversion panel; the tabs open only if a conversion has already produced 8-bit
    ''' data.
    ''' </summary>
    Public Sub B_none_Click(sender As Object, e As EventArgs) Handles B_none.Click
        If choix = True Then
            nc = 8
            codagecouleur.Text = Str(nc) & " bits"
            codagecouleur.BackColor = System.Drawing.Color.LightGreen
            TabControl1.Visible = True
        End If
        Panel1.Visible = False
    End Sub
    ' *************************************************** Outils
    Sub inverse_image()
        Dim y As Integer
        For y = 0 To yy - 1

            li1 = y * xx
            li2 = (yy - 1 - y) * xx
            For i = 0 To xx - 1
                tab3(i + li2) = tab1(i + li1)
                tab3(i + li1) = tab1(i + li2)
            Next
        Next
        For i = 0 To bytes - 1
            tab1(i) = tab3(i)
        Next


    End Sub
    ' ***********************************************  Correction de la distorsion elliptique
    Public Sub B_ellipse_to_circle_Click(sender As Object, e As EventArgs) Handles B_ellipse_to_circle.Click

        Dim m, s1, moyy, moyx As Single
        Dim npix, yc As Integer
        Dim pente, ordonnee, decal
        Dim iy(), tx() As Integer
        Dim y1(), ty2() As Single


        ' w val du treshold saisie par l'utilisateur

        If Val(TextBox2.Text) > 0 And Val(TextBox2.Text) < 255 Then
            tot = 0

            ReDim iy(yy)
            ReDim tx(yy)
            ReDim y1(yy)
            ReDim ty2(yy)

            i = 0
            ' For each row, the centre is the rounded mean column of the pixels at or above w;
            ' that point is darkened in tab1, and rows with no such pixel are left out of the fit.
            For y = 0 To yy - 1
                npix = 0
                tot = 0
                z = y * xx
                For x = 0 To xx - 1
                    If tab3(x + z) >= w Then
                        npix = npix + 1
                        tot = tot + x
                    End If
                Next
                If npix > 0 Then

                    tot = Int((tot / npix) + 0.5)
                    iy(i) = y       'ligne (sur la hauteur)
                    tx(i) = tot     'colonne(largeur)
                    tab1(z + tot) = 0
                    i = i + 1
                End If
            Next
            z = i - 1

            ' droite des centres : tx = pente * iy + ordonnee

            For i = 0 To z
                moyy = moyy + iy(i)
                moyx = moyx + tx(i)

            Next
            moyy = moyy / (z + 1)
            moyx = moyx / (z + 1)

            For i = 0 To z

                y1(i) = iy(i) - moyy
                ty2(i) = tx(i) - moyx
                m = m + (y1(i) * ty2(i))
                s1 = s1 + (y1(i) * y1(i))

            Next


            pente = m / s1
            ordonnee = moyx - (pente * moyy)

            ' trace de la droite (i = ligne, z = colonne)

            For i = 0 To yy - 1
                z = Int(i * pente + ordonnee + 0.5)
                tab1(i * xx + z) = 255
            Next

            ' *********************
            yc = xx \ 2

            ProgressBar2.Visible = True
            ' Shifts each row so the fitted centre lands on column xx \ 2: if the centre of a row
            ' is 530 and xx = 1000, decal = 30 and output column 500 reads source column 530.
            ' Indices outside 0 to bytes - 1 leave tab1 unchanged there.
            For y = 0 To yy - 1
                z = y * xx
                decal = Int(y * pente + ordonnee - yc)
                For x = 0 To xx - 1
                    i = x + z + decal    ' position du pt recherché dans tab3
                    If i > -1 And i < bytes Then tab1(x + z) = tab3(i)
                Next
                ProgressBar2.Value = 100 * y / yy
            Next

            tab1_to_picbox()
            ProgressBar2.Visible = False
        End If

    End Sub

    ' ********************************************************* MESURE 

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Any runtime error jumps to label 6 and leaves the handler, so the steps after the
        ' failing line are not done.
        On Error GoTo 6
        ' Both measuring sliders get a range of w plus or minus 30, kept within 0..255.
        TrackBar3.Minimum = Math.Max(0, w - 30)
        TrackBar3.Maximum = Math.Min(255, w + 30)
        TrackBar3.Value = w
        TextBox3.Text = w
        TextBox4.Text = w

        TrackBar4.Minimum = Math.Max(0, w - 30)
        TrackBar4.Maximum = Math.Min(255, w + 30)
        TrackBar4.Value = w

        ' Validates the displayed image into tab3 before measuring, the same as the validate
        ' buttons.
        For i = 0 To bytes - 1
            tab3(i) = tab1(i)
        Next
        TB_LUTmaxi.Value = 255
        TB_LUTmini.Value = 0
        mini_maxi_moy_histo()

        ' dx and dy are the centre offsets found by the measuring sliders; they start at 0, so the
        ' first scans are centred on the image.
        dx = 0
        dy = 0
        Panel2.Visible = True
6:
    End Sub

    ''' <summary>
    ''' Saves the displayed bitmap, which is the 8-bit grey image made by tab1_to_picbox; fn becomes
    ''' the saved name, so later default names are built from it.
    ''' </summary>
    Public Sub B_save_Click(sender As Object, e As EventArgs) Handles B_save.Click
        FileClose()
        ' Replace matches ".bmp" in any case, so an upper-case ".BMP" name gets the suffix too.
        SaveFileDialog1.FileName = Replace(fn, ".bmp", "_x.bmp", Compare:=CompareMethod.Text)
        SaveFileDialog1.Filter = "images 8 bits mono|*.bmp"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Return
        End If

        fn = SaveFileDialog1.FileName
        fname = fn

        PictureBox1.Image.Save(fname, Imaging.ImageFormat.Bmp)

    End Sub

    ''' <summary>
    ''' Final step: shows tab3 again, then stretches the width by the ratio of the vertical to the
    ''' horizontal diameter and saves the result as 24-bit. With 950 over 900 and xx = 1000, la =
    ''' 1055.6, which the Integer conversion rounds to 1056; the height stays yy because pas is 1.
    ''' </summary>
    Public Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim hi, la As Integer
        Dim expansion As Double
        If (TextBox5.Text <> "") And (TextBox6.Text <> "") Then
            Button10.BackColor = System.Drawing.Color.LightGreen
            For i = 0 To bytes - 1
                tab1(i) = tab3(i)
            Next
            tab1_to_picbox()

            Dim pas = 1
            ' The Text values are converted to numbers by implicit conversion, so both boxes must
            ' hold numbers.
            expansion = TextBox6.Text / TextBox5.Text
            hi = yy * pas
            la = xx * expansion
            Dim bmpfinal As New Bitmap(la, yy, Imaging.PixelFormat.Format24bppRgb)
            Dim canevas As Graphics = Graphics.FromImage(bmpfinal)
            canevas.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            canevas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            canevas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            Dim rect As New Rectangle(0, 0, la, hi)
            canevas.DrawImage(PictureBox1.Image, rect)
            FileClose()
            SaveFileDialog1.FileName = Replace(fn, ".bmp", "_final.bmp", Compare:=CompareMethod.Text)
            SaveFileDialog1.Filter = "images 8 bits mono|*.bmp"
            If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Button10.BackColor = System.Drawing.Color.FromArgb(255, 212, 208, 200)
                canevas.Dispose()
                bmpfinal.Dispose()
                Return
            End If
            fn = SaveFileDialog1.FileName
            fname = fn
            bmpfinal.Save(fname, Imaging.ImageFormat.Bmp)
            canevas.Dispose()
            bmpfinal.Dispose()



        Else
            ' DoEvents paints the red colour before the empty loop runs, so it stays visible for
            ' the length of the loop and is then reset below.
            Button10.BackColor = System.Drawing.Color.Red
            Application.DoEvents()
            For i = 1 To 10000000

            Next
        End If
        Button10.BackColor = System.Drawing.Color.FromArgb(255, 212, 208, 200)

    End Sub

    ''' <summary>
    ''' Horizontal measurement: in a band of 60 rows centred 30 above and below yy \ 2 - dy, pixels
    ''' within 1 of the slider value are shown white and split into left and right of the centre
    ''' column. The gap between the mean left and mean right column goes to TextBox5, and dx becomes
    ''' the offset of their midpoint from the centre. Means 120 and 880 with xx = 1000 give 760 and
    ''' dx = 0.
    ''' </summary>
    Sub TrackBar4_Scroll(sender As Object, e As EventArgs) Handles TrackBar4.Scroll
        cmi = 0
        cma = 0
        xmi = 0
        xma = 0
        Dim val As Short
        val = TrackBar4.Value

        For i = xx * ((yy \ 2) - 30 - dy) To xx * ((yy \ 2) + 30 - dy) - 1
            If tab3(i) <= (val + 1) And tab3(i) >= (val - 1) Then
                tab1(i) = 255
                ' Pixels exactly in column xx \ 2 fall in neither half.
                If ((i Mod xx) < xx \ 2) Then
                    cmi = cmi + 1
                    xmi = xmi + (i Mod xx)
                End If
                If ((i Mod xx) > xx \ 2) Then
                    cma = cma + 1
                    xma = xma + (i Mod xx)
                End If
            Else
                tab1(i) = tab3(i)
            End If
        Next
        If cma * cmi > 0 Then
            TextBox5.Text = (xma \ cma - xmi \ cmi)
            dx = xx \ 2 - ((xma \ cma + xmi \ cmi) \ 2)

        End If

        Application.DoEvents()
        TextBox4.Text = val
        w = val
        tab1_to_picbox()
    End Sub

    ''' <summary>
    ''' Vertical measurement, the mirror of TrackBar4_Scroll: it scans 61 columns around xx \ 2 - dx
    ''' over all rows, splits matches above and below the middle row, writes the vertical diameter
    ''' to TextBox6 and sets dy.
    ''' </summary>
    Sub TrackBar3_Scroll(sender As Object, e As EventArgs) Handles TrackBar3.Scroll
        Dim y As Integer
        cmi = 0
        cma = 0
        ymi = 0
        yma = 0
        Dim val As Short
        val = TrackBar3.Value

        For y = 0 To yy - 1
            For i = (xx \ 2) - 30 - dx To (xx \ 2) + 30 - dx

                If tab3(i + y * xx) <= (val + 1) And tab3(i + y * xx) >= (val - 1) Then
                    tab1(i + y * xx) = 255
                    If y < (yy \ 2) Then
                        cmi = cmi + 1
                        ymi = ymi + y
                    End If
                    If y > (yy \ 2) Then
                        cma = cma + 1
                        yma = yma + y
                    End If
                Else
                    tab1(i + y * xx) = tab3(i + y * xx)
                End If
            Next
        Next
        If cma * cmi > 0 Then
            TextBox6.Text = (yma \ cma - ymi \ cmi)
            dy = (yy \ 2) - ((yma \ cma + ymi \ cmi) \ 2)
        End If
        Application.DoEvents()
        TextBox3.Text = val
        w = val
        tab1_to_picbox()
    End Sub
    ' ************************************************ Rendre plus net l'image

    Private Sub B_sharpen_Click(sender As Object, e As EventArgs) Handles B_sharpen.Click
        ' Sharpening: nine times the pixel minus its four neighbours, divided by 5. A flat area of
        ' 100 gives (900 - 400) \ 5 = 100, so only local contrast changes; the border rows and
        ' columns keep their current tab1 values.
        For y = 1 To yy - 2
            For x = 1 To xx - 2
                i = x + y * xx
                z = Math.Min(255, Math.Max(0, (tab3(i) * 9 - tab3(i - 1) - tab3(i + 1) - tab3(i - xx) - tab3(i + xx)) \ 5))
                tab1(i) = z
            Next
        Next
        tab1_to_picbox()

    End Sub


    ''' <summary>
    ''' Makes the next left drag on the picture select a rectangle to mask, and turns masking on for
    ''' the profile means.
    ''' </summary>
    Public Sub BT_mask_Click(sender As Object, e As EventArgs) Handles BT_mask.Click
        blob = True
        mask = True
    End Sub

    ''' <summary>
    ''' ControlPaint reversible drawing works in screen coordinates and inverts what is on screen,
    ''' so drawing the same frame or line a second time erases it; MouseMove and MouseUp rely on
    ''' that to remove the previous shape.
    ''' </summary>
    Public Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown


        If e.Button = Windows.Forms.MouseButtons.Left Then
            Xstart = e.X
            ystart = e.Y
            xend = e.X
            yend = e.Y
            If blob Then
                Dim rect As Rectangle = PictureBox1.RectangleToScreen(New Rectangle(Xstart, ystart, xend - Xstart, yend - ystart))
                ControlPaint.DrawReversibleFrame(rect, BackColor, System.Windows.Forms.FrameStyle.Dashed)
            Else
                Dim point1 As New Point(xend, 0)
                ' Crosshair lines span the displayed image, whose size is the image size times the
                ' display ratios.
                Dim point2 As New Point(xend, (yy - 1) * reducy)
                Dim point3 As New Point(0, yend)
                Dim point4 As New Point((xx - 1) * reducx, yend)
                point1 = PictureBox1.PointToScreen(point1)
                point2 = PictureBox1.PointToScreen(point2)
                point3 = PictureBox1.PointToScreen(point3)
                point4 = PictureBox1.PointToScreen(point4)
                ControlPaint.DrawReversibleLine(point1, point2, BackColor)
                ControlPaint.DrawReversibleLine(point3, point4, BackColor)
            End If
        End If
    End Sub

    Public Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If blob Then
                Dim rect As Rectangle = PictureBox1.RectangleToScreen(New Rectangle(Xstart, ystart, xend - Xstart, yend - ystart))
                ControlPaint.DrawReversibleFrame(rect, BackColor, System.Windows.Forms.FrameStyle.Dashed)
                ' The drag end is kept inside the displayed image, so the later division by the
                ' ratios stays within the image.
                If e.X < (xx * reducx) And e.X >= 0 Then xend = e.X
                If e.Y < (yy * reducy) And e.Y >= 0 Then yend = e.Y
                rect = PictureBox1.RectangleToScreen(New Rectangle(Xstart, ystart, xend - Xstart, yend - ystart))
                ControlPaint.DrawReversibleFrame(rect, BackColor, System.Windows.Forms.FrameStyle.Dashed)

            Else
                Dim point1 As New Point(xend, 0)
                Dim point2 As New Point(xend, (yy - 1) * reducy)
                Dim point3 As New Point(0, yend)
                Dim point4 As New Point((xx - 1) * reducx, yend)
                point1 = PictureBox1.PointToScreen(point1)
                point2 = PictureBox1.PointToScreen(point2)
                point3 = PictureBox1.PointToScreen(point3)
                point4 = PictureBox1.PointToScreen(point4)
                ControlPaint.DrawReversibleLine(point1, point2, BackColor)
                ControlPaint.DrawReversibleLine(point3, point4, BackColor)
                If e.X < (xx * reducx) And e.X >= 0 Then xend = e.X
                If e.Y < (yy * reducy) And e.Y >= 0 Then yend = e.Y
                point1.X = xend
                point1.Y = 0
                point2.X = xend
                point2.Y = (yy - 1) * reducy
                point3.X = 0
                point3.Y = yend
                point4.X = (xx - 1) * reducx
                point4.Y = yend
                point1 = PictureBox1.PointToScreen(point1)
                point2 = PictureBox1.PointToScreen(point2)
                point3 = PictureBox1.PointToScreen(point3)
                point4 = PictureBox1.PointToScreen(point4)
                ControlPaint.DrawReversibleLine(point1, point2, BackColor)
                ControlPaint.DrawReversibleLine(point3, point4, BackColor)
            End If
        End If

    End Sub

    Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If blob Then
                Dim rect As Rectangle = PictureBox1.RectangleToScreen(New Rectangle(Xstart, ystart, xend - Xstart, yend - ystart))
                ControlPaint.DrawReversibleFrame(rect, BackColor, System.Windows.Forms.FrameStyle.Dashed)
            Else
                Dim point1 As New Point(xend, 0)
                Dim point2 As New Point(xend, (yy - 1) * reducy)
                Dim point3 As New Point(0, yend)
                Dim point4 As New Point((xx - 1) * reducx, yend)
                point1 = PictureBox1.PointToScreen(point1)
                point2 = PictureBox1.PointToScreen(point2)
                point3 = PictureBox1.PointToScreen(point3)
                point4 = PictureBox1.PointToScreen(point4)
                ControlPaint.DrawReversibleLine(point1, point2, BackColor)
                ControlPaint.DrawReversibleLine(point3, point4, BackColor)
            End If
            ' Swapping the corners makes the start the top-left one whatever the drag direction.
            If xend < Xstart Then
                x = Xstart
                Xstart = xend
                xend = x
            End If

            If ystart > yend Then
                x = ystart
                ystart = yend
                yend = x
            End If

            blobw = xend - Xstart + 1
            blobh = yend - ystart + 1
            If blob Then
                If MsgBox("Are you sure ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    Dim y As Single
                    ' Client coordinates are divided by the display ratios to get image rows and
                    ' columns: with reducx = 0.5, client x 100 to 150 becomes columns 200 to 300.
                    Dim y1 As Single = Int(ystart / reducy)
                    Dim y2 As Single = Int(yend / reducy)
                    For y = y1 To y2
                        For i = Int(Xstart / reducx) To Int(xend / reducx)
                            tab1(i + y * xx) = 255      ' Blanc dans l'affichage
                            ' A tab2 value of 255 excludes the pixel from the masked profile
                            ' means.
                            tab2(i + y * xx) = 255      ' Matrice Noir et Blanc
                        Next
                    Next
                    tab1_to_picbox()
                End If
                ' mask is set whether or not the rectangle was confirmed, and blob is cleared so
                ' the next drag draws the crosshair.
                mask = True
            End If
            blob = False


        End If


    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Profiles use every pixel again; tab2 keeps its rectangles for later use.
        mask = False
    End Sub

    ''' <summary>
    ''' Shows the mask tab2 in grey, using the same block copy as tab1_to_picbox.
    ''' </summary>
    Public Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim bmp1 As New Bitmap(xx, yy, Imaging.PixelFormat.Format8bppIndexed) ' tab2 est ici remodulé ligne par ligne
        Dim colors = bmp1.Palette

        For i As Integer = 0 To 255
            colors.Entries(i) = Color.FromArgb(255, i, i, i)
        Next
        bmp1.Palette = colors
        Dim rect1 As New Rectangle(0, 0, xx, yy)
        bmpData = bmp1.LockBits(rect1, Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format8bppIndexed)
        Dim ptr1 As IntPtr = bmpData.Scan0
        Runtime.InteropServices.Marshal.Copy(tab2, 0, ptr1, bytes)
        bmp1.UnlockBits(bmpData)
        Dim shown = PictureBox1.Image
        PictureBox1.Image = bmp1
        shown?.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Keeps the picture box square, with its side set by the form height less 80, and sets the
    ''' form width to that side plus 340. Setting Me.Width raises Resize again, but then the sizes
    ''' already match and nothing more changes.
    ''' </summary>
    Sub Form1_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        PictureBox1.Width = Me.Width - 340
        PictureBox1.Height = Me.Height - 80
        If PictureBox1.Height < PictureBox1.Width Then
            PictureBox1.Width = PictureBox1.Height
            Me.Width = PictureBox1.Width + 340
        End If
        If PictureBox1.Height > PictureBox1.Width Then
            PictureBox1.Width = PictureBox1.Height
            Me.Width = PictureBox1.Width + 340
        End If
        Dim point1 As Point
        point1.X = 208
        point1.Y = Me.Height - 58
        B_save.Location = point1
        point1.X = 170
        point1.Y = Me.Height - 58
        Label20.Location = point1
        point1.X = 13
        point1.Y = Me.Height - 69
        Label5.Location = point1
        point1.X = 13
        point1.Y = Me.Height - 49
        LinkLabel1.Location = point1
    End Sub

    ''' <summary>
    ''' Writes a 24-bit copy of the file at fn, stretched horizontally with bicubic interpolation to
    ''' the width xx + z, next to the original with the suffix _mod4, and points fn at it. A width
    ''' of 1022 becomes 1024; the header loop in BT_open_Click then reads this copy.
    ''' </summary>
    Sub largeur_modulo4()
        PictureBox1.Image = System.Drawing.Bitmap.FromFile(fn)
        Dim zz = xx + z
        Dim bmpfinal As New Bitmap(zz, yy, Imaging.PixelFormat.Format24bppRgb)
        Dim canevas As Graphics = Graphics.FromImage(bmpfinal)
        canevas.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        canevas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        canevas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        Dim rect As New Rectangle(0, 0, zz, yy)
        canevas.DrawImage(PictureBox1.Image, rect)

        FileClose()
        Application.DoEvents()
        fn = Replace(fn, ".bmp", "_mod4.bmp", Compare:=CompareMethod.Text)
        bmpfinal.Save(fn, Imaging.ImageFormat.Bmp)
        canevas.Dispose()
        bmpfinal.Dispose()

    End Sub
    ''' <summary>
    ''' Builds an 8-bit grey bitmap from any bitmap using weights 30, 59 and 11 for red, green and
    ''' blue. R = 200, G = 100, B = 50 gives 12450 / 100 = 124.5, stored in the Byte as 124.
    ''' </summary>
    Public Function ConvertToMonochrome(ByVal bmColor As Bitmap) As Bitmap
        ' Extracting original info about the image-to-be-converted
        Dim intImageOrigHeight As Integer = bmColor.Height
        Dim intImageOrigWidth As Integer = bmColor.Width

        ' Converting original bytes per pixel format to indexed 8-bit
        Dim bmMonochrome As New Bitmap(intImageOrigWidth, intImageOrigHeight, System.Drawing.Imaging.PixelFormat.Format8bppIndexed)
        bmMonochrome.SetResolution(bmColor.HorizontalResolution, bmColor.VerticalResolution)

        ' Specifying palette for 256 colors, 0 - 255
        Dim ipColorPalette As System.Drawing.Imaging.ColorPalette = bmMonochrome.Palette
        For index As Integer = 0 To ipColorPalette.Entries.Count - 1
            ipColorPalette.Entries(index) = Color.FromArgb(index, index, index)
        Next

        ' Dumping grey color palette to new bitmap object
        bmMonochrome.Palette = ipColorPalette

        ' Copying pixels by 1 by 1 of source bitmap to destination bitmap
        Dim rectOriginal As New Rectangle(Point.Empty, bmMonochrome.Size)
        Dim bmdDestination As BitmapData = bmMonochrome.LockBits(rectOriginal, ImageLockMode.WriteOnly, Imaging.PixelFormat.Format8bppIndexed)

        Dim bmpPixels As IntPtr = bmdDestination.Scan0
        ' Rows of an 8-bit bitmap are padded to the stride, so the buffer is stride times height
        ' and each row starts at a multiple of the stride.
        Dim bytesTotal As Integer = bmdDestination.Stride * bmColor.Height
        Dim bmPixelValues As Byte() = New Byte(bytesTotal - 1) {}
        ' The buffer is filled from the locked bitmap first so the padding bytes written back
        ' below keep their existing values.
        Marshal.Copy(bmpPixels, bmPixelValues, 0, bytesTotal)

        Dim intPtrOffset As Integer = 0
        Dim intPixelLuminosity As Byte
        Dim clrColor As Color
        Dim redWeight As Integer = 30
        Dim greenWeight As Integer = 59
        Dim blueWeight As Integer = 11

        For y As Integer = 0 To bmColor.Height - 1
            For x As Integer = 0 To bmColor.Width - 1
                clrColor = bmColor.GetPixel(x, y)

                intPixelLuminosity = (redWeight * clrColor.R + _
                                      greenWeight * clrColor.G + _
                                      blueWeight * clrColor.B) / 100

                bmPixelValues(x + intPtrOffset) = intPixelLuminosity
            Next

            intPtrOffset += bmdDestination.Stride
        Next

        Marshal.Copy(bmPixelValues, 0, bmpPixels, bytesTotal)
        bmMonochrome.UnlockBits(bmdDestination)

        Return bmMonochrome
    End Function

    ''' <summary>
    ''' Refreshes the histogram data; the bars are only redrawn when the mouse next enters the
    ''' panel.
    ''' </summary>
    Sub Histogram_Click(sender As Object, e As EventArgs) Handles Histogram.Click
        mini_maxi_moy_histo()
    End Sub

    Private Sub INFO1_Click(sender As Object, e As EventArgs) Handles INFO1.Click
        MsgBox("- Choose a 8 bits .BMP file with a number of pixels multiple of 4" & vbCr & _
      "- If the file is 24 bits you can convert it in 8 bits with options at right side" & vbCr & _
      "- Confirm or cancel with ""Ok/None"" button" & ")")
    End Sub

    Private Sub Label13_Click(sender As Object, e As EventArgs) Handles Label13.Click
        MsgBox("- Enter the mouse in the panel to refresh the histogram" & vbCr & _
              "- Move the upper and lower cursors to optimise the histogram" & vbCr & _
              "- Validate to keep modifications")
    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        MsgBox("- Four buttons to apply horizontal, vertical, both H & V corrections or reset")
    End Sub

    Private Sub Label15_Click(sender As Object, e As EventArgs) Handles Label15.Click
        MsgBox("- F1 calculate a synthetic flat " & vbCr & _
              "- F2 divide the picture by the flat")
    End Sub

    Private Sub Label16_Click(sender As Object, e As EventArgs) Handles Label16.Click
        MsgBox("- Mask option is used mainly if the image contain high contrasted details (faculae, spots...)" & vbCr & _
              "- Select areas you want to eliminate before computing the flat")
    End Sub

    Private Sub Label17_Click(sender As Object, e As EventArgs) Handles Label17.Click
        MsgBox("- Validate to keep modifications" & vbCr & _
              "- You can return to ""Histogram"" section and make a second pass")
    End Sub

    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click
        MsgBox("- Move the cursor to fit the edge of the solar ellipse" & vbCr & _
              "- You can press the ""Auto"" button and verify the result with the cursor" & vbCr & _
              "- Click Correction of distorsion button then validate")
    End Sub

    Private Sub Label19_Click(sender As Object, e As EventArgs) Handles Label19.Click
        MsgBox("- Two thresholds to select vertical and horizontal extrema of the ellipse" & vbCr & _
              "- Finish by clicking the ""Ellipse to circle and Save file"" button" & vbCr & _
              "   file will be saved with ""_final.bmp"" extension")
    End Sub

    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click
        MsgBox("- You can save the current image at any moment here" & vbCr & _
              "   file will be saved with ""_x.bmp"" extension")
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://paypal.me/dorrobex?locale.x=fr_FR")
    End Sub
End Class
