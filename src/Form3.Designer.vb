Partial Class Form3
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button17 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.BackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectorsaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectorOldNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YYMMHTMGetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OnlyAddhtmGetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeArchiveCsvToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DispArchiveCsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TuikacolorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThumbnailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ALLHDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnlyCallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewaddyymmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.JPGDLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL50ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL100ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL500ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DL1000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DispJPGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DispJPGMigiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DispJPGShitaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DispToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchOKhdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGArchivecsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TuikaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TESTToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GotJPGMarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip3 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip5 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label11 = New System.Windows.Forms.Label
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ListBox3 = New System.Windows.Forms.ListBox
        Me.ListBox4 = New System.Windows.Forms.ListBox
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.Location = New System.Drawing.Point(12, 61)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(170, 373)
        Me.DataGridView1.TabIndex = 0
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(199, 61)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(778, 373)
        Me.DataGridView2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Archive Selector Dates"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(294, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Archive QSOs"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(377, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Label3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(489, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(316, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Label4"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(766, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(164, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "ｈｔｍ 解析・ＣＳＶ保存中．．．．"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(337, 459)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(635, 12)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "ｊｐｇ 欄が ！ のデータはＱＳＬ画像の取得は出来ません。  Donation をするとＱＳＬ画像の取得が出来る様になる模様。（詳細は不明）"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 490)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(512, 12)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "ｊｐｇ 欄が ＊ のデータはＱＳＬ画像の取得済なのでスキップして未取得のみの ｊｐｇ 画像をダウンロードします。"
        '
        'Button17
        '
        Me.Button17.Enabled = False
        Me.Button17.Location = New System.Drawing.Point(367, 454)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(250, 23)
        Me.Button17.TabIndex = 25
        Me.Button17.Text = "未取得の全てのJPG 画像保存"
        Me.ToolTip5.SetToolTip(Me.Button17, "指定した条件に合致する画像をダウンロードします")
        Me.Button17.UseVisualStyleBackColor = True
        Me.Button17.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(539, 490)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(304, 12)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "上部のデータをクリックするとｊｐｇが未取得なら取得・表示します。"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripMenuItem, Me.SelectorToolStripMenuItem, Me.HTMLToolStripMenuItem, Me.JPGDLToolStripMenuItem, Me.DispJPGToolStripMenuItem, Me.DispToolStripMenuItem, Me.TuikaToolStripMenuItem, Me.TESTToolStripMenuItem1, Me.TestToolStripMenuItem, Me.GotJPGMarkToolStripMenuItem, Me.ThumbnailToolStripMenuItem, Me.MatchToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(989, 24)
        Me.MenuStrip1.TabIndex = 28
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'BackToolStripMenuItem
        '
        Me.BackToolStripMenuItem.Name = "BackToolStripMenuItem"
        Me.BackToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.BackToolStripMenuItem.Text = "戻る"
        '
        'SelectorToolStripMenuItem
        '
        Me.SelectorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectorsaveToolStripMenuItem, Me.SelectorOldNewToolStripMenuItem})
        Me.SelectorToolStripMenuItem.Name = "SelectorToolStripMenuItem"
        Me.SelectorToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SelectorToolStripMenuItem.Text = "Selector"
        '
        'SelectorsaveToolStripMenuItem
        '
        Me.SelectorsaveToolStripMenuItem.Name = "SelectorsaveToolStripMenuItem"
        Me.SelectorsaveToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.SelectorsaveToolStripMenuItem.Text = "Archive Selector 取得"
        '
        'SelectorOldNewToolStripMenuItem
        '
        Me.SelectorOldNewToolStripMenuItem.Name = "SelectorOldNewToolStripMenuItem"
        Me.SelectorOldNewToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.SelectorOldNewToolStripMenuItem.Text = "Archive_Selector 新旧調査"
        '
        'HTMLToolStripMenuItem
        '
        Me.HTMLToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YYMMHTMGetToolStripMenuItem1, Me.ToolStripSeparator1, Me.OnlyAddhtmGetToolStripMenuItem1, Me.MakeArchiveCsvToolStripMenuItem1, Me.DispArchiveCsvToolStripMenuItem, Me.TuikacolorToolStripMenuItem})
        Me.HTMLToolStripMenuItem.Name = "HTMLToolStripMenuItem"
        Me.HTMLToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.HTMLToolStripMenuItem.Text = "HTML"
        '
        'YYMMHTMGetToolStripMenuItem1
        '
        Me.YYMMHTMGetToolStripMenuItem1.Name = "YYMMHTMGetToolStripMenuItem1"
        Me.YYMMHTMGetToolStripMenuItem1.Size = New System.Drawing.Size(207, 22)
        Me.YYMMHTMGetToolStripMenuItem1.Text = "YYMM htm 連続保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'OnlyAddhtmGetToolStripMenuItem1
        '
        Me.OnlyAddhtmGetToolStripMenuItem1.Name = "OnlyAddhtmGetToolStripMenuItem1"
        Me.OnlyAddhtmGetToolStripMenuItem1.Size = New System.Drawing.Size(207, 22)
        Me.OnlyAddhtmGetToolStripMenuItem1.Text = "追加分のみの ｈｔｍ 取得"
        '
        'MakeArchiveCsvToolStripMenuItem1
        '
        Me.MakeArchiveCsvToolStripMenuItem1.Name = "MakeArchiveCsvToolStripMenuItem1"
        Me.MakeArchiveCsvToolStripMenuItem1.Size = New System.Drawing.Size(207, 22)
        Me.MakeArchiveCsvToolStripMenuItem1.Text = "Archive.csv の作成"
        Me.MakeArchiveCsvToolStripMenuItem1.Visible = False
        '
        'DispArchiveCsvToolStripMenuItem
        '
        Me.DispArchiveCsvToolStripMenuItem.Name = "DispArchiveCsvToolStripMenuItem"
        Me.DispArchiveCsvToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DispArchiveCsvToolStripMenuItem.Text = "Archive.csv の表示"
        Me.DispArchiveCsvToolStripMenuItem.Visible = False
        '
        'TuikacolorToolStripMenuItem
        '
        Me.TuikacolorToolStripMenuItem.Name = "TuikacolorToolStripMenuItem"
        Me.TuikacolorToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.TuikacolorToolStripMenuItem.Text = "追加分のみの行の色付け"
        Me.TuikacolorToolStripMenuItem.Visible = False
        '
        'ThumbnailToolStripMenuItem
        '
        Me.ThumbnailToolStripMenuItem.Name = "ThumbnailToolStripMenuItem"
        Me.ThumbnailToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
        Me.ThumbnailToolStripMenuItem.Text = "サムネイル表示"
        '
        'MatchToolStripMenuItem
        '
        Me.MatchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ALLHDBToolStripMenuItem, Me.OnlyCallToolStripMenuItem, Me.NewaddyymmToolStripMenuItem})
        Me.MatchToolStripMenuItem.Name = "MatchToolStripMenuItem"
        Me.MatchToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.MatchToolStripMenuItem.Text = "照合"
        '
        'ALLHDBToolStripMenuItem
        '
        Me.ALLHDBToolStripMenuItem.Name = "ALLHDBToolStripMenuItem"
        Me.ALLHDBToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.ALLHDBToolStripMenuItem.Text = "全 Hamlog.hdb にて照合 ( Form4 )"
        Me.ALLHDBToolStripMenuItem.Visible = False
        '
        'OnlyCallToolStripMenuItem
        '
        Me.OnlyCallToolStripMenuItem.Name = "OnlyCallToolStripMenuItem"
        Me.OnlyCallToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.OnlyCallToolStripMenuItem.Text = "該当コールサインのみの Hamlog.hdb　にて照合 "
        Me.OnlyCallToolStripMenuItem.Visible = False
        '
        'NewaddyymmToolStripMenuItem
        '
        Me.NewaddyymmToolStripMenuItem.Name = "NewaddyymmToolStripMenuItem"
        Me.NewaddyymmToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.NewaddyymmToolStripMenuItem.Text = "追加がある ＹＹＭＭ 分のみの Hamlog.hdb にて照合"
        Me.NewaddyymmToolStripMenuItem.Visible = False
        '
        'JPGDLToolStripMenuItem
        '
        Me.JPGDLToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DL3ToolStripMenuItem, Me.DL10ToolStripMenuItem, Me.DL50ToolStripMenuItem, Me.DL100ToolStripMenuItem, Me.DL500ToolStripMenuItem, Me.DL1000ToolStripMenuItem})
        Me.JPGDLToolStripMenuItem.Name = "JPGDLToolStripMenuItem"
        Me.JPGDLToolStripMenuItem.Size = New System.Drawing.Size(91, 20)
        Me.JPGDLToolStripMenuItem.Text = "連続画像保存"
        '
        'DL3ToolStripMenuItem
        '
        Me.DL3ToolStripMenuItem.Name = "DL3ToolStripMenuItem"
        Me.DL3ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL3ToolStripMenuItem.Text = "３"
        '
        'DL10ToolStripMenuItem
        '
        Me.DL10ToolStripMenuItem.Name = "DL10ToolStripMenuItem"
        Me.DL10ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL10ToolStripMenuItem.Text = "１０"
        '
        'DL50ToolStripMenuItem
        '
        Me.DL50ToolStripMenuItem.Name = "DL50ToolStripMenuItem"
        Me.DL50ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL50ToolStripMenuItem.Text = "５０"
        '
        'DL100ToolStripMenuItem
        '
        Me.DL100ToolStripMenuItem.Name = "DL100ToolStripMenuItem"
        Me.DL100ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL100ToolStripMenuItem.Text = "１００"
        '
        'DL500ToolStripMenuItem
        '
        Me.DL500ToolStripMenuItem.Name = "DL500ToolStripMenuItem"
        Me.DL500ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL500ToolStripMenuItem.Text = "５００"
        '
        'DL1000ToolStripMenuItem
        '
        Me.DL1000ToolStripMenuItem.Name = "DL1000ToolStripMenuItem"
        Me.DL1000ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.DL1000ToolStripMenuItem.Text = "１０００"
        '
        'DispJPGToolStripMenuItem
        '
        Me.DispJPGToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DispJPGMigiToolStripMenuItem, Me.DispJPGShitaToolStripMenuItem})
        Me.DispJPGToolStripMenuItem.Name = "DispJPGToolStripMenuItem"
        Me.DispJPGToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.DispJPGToolStripMenuItem.Text = "画像表示"
        '
        'DispJPGMigiToolStripMenuItem
        '
        Me.DispJPGMigiToolStripMenuItem.Name = "DispJPGMigiToolStripMenuItem"
        Me.DispJPGMigiToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.DispJPGMigiToolStripMenuItem.Text = "画像　：　右側"
        '
        'DispJPGShitaToolStripMenuItem
        '
        Me.DispJPGShitaToolStripMenuItem.Name = "DispJPGShitaToolStripMenuItem"
        Me.DispJPGShitaToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.DispJPGShitaToolStripMenuItem.Text = "画像　：　下側"
        '
        'DispToolStripMenuItem
        '
        Me.DispToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchOKhdbcsvToolStripMenuItem, Me.MatchNGArchivecsvToolStripMenuItem})
        Me.DispToolStripMenuItem.Name = "DispToolStripMenuItem"
        Me.DispToolStripMenuItem.Size = New System.Drawing.Size(42, 20)
        Me.DispToolStripMenuItem.Text = "Disp"
        Me.DispToolStripMenuItem.Visible = False
        '
        'MatchOKhdbcsvToolStripMenuItem
        '
        Me.MatchOKhdbcsvToolStripMenuItem.Name = "MatchOKhdbcsvToolStripMenuItem"
        Me.MatchOKhdbcsvToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MatchOKhdbcsvToolStripMenuItem.Text = "Match_OK_hdb.csv"
        '
        'MatchNGArchivecsvToolStripMenuItem
        '
        Me.MatchNGArchivecsvToolStripMenuItem.Name = "MatchNGArchivecsvToolStripMenuItem"
        Me.MatchNGArchivecsvToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MatchNGArchivecsvToolStripMenuItem.Text = "Match_NG_Archive.csv"
        '
        'TuikaToolStripMenuItem
        '
        Me.TuikaToolStripMenuItem.Name = "TuikaToolStripMenuItem"
        Me.TuikaToolStripMenuItem.Size = New System.Drawing.Size(98, 20)
        Me.TuikaToolStripMenuItem.Text = "追加行の色付け"
        Me.TuikaToolStripMenuItem.Visible = False
        '
        'TESTToolStripMenuItem1
        '
        Me.TESTToolStripMenuItem1.Name = "TESTToolStripMenuItem1"
        Me.TESTToolStripMenuItem1.Size = New System.Drawing.Size(43, 20)
        Me.TESTToolStripMenuItem1.Text = "TEST"
        Me.TESTToolStripMenuItem1.Visible = False
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.TestToolStripMenuItem.Text = "Test"
        Me.TestToolStripMenuItem.Visible = False
        '
        'GotJPGMarkToolStripMenuItem
        '
        Me.GotJPGMarkToolStripMenuItem.Name = "GotJPGMarkToolStripMenuItem"
        Me.GotJPGMarkToolStripMenuItem.Size = New System.Drawing.Size(136, 20)
        Me.GotJPGMarkToolStripMenuItem.Text = "取得済JPGマーク再描画"
        '
        'ToolTip5
        '
        Me.ToolTip5.ToolTipTitle = "データをクリックするとｊｐｇが未取得なら取得・表示します。"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Green
        Me.Label11.Location = New System.Drawing.Point(336, 174)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Label11"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(473, 94)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(228, 151)
        Me.TextBox1.TabIndex = 31
        Me.TextBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(860, 490)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 12)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "取得間隔をあける事！"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(197, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 12)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "新規追加無し"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(114, 456)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(70, 19)
        Me.NumericUpDown1.TabIndex = 42
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 459)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 12)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "jpg 取得開始番号"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(197, 459)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "取得間隔"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(256, 456)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(40, 19)
        Me.NumericUpDown2.TabIndex = 44
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown2.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(302, 459)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "秒"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(14, 58)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(168, 368)
        Me.ListBox1.TabIndex = 47
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 12
        Me.ListBox2.Location = New System.Drawing.Point(251, 287)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(120, 88)
        Me.ListBox2.Sorted = True
        Me.ListBox2.TabIndex = 48
        Me.ListBox2.Visible = False
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 12
        Me.ListBox3.Location = New System.Drawing.Point(404, 287)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(120, 88)
        Me.ListBox3.Sorted = True
        Me.ListBox3.TabIndex = 49
        Me.ListBox3.Visible = False
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 12
        Me.ListBox4.Location = New System.Drawing.Point(631, 287)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(120, 88)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 50
        Me.ListBox4.Visible = False
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(989, 518)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form3"
        Me.Text = "Form3"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
