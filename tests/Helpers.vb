Imports System.Reflection

' Test helpers: they write the BMP files the tests open, start Form1, call its handlers and
' answer the program's own modal dialogs.
Module Helpers
    Public ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "sunprocess-" & Guid.NewGuid().ToString("N"))).FullName
    ' Text of the last message box that a dialog answer closed.
    Public Said As String

    ' Writes a bottom-up BMP of w x h pixels; px(x, y, c) gives byte c (blue, green, red) of the
    ' pixel in row y counted from the top. An 8-bit file gets a grey palette and reads c = 0.
    Function Bmp(name As String, w As Integer, h As Integer, bits As Integer, px As Func(Of Integer, Integer, Integer, Integer)) As String
        Dim n = bits \ 8, stride = ((w * n + 3) \ 4) * 4, start = If(bits = 8, 1078, 54)
        Dim d(start + stride * h - 1) As Byte
        d(0) = 66 : d(1) = 77 : d(14) = 40 : d(26) = 1 : d(28) = bits
        BitConverter.GetBytes(d.Length).CopyTo(d, 2)
        BitConverter.GetBytes(start).CopyTo(d, 10)
        BitConverter.GetBytes(w).CopyTo(d, 18)
        BitConverter.GetBytes(h).CopyTo(d, 22)
        For i = 0 To (start - 54) \ 4 - 1
            d(54 + 4 * i) = i : d(55 + 4 * i) = i : d(56 + 4 * i) = i
        Next
        For y = 0 To h - 1
            For x = 0 To w - 1
                For c = 0 To n - 1
                    d(start + (h - 1 - y) * stride + x * n + c) = px(x, y, c)
                Next
            Next
        Next
        Dim path = IO.Path.Combine(Folder, name & ".bmp")
        IO.File.WriteAllBytes(path, d)
        Return path
    End Function

    ' Arms a timer that answers the next dialog: it types path into the file name box, if given,
    ' and clicks the button whose text is button.
    Function Answer(button As String, Optional path As String = Nothing) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim b = d.Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text = button)
                    ' A dialog that is not shown yet would ignore the click; the next tick tries again.
                    If TypeOf d Is Form1 OrElse b Is Nothing OrElse Not (d.Visible And b.CanSelect) Then Continue For
                    ' Mono's file dialog draws thumbnails from a thread that holds a lock while it waits for
                    ' this one, and the click takes that lock: click only while it is free, and keep it.
                    Dim view = d.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.GetType().Name = "MWFFileView")
                    Dim lock = Hidden(Hidden(view, "thumbCreator"), "lockobject")
                    If lock IsNot Nothing AndAlso Not Threading.Monitor.TryEnter(lock) Then Continue For
                    t.Stop()
                    Said = Hidden(d, "msgbox_text")
                    Dim boxes = d.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                    If path IsNot Nothing Then boxes.First().Text = path
                    b.PerformClick()
                    If lock IsNot Nothing Then Threading.Monitor.Exit(lock)
                Next
            End Sub
        t.Start()
        Return t
    End Function

    ' Value of the private field name of o, or Nothing where o or the field is missing.
    Function Hidden(o As Object, name As String) As Object
        Return o?.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(o)
    End Function

    Function Start() As Form1
        ' Mono's file dialog opens in the folder it last used, kept in ~/.mono/mwf_config, and refuses
        ' every name once that folder is gone: each run starts without it.
        Dim config = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "mwf_config")
        If IO.File.Exists(config) Then IO.File.Delete(config)
        Dim f As New Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Starts Form1 and opens path through Open File and its dialog.
    Function Open(path As String) As Form1
        Dim f = Start()
        Answer("Open", path)
        f.BT_open_Click(f.BT_open, EventArgs.Empty)
        Return f
    End Function

    ' Calls the handler that a control's event calls, private or not.
    Sub Fire(f As Form1, handler As String, Optional x As Integer = 0, Optional y As Integer = 0)
        GetType(Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(f, {f, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ' Grey level of the shown picture at (x, y).
    Function Px(f As Form1, x As Integer, y As Integer) As Integer
        Return CType(f.PictureBox1.Image, Bitmap).GetPixel(x, y).R
    End Function
End Module
