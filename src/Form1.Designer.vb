<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.BT_open = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_hauteur = New System.Windows.Forms.TextBox()
        Me.TB_largeur = New System.Windows.Forms.TextBox()
        Me.TB_nom_fichier = New System.Windows.Forms.TextBox()
        Me.codagecouleur = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Histogram = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CB_log = New System.Windows.Forms.CheckBox()
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TB_LUTmini = New System.Windows.Forms.TrackBar()
        Me.PB_histo = New System.Windows.Forms.PictureBox()
        Me.TB_LUTmaxi = New System.Windows.Forms.TrackBar()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TB_F2 = New System.Windows.Forms.TrackBar()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.BT_mask = New System.Windows.Forms.Button()
        Me.B_sharpen = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.TrackBar4 = New System.Windows.Forms.TrackBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.B_ellipse_to_circle = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.B_none = New System.Windows.Forms.Button()
        Me.B_rvb = New System.Windows.Forms.Button()
        Me.B_blue = New System.Windows.Forms.Button()
        Me.B_green = New System.Windows.Forms.Button()
        Me.B_red = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.B_save = New System.Windows.Forms.Button()
        Me.INFO1 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Histogram.SuspendLayout()
        CType(Me.TB_LUTmini, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_histo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB_LUTmaxi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.TB_F2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BT_open
        '
        Me.BT_open.Location = New System.Drawing.Point(6, 8)
        Me.BT_open.Name = "BT_open"
        Me.BT_open.Size = New System.Drawing.Size(98, 26)
        Me.BT_open.TabIndex = 0
        Me.BT_open.Text = "Open File"
        Me.BT_open.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(324, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(800, 800)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(85, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "H"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "W"
        '
        'TB_hauteur
        '
        Me.TB_hauteur.Location = New System.Drawing.Point(106, 46)
        Me.TB_hauteur.Name = "TB_hauteur"
        Me.TB_hauteur.ReadOnly = True
        Me.TB_hauteur.Size = New System.Drawing.Size(52, 20)
        Me.TB_hauteur.TabIndex = 16
        '
        'TB_largeur
        '
        Me.TB_largeur.Location = New System.Drawing.Point(22, 46)
        Me.TB_largeur.Name = "TB_largeur"
        Me.TB_largeur.ReadOnly = True
        Me.TB_largeur.Size = New System.Drawing.Size(52, 20)
        Me.TB_largeur.TabIndex = 15
        '
        'TB_nom_fichier
        '
        Me.TB_nom_fichier.Location = New System.Drawing.Point(122, 12)
        Me.TB_nom_fichier.Name = "TB_nom_fichier"
        Me.TB_nom_fichier.ReadOnly = True
        Me.TB_nom_fichier.Size = New System.Drawing.Size(522, 20)
        Me.TB_nom_fichier.TabIndex = 14
        '
        'codagecouleur
        '
        Me.codagecouleur.Location = New System.Drawing.Point(215, 46)
        Me.codagecouleur.Name = "codagecouleur"
        Me.codagecouleur.ReadOnly = True
        Me.codagecouleur.Size = New System.Drawing.Size(52, 20)
        Me.codagecouleur.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(170, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Format"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(78, 27)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 35)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Horizontal correction"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(78, 68)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(120, 35)
        Me.Button3.TabIndex = 24
        Me.Button3.Text = "Vertical correction"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(78, 109)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(120, 35)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "H and V correction "
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(78, 150)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(120, 35)
        Me.Button5.TabIndex = 26
        Me.Button5.Text = "No correction"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(134, 206)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(91, 42)
        Me.TrackBar1.TabIndex = 27
        Me.TrackBar1.Value = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "F1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(63, 211)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(54, 20)
        Me.TextBox1.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 809)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "V 2.0 - 2020/06"
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(12, 73)
        Me.TrackBar2.Maximum = 255
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(272, 42)
        Me.TrackBar2.TabIndex = 31
        Me.TrackBar2.TickFrequency = 0
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar2.Value = 255
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(198, 39)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(43, 22)
        Me.Button6.TabIndex = 34
        Me.Button6.Text = "Auto"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(112, 41)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(42, 20)
        Me.TextBox2.TabIndex = 35
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Histogram)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(6, 110)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(300, 491)
        Me.TabControl1.TabIndex = 36
        Me.TabControl1.Visible = False
        '
        'Histogram
        '
        Me.Histogram.Controls.Add(Me.Label13)
        Me.Histogram.Controls.Add(Me.CB_log)
        Me.Histogram.Controls.Add(Me.ProgressBar3)
        Me.Histogram.Controls.Add(Me.Button7)
        Me.Histogram.Controls.Add(Me.TB_LUTmini)
        Me.Histogram.Controls.Add(Me.PB_histo)
        Me.Histogram.Controls.Add(Me.TB_LUTmaxi)
        Me.Histogram.Location = New System.Drawing.Point(4, 22)
        Me.Histogram.Name = "Histogram"
        Me.Histogram.Padding = New System.Windows.Forms.Padding(3)
        Me.Histogram.Size = New System.Drawing.Size(292, 465)
        Me.Histogram.TabIndex = 0
        Me.Histogram.Text = "Histogram"
        Me.Histogram.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Image = CType(resources.GetObject("Label13.Image"), System.Drawing.Image)
        Me.Label13.Location = New System.Drawing.Point(14, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 26)
        Me.Label13.TabIndex = 40
        '
        'CB_log
        '
        Me.CB_log.AutoSize = True
        Me.CB_log.Checked = True
        Me.CB_log.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_log.Location = New System.Drawing.Point(17, 412)
        Me.CB_log.Name = "CB_log"
        Me.CB_log.Size = New System.Drawing.Size(44, 17)
        Me.CB_log.TabIndex = 6
        Me.CB_log.Text = "Log"
        Me.CB_log.UseVisualStyleBackColor = True
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(53, 377)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(182, 16)
        Me.ProgressBar3.Step = 1
        Me.ProgressBar3.TabIndex = 4
        Me.ProgressBar3.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(200, 427)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(86, 32)
        Me.Button7.TabIndex = 3
        Me.Button7.Text = "Validate"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TB_LUTmini
        '
        Me.TB_LUTmini.Location = New System.Drawing.Point(6, 325)
        Me.TB_LUTmini.Maximum = 255
        Me.TB_LUTmini.Name = "TB_LUTmini"
        Me.TB_LUTmini.Size = New System.Drawing.Size(280, 42)
        Me.TB_LUTmini.TabIndex = 1
        Me.TB_LUTmini.TickFrequency = 0
        Me.TB_LUTmini.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'PB_histo
        '
        Me.PB_histo.BackColor = System.Drawing.Color.DimGray
        Me.PB_histo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_histo.Location = New System.Drawing.Point(17, 60)
        Me.PB_histo.Name = "PB_histo"
        Me.PB_histo.Size = New System.Drawing.Size(259, 259)
        Me.PB_histo.TabIndex = 0
        Me.PB_histo.TabStop = False
        '
        'TB_LUTmaxi
        '
        Me.TB_LUTmaxi.Location = New System.Drawing.Point(6, 32)
        Me.TB_LUTmaxi.Maximum = 255
        Me.TB_LUTmaxi.Name = "TB_LUTmaxi"
        Me.TB_LUTmaxi.Size = New System.Drawing.Size(280, 42)
        Me.TB_LUTmaxi.TabIndex = 2
        Me.TB_LUTmaxi.TickFrequency = 0
        Me.TB_LUTmaxi.Value = 255
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.TB_F2)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.TextBox7)
        Me.TabPage2.Controls.Add(Me.Button12)
        Me.TabPage2.Controls.Add(Me.Button11)
        Me.TabPage2.Controls.Add(Me.BT_mask)
        Me.TabPage2.Controls.Add(Me.B_sharpen)
        Me.TabPage2.Controls.Add(Me.Button8)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.Button5)
        Me.TabPage2.Controls.Add(Me.TrackBar1)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(292, 465)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Transversalium"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Image = CType(resources.GetObject("Label17.Image"), System.Drawing.Image)
        Me.Label17.Location = New System.Drawing.Point(259, 398)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(27, 26)
        Me.Label17.TabIndex = 43
        '
        'Label16
        '
        Me.Label16.Image = CType(resources.GetObject("Label16.Image"), System.Drawing.Image)
        Me.Label16.Location = New System.Drawing.Point(259, 327)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(27, 26)
        Me.Label16.TabIndex = 42
        '
        'Label15
        '
        Me.Label15.Image = CType(resources.GetObject("Label15.Image"), System.Drawing.Image)
        Me.Label15.Location = New System.Drawing.Point(259, 227)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(27, 26)
        Me.Label15.TabIndex = 41
        '
        'Label14
        '
        Me.Label14.Image = CType(resources.GetObject("Label14.Image"), System.Drawing.Image)
        Me.Label14.Location = New System.Drawing.Point(259, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 26)
        Me.Label14.TabIndex = 40
        '
        'TB_F2
        '
        Me.TB_F2.Location = New System.Drawing.Point(134, 247)
        Me.TB_F2.Maximum = 200
        Me.TB_F2.Minimum = 50
        Me.TB_F2.Name = "TB_F2"
        Me.TB_F2.Size = New System.Drawing.Size(91, 42)
        Me.TB_F2.TabIndex = 35
        Me.TB_F2.TickFrequency = 5
        Me.TB_F2.Value = 50
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 255)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "F2"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(63, 252)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(54, 20)
        Me.TextBox7.TabIndex = 37
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(170, 322)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(71, 36)
        Me.Button12.TabIndex = 34
        Me.Button12.Text = "Show Mask"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(91, 322)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(71, 36)
        Me.Button11.TabIndex = 33
        Me.Button11.Text = "Stop Mask"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'BT_mask
        '
        Me.BT_mask.Location = New System.Drawing.Point(11, 322)
        Me.BT_mask.Name = "BT_mask"
        Me.BT_mask.Size = New System.Drawing.Size(71, 36)
        Me.BT_mask.TabIndex = 32
        Me.BT_mask.Text = "Add Mask"
        Me.BT_mask.UseVisualStyleBackColor = True
        '
        'B_sharpen
        '
        Me.B_sharpen.Location = New System.Drawing.Point(6, 416)
        Me.B_sharpen.Name = "B_sharpen"
        Me.B_sharpen.Size = New System.Drawing.Size(121, 43)
        Me.B_sharpen.TabIndex = 31
        Me.B_sharpen.Text = "Sharpen (be carefull)"
        Me.B_sharpen.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(200, 427)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(86, 32)
        Me.Button8.TabIndex = 30
        Me.Button8.Text = "Validate"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Controls.Add(Me.Button9)
        Me.TabPage3.Controls.Add(Me.ProgressBar2)
        Me.TabPage3.Controls.Add(Me.B_ellipse_to_circle)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.TrackBar2)
        Me.TabPage3.Controls.Add(Me.TextBox2)
        Me.TabPage3.Controls.Add(Me.Button6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(292, 465)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Geometry"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(257, 37)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(27, 26)
        Me.Label18.TabIndex = 49
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.TextBox6)
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox4)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.Button10)
        Me.Panel2.Controls.Add(Me.TrackBar4)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.TrackBar3)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Location = New System.Drawing.Point(5, 222)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(284, 240)
        Me.Panel2.TabIndex = 48
        '
        'Label19
        '
        Me.Label19.Image = CType(resources.GetObject("Label19.Image"), System.Drawing.Image)
        Me.Label19.Location = New System.Drawing.Point(252, 11)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(27, 26)
        Me.Label19.TabIndex = 52
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(148, 117)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Diam. V"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "Diam. H"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(208, 113)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(56, 20)
        Me.TextBox6.TabIndex = 49
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(63, 113)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(56, 20)
        Me.TextBox5.TabIndex = 48
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(77, 44)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(42, 20)
        Me.TextBox4.TabIndex = 46
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(220, 44)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(42, 20)
        Me.TextBox3.TabIndex = 45
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button10.Location = New System.Drawing.Point(89, 178)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(103, 47)
        Me.Button10.TabIndex = 40
        Me.Button10.Text = "Ellipse to Circle and save file"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'TrackBar4
        '
        Me.TrackBar4.Location = New System.Drawing.Point(7, 77)
        Me.TrackBar4.Maximum = 255
        Me.TrackBar4.Name = "TrackBar4"
        Me.TrackBar4.Size = New System.Drawing.Size(130, 42)
        Me.TrackBar4.TabIndex = 42
        Me.TrackBar4.TickFrequency = 0
        Me.TrackBar4.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar4.Value = 255
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(148, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Threshold V"
        '
        'TrackBar3
        '
        Me.TrackBar3.Location = New System.Drawing.Point(149, 77)
        Me.TrackBar3.Maximum = 255
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(130, 42)
        Me.TrackBar3.TabIndex = 41
        Me.TrackBar3.TickFrequency = 0
        Me.TrackBar3.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar3.Value = 255
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Threshold H"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(195, 134)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(86, 32)
        Me.Button9.TabIndex = 39
        Me.Button9.Text = "Validate"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'ProgressBar2
        '
        Me.ProgressBar2.ForeColor = System.Drawing.Color.LightGreen
        Me.ProgressBar2.Location = New System.Drawing.Point(79, 182)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(129, 17)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.TabIndex = 38
        Me.ProgressBar2.Visible = False
        '
        'B_ellipse_to_circle
        '
        Me.B_ellipse_to_circle.Location = New System.Drawing.Point(21, 127)
        Me.B_ellipse_to_circle.Name = "B_ellipse_to_circle"
        Me.B_ellipse_to_circle.Size = New System.Drawing.Size(108, 43)
        Me.B_ellipse_to_circle.TabIndex = 37
        Me.B_ellipse_to_circle.Text = "Correction of Distorsion"
        Me.B_ellipse_to_circle.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Threshold ellipse"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.B_none)
        Me.Panel1.Controls.Add(Me.B_rvb)
        Me.Panel1.Controls.Add(Me.B_blue)
        Me.Panel1.Controls.Add(Me.B_green)
        Me.Panel1.Controls.Add(Me.B_red)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(664, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(460, 32)
        Me.Panel1.TabIndex = 37
        Me.Panel1.Visible = False
        '
        'B_none
        '
        Me.B_none.Location = New System.Drawing.Point(391, 6)
        Me.B_none.Name = "B_none"
        Me.B_none.Size = New System.Drawing.Size(66, 21)
        Me.B_none.TabIndex = 5
        Me.B_none.Text = "Ok/None"
        Me.B_none.UseVisualStyleBackColor = True
        '
        'B_rvb
        '
        Me.B_rvb.Location = New System.Drawing.Point(343, 6)
        Me.B_rvb.Name = "B_rvb"
        Me.B_rvb.Size = New System.Drawing.Size(42, 21)
        Me.B_rvb.TabIndex = 4
        Me.B_rvb.Text = "RGB"
        Me.B_rvb.UseVisualStyleBackColor = True
        '
        'B_blue
        '
        Me.B_blue.Location = New System.Drawing.Point(295, 6)
        Me.B_blue.Name = "B_blue"
        Me.B_blue.Size = New System.Drawing.Size(42, 21)
        Me.B_blue.TabIndex = 3
        Me.B_blue.Text = "B"
        Me.B_blue.UseVisualStyleBackColor = True
        '
        'B_green
        '
        Me.B_green.Location = New System.Drawing.Point(247, 6)
        Me.B_green.Name = "B_green"
        Me.B_green.Size = New System.Drawing.Size(42, 21)
        Me.B_green.TabIndex = 2
        Me.B_green.Text = "G"
        Me.B_green.UseVisualStyleBackColor = True
        '
        'B_red
        '
        Me.B_red.Location = New System.Drawing.Point(199, 6)
        Me.B_red.Name = "B_red"
        Me.B_red.Size = New System.Drawing.Size(42, 21)
        Me.B_red.TabIndex = 1
        Me.B_red.Text = "R"
        Me.B_red.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Convert in  B and W  8 bits with  : "
        '
        'B_save
        '
        Me.B_save.Location = New System.Drawing.Point(208, 808)
        Me.B_save.Name = "B_save"
        Me.B_save.Size = New System.Drawing.Size(98, 26)
        Me.B_save.TabIndex = 38
        Me.B_save.Text = "Save file"
        Me.B_save.UseVisualStyleBackColor = True
        Me.B_save.Visible = False
        '
        'INFO1
        '
        Me.INFO1.Image = CType(resources.GetObject("INFO1.Image"), System.Drawing.Image)
        Me.INFO1.Location = New System.Drawing.Point(279, 46)
        Me.INFO1.Name = "INFO1"
        Me.INFO1.Size = New System.Drawing.Size(27, 26)
        Me.INFO1.TabIndex = 39
        '
        'Label20
        '
        Me.Label20.Image = CType(resources.GetObject("Label20.Image"), System.Drawing.Image)
        Me.Label20.Location = New System.Drawing.Point(170, 808)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(27, 26)
        Me.Label20.TabIndex = 53
        Me.Label20.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LinkLabel1.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(10, 827)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(52, 19)
        Me.LinkLabel1.TabIndex = 54
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Donate"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1130, 851)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.INFO1)
        Me.Controls.Add(Me.B_save)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.codagecouleur)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TB_hauteur)
        Me.Controls.Add(Me.TB_largeur)
        Me.Controls.Add(Me.TB_nom_fichier)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BT_open)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(1000, 700)
        Me.Name = "Form1"
        Me.Text = "Untransversaliumisator  -  Ph. Ralrira  "
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Histogram.ResumeLayout(False)
        Me.Histogram.PerformLayout()
        CType(Me.TB_LUTmini, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_histo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB_LUTmaxi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.TB_F2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BT_open As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_hauteur As System.Windows.Forms.TextBox
    Friend WithEvents TB_largeur As System.Windows.Forms.TextBox
    Friend WithEvents TB_nom_fichier As System.Windows.Forms.TextBox
    Friend WithEvents codagecouleur As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Histogram As System.Windows.Forms.TabPage
    Friend WithEvents TB_LUTmaxi As System.Windows.Forms.TrackBar
    Friend WithEvents TB_LUTmini As System.Windows.Forms.TrackBar
    Friend WithEvents PB_histo As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents B_ellipse_to_circle As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents B_none As System.Windows.Forms.Button
    Friend WithEvents B_rvb As System.Windows.Forms.Button
    Friend WithEvents B_blue As System.Windows.Forms.Button
    Friend WithEvents B_green As System.Windows.Forms.Button
    Friend WithEvents B_red As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents B_save As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents B_sharpen As System.Windows.Forms.Button
    Friend WithEvents BT_mask As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TB_F2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents CB_log As System.Windows.Forms.CheckBox
    Friend WithEvents INFO1 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
