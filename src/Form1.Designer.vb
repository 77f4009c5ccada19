Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenRwxStaduim2012ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewCrowdsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewPartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewGlaresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewLigthSpotsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewCollisioGeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewRelDataLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveBoundingBoxGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewoPartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSSLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel9 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel10 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel11 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel12 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel13 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel14 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel15 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel16 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel17 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabelTexture = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabelOffVertice = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabelOffIndice = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OTSSLtw2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OTSSLtw1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OTSSLpath = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel18 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel19 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel20 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PgB1 = New System.Windows.Forms.ProgressBar()
        Me.OFileDial1 = New System.Windows.Forms.OpenFileDialog()
        Me.Pnl1 = New System.Windows.Forms.Panel()
        Me.OTextBox23 = New System.Windows.Forms.TextBox()
        Me.OTextBox22 = New System.Windows.Forms.TextBox()
        Me.OTextBox26 = New System.Windows.Forms.TextBox()
        Me.OTextBox24 = New System.Windows.Forms.TextBox()
        Me.OTextBox27 = New System.Windows.Forms.TextBox()
        Me.OLabel20 = New System.Windows.Forms.Label()
        Me.TkBHauteur = New System.Windows.Forms.VScrollBar()
        Me.TkBLargeur = New System.Windows.Forms.HScrollBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rb3 = New System.Windows.Forms.RadioButton()
        Me.Rb2 = New System.Windows.Forms.RadioButton()
        Me.Rb1 = New System.Windows.Forms.RadioButton()
        Me.BntSelPart = New System.Windows.Forms.Button()
        Me.BtnCOrig = New System.Windows.Forms.Button()
        Me.BntClear = New System.Windows.Forms.Button()
        Me.Chk1 = New System.Windows.Forms.CheckedListBox()
        Me.BntExp3dm = New System.Windows.Forms.Button()
        Me.SvFDial4 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.BntImp3dm = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Lsb_3dm = New System.Windows.Forms.ListBox()
        Me.Lsb_3dmind = New System.Windows.Forms.ListBox()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.Lsb_3dmlayer = New System.Windows.Forms.ListBox()
        Me.OFDial5 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.lsb_samtex1 = New System.Windows.Forms.ListBox()
        Me.Bnt_Vpst1 = New System.Windows.Forms.CheckBox()
        Me.Bnt_Vpst = New System.Windows.Forms.CheckBox()
        Me.lsb_samtex = New System.Windows.Forms.ListBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Ps_Txb09 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb08 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Ps_Txb02 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb07 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb06 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb05 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb04 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb03 = New System.Windows.Forms.TextBox()
        Me.Ps_Txb01 = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Bal_Txb10 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Bal_Txb01 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Bal_Txb02 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Bal_Txb03 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Bal_Txb04 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Bal_Txb05 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Bal_Txb06 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Bal_Txb07 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Bal_Txb08 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Bal_Txb09 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Bal_Txb11 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Bal_Txb12 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Bal_Txb13 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Bal_Txb14 = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OTextBox19 = New System.Windows.Forms.TextBox()
        Me.OTextBox11 = New System.Windows.Forms.TextBox()
        Me.OTextBox13 = New System.Windows.Forms.TextBox()
        Me.Olabel23 = New System.Windows.Forms.Label()
        Me.Olabel22 = New System.Windows.Forms.Label()
        Me.OTextBox14 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Olabel21 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.OTextBox15 = New System.Windows.Forms.TextBox()
        Me.OTextBox12 = New System.Windows.Forms.TextBox()
        Me.OTextBox17 = New System.Windows.Forms.TextBox()
        Me.OTextBox16 = New System.Windows.Forms.TextBox()
        Me.OTextBox18 = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OTextBox6 = New System.Windows.Forms.TextBox()
        Me.OTextBox1 = New System.Windows.Forms.TextBox()
        Me.OTextBox2 = New System.Windows.Forms.TextBox()
        Me.OTextBox3 = New System.Windows.Forms.TextBox()
        Me.OTextBox4 = New System.Windows.Forms.TextBox()
        Me.OTextBox5 = New System.Windows.Forms.TextBox()
        Me.OTextBox7 = New System.Windows.Forms.TextBox()
        Me.OTextBox8 = New System.Windows.Forms.TextBox()
        Me.OTextBox9 = New System.Windows.Forms.TextBox()
        Me.OTextBox10 = New System.Windows.Forms.TextBox()
        Me.OLabel11 = New System.Windows.Forms.Label()
        Me.OButton1 = New System.Windows.Forms.Button()
        Me.OBToImport = New System.Windows.Forms.Button()
        Me.TVw1 = New System.Windows.Forms.TreeView()
        Me.O_bnt01 = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Lst_MParline = New System.Windows.Forms.ListBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.lst_bound = New System.Windows.Forms.ListBox()
        Me.bnt_lum = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Bnt_impRw3Part = New System.Windows.Forms.Button()
        Me.Bnt_Savepart = New System.Windows.Forms.Button()
        Me.NumUpD1 = New System.Windows.Forms.NumericUpDown()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.CbBox1 = New System.Windows.Forms.ComboBox()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Bnt_CrowdState = New System.Windows.Forms.Button()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Pnl_seat = New System.Windows.Forms.Panel()
        Me.Bnt_seatColor = New System.Windows.Forms.Button()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Btn_savecolor = New System.Windows.Forms.Button()
        Me.TkBar3 = New System.Windows.Forms.TrackBar()
        Me.TBx_lum3 = New System.Windows.Forms.TextBox()
        Me.TkBar2 = New System.Windows.Forms.TrackBar()
        Me.TBx_lum2 = New System.Windows.Forms.TextBox()
        Me.TBx_lum = New System.Windows.Forms.TextBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TkBar1 = New System.Windows.Forms.TrackBar()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.CBox_orian = New System.Windows.Forms.ComboBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.CrowdBox = New System.Windows.Forms.ComboBox()
        Me.Btn_radian = New System.Windows.Forms.Button()
        Me.Lsb_Crowd = New System.Windows.Forms.ListBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Bnt_ImportDxt1256 = New System.Windows.Forms.Button()
        Me.Bnt_ImportDxt5256 = New System.Windows.Forms.Button()
        Me.RB2_tex = New System.Windows.Forms.RadioButton()
        Me.RB1_tex = New System.Windows.Forms.RadioButton()
        Me.Bnt_ImportDxt5 = New System.Windows.Forms.Button()
        Me.Bnt_ImportDxt1 = New System.Windows.Forms.Button()
        Me.Ckb5 = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Lsb_mmh = New System.Windows.Forms.ListBox()
        Me.Txtb06 = New System.Windows.Forms.TextBox()
        Me.Txtb07 = New System.Windows.Forms.TextBox()
        Me.Txtb08 = New System.Windows.Forms.TextBox()
        Me.Txtb09 = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Txtb05 = New System.Windows.Forms.TextBox()
        Me.Txtb04 = New System.Windows.Forms.TextBox()
        Me.Txtb03 = New System.Windows.Forms.TextBox()
        Me.Txtb02 = New System.Windows.Forms.TextBox()
        Me.Txtb11 = New System.Windows.Forms.TextBox()
        Me.Txtb10 = New System.Windows.Forms.TextBox()
        Me.Txtb01 = New System.Windows.Forms.TextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Tchb2 = New System.Windows.Forms.CheckBox()
        Me.Tchb1 = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.OFileDial11 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenCrowd = New System.Windows.Forms.OpenFileDialog()
        Me.BtnRView = New System.Windows.Forms.Button()
        Me.Bnt_ImpVide = New System.Windows.Forms.Button()
        Me.OFileDial3 = New System.Windows.Forms.OpenFileDialog()
        Me.CkBPselec = New System.Windows.Forms.CheckBox()
        Me.OpenDxt5 = New System.Windows.Forms.OpenFileDialog()
        Me.SFDial1 = New System.Windows.Forms.SaveFileDialog()
        Me.OFDial4 = New System.Windows.Forms.OpenFileDialog()
        Me.SFDial2 = New System.Windows.Forms.SaveFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SFDial3 = New System.Windows.Forms.SaveFileDialog()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Bnt_cv = New System.Windows.Forms.Button()
        Me.Bnt_ch = New System.Windows.Forms.Button()
        Me.Bnt_gauche = New System.Windows.Forms.Button()
        Me.Bnt_droite = New System.Windows.Forms.Button()
        Me.Bnt_Bas = New System.Windows.Forms.Button()
        Me.Bnt_Haut = New System.Windows.Forms.Button()
        Me.PicBx2 = New System.Windows.Forms.PictureBox()
        Me.ReadMeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.NumUpD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.TkBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TkBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TkBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBx2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1347, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenRwxStaduim2012ToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenRwxStaduim2012ToolStripMenuItem
        '
        Me.OpenRwxStaduim2012ToolStripMenuItem.Name = "OpenRwxStaduim2012ToolStripMenuItem"
        Me.OpenRwxStaduim2012ToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.OpenRwxStaduim2012ToolStripMenuItem.Text = "Open Rx3b Staduim 2012"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.ToolStripMenuItem1.Text = "Open Crowd File 2012"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.ToolStripMenuItem2.Text = "Open Glares lnx 2012"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(202, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewCrowdsToolStripMenuItem, Me.ViewPartToolStripMenuItem, Me.ViewGlaresToolStripMenuItem, Me.ViewLigthSpotsToolStripMenuItem, Me.ViewCollisioGeometryToolStripMenuItem, Me.ViewRelDataLinesToolStripMenuItem, Me.MoveBoundingBoxGroupToolStripMenuItem, Me.ToolStripSeparator2, Me.ViewoPartToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ViewCrowdsToolStripMenuItem
        '
        Me.ViewCrowdsToolStripMenuItem.CheckOnClick = True
        Me.ViewCrowdsToolStripMenuItem.Name = "ViewCrowdsToolStripMenuItem"
        Me.ViewCrowdsToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewCrowdsToolStripMenuItem.Text = "Move Crowds"
        '
        'ViewPartToolStripMenuItem
        '
        Me.ViewPartToolStripMenuItem.CheckOnClick = True
        Me.ViewPartToolStripMenuItem.Name = "ViewPartToolStripMenuItem"
        Me.ViewPartToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewPartToolStripMenuItem.Text = "Move part"
        '
        'ViewGlaresToolStripMenuItem
        '
        Me.ViewGlaresToolStripMenuItem.CheckOnClick = True
        Me.ViewGlaresToolStripMenuItem.Name = "ViewGlaresToolStripMenuItem"
        Me.ViewGlaresToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewGlaresToolStripMenuItem.Text = "Move glares"
        '
        'ViewLigthSpotsToolStripMenuItem
        '
        Me.ViewLigthSpotsToolStripMenuItem.CheckOnClick = True
        Me.ViewLigthSpotsToolStripMenuItem.Name = "ViewLigthSpotsToolStripMenuItem"
        Me.ViewLigthSpotsToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewLigthSpotsToolStripMenuItem.Text = "Move Positions"
        '
        'ViewCollisioGeometryToolStripMenuItem
        '
        Me.ViewCollisioGeometryToolStripMenuItem.CheckOnClick = True
        Me.ViewCollisioGeometryToolStripMenuItem.Name = "ViewCollisioGeometryToolStripMenuItem"
        Me.ViewCollisioGeometryToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewCollisioGeometryToolStripMenuItem.Text = "Move Collision geometry"
        '
        'ViewRelDataLinesToolStripMenuItem
        '
        Me.ViewRelDataLinesToolStripMenuItem.CheckOnClick = True
        Me.ViewRelDataLinesToolStripMenuItem.Name = "ViewRelDataLinesToolStripMenuItem"
        Me.ViewRelDataLinesToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewRelDataLinesToolStripMenuItem.Text = "Move bounding box part"
        '
        'MoveBoundingBoxGroupToolStripMenuItem
        '
        Me.MoveBoundingBoxGroupToolStripMenuItem.CheckOnClick = True
        Me.MoveBoundingBoxGroupToolStripMenuItem.Name = "MoveBoundingBoxGroupToolStripMenuItem"
        Me.MoveBoundingBoxGroupToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.MoveBoundingBoxGroupToolStripMenuItem.Text = "Move bounding box group"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(213, 6)
        '
        'ViewoPartToolStripMenuItem
        '
        Me.ViewoPartToolStripMenuItem.CheckOnClick = True
        Me.ViewoPartToolStripMenuItem.Name = "ViewoPartToolStripMenuItem"
        Me.ViewoPartToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ViewoPartToolStripMenuItem.Text = "View ""o"" part"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSLabel1, Me.TSSLabel2, Me.TSSLabel3, Me.TSSLabel4, Me.TSSLabel5, Me.TSSLabel6, Me.TSSLabel7, Me.TSSLabel8, Me.TSSLabel9, Me.TSSLabel10, Me.TSSLabel11, Me.TSSLabel12, Me.TSSLabel13, Me.TSSLabel14, Me.TSSLabel15, Me.TSSLabel16, Me.TSSLabel17, Me.TSSLabelTexture, Me.TSSLabelOffVertice, Me.TSSLabelOffIndice, Me.OTSSLtw2, Me.OTSSLtw1, Me.OTSSLpath, Me.TSSLabel18, Me.TSSLabel19, Me.TSSLabel20})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 658)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1347, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSSLabel1
        '
        Me.TSSLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel1.Name = "TSSLabel1"
        Me.TSSLabel1.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel2
        '
        Me.TSSLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel2.Name = "TSSLabel2"
        Me.TSSLabel2.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel3
        '
        Me.TSSLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel3.Name = "TSSLabel3"
        Me.TSSLabel3.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel4
        '
        Me.TSSLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel4.Name = "TSSLabel4"
        Me.TSSLabel4.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel5
        '
        Me.TSSLabel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel5.Name = "TSSLabel5"
        Me.TSSLabel5.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel6
        '
        Me.TSSLabel6.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel6.Name = "TSSLabel6"
        Me.TSSLabel6.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel7
        '
        Me.TSSLabel7.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel7.Name = "TSSLabel7"
        Me.TSSLabel7.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel8
        '
        Me.TSSLabel8.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel8.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel8.Name = "TSSLabel8"
        Me.TSSLabel8.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel9
        '
        Me.TSSLabel9.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel9.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel9.Name = "TSSLabel9"
        Me.TSSLabel9.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel10
        '
        Me.TSSLabel10.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel10.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel10.Name = "TSSLabel10"
        Me.TSSLabel10.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel11
        '
        Me.TSSLabel11.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel11.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel11.Name = "TSSLabel11"
        Me.TSSLabel11.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel12
        '
        Me.TSSLabel12.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel12.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel12.Name = "TSSLabel12"
        Me.TSSLabel12.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel13
        '
        Me.TSSLabel13.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel13.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel13.Name = "TSSLabel13"
        Me.TSSLabel13.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel14
        '
        Me.TSSLabel14.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel14.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel14.Name = "TSSLabel14"
        Me.TSSLabel14.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel15
        '
        Me.TSSLabel15.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel15.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel15.Name = "TSSLabel15"
        Me.TSSLabel15.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel16
        '
        Me.TSSLabel16.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel16.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel16.Name = "TSSLabel16"
        Me.TSSLabel16.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel17
        '
        Me.TSSLabel17.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel17.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel17.Name = "TSSLabel17"
        Me.TSSLabel17.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabelTexture
        '
        Me.TSSLabelTexture.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabelTexture.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabelTexture.Name = "TSSLabelTexture"
        Me.TSSLabelTexture.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabelOffVertice
        '
        Me.TSSLabelOffVertice.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabelOffVertice.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabelOffVertice.Name = "TSSLabelOffVertice"
        Me.TSSLabelOffVertice.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabelOffIndice
        '
        Me.TSSLabelOffIndice.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabelOffIndice.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabelOffIndice.Name = "TSSLabelOffIndice"
        Me.TSSLabelOffIndice.Size = New System.Drawing.Size(4, 17)
        '
        'OTSSLtw2
        '
        Me.OTSSLtw2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.OTSSLtw2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.OTSSLtw2.Name = "OTSSLtw2"
        Me.OTSSLtw2.Size = New System.Drawing.Size(4, 17)
        '
        'OTSSLtw1
        '
        Me.OTSSLtw1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.OTSSLtw1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.OTSSLtw1.Name = "OTSSLtw1"
        Me.OTSSLtw1.Size = New System.Drawing.Size(4, 17)
        '
        'OTSSLpath
        '
        Me.OTSSLpath.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.OTSSLpath.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.OTSSLpath.Name = "OTSSLpath"
        Me.OTSSLpath.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel18
        '
        Me.TSSLabel18.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel18.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel18.Name = "TSSLabel18"
        Me.TSSLabel18.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel19
        '
        Me.TSSLabel19.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel19.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel19.Name = "TSSLabel19"
        Me.TSSLabel19.Size = New System.Drawing.Size(4, 17)
        '
        'TSSLabel20
        '
        Me.TSSLabel20.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSLabel20.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.TSSLabel20.Name = "TSSLabel20"
        Me.TSSLabel20.Size = New System.Drawing.Size(4, 17)
        '
        'PgB1
        '
        Me.PgB1.Location = New System.Drawing.Point(0, 635)
        Me.PgB1.Name = "PgB1"
        Me.PgB1.Size = New System.Drawing.Size(1347, 23)
        Me.PgB1.TabIndex = 3
        '
        'Pnl1
        '
        Me.Pnl1.Location = New System.Drawing.Point(139, 59)
        Me.Pnl1.Name = "Pnl1"
        Me.Pnl1.Size = New System.Drawing.Size(640, 480)
        Me.Pnl1.TabIndex = 4
        '
        'OTextBox23
        '
        Me.OTextBox23.Location = New System.Drawing.Point(20, 222)
        Me.OTextBox23.Name = "OTextBox23"
        Me.OTextBox23.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox23.TabIndex = 4
        '
        'OTextBox22
        '
        Me.OTextBox22.Location = New System.Drawing.Point(83, 222)
        Me.OTextBox22.Name = "OTextBox22"
        Me.OTextBox22.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox22.TabIndex = 4
        '
        'OTextBox26
        '
        Me.OTextBox26.Location = New System.Drawing.Point(146, 222)
        Me.OTextBox26.Name = "OTextBox26"
        Me.OTextBox26.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox26.TabIndex = 4
        '
        'OTextBox24
        '
        Me.OTextBox24.Location = New System.Drawing.Point(209, 222)
        Me.OTextBox24.Name = "OTextBox24"
        Me.OTextBox24.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox24.TabIndex = 4
        '
        'OTextBox27
        '
        Me.OTextBox27.Location = New System.Drawing.Point(272, 222)
        Me.OTextBox27.Name = "OTextBox27"
        Me.OTextBox27.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox27.TabIndex = 4
        '
        'OLabel20
        '
        Me.OLabel20.BackColor = System.Drawing.Color.Transparent
        Me.OLabel20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OLabel20.Location = New System.Drawing.Point(72, 191)
        Me.OLabel20.Name = "OLabel20"
        Me.OLabel20.Size = New System.Drawing.Size(256, 13)
        Me.OLabel20.TabIndex = 9
        '
        'TkBHauteur
        '
        Me.TkBHauteur.LargeChange = 100
        Me.TkBHauteur.Location = New System.Drawing.Point(786, 59)
        Me.TkBHauteur.Maximum = 4000
        Me.TkBHauteur.Minimum = -4000
        Me.TkBHauteur.Name = "TkBHauteur"
        Me.TkBHauteur.Size = New System.Drawing.Size(17, 480)
        Me.TkBHauteur.SmallChange = 10
        Me.TkBHauteur.TabIndex = 5
        '
        'TkBLargeur
        '
        Me.TkBLargeur.LargeChange = 300
        Me.TkBLargeur.Location = New System.Drawing.Point(139, 542)
        Me.TkBLargeur.Maximum = 10000
        Me.TkBLargeur.Minimum = -10000
        Me.TkBLargeur.Name = "TkBLargeur"
        Me.TkBLargeur.Size = New System.Drawing.Size(640, 17)
        Me.TkBLargeur.SmallChange = 100
        Me.TkBLargeur.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rb3)
        Me.GroupBox1.Controls.Add(Me.Rb2)
        Me.GroupBox1.Controls.Add(Me.Rb1)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox1.Location = New System.Drawing.Point(609, 562)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(170, 58)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2D view"
        '
        'Rb3
        '
        Me.Rb3.AutoSize = True
        Me.Rb3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rb3.Location = New System.Drawing.Point(114, 20)
        Me.Rb3.Name = "Rb3"
        Me.Rb3.Size = New System.Drawing.Size(46, 17)
        Me.Rb3.TabIndex = 2
        Me.Rb3.TabStop = True
        Me.Rb3.Text = "Side"
        Me.Rb3.UseVisualStyleBackColor = True
        '
        'Rb2
        '
        Me.Rb2.AutoSize = True
        Me.Rb2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rb2.Location = New System.Drawing.Point(58, 20)
        Me.Rb2.Name = "Rb2"
        Me.Rb2.Size = New System.Drawing.Size(49, 17)
        Me.Rb2.TabIndex = 1
        Me.Rb2.TabStop = True
        Me.Rb2.Text = "Front"
        Me.Rb2.UseVisualStyleBackColor = True
        '
        'Rb1
        '
        Me.Rb1.AutoSize = True
        Me.Rb1.Checked = True
        Me.Rb1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rb1.Location = New System.Drawing.Point(7, 20)
        Me.Rb1.Name = "Rb1"
        Me.Rb1.Size = New System.Drawing.Size(44, 17)
        Me.Rb1.TabIndex = 0
        Me.Rb1.TabStop = True
        Me.Rb1.Text = "Top"
        Me.Rb1.UseVisualStyleBackColor = True
        '
        'BntSelPart
        '
        Me.BntSelPart.Location = New System.Drawing.Point(13, 578)
        Me.BntSelPart.Name = "BntSelPart"
        Me.BntSelPart.Size = New System.Drawing.Size(120, 23)
        Me.BntSelPart.TabIndex = 9
        Me.BntSelPart.Text = "Invert selected"
        Me.BntSelPart.UseVisualStyleBackColor = True
        '
        'BtnCOrig
        '
        Me.BtnCOrig.Location = New System.Drawing.Point(225, 579)
        Me.BtnCOrig.Name = "BtnCOrig"
        Me.BtnCOrig.Size = New System.Drawing.Size(120, 23)
        Me.BtnCOrig.TabIndex = 10
        Me.BtnCOrig.Text = "Center to origin"
        Me.BtnCOrig.UseVisualStyleBackColor = True
        '
        'BntClear
        '
        Me.BntClear.Location = New System.Drawing.Point(13, 549)
        Me.BntClear.Name = "BntClear"
        Me.BntClear.Size = New System.Drawing.Size(120, 23)
        Me.BntClear.TabIndex = 11
        Me.BntClear.Text = "Clear selected"
        Me.BntClear.UseVisualStyleBackColor = True
        '
        'Chk1
        '
        Me.Chk1.CheckOnClick = True
        Me.Chk1.FormattingEnabled = True
        Me.Chk1.Location = New System.Drawing.Point(12, 59)
        Me.Chk1.Name = "Chk1"
        Me.Chk1.Size = New System.Drawing.Size(120, 484)
        Me.Chk1.TabIndex = 0
        Me.Chk1.ThreeDCheckBoxes = True
        '
        'BntExp3dm
        '
        Me.BntExp3dm.Location = New System.Drawing.Point(300, 451)
        Me.BntExp3dm.Name = "BntExp3dm"
        Me.BntExp3dm.Size = New System.Drawing.Size(157, 23)
        Me.BntExp3dm.TabIndex = 12
        Me.BntExp3dm.Text = "Export part to Rhino4 3dm"
        Me.BntExp3dm.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox45)
        Me.GroupBox2.Controls.Add(Me.BntExp3dm)
        Me.GroupBox2.Controls.Add(Me.BntImp3dm)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TextBox43)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBox44)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TextBox46)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox47)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Lsb_3dm)
        Me.GroupBox2.Controls.Add(Me.Lsb_3dmind)
        Me.GroupBox2.Controls.Add(Me.TextBox32)
        Me.GroupBox2.Controls.Add(Me.TextBox42)
        Me.GroupBox2.Controls.Add(Me.TextBox40)
        Me.GroupBox2.Controls.Add(Me.TextBox30)
        Me.GroupBox2.Controls.Add(Me.TextBox41)
        Me.GroupBox2.Controls.Add(Me.TextBox39)
        Me.GroupBox2.Controls.Add(Me.TextBox29)
        Me.GroupBox2.Controls.Add(Me.TextBox38)
        Me.GroupBox2.Controls.Add(Me.Lsb_3dmlayer)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox2.Location = New System.Drawing.Point(21, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(480, 480)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Rhino Import"
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(239, 385)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(60, 20)
        Me.TextBox45.TabIndex = 1
        '
        'BntImp3dm
        '
        Me.BntImp3dm.Location = New System.Drawing.Point(300, 422)
        Me.BntImp3dm.Name = "BntImp3dm"
        Me.BntImp3dm.Size = New System.Drawing.Size(157, 23)
        Me.BntImp3dm.TabIndex = 14
        Me.BntImp3dm.Text = "Import part to staduim"
        Me.BntImp3dm.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(337, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "GroupCount"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(192, 362)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Fcount"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(350, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "mfillength"
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(239, 333)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(60, 20)
        Me.TextBox43.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(332, 79)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "versionRhino"
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(239, 359)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(60, 20)
        Me.TextBox44.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(341, 53)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "ObjetCount"
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(397, 336)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(60, 20)
        Me.TextBox46.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(193, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Renderligh"
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(397, 362)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(60, 20)
        Me.TextBox47.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(191, 388)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Tcount"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(190, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "LayerCount"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(192, 336)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Vcount"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "LinTypeDef"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(328, 365)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "ObjetInlayer"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(183, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "RendMatDef"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(348, 339)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Qcount"
        '
        'Lsb_3dm
        '
        Me.Lsb_3dm.FormattingEnabled = True
        Me.Lsb_3dm.Location = New System.Drawing.Point(9, 128)
        Me.Lsb_3dm.Name = "Lsb_3dm"
        Me.Lsb_3dm.Size = New System.Drawing.Size(465, 186)
        Me.Lsb_3dm.TabIndex = 3
        '
        'Lsb_3dmind
        '
        Me.Lsb_3dmind.FormattingEnabled = True
        Me.Lsb_3dmind.Location = New System.Drawing.Point(9, 320)
        Me.Lsb_3dmind.Name = "Lsb_3dmind"
        Me.Lsb_3dmind.Size = New System.Drawing.Size(162, 134)
        Me.Lsb_3dmind.TabIndex = 2
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(257, 76)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(60, 20)
        Me.TextBox32.TabIndex = 1
        '
        'TextBox42
        '
        Me.TextBox42.Location = New System.Drawing.Point(411, 102)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(60, 20)
        Me.TextBox42.TabIndex = 1
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(411, 50)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(60, 20)
        Me.TextBox40.TabIndex = 1
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(257, 50)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(60, 20)
        Me.TextBox30.TabIndex = 1
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(411, 76)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(60, 20)
        Me.TextBox41.TabIndex = 1
        '
        'TextBox39
        '
        Me.TextBox39.Location = New System.Drawing.Point(411, 20)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(60, 20)
        Me.TextBox39.TabIndex = 1
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(257, 20)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(60, 20)
        Me.TextBox29.TabIndex = 1
        '
        'TextBox38
        '
        Me.TextBox38.Location = New System.Drawing.Point(257, 102)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(60, 20)
        Me.TextBox38.TabIndex = 1
        '
        'Lsb_3dmlayer
        '
        Me.Lsb_3dmlayer.FormattingEnabled = True
        Me.Lsb_3dmlayer.Location = New System.Drawing.Point(9, 22)
        Me.Lsb_3dmlayer.Name = "Lsb_3dmlayer"
        Me.Lsb_3dmlayer.Size = New System.Drawing.Size(162, 95)
        Me.Lsb_3dmlayer.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(816, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(520, 531)
        Me.TabControl1.TabIndex = 15
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(512, 505)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "File infos"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.lsb_samtex1)
        Me.GroupBox7.Controls.Add(Me.Bnt_Vpst1)
        Me.GroupBox7.Controls.Add(Me.Bnt_Vpst)
        Me.GroupBox7.Controls.Add(Me.lsb_samtex)
        Me.GroupBox7.Controls.Add(Me.Label56)
        Me.GroupBox7.Controls.Add(Me.Ps_Txb09)
        Me.GroupBox7.Controls.Add(Me.Ps_Txb08)
        Me.GroupBox7.Controls.Add(Me.Label67)
        Me.GroupBox7.Controls.Add(Me.Label55)
        Me.GroupBox7.Controls.Add(Me.Label66)
        Me.GroupBox7.Controls.Add(Me.Label54)
        Me.GroupBox7.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox7.Location = New System.Drawing.Point(270, 246)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(236, 250)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Textures"
        '
        'lsb_samtex1
        '
        Me.lsb_samtex1.FormattingEnabled = True
        Me.lsb_samtex1.Location = New System.Drawing.Point(138, 96)
        Me.lsb_samtex1.Name = "lsb_samtex1"
        Me.lsb_samtex1.Size = New System.Drawing.Size(61, 121)
        Me.lsb_samtex1.TabIndex = 7
        '
        'Bnt_Vpst1
        '
        Me.Bnt_Vpst1.AutoSize = True
        Me.Bnt_Vpst1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Bnt_Vpst1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_Vpst1.Location = New System.Drawing.Point(145, 223)
        Me.Bnt_Vpst1.Name = "Bnt_Vpst1"
        Me.Bnt_Vpst1.Size = New System.Drawing.Size(49, 17)
        Me.Bnt_Vpst1.TabIndex = 6
        Me.Bnt_Vpst1.Text = "View"
        Me.Bnt_Vpst1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Bnt_Vpst1.UseVisualStyleBackColor = True
        '
        'Bnt_Vpst
        '
        Me.Bnt_Vpst.AutoSize = True
        Me.Bnt_Vpst.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Bnt_Vpst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_Vpst.Location = New System.Drawing.Point(36, 223)
        Me.Bnt_Vpst.Name = "Bnt_Vpst"
        Me.Bnt_Vpst.Size = New System.Drawing.Size(49, 17)
        Me.Bnt_Vpst.TabIndex = 6
        Me.Bnt_Vpst.Text = "View"
        Me.Bnt_Vpst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Bnt_Vpst.UseVisualStyleBackColor = True
        '
        'lsb_samtex
        '
        Me.lsb_samtex.FormattingEnabled = True
        Me.lsb_samtex.Location = New System.Drawing.Point(30, 96)
        Me.lsb_samtex.Name = "lsb_samtex"
        Me.lsb_samtex.Size = New System.Drawing.Size(60, 121)
        Me.lsb_samtex.TabIndex = 3
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Label56.Location = New System.Drawing.Point(55, 60)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(134, 13)
        Me.Label56.TabIndex = 2
        Me.Label56.Text = "Parts with the same texture"
        '
        'Ps_Txb09
        '
        Me.Ps_Txb09.Location = New System.Drawing.Point(170, 21)
        Me.Ps_Txb09.Name = "Ps_Txb09"
        Me.Ps_Txb09.ReadOnly = True
        Me.Ps_Txb09.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb09.TabIndex = 0
        '
        'Ps_Txb08
        '
        Me.Ps_Txb08.Location = New System.Drawing.Point(52, 21)
        Me.Ps_Txb08.Name = "Ps_Txb08"
        Me.Ps_Txb08.ReadOnly = True
        Me.Ps_Txb08.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb08.TabIndex = 0
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label67.Location = New System.Drawing.Point(144, 80)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(45, 13)
        Me.Label67.TabIndex = 1
        Me.Label67.Text = "Ambient"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label55.Location = New System.Drawing.Point(119, 24)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(45, 13)
        Me.Label55.TabIndex = 1
        Me.Label55.Text = "Ambient"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label66.Location = New System.Drawing.Point(39, 80)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(40, 13)
        Me.Label66.TabIndex = 1
        Me.Label66.Text = "Diffuse"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label54.Location = New System.Drawing.Point(6, 24)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(40, 13)
        Me.Label54.TabIndex = 1
        Me.Label54.Text = "Diffuse"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Label53)
        Me.GroupBox6.Controls.Add(Me.Label52)
        Me.GroupBox6.Controls.Add(Me.Label51)
        Me.GroupBox6.Controls.Add(Me.Label50)
        Me.GroupBox6.Controls.Add(Me.Label49)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb02)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb07)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb06)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb05)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb04)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb03)
        Me.GroupBox6.Controls.Add(Me.Ps_Txb01)
        Me.GroupBox6.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox6.Location = New System.Drawing.Point(6, 246)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(258, 250)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Part selected"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label48.Location = New System.Drawing.Point(25, 141)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(65, 13)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "Indice offset"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label53.Location = New System.Drawing.Point(21, 167)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(73, 13)
        Me.Label53.TabIndex = 1
        Me.Label53.Text = "Indices length"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label52.Location = New System.Drawing.Point(14, 89)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(77, 13)
        Me.Label52.TabIndex = 1
        Me.Label52.Text = "Vertices length"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label51.Location = New System.Drawing.Point(17, 115)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(77, 13)
        Me.Label51.TabIndex = 1
        Me.Label51.Text = "Vertices format"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label50.Location = New System.Drawing.Point(30, 37)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(64, 13)
        Me.Label50.TabIndex = 1
        Me.Label50.Text = "Part number"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label49.Location = New System.Drawing.Point(30, 193)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(61, 13)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "Render line"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label47.Location = New System.Drawing.Point(20, 63)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(74, 13)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "Vertices offset"
        '
        'Ps_Txb02
        '
        Me.Ps_Txb02.Location = New System.Drawing.Point(103, 138)
        Me.Ps_Txb02.Name = "Ps_Txb02"
        Me.Ps_Txb02.ReadOnly = True
        Me.Ps_Txb02.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb02.TabIndex = 0
        '
        'Ps_Txb07
        '
        Me.Ps_Txb07.Location = New System.Drawing.Point(103, 164)
        Me.Ps_Txb07.Name = "Ps_Txb07"
        Me.Ps_Txb07.ReadOnly = True
        Me.Ps_Txb07.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb07.TabIndex = 0
        '
        'Ps_Txb06
        '
        Me.Ps_Txb06.Location = New System.Drawing.Point(103, 86)
        Me.Ps_Txb06.Name = "Ps_Txb06"
        Me.Ps_Txb06.ReadOnly = True
        Me.Ps_Txb06.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb06.TabIndex = 0
        '
        'Ps_Txb05
        '
        Me.Ps_Txb05.Location = New System.Drawing.Point(103, 112)
        Me.Ps_Txb05.Name = "Ps_Txb05"
        Me.Ps_Txb05.ReadOnly = True
        Me.Ps_Txb05.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb05.TabIndex = 0
        '
        'Ps_Txb04
        '
        Me.Ps_Txb04.Location = New System.Drawing.Point(103, 34)
        Me.Ps_Txb04.Name = "Ps_Txb04"
        Me.Ps_Txb04.ReadOnly = True
        Me.Ps_Txb04.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb04.TabIndex = 0
        '
        'Ps_Txb03
        '
        Me.Ps_Txb03.Location = New System.Drawing.Point(103, 190)
        Me.Ps_Txb03.Name = "Ps_Txb03"
        Me.Ps_Txb03.ReadOnly = True
        Me.Ps_Txb03.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb03.TabIndex = 0
        '
        'Ps_Txb01
        '
        Me.Ps_Txb01.Location = New System.Drawing.Point(103, 60)
        Me.Ps_Txb01.Name = "Ps_Txb01"
        Me.Ps_Txb01.ReadOnly = True
        Me.Ps_Txb01.Size = New System.Drawing.Size(60, 20)
        Me.Ps_Txb01.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label46)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb10)
        Me.GroupBox5.Controls.Add(Me.Label45)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb01)
        Me.GroupBox5.Controls.Add(Me.Label44)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb02)
        Me.GroupBox5.Controls.Add(Me.Label43)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb03)
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb04)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb05)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb06)
        Me.GroupBox5.Controls.Add(Me.Label39)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb07)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb08)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb09)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb11)
        Me.GroupBox5.Controls.Add(Me.Label35)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb12)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb13)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.Bal_Txb14)
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(500, 234)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "File header infos"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label46.Location = New System.Drawing.Point(80, 25)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(62, 13)
        Me.Label46.TabIndex = 1
        Me.Label46.Text = "Data length"
        '
        'Bal_Txb10
        '
        Me.Bal_Txb10.Location = New System.Drawing.Point(383, 178)
        Me.Bal_Txb10.Name = "Bal_Txb10"
        Me.Bal_Txb10.ReadOnly = True
        Me.Bal_Txb10.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb10.TabIndex = 0
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label45.Location = New System.Drawing.Point(10, 51)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(129, 13)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "Offset vertices description"
        '
        'Bal_Txb01
        '
        Me.Bal_Txb01.Location = New System.Drawing.Point(151, 74)
        Me.Bal_Txb01.Name = "Bal_Txb01"
        Me.Bal_Txb01.ReadOnly = True
        Me.Bal_Txb01.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb01.TabIndex = 0
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label44.Location = New System.Drawing.Point(252, 51)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(125, 13)
        Me.Label44.TabIndex = 1
        Me.Label44.Text = "Offset indices description"
        '
        'Bal_Txb02
        '
        Me.Bal_Txb02.Location = New System.Drawing.Point(383, 74)
        Me.Bal_Txb02.Name = "Bal_Txb02"
        Me.Bal_Txb02.ReadOnly = True
        Me.Bal_Txb02.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb02.TabIndex = 0
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label43.Location = New System.Drawing.Point(49, 208)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(93, 13)
        Me.Label43.TabIndex = 1
        Me.Label43.Text = "RelData ext count"
        '
        'Bal_Txb03
        '
        Me.Bal_Txb03.Location = New System.Drawing.Point(151, 100)
        Me.Bal_Txb03.Name = "Bal_Txb03"
        Me.Bal_Txb03.ReadOnly = True
        Me.Bal_Txb03.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb03.TabIndex = 0
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label42.Location = New System.Drawing.Point(303, 181)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(76, 13)
        Me.Label42.TabIndex = 1
        Me.Label42.Text = "RelData count"
        '
        'Bal_Txb04
        '
        Me.Bal_Txb04.Location = New System.Drawing.Point(383, 100)
        Me.Bal_Txb04.Name = "Bal_Txb04"
        Me.Bal_Txb04.ReadOnly = True
        Me.Bal_Txb04.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb04.TabIndex = 0
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label41.Location = New System.Drawing.Point(70, 182)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(72, 13)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "Render count"
        '
        'Bal_Txb05
        '
        Me.Bal_Txb05.Location = New System.Drawing.Point(151, 126)
        Me.Bal_Txb05.Name = "Bal_Txb05"
        Me.Bal_Txb05.ReadOnly = True
        Me.Bal_Txb05.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb05.TabIndex = 0
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label40.Location = New System.Drawing.Point(258, 155)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(121, 13)
        Me.Label40.TabIndex = 1
        Me.Label40.Text = "Collision geometry count"
        '
        'Bal_Txb06
        '
        Me.Bal_Txb06.Location = New System.Drawing.Point(383, 126)
        Me.Bal_Txb06.Name = "Bal_Txb06"
        Me.Bal_Txb06.ReadOnly = True
        Me.Bal_Txb06.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb06.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label39.Location = New System.Drawing.Point(77, 156)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(65, 13)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Lights count"
        '
        'Bal_Txb07
        '
        Me.Bal_Txb07.Location = New System.Drawing.Point(151, 152)
        Me.Bal_Txb07.Name = "Bal_Txb07"
        Me.Bal_Txb07.ReadOnly = True
        Me.Bal_Txb07.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb07.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label38.Location = New System.Drawing.Point(326, 129)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(53, 13)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "Unknown"
        '
        'Bal_Txb08
        '
        Me.Bal_Txb08.Location = New System.Drawing.Point(383, 152)
        Me.Bal_Txb08.Name = "Bal_Txb08"
        Me.Bal_Txb08.ReadOnly = True
        Me.Bal_Txb08.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb08.TabIndex = 0
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label37.Location = New System.Drawing.Point(67, 130)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 13)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "Vertices count"
        '
        'Bal_Txb09
        '
        Me.Bal_Txb09.Location = New System.Drawing.Point(151, 178)
        Me.Bal_Txb09.Name = "Bal_Txb09"
        Me.Bal_Txb09.ReadOnly = True
        Me.Bal_Txb09.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb09.TabIndex = 0
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label36.Location = New System.Drawing.Point(308, 103)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(71, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Indices count"
        '
        'Bal_Txb11
        '
        Me.Bal_Txb11.Location = New System.Drawing.Point(151, 204)
        Me.Bal_Txb11.Name = "Bal_Txb11"
        Me.Bal_Txb11.ReadOnly = True
        Me.Bal_Txb11.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb11.TabIndex = 0
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label35.Location = New System.Drawing.Point(55, 104)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(87, 13)
        Me.Label35.TabIndex = 1
        Me.Label35.Text = "DataString count"
        '
        'Bal_Txb12
        '
        Me.Bal_Txb12.Location = New System.Drawing.Point(383, 48)
        Me.Bal_Txb12.Name = "Bal_Txb12"
        Me.Bal_Txb12.ReadOnly = True
        Me.Bal_Txb12.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb12.TabIndex = 0
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label34.Location = New System.Drawing.Point(291, 77)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(88, 13)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "TypeString count"
        '
        'Bal_Txb13
        '
        Me.Bal_Txb13.Location = New System.Drawing.Point(151, 48)
        Me.Bal_Txb13.Name = "Bal_Txb13"
        Me.Bal_Txb13.ReadOnly = True
        Me.Bal_Txb13.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb13.TabIndex = 0
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label33.Location = New System.Drawing.Point(64, 75)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(78, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Textures count"
        '
        'Bal_Txb14
        '
        Me.Bal_Txb14.Location = New System.Drawing.Point(151, 22)
        Me.Bal_Txb14.Name = "Bal_Txb14"
        Me.Bal_Txb14.ReadOnly = True
        Me.Bal_Txb14.Size = New System.Drawing.Size(60, 20)
        Me.Bal_Txb14.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.OButton1)
        Me.TabPage2.Controls.Add(Me.OBToImport)
        Me.TabPage2.Controls.Add(Me.TVw1)
        Me.TabPage2.Controls.Add(Me.O_bnt01)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(512, 505)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Import O part"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.OTextBox27)
        Me.GroupBox4.Controls.Add(Me.OTextBox24)
        Me.GroupBox4.Controls.Add(Me.OTextBox26)
        Me.GroupBox4.Controls.Add(Me.OTextBox22)
        Me.GroupBox4.Controls.Add(Me.OTextBox23)
        Me.GroupBox4.Controls.Add(Me.OLabel20)
        Me.GroupBox4.Controls.Add(Me.OTextBox19)
        Me.GroupBox4.Controls.Add(Me.OTextBox11)
        Me.GroupBox4.Controls.Add(Me.OTextBox13)
        Me.GroupBox4.Controls.Add(Me.Olabel23)
        Me.GroupBox4.Controls.Add(Me.Olabel22)
        Me.GroupBox4.Controls.Add(Me.OTextBox14)
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.Olabel21)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.OTextBox15)
        Me.GroupBox4.Controls.Add(Me.OTextBox12)
        Me.GroupBox4.Controls.Add(Me.OTextBox17)
        Me.GroupBox4.Controls.Add(Me.OTextBox16)
        Me.GroupBox4.Controls.Add(Me.OTextBox18)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.GroupBox4.Location = New System.Drawing.Point(166, 189)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(340, 278)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Part selected"
        '
        'OTextBox19
        '
        Me.OTextBox19.Location = New System.Drawing.Point(100, 28)
        Me.OTextBox19.Name = "OTextBox19"
        Me.OTextBox19.ReadOnly = True
        Me.OTextBox19.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox19.TabIndex = 4
        '
        'OTextBox11
        '
        Me.OTextBox11.Location = New System.Drawing.Point(100, 54)
        Me.OTextBox11.Name = "OTextBox11"
        Me.OTextBox11.ReadOnly = True
        Me.OTextBox11.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox11.TabIndex = 4
        '
        'OTextBox13
        '
        Me.OTextBox13.Location = New System.Drawing.Point(100, 80)
        Me.OTextBox13.Name = "OTextBox13"
        Me.OTextBox13.ReadOnly = True
        Me.OTextBox13.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox13.TabIndex = 4
        '
        'Olabel23
        '
        Me.Olabel23.BackColor = System.Drawing.Color.Transparent
        Me.Olabel23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Olabel23.Location = New System.Drawing.Point(14, 167)
        Me.Olabel23.Name = "Olabel23"
        Me.Olabel23.Size = New System.Drawing.Size(52, 13)
        Me.Olabel23.TabIndex = 7
        '
        'Olabel22
        '
        Me.Olabel22.BackColor = System.Drawing.Color.Transparent
        Me.Olabel22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Olabel22.Location = New System.Drawing.Point(14, 191)
        Me.Olabel22.Name = "Olabel22"
        Me.Olabel22.Size = New System.Drawing.Size(52, 13)
        Me.Olabel22.TabIndex = 6
        '
        'OTextBox14
        '
        Me.OTextBox14.Location = New System.Drawing.Point(100, 106)
        Me.OTextBox14.Name = "OTextBox14"
        Me.OTextBox14.ReadOnly = True
        Me.OTextBox14.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox14.TabIndex = 4
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(174, 109)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 13)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Render offset 1"
        '
        'Olabel21
        '
        Me.Olabel21.BackColor = System.Drawing.Color.Transparent
        Me.Olabel21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Olabel21.Location = New System.Drawing.Point(72, 167)
        Me.Olabel21.Name = "Olabel21"
        Me.Olabel21.Size = New System.Drawing.Size(256, 13)
        Me.Olabel21.TabIndex = 5
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(175, 83)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(79, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Indices offset 1"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(171, 57)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(83, 13)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Vertices offset 1"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(160, 31)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(94, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Data format length"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(23, 135)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(71, 13)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Render lengh"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(38, 109)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 13)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Indices nb"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(34, 83)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 13)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Vertives nb"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(30, 57)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 13)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Part number"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(17, 31)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Textures name"
        '
        'OTextBox15
        '
        Me.OTextBox15.Location = New System.Drawing.Point(100, 132)
        Me.OTextBox15.Name = "OTextBox15"
        Me.OTextBox15.ReadOnly = True
        Me.OTextBox15.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox15.TabIndex = 4
        '
        'OTextBox12
        '
        Me.OTextBox12.Location = New System.Drawing.Point(260, 28)
        Me.OTextBox12.Name = "OTextBox12"
        Me.OTextBox12.ReadOnly = True
        Me.OTextBox12.Size = New System.Drawing.Size(60, 20)
        Me.OTextBox12.TabIndex = 4
        '
        'OTextBox17
        '
        Me.OTextBox17.Location = New System.Drawing.Point(260, 80)
        Me.OTextBox17.Name = "OTextBox17"
        Me.OTextBox17.ReadOnly = True
        Me.OTextBox17.Size = New System.Drawing.Size(60, 20)
        Me.OTextBox17.TabIndex = 4
        '
        'OTextBox16
        '
        Me.OTextBox16.Location = New System.Drawing.Point(260, 54)
        Me.OTextBox16.Name = "OTextBox16"
        Me.OTextBox16.ReadOnly = True
        Me.OTextBox16.Size = New System.Drawing.Size(60, 20)
        Me.OTextBox16.TabIndex = 4
        '
        'OTextBox18
        '
        Me.OTextBox18.Location = New System.Drawing.Point(260, 106)
        Me.OTextBox18.Name = "OTextBox18"
        Me.OTextBox18.ReadOnly = True
        Me.OTextBox18.Size = New System.Drawing.Size(60, 20)
        Me.OTextBox18.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.OTextBox6)
        Me.GroupBox3.Controls.Add(Me.OTextBox1)
        Me.GroupBox3.Controls.Add(Me.OTextBox2)
        Me.GroupBox3.Controls.Add(Me.OTextBox3)
        Me.GroupBox3.Controls.Add(Me.OTextBox4)
        Me.GroupBox3.Controls.Add(Me.OTextBox5)
        Me.GroupBox3.Controls.Add(Me.OTextBox7)
        Me.GroupBox3.Controls.Add(Me.OTextBox8)
        Me.GroupBox3.Controls.Add(Me.OTextBox9)
        Me.GroupBox3.Controls.Add(Me.OTextBox10)
        Me.GroupBox3.Controls.Add(Me.OLabel11)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox3.Location = New System.Drawing.Point(165, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(341, 173)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "File info"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(196, 124)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(76, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "All parts length"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(180, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(92, 13)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Parts offset length"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(201, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(71, 13)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Blocks length"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(199, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 13)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Groups length"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(192, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Textures length"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(30, 124)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "NB Variatios"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(38, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "NB Blocks"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(36, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "NB Groups"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "NB Textures"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "NB Parts"
        '
        'OTextBox6
        '
        Me.OTextBox6.Location = New System.Drawing.Point(275, 121)
        Me.OTextBox6.Name = "OTextBox6"
        Me.OTextBox6.ReadOnly = True
        Me.OTextBox6.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox6.TabIndex = 2
        '
        'OTextBox1
        '
        Me.OTextBox1.Location = New System.Drawing.Point(101, 19)
        Me.OTextBox1.Name = "OTextBox1"
        Me.OTextBox1.ReadOnly = True
        Me.OTextBox1.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox1.TabIndex = 2
        '
        'OTextBox2
        '
        Me.OTextBox2.Location = New System.Drawing.Point(101, 45)
        Me.OTextBox2.Name = "OTextBox2"
        Me.OTextBox2.ReadOnly = True
        Me.OTextBox2.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox2.TabIndex = 2
        '
        'OTextBox3
        '
        Me.OTextBox3.Location = New System.Drawing.Point(101, 71)
        Me.OTextBox3.Name = "OTextBox3"
        Me.OTextBox3.ReadOnly = True
        Me.OTextBox3.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox3.TabIndex = 2
        '
        'OTextBox4
        '
        Me.OTextBox4.Location = New System.Drawing.Point(101, 97)
        Me.OTextBox4.Name = "OTextBox4"
        Me.OTextBox4.ReadOnly = True
        Me.OTextBox4.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox4.TabIndex = 2
        '
        'OTextBox5
        '
        Me.OTextBox5.Location = New System.Drawing.Point(101, 121)
        Me.OTextBox5.Name = "OTextBox5"
        Me.OTextBox5.ReadOnly = True
        Me.OTextBox5.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox5.TabIndex = 2
        '
        'OTextBox7
        '
        Me.OTextBox7.Location = New System.Drawing.Point(275, 19)
        Me.OTextBox7.Name = "OTextBox7"
        Me.OTextBox7.ReadOnly = True
        Me.OTextBox7.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox7.TabIndex = 2
        '
        'OTextBox8
        '
        Me.OTextBox8.Location = New System.Drawing.Point(275, 45)
        Me.OTextBox8.Name = "OTextBox8"
        Me.OTextBox8.ReadOnly = True
        Me.OTextBox8.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox8.TabIndex = 2
        '
        'OTextBox9
        '
        Me.OTextBox9.Location = New System.Drawing.Point(275, 71)
        Me.OTextBox9.Name = "OTextBox9"
        Me.OTextBox9.ReadOnly = True
        Me.OTextBox9.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox9.TabIndex = 2
        '
        'OTextBox10
        '
        Me.OTextBox10.Location = New System.Drawing.Point(275, 97)
        Me.OTextBox10.Name = "OTextBox10"
        Me.OTextBox10.ReadOnly = True
        Me.OTextBox10.Size = New System.Drawing.Size(46, 20)
        Me.OTextBox10.TabIndex = 2
        '
        'OLabel11
        '
        Me.OLabel11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OLabel11.Location = New System.Drawing.Point(12, 150)
        Me.OLabel11.Name = "OLabel11"
        Me.OLabel11.Size = New System.Drawing.Size(320, 13)
        Me.OLabel11.TabIndex = 3
        '
        'OButton1
        '
        Me.OButton1.Location = New System.Drawing.Point(397, 473)
        Me.OButton1.Name = "OButton1"
        Me.OButton1.Size = New System.Drawing.Size(109, 23)
        Me.OButton1.TabIndex = 8
        Me.OButton1.Text = "View part selected"
        Me.OButton1.UseVisualStyleBackColor = True
        '
        'OBToImport
        '
        Me.OBToImport.Location = New System.Drawing.Point(186, 473)
        Me.OBToImport.Name = "OBToImport"
        Me.OBToImport.Size = New System.Drawing.Size(205, 23)
        Me.OBToImport.TabIndex = 8
        Me.OBToImport.Text = "Import"
        Me.OBToImport.UseVisualStyleBackColor = True
        '
        'TVw1
        '
        Me.TVw1.Location = New System.Drawing.Point(8, 45)
        Me.TVw1.Name = "TVw1"
        Me.TVw1.Size = New System.Drawing.Size(151, 451)
        Me.TVw1.TabIndex = 1
        '
        'O_bnt01
        '
        Me.O_bnt01.Location = New System.Drawing.Point(8, 6)
        Me.O_bnt01.Name = "O_bnt01"
        Me.O_bnt01.Size = New System.Drawing.Size(121, 23)
        Me.O_bnt01.TabIndex = 0
        Me.O_bnt01.Text = "Open Stadium Ofile"
        Me.O_bnt01.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PictureBox1)
        Me.TabPage4.Controls.Add(Me.GroupBox16)
        Me.TabPage4.Controls.Add(Me.GroupBox11)
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Controls.Add(Me.bnt_lum)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.NumUpD1)
        Me.TabPage4.Controls.Add(Me.Bnt_cv)
        Me.TabPage4.Controls.Add(Me.Bnt_ch)
        Me.TabPage4.Controls.Add(Me.Bnt_gauche)
        Me.TabPage4.Controls.Add(Me.Bnt_droite)
        Me.TabPage4.Controls.Add(Me.Bnt_Bas)
        Me.TabPage4.Controls.Add(Me.Bnt_Haut)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(512, 505)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Working console"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Lst_MParline)
        Me.GroupBox16.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox16.Location = New System.Drawing.Point(176, 6)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(324, 174)
        Me.GroupBox16.TabIndex = 33
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Selected crowd"
        '
        'Lst_MParline
        '
        Me.Lst_MParline.FormattingEnabled = True
        Me.Lst_MParline.HorizontalScrollbar = True
        Me.Lst_MParline.Location = New System.Drawing.Point(6, 19)
        Me.Lst_MParline.Name = "Lst_MParline"
        Me.Lst_MParline.Size = New System.Drawing.Size(312, 147)
        Me.Lst_MParline.TabIndex = 1
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Button1)
        Me.GroupBox11.Controls.Add(Me.Button2)
        Me.GroupBox11.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox11.Location = New System.Drawing.Point(267, 187)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(233, 81)
        Me.GroupBox11.TabIndex = 29
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Save and export ""positions"""
        '
        'Button1
        '
        Me.Button1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button1.Location = New System.Drawing.Point(6, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(122, 23)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "Export positions"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button2.Location = New System.Drawing.Point(6, 48)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(122, 23)
        Me.Button2.TabIndex = 28
        Me.Button2.Text = "Import positions"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lst_bound)
        Me.GroupBox10.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox10.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(158, 174)
        Me.GroupBox10.TabIndex = 26
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Group:"
        '
        'lst_bound
        '
        Me.lst_bound.FormattingEnabled = True
        Me.lst_bound.Location = New System.Drawing.Point(4, 19)
        Me.lst_bound.Name = "lst_bound"
        Me.lst_bound.Size = New System.Drawing.Size(148, 147)
        Me.lst_bound.TabIndex = 23
        '
        'bnt_lum
        '
        Me.bnt_lum.Location = New System.Drawing.Point(176, 316)
        Me.bnt_lum.Name = "bnt_lum"
        Me.bnt_lum.Size = New System.Drawing.Size(35, 23)
        Me.bnt_lum.TabIndex = 22
        Me.bnt_lum.Text = "Lum"
        Me.bnt_lum.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Bnt_impRw3Part)
        Me.GroupBox9.Controls.Add(Me.Bnt_Savepart)
        Me.GroupBox9.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox9.Location = New System.Drawing.Point(9, 186)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(252, 82)
        Me.GroupBox9.TabIndex = 21
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Save and import Rx3 file"
        '
        'Bnt_impRw3Part
        '
        Me.Bnt_impRw3Part.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_impRw3Part.Location = New System.Drawing.Point(6, 48)
        Me.Bnt_impRw3Part.Name = "Bnt_impRw3Part"
        Me.Bnt_impRw3Part.Size = New System.Drawing.Size(122, 23)
        Me.Bnt_impRw3Part.TabIndex = 4
        Me.Bnt_impRw3Part.Text = "Import Rx3 part file"
        Me.Bnt_impRw3Part.UseVisualStyleBackColor = True
        '
        'Bnt_Savepart
        '
        Me.Bnt_Savepart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_Savepart.Location = New System.Drawing.Point(6, 19)
        Me.Bnt_Savepart.Name = "Bnt_Savepart"
        Me.Bnt_Savepart.Size = New System.Drawing.Size(122, 23)
        Me.Bnt_Savepart.TabIndex = 3
        Me.Bnt_Savepart.Text = "Save part"
        Me.Bnt_Savepart.UseVisualStyleBackColor = True
        '
        'NumUpD1
        '
        Me.NumUpD1.Location = New System.Drawing.Point(117, 367)
        Me.NumUpD1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumUpD1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUpD1.Name = "NumUpD1"
        Me.NumUpD1.Size = New System.Drawing.Size(46, 20)
        Me.NumUpD1.TabIndex = 4
        Me.NumUpD1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox19)
        Me.TabPage5.Controls.Add(Me.Bnt_CrowdState)
        Me.TabPage5.Controls.Add(Me.GroupBox18)
        Me.TabPage5.Controls.Add(Me.GroupBox15)
        Me.TabPage5.Controls.Add(Me.GroupBox14)
        Me.TabPage5.Controls.Add(Me.GroupBox17)
        Me.TabPage5.Controls.Add(Me.Lsb_Crowd)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(512, 505)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Crowd"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.CbBox1)
        Me.GroupBox19.Controls.Add(Me.Button23)
        Me.GroupBox19.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox19.Location = New System.Drawing.Point(222, 115)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(70, 115)
        Me.GroupBox19.TabIndex = 46
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Shadows"
        '
        'CbBox1
        '
        Me.CbBox1.DisplayMember = "1"
        Me.CbBox1.FormattingEnabled = True
        Me.CbBox1.Items.AddRange(New Object() {"No", "Yes"})
        Me.CbBox1.Location = New System.Drawing.Point(9, 36)
        Me.CbBox1.Name = "CbBox1"
        Me.CbBox1.Size = New System.Drawing.Size(52, 21)
        Me.CbBox1.TabIndex = 45
        '
        'Button23
        '
        Me.Button23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button23.Location = New System.Drawing.Point(9, 73)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(52, 23)
        Me.Button23.TabIndex = 44
        Me.Button23.Text = "Save"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Bnt_CrowdState
        '
        Me.Bnt_CrowdState.Location = New System.Drawing.Point(298, 470)
        Me.Bnt_CrowdState.Name = "Bnt_CrowdState"
        Me.Bnt_CrowdState.Size = New System.Drawing.Size(200, 23)
        Me.Bnt_CrowdState.TabIndex = 41
        Me.Bnt_CrowdState.Text = "Selected to a new Crowd file"
        Me.Bnt_CrowdState.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Button21)
        Me.GroupBox18.Controls.Add(Me.Pnl_seat)
        Me.GroupBox18.Controls.Add(Me.Bnt_seatColor)
        Me.GroupBox18.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox18.Location = New System.Drawing.Point(16, 160)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(200, 70)
        Me.GroupBox18.TabIndex = 43
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Seat color"
        '
        'Button21
        '
        Me.Button21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button21.Location = New System.Drawing.Point(9, 40)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(92, 23)
        Me.Button21.TabIndex = 42
        Me.Button21.Text = "Save color"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Pnl_seat
        '
        Me.Pnl_seat.BackColor = System.Drawing.Color.Silver
        Me.Pnl_seat.Location = New System.Drawing.Point(130, 19)
        Me.Pnl_seat.Name = "Pnl_seat"
        Me.Pnl_seat.Size = New System.Drawing.Size(64, 44)
        Me.Pnl_seat.TabIndex = 41
        '
        'Bnt_seatColor
        '
        Me.Bnt_seatColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_seatColor.Location = New System.Drawing.Point(9, 14)
        Me.Bnt_seatColor.Name = "Bnt_seatColor"
        Me.Bnt_seatColor.Size = New System.Drawing.Size(92, 23)
        Me.Bnt_seatColor.TabIndex = 40
        Me.Bnt_seatColor.Text = "See color"
        Me.Bnt_seatColor.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Button20)
        Me.GroupBox15.Controls.Add(Me.Btn_savecolor)
        Me.GroupBox15.Controls.Add(Me.TkBar3)
        Me.GroupBox15.Controls.Add(Me.TBx_lum3)
        Me.GroupBox15.Controls.Add(Me.TkBar2)
        Me.GroupBox15.Controls.Add(Me.TBx_lum2)
        Me.GroupBox15.Controls.Add(Me.TBx_lum)
        Me.GroupBox15.Controls.Add(Me.Button19)
        Me.GroupBox15.Controls.Add(Me.Label85)
        Me.GroupBox15.Controls.Add(Me.Label84)
        Me.GroupBox15.Controls.Add(Me.Label68)
        Me.GroupBox15.Controls.Add(Me.Label87)
        Me.GroupBox15.Controls.Add(Me.Label86)
        Me.GroupBox15.Controls.Add(Me.Label57)
        Me.GroupBox15.Controls.Add(Me.TkBar1)
        Me.GroupBox15.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox15.Location = New System.Drawing.Point(298, 115)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(200, 340)
        Me.GroupBox15.TabIndex = 32
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Crowd lum"
        '
        'Button20
        '
        Me.Button20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button20.Location = New System.Drawing.Point(19, 297)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(45, 23)
        Me.Button20.TabIndex = 36
        Me.Button20.Text = "save"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Btn_savecolor
        '
        Me.Btn_savecolor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Btn_savecolor.Location = New System.Drawing.Point(85, 297)
        Me.Btn_savecolor.Name = "Btn_savecolor"
        Me.Btn_savecolor.Size = New System.Drawing.Size(45, 23)
        Me.Btn_savecolor.TabIndex = 36
        Me.Btn_savecolor.Text = "save"
        Me.Btn_savecolor.UseVisualStyleBackColor = True
        '
        'TkBar3
        '
        Me.TkBar3.Location = New System.Drawing.Point(19, 36)
        Me.TkBar3.Maximum = 85
        Me.TkBar3.Minimum = 13
        Me.TkBar3.Name = "TkBar3"
        Me.TkBar3.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TkBar3.Size = New System.Drawing.Size(45, 210)
        Me.TkBar3.TabIndex = 34
        Me.TkBar3.TickFrequency = 2
        Me.TkBar3.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TkBar3.Value = 84
        '
        'TBx_lum3
        '
        Me.TBx_lum3.Location = New System.Drawing.Point(19, 270)
        Me.TBx_lum3.Name = "TBx_lum3"
        Me.TBx_lum3.ReadOnly = True
        Me.TBx_lum3.Size = New System.Drawing.Size(45, 20)
        Me.TBx_lum3.TabIndex = 35
        Me.TBx_lum3.Text = "84"
        '
        'TkBar2
        '
        Me.TkBar2.Location = New System.Drawing.Point(85, 36)
        Me.TkBar2.Maximum = 100
        Me.TkBar2.Minimum = 15
        Me.TkBar2.Name = "TkBar2"
        Me.TkBar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TkBar2.Size = New System.Drawing.Size(45, 210)
        Me.TkBar2.TabIndex = 34
        Me.TkBar2.TickFrequency = 3
        Me.TkBar2.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TkBar2.Value = 100
        '
        'TBx_lum2
        '
        Me.TBx_lum2.Location = New System.Drawing.Point(85, 270)
        Me.TBx_lum2.Name = "TBx_lum2"
        Me.TBx_lum2.ReadOnly = True
        Me.TBx_lum2.Size = New System.Drawing.Size(45, 20)
        Me.TBx_lum2.TabIndex = 35
        Me.TBx_lum2.Text = "100"
        '
        'TBx_lum
        '
        Me.TBx_lum.Location = New System.Drawing.Point(149, 270)
        Me.TBx_lum.Name = "TBx_lum"
        Me.TBx_lum.ReadOnly = True
        Me.TBx_lum.Size = New System.Drawing.Size(45, 20)
        Me.TBx_lum.TabIndex = 8
        Me.TBx_lum.Text = "75"
        '
        'Button19
        '
        Me.Button19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button19.Location = New System.Drawing.Point(149, 297)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(45, 23)
        Me.Button19.TabIndex = 7
        Me.Button19.Text = "save"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label85.Location = New System.Drawing.Point(92, 17)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(26, 13)
        Me.Label85.TabIndex = 6
        Me.Label85.Text = "light"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label84.Location = New System.Drawing.Point(26, 20)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(26, 13)
        Me.Label84.TabIndex = 6
        Me.Label84.Text = "light"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label68.Location = New System.Drawing.Point(158, 249)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(26, 13)
        Me.Label68.TabIndex = 6
        Me.Label68.Text = "light"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label87.Location = New System.Drawing.Point(26, 249)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(28, 13)
        Me.Label87.TabIndex = 5
        Me.Label87.Text = "dark"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label86.Location = New System.Drawing.Point(92, 249)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(28, 13)
        Me.Label86.TabIndex = 5
        Me.Label86.Text = "dark"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label57.Location = New System.Drawing.Point(156, 20)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(28, 13)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = "dark"
        '
        'TkBar1
        '
        Me.TkBar1.LargeChange = 10
        Me.TkBar1.Location = New System.Drawing.Point(149, 36)
        Me.TkBar1.Maximum = 100
        Me.TkBar1.Minimum = 50
        Me.TkBar1.Name = "TkBar1"
        Me.TkBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TkBar1.Size = New System.Drawing.Size(45, 210)
        Me.TkBar1.TabIndex = 4
        Me.TkBar1.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TkBar1.Value = 75
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label88)
        Me.GroupBox14.Controls.Add(Me.Button22)
        Me.GroupBox14.Controls.Add(Me.CBox_orian)
        Me.GroupBox14.Controls.Add(Me.Label83)
        Me.GroupBox14.Controls.Add(Me.Label82)
        Me.GroupBox14.Controls.Add(Me.Label81)
        Me.GroupBox14.Controls.Add(Me.Label80)
        Me.GroupBox14.Controls.Add(Me.Label79)
        Me.GroupBox14.Controls.Add(Me.Label78)
        Me.GroupBox14.Controls.Add(Me.Label77)
        Me.GroupBox14.Controls.Add(Me.Label76)
        Me.GroupBox14.Controls.Add(Me.Label75)
        Me.GroupBox14.Controls.Add(Me.Label74)
        Me.GroupBox14.Controls.Add(Me.Label73)
        Me.GroupBox14.Controls.Add(Me.Label72)
        Me.GroupBox14.Controls.Add(Me.Label70)
        Me.GroupBox14.Controls.Add(Me.Label69)
        Me.GroupBox14.Controls.Add(Me.Label58)
        Me.GroupBox14.Controls.Add(Me.Button18)
        Me.GroupBox14.Controls.Add(Me.Button17)
        Me.GroupBox14.Controls.Add(Me.Button16)
        Me.GroupBox14.Controls.Add(Me.Button15)
        Me.GroupBox14.Controls.Add(Me.Button13)
        Me.GroupBox14.Controls.Add(Me.Button12)
        Me.GroupBox14.Controls.Add(Me.Button14)
        Me.GroupBox14.Controls.Add(Me.Button10)
        Me.GroupBox14.Controls.Add(Me.Button8)
        Me.GroupBox14.Controls.Add(Me.Button9)
        Me.GroupBox14.Controls.Add(Me.Button11)
        Me.GroupBox14.Controls.Add(Me.Button6)
        Me.GroupBox14.Controls.Add(Me.Button5)
        Me.GroupBox14.Controls.Add(Me.Button4)
        Me.GroupBox14.Controls.Add(Me.Button7)
        Me.GroupBox14.Controls.Add(Me.Button3)
        Me.GroupBox14.Controls.Add(Me.Label71)
        Me.GroupBox14.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox14.Location = New System.Drawing.Point(16, 236)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(260, 257)
        Me.GroupBox14.TabIndex = 31
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Crowd orientation"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label88.Location = New System.Drawing.Point(80, 106)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(90, 13)
        Me.Label88.TabIndex = 7
        Me.Label88.Text = "Manual allocation"
        '
        'Button22
        '
        Me.Button22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button22.Location = New System.Drawing.Point(133, 120)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(45, 23)
        Me.Button22.TabIndex = 6
        Me.Button22.Text = "Save"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'CBox_orian
        '
        Me.CBox_orian.FormattingEnabled = True
        Me.CBox_orian.Items.AddRange(New Object() {"-0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63", "64", "65", "66", "67", "68", "69", "70", "71", "72", "73", "74", "75", "76", "77", "78", "79", "80", "81", "82", "83", "84", "85", "86", "87", "88", "89", "90", "91", "92", "93", "94", "95", "96", "97", "98", "99", "100", "101", "102", "103", "104", "105", "106", "107", "108", "109", "110", "111", "112", "113", "114", "115", "116", "117", "118", "119", "120", "121", "122", "123", "124", "125", "126", "127", "128", "129", "130", "131", "132", "133", "134", "135", "136", "137", "138", "139", "140", "141", "142", "143", "144", "145", "146", "147", "148", "149", "150", "151", "152", "153", "154", "155", "156", "157", "158", "159", "160", "161", "162", "163", "164", "165", "166", "167", "168", "169", "170", "171", "172", "173", "174", "175", "176", "177", "178", "179", "-180", "-179", "-178", "-177", "-176", "-175", "-174", "-173", "-172", "-171", "-170", "-169", "-168", "-167", "-166", "-165", "-164", "-163", "-162", "-161", "-160", "-159", "-158", "-157", "-156", "-155", "-154", "-153", "-152", "-151", "-150", "-149", "-148", "-147", "-146", "-145", "-144", "-143", "-142", "-141", "-140", "-139", "-138", "-137", "-136", "-135", "-134", "-133", "-132", "-131", "-130", "-129", "-128", "-127", "-126", "-125", "-124", "-123", "-122", "-121", "-120", "-119", "-118", "-117", "-116", "-115", "-114", "-113", "-112", "-111", "-110", "-109", "-108", "-107", "-106", "-105", "-104", "-103", "-102", "-101", "-100", "-99", "-98", "-97", "-96", "-95", "-94", "-93", "-92", "-91", "-90", "-89", "-88", "-87", "-86", "-85", "-84", "-83", "-82", "-81", "-80", "-79", "-78", "-77", "-76", "-75", "-74", "-73", "-72", "-71", "-70", "-69", "-68", "-67", "-66", "-65", "-64", "-63", "-62", "-61", "-60", "-59", "-58", "-57", "-56", "-55", "-54", "-53", "-52", "-51", "-50", "-49", "-48", "-47", "-46", "-45", "-44", "-43", "-42", "-41", "-40", "-39", "-38", "-37", "-36", "-35", "-34", "-33", "-32", "-31", "-30", "-29", "-28", "-27", "-26", "-25", "-24", "-23", "-22", "-21", "-20", "-19", "-18", "-17", "-16", "-15", "-14", "-13", "-12", "-11", "-10", "-9", "-8", "-7", "-6", "-5", "-4", "-3", "-2", "-1"})
        Me.CBox_orian.Location = New System.Drawing.Point(74, 122)
        Me.CBox_orian.Name = "CBox_orian"
        Me.CBox_orian.Size = New System.Drawing.Size(53, 21)
        Me.CBox_orian.TabIndex = 5
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(81, 55)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(23, 13)
        Me.Label83.TabIndex = 4
        Me.Label83.Text = "65°"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(56, 76)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(23, 13)
        Me.Label82.TabIndex = 4
        Me.Label82.Text = "46°"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(42, 103)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(23, 13)
        Me.Label81.TabIndex = 4
        Me.Label81.Text = "24°"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(36, 129)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(32, 13)
        Me.Label80.TabIndex = 4
        Me.Label80.Text = "0,87°"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(42, 156)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(26, 13)
        Me.Label79.TabIndex = 4
        Me.Label79.Text = "-23°"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(68, 184)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(26, 13)
        Me.Label78.TabIndex = 4
        Me.Label78.Text = "-45°"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(88, 204)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(26, 13)
        Me.Label77.TabIndex = 4
        Me.Label77.Text = "-65°"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(115, 213)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(26, 13)
        Me.Label76.TabIndex = 4
        Me.Label76.Text = "-90°"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(144, 199)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(32, 13)
        Me.Label75.TabIndex = 4
        Me.Label75.Text = "-110°"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(172, 180)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(29, 13)
        Me.Label74.TabIndex = 4
        Me.Label74.Text = "135°"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(186, 155)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(32, 13)
        Me.Label73.TabIndex = 4
        Me.Label73.Text = "-155°"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(195, 130)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(32, 13)
        Me.Label72.TabIndex = 4
        Me.Label72.Text = "-180°"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(170, 79)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(29, 13)
        Me.Label70.TabIndex = 4
        Me.Label70.Text = "135°"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(144, 54)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(29, 13)
        Me.Label69.TabIndex = 4
        Me.Label69.Text = "110°"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(115, 42)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(23, 13)
        Me.Label58.TabIndex = 4
        Me.Label58.Text = "90°"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(72, 29)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(23, 23)
        Me.Button18.TabIndex = 3
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(39, 52)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(23, 23)
        Me.Button17.TabIndex = 3
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(18, 86)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(23, 23)
        Me.Button16.TabIndex = 3
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(8, 124)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(23, 23)
        Me.Button15.TabIndex = 3
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(44, 191)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(23, 23)
        Me.Button13.TabIndex = 3
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(71, 216)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(23, 23)
        Me.Button12.TabIndex = 3
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(20, 161)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(23, 23)
        Me.Button14.TabIndex = 3
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(155, 216)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(23, 23)
        Me.Button10.TabIndex = 3
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(213, 165)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(23, 23)
        Me.Button8.TabIndex = 3
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(189, 196)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(23, 23)
        Me.Button9.TabIndex = 3
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(115, 229)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(23, 23)
        Me.Button11.TabIndex = 3
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(213, 89)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(23, 23)
        Me.Button6.TabIndex = 3
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(189, 55)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(23, 23)
        Me.Button5.TabIndex = 3
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(157, 29)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(23, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(229, 124)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(23, 23)
        Me.Button7.TabIndex = 3
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(115, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(23, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(189, 110)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(29, 13)
        Me.Label71.TabIndex = 4
        Me.Label71.Text = "155°"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.CrowdBox)
        Me.GroupBox17.Controls.Add(Me.Btn_radian)
        Me.GroupBox17.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox17.Location = New System.Drawing.Point(16, 110)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(200, 47)
        Me.GroupBox17.TabIndex = 39
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Crowd home/away"
        '
        'CrowdBox
        '
        Me.CrowdBox.FormattingEnabled = True
        Me.CrowdBox.Items.AddRange(New Object() {"Home ++++++++", "Home +++++++", "Home ++++++", "Home +++++", "Home ++++", "Home +++", "Home ++", "Home +", "Home", "Neutral /Home", "Neutral", "Neutral", "Neutral /Away", "Away ", "Away +", "Away ++", "Away +++"})
        Me.CrowdBox.Location = New System.Drawing.Point(6, 15)
        Me.CrowdBox.Name = "CrowdBox"
        Me.CrowdBox.Size = New System.Drawing.Size(121, 21)
        Me.CrowdBox.TabIndex = 38
        '
        'Btn_radian
        '
        Me.Btn_radian.Location = New System.Drawing.Point(133, 15)
        Me.Btn_radian.Name = "Btn_radian"
        Me.Btn_radian.Size = New System.Drawing.Size(61, 23)
        Me.Btn_radian.TabIndex = 4
        Me.Btn_radian.Text = "Save"
        Me.Btn_radian.UseVisualStyleBackColor = True
        '
        'Lsb_Crowd
        '
        Me.Lsb_Crowd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lsb_Crowd.FormattingEnabled = True
        Me.Lsb_Crowd.HorizontalScrollbar = True
        Me.Lsb_Crowd.Location = New System.Drawing.Point(16, 5)
        Me.Lsb_Crowd.Name = "Lsb_Crowd"
        Me.Lsb_Crowd.Size = New System.Drawing.Size(482, 95)
        Me.Lsb_Crowd.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox8)
        Me.TabPage6.Controls.Add(Me.Ckb5)
        Me.TabPage6.Controls.Add(Me.GroupBox13)
        Me.TabPage6.Controls.Add(Me.Label63)
        Me.TabPage6.Controls.Add(Me.Label62)
        Me.TabPage6.Controls.Add(Me.Label61)
        Me.TabPage6.Controls.Add(Me.Label60)
        Me.TabPage6.Controls.Add(Me.Label65)
        Me.TabPage6.Controls.Add(Me.Label64)
        Me.TabPage6.Controls.Add(Me.Label59)
        Me.TabPage6.Controls.Add(Me.Txtb05)
        Me.TabPage6.Controls.Add(Me.Txtb04)
        Me.TabPage6.Controls.Add(Me.Txtb03)
        Me.TabPage6.Controls.Add(Me.Txtb02)
        Me.TabPage6.Controls.Add(Me.Txtb11)
        Me.TabPage6.Controls.Add(Me.Txtb10)
        Me.TabPage6.Controls.Add(Me.Txtb01)
        Me.TabPage6.Controls.Add(Me.GroupBox12)
        Me.TabPage6.Controls.Add(Me.PicBx2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(512, 505)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Textures"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Bnt_ImportDxt1256)
        Me.GroupBox8.Controls.Add(Me.Bnt_ImportDxt5256)
        Me.GroupBox8.Controls.Add(Me.RB2_tex)
        Me.GroupBox8.Controls.Add(Me.RB1_tex)
        Me.GroupBox8.Controls.Add(Me.Bnt_ImportDxt5)
        Me.GroupBox8.Controls.Add(Me.Bnt_ImportDxt1)
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox8.Location = New System.Drawing.Point(5, 412)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(398, 87)
        Me.GroupBox8.TabIndex = 20
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Import DDS texture"
        '
        'Bnt_ImportDxt1256
        '
        Me.Bnt_ImportDxt1256.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_ImportDxt1256.Location = New System.Drawing.Point(239, 48)
        Me.Bnt_ImportDxt1256.Name = "Bnt_ImportDxt1256"
        Me.Bnt_ImportDxt1256.Size = New System.Drawing.Size(135, 23)
        Me.Bnt_ImportDxt1256.TabIndex = 23
        Me.Bnt_ImportDxt1256.Text = "Import DxT1 256x256 (3)"
        Me.Bnt_ImportDxt1256.UseVisualStyleBackColor = True
        '
        'Bnt_ImportDxt5256
        '
        Me.Bnt_ImportDxt5256.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_ImportDxt5256.Location = New System.Drawing.Point(239, 19)
        Me.Bnt_ImportDxt5256.Name = "Bnt_ImportDxt5256"
        Me.Bnt_ImportDxt5256.Size = New System.Drawing.Size(135, 23)
        Me.Bnt_ImportDxt5256.TabIndex = 22
        Me.Bnt_ImportDxt5256.Text = "Import DxT5 256x256 (3)"
        Me.Bnt_ImportDxt5256.UseVisualStyleBackColor = True
        '
        'RB2_tex
        '
        Me.RB2_tex.AutoSize = True
        Me.RB2_tex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RB2_tex.Location = New System.Drawing.Point(15, 51)
        Me.RB2_tex.Name = "RB2_tex"
        Me.RB2_tex.Size = New System.Drawing.Size(63, 17)
        Me.RB2_tex.TabIndex = 21
        Me.RB2_tex.Text = "Ambient"
        Me.RB2_tex.UseVisualStyleBackColor = True
        '
        'RB1_tex
        '
        Me.RB1_tex.AutoSize = True
        Me.RB1_tex.Checked = True
        Me.RB1_tex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RB1_tex.Location = New System.Drawing.Point(15, 22)
        Me.RB1_tex.Name = "RB1_tex"
        Me.RB1_tex.Size = New System.Drawing.Size(58, 17)
        Me.RB1_tex.TabIndex = 20
        Me.RB1_tex.TabStop = True
        Me.RB1_tex.Text = "Diffuse"
        Me.RB1_tex.UseVisualStyleBackColor = True
        '
        'Bnt_ImportDxt5
        '
        Me.Bnt_ImportDxt5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_ImportDxt5.Location = New System.Drawing.Point(100, 19)
        Me.Bnt_ImportDxt5.Name = "Bnt_ImportDxt5"
        Me.Bnt_ImportDxt5.Size = New System.Drawing.Size(133, 23)
        Me.Bnt_ImportDxt5.TabIndex = 19
        Me.Bnt_ImportDxt5.Text = "Import DxT5 512x512 (3)"
        Me.Bnt_ImportDxt5.UseVisualStyleBackColor = True
        '
        'Bnt_ImportDxt1
        '
        Me.Bnt_ImportDxt1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bnt_ImportDxt1.Location = New System.Drawing.Point(100, 48)
        Me.Bnt_ImportDxt1.Name = "Bnt_ImportDxt1"
        Me.Bnt_ImportDxt1.Size = New System.Drawing.Size(133, 23)
        Me.Bnt_ImportDxt1.TabIndex = 19
        Me.Bnt_ImportDxt1.Text = "Import DxT1 512x512 (3)"
        Me.Bnt_ImportDxt1.UseVisualStyleBackColor = True
        '
        'Ckb5
        '
        Me.Ckb5.AutoSize = True
        Me.Ckb5.Location = New System.Drawing.Point(416, 86)
        Me.Ckb5.Name = "Ckb5"
        Me.Ckb5.Size = New System.Drawing.Size(78, 17)
        Me.Ckb5.TabIndex = 4
        Me.Ckb5.Text = "Alpha view"
        Me.Ckb5.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Lsb_mmh)
        Me.GroupBox13.Controls.Add(Me.Txtb06)
        Me.GroupBox13.Controls.Add(Me.Txtb07)
        Me.GroupBox13.Controls.Add(Me.Txtb08)
        Me.GroupBox13.Controls.Add(Me.Txtb09)
        Me.GroupBox13.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox13.Location = New System.Drawing.Point(409, 323)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(99, 176)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Mip map header"
        '
        'Lsb_mmh
        '
        Me.Lsb_mmh.FormattingEnabled = True
        Me.Lsb_mmh.Location = New System.Drawing.Point(26, 19)
        Me.Lsb_mmh.Name = "Lsb_mmh"
        Me.Lsb_mmh.Size = New System.Drawing.Size(48, 56)
        Me.Lsb_mmh.TabIndex = 3
        '
        'Txtb06
        '
        Me.Txtb06.Location = New System.Drawing.Point(26, 79)
        Me.Txtb06.Name = "Txtb06"
        Me.Txtb06.Size = New System.Drawing.Size(45, 20)
        Me.Txtb06.TabIndex = 2
        '
        'Txtb07
        '
        Me.Txtb07.Location = New System.Drawing.Point(26, 102)
        Me.Txtb07.Name = "Txtb07"
        Me.Txtb07.Size = New System.Drawing.Size(45, 20)
        Me.Txtb07.TabIndex = 2
        '
        'Txtb08
        '
        Me.Txtb08.Location = New System.Drawing.Point(26, 126)
        Me.Txtb08.Name = "Txtb08"
        Me.Txtb08.Size = New System.Drawing.Size(45, 20)
        Me.Txtb08.TabIndex = 2
        '
        'Txtb09
        '
        Me.Txtb09.Location = New System.Drawing.Point(26, 149)
        Me.Txtb09.Name = "Txtb09"
        Me.Txtb09.Size = New System.Drawing.Size(45, 20)
        Me.Txtb09.TabIndex = 2
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(428, 245)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(71, 13)
        Me.Label63.TabIndex = 3
        Me.Label63.Text = "texture length"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(423, 284)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(76, 13)
        Me.Label62.TabIndex = 3
        Me.Label62.Text = "mip map count"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(419, 221)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(39, 13)
        Me.Label61.TabIndex = 3
        Me.Label61.Text = "height "
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(426, 195)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(32, 13)
        Me.Label60.TabIndex = 3
        Me.Label60.Text = "width"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(422, 145)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(36, 13)
        Me.Label65.TabIndex = 3
        Me.Label65.Text = "format"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(425, 119)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(33, 13)
        Me.Label64.TabIndex = 3
        Me.Label64.Text = "offset"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(406, 171)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(52, 13)
        Me.Label59.TabIndex = 3
        Me.Label59.Text = "file length"
        '
        'Txtb05
        '
        Me.Txtb05.Location = New System.Drawing.Point(435, 261)
        Me.Txtb05.Name = "Txtb05"
        Me.Txtb05.Size = New System.Drawing.Size(45, 20)
        Me.Txtb05.TabIndex = 2
        '
        'Txtb04
        '
        Me.Txtb04.Location = New System.Drawing.Point(435, 300)
        Me.Txtb04.Name = "Txtb04"
        Me.Txtb04.Size = New System.Drawing.Size(45, 20)
        Me.Txtb04.TabIndex = 2
        '
        'Txtb03
        '
        Me.Txtb03.Location = New System.Drawing.Point(464, 218)
        Me.Txtb03.Name = "Txtb03"
        Me.Txtb03.Size = New System.Drawing.Size(45, 20)
        Me.Txtb03.TabIndex = 2
        '
        'Txtb02
        '
        Me.Txtb02.Location = New System.Drawing.Point(464, 192)
        Me.Txtb02.Name = "Txtb02"
        Me.Txtb02.Size = New System.Drawing.Size(45, 20)
        Me.Txtb02.TabIndex = 2
        '
        'Txtb11
        '
        Me.Txtb11.Location = New System.Drawing.Point(464, 142)
        Me.Txtb11.Name = "Txtb11"
        Me.Txtb11.Size = New System.Drawing.Size(45, 20)
        Me.Txtb11.TabIndex = 2
        '
        'Txtb10
        '
        Me.Txtb10.Location = New System.Drawing.Point(463, 116)
        Me.Txtb10.Name = "Txtb10"
        Me.Txtb10.Size = New System.Drawing.Size(45, 20)
        Me.Txtb10.TabIndex = 2
        '
        'Txtb01
        '
        Me.Txtb01.Location = New System.Drawing.Point(464, 168)
        Me.Txtb01.Name = "Txtb01"
        Me.Txtb01.Size = New System.Drawing.Size(45, 20)
        Me.Txtb01.TabIndex = 2
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Tchb2)
        Me.GroupBox12.Controls.Add(Me.Tchb1)
        Me.GroupBox12.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox12.Location = New System.Drawing.Point(409, 3)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(100, 77)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Texture"
        '
        'Tchb2
        '
        Me.Tchb2.AutoSize = True
        Me.Tchb2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Tchb2.Location = New System.Drawing.Point(7, 44)
        Me.Tchb2.Name = "Tchb2"
        Me.Tchb2.Size = New System.Drawing.Size(64, 17)
        Me.Tchb2.TabIndex = 1
        Me.Tchb2.Text = "Ambient"
        Me.Tchb2.UseVisualStyleBackColor = True
        '
        'Tchb1
        '
        Me.Tchb1.AutoSize = True
        Me.Tchb1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Tchb1.Location = New System.Drawing.Point(7, 20)
        Me.Tchb1.Name = "Tchb1"
        Me.Tchb1.Size = New System.Drawing.Size(59, 17)
        Me.Tchb1.TabIndex = 0
        Me.Tchb1.Text = "Diffuse"
        Me.Tchb1.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(512, 505)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rhino Info"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'BtnRView
        '
        Me.BtnRView.Location = New System.Drawing.Point(351, 579)
        Me.BtnRView.Name = "BtnRView"
        Me.BtnRView.Size = New System.Drawing.Size(120, 23)
        Me.BtnRView.TabIndex = 9
        Me.BtnRView.Text = "Reset view"
        Me.BtnRView.UseVisualStyleBackColor = True
        '
        'Bnt_ImpVide
        '
        Me.Bnt_ImpVide.Location = New System.Drawing.Point(816, 582)
        Me.Bnt_ImpVide.Name = "Bnt_ImpVide"
        Me.Bnt_ImpVide.Size = New System.Drawing.Size(121, 23)
        Me.Bnt_ImpVide.TabIndex = 16
        Me.Bnt_ImpVide.Text = "Import empty vertices"
        Me.Bnt_ImpVide.UseVisualStyleBackColor = True
        '
        'CkBPselec
        '
        Me.CkBPselec.AutoSize = True
        Me.CkBPselec.Location = New System.Drawing.Point(18, 609)
        Me.CkBPselec.Name = "CkBPselec"
        Me.CkBPselec.Size = New System.Drawing.Size(110, 17)
        Me.CkBPselec.TabIndex = 17
        Me.CkBPselec.Text = "Part selected only"
        Me.CkBPselec.UseVisualStyleBackColor = True
        '
        'SFDial3
        '
        Me.SFDial3.DefaultExt = "dat"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadMeToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global._3DMImportExport.My.Resources.Resources.sw1
        Me.PictureBox1.Location = New System.Drawing.Point(252, 317)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(248, 124)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        '
        'Bnt_cv
        '
        Me.Bnt_cv.Image = Global._3DMImportExport.My.Resources.Resources.Tv
        Me.Bnt_cv.Location = New System.Drawing.Point(72, 316)
        Me.Bnt_cv.Name = "Bnt_cv"
        Me.Bnt_cv.Size = New System.Drawing.Size(33, 23)
        Me.Bnt_cv.TabIndex = 18
        Me.Bnt_cv.UseVisualStyleBackColor = True
        '
        'Bnt_ch
        '
        Me.Bnt_ch.Image = Global._3DMImportExport.My.Resources.Resources.Th
        Me.Bnt_ch.Location = New System.Drawing.Point(33, 316)
        Me.Bnt_ch.Name = "Bnt_ch"
        Me.Bnt_ch.Size = New System.Drawing.Size(33, 23)
        Me.Bnt_ch.TabIndex = 18
        Me.Bnt_ch.UseVisualStyleBackColor = True
        '
        'Bnt_gauche
        '
        Me.Bnt_gauche.Image = Global._3DMImportExport.My.Resources.Resources.Flh02
        Me.Bnt_gauche.Location = New System.Drawing.Point(67, 353)
        Me.Bnt_gauche.Name = "Bnt_gauche"
        Me.Bnt_gauche.Size = New System.Drawing.Size(44, 44)
        Me.Bnt_gauche.TabIndex = 3
        Me.Bnt_gauche.UseVisualStyleBackColor = True
        '
        'Bnt_droite
        '
        Me.Bnt_droite.Image = Global._3DMImportExport.My.Resources.Resources.Flh03
        Me.Bnt_droite.Location = New System.Drawing.Point(167, 353)
        Me.Bnt_droite.Name = "Bnt_droite"
        Me.Bnt_droite.Size = New System.Drawing.Size(44, 44)
        Me.Bnt_droite.TabIndex = 3
        Me.Bnt_droite.UseVisualStyleBackColor = True
        '
        'Bnt_Bas
        '
        Me.Bnt_Bas.Image = Global._3DMImportExport.My.Resources.Resources.Flh01
        Me.Bnt_Bas.Location = New System.Drawing.Point(117, 393)
        Me.Bnt_Bas.Name = "Bnt_Bas"
        Me.Bnt_Bas.Size = New System.Drawing.Size(44, 44)
        Me.Bnt_Bas.TabIndex = 3
        Me.Bnt_Bas.UseVisualStyleBackColor = True
        '
        'Bnt_Haut
        '
        Me.Bnt_Haut.Image = Global._3DMImportExport.My.Resources.Resources.Flh04
        Me.Bnt_Haut.Location = New System.Drawing.Point(117, 317)
        Me.Bnt_Haut.Name = "Bnt_Haut"
        Me.Bnt_Haut.Size = New System.Drawing.Size(44, 44)
        Me.Bnt_Haut.TabIndex = 3
        Me.Bnt_Haut.UseVisualStyleBackColor = True
        '
        'PicBx2
        '
        Me.PicBx2.Location = New System.Drawing.Point(3, 3)
        Me.PicBx2.Name = "PicBx2"
        Me.PicBx2.Size = New System.Drawing.Size(400, 400)
        Me.PicBx2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBx2.TabIndex = 0
        Me.PicBx2.TabStop = False
        '
        'ReadMeToolStripMenuItem
        '
        Me.ReadMeToolStripMenuItem.Name = "ReadMeToolStripMenuItem"
        Me.ReadMeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ReadMeToolStripMenuItem.Text = "Read me"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1347, 680)
        Me.Controls.Add(Me.CkBPselec)
        Me.Controls.Add(Me.Bnt_ImpVide)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Chk1)
        Me.Controls.Add(Me.BntClear)
        Me.Controls.Add(Me.BtnCOrig)
        Me.Controls.Add(Me.BtnRView)
        Me.Controls.Add(Me.BntSelPart)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TkBLargeur)
        Me.Controls.Add(Me.TkBHauteur)
        Me.Controls.Add(Me.Pnl1)
        Me.Controls.Add(Me.PgB1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Stadium2012  Beta"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.NumUpD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.TkBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TkBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TkBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBx2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
