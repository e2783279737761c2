Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.stripShukei = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConfJV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lnkIPAT = New System.Windows.Forms.ToolStripMenuItem()
        Me.lnkFukushogun = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVersioninfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDownload = New System.Windows.Forms.Timer(Me.components)
        Me.lstRace = New System.Windows.Forms.ListBox()
        Me.btnGetRace = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.labelRacecount = New System.Windows.Forms.Label()
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.filenameTextBox = New System.Windows.Forms.TextBox()
        Me.tabBetTypes = New System.Windows.Forms.TabControl()
        Me.単勝複勝 = New System.Windows.Forms.TabPage()
        Me.枠連 = New System.Windows.Forms.TabPage()
        Me.DataGridViewWakuren = New System.Windows.Forms.DataGridView()
        Me.馬連 = New System.Windows.Forms.TabPage()
        Me.DataGridViewUmaren = New System.Windows.Forms.DataGridView()
        Me.ワイド = New System.Windows.Forms.TabPage()
        Me.DataGridViewWide = New System.Windows.Forms.DataGridView()
        Me.馬単 = New System.Windows.Forms.TabPage()
        Me.DataGridViewUmatan = New System.Windows.Forms.DataGridView()
        Me.三連複 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.JikuumaSanrenpuku = New System.Windows.Forms.ComboBox()
        Me.BtnJikuumaSanrenpuku = New System.Windows.Forms.Button()
        Me.DataGridViewSanrenpuku = New System.Windows.Forms.DataGridView()
        Me.三連単 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnJikuumaSanrentan = New System.Windows.Forms.Button()
        Me.JikuumaSanrentan = New System.Windows.Forms.ComboBox()
        Me.DataGridViewSanrentan = New System.Windows.Forms.DataGridView()
        Me.BtnAutobet = New System.Windows.Forms.Button()
        Me.wakuban = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.umaban = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bamei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.odsTansho = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.odsFukusho = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tanp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Fukup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fukushomark = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.複勝払戻 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBetTypes.SuspendLayout()
        Me.単勝複勝.SuspendLayout()
        Me.枠連.SuspendLayout()
        CType(Me.DataGridViewWakuren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.馬連.SuspendLayout()
        CType(Me.DataGridViewUmaren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ワイド.SuspendLayout()
        CType(Me.DataGridViewWide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.馬単.SuspendLayout()
        CType(Me.DataGridViewUmatan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.三連複.SuspendLayout()
        CType(Me.DataGridViewSanrenpuku, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.三連単.SuspendLayout()
        CType(Me.DataGridViewSanrentan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.mnuConfig, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrint, Me.stripShukei, Me.ToolStripMenuItem2, Me.btnClose})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'btnPrint
        '
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(180, 22)
        Me.btnPrint.Text = "結果の印刷(&P)"
        '
        'stripShukei
        '
        Me.stripShukei.Name = "stripShukei"
        Me.stripShukei.Size = New System.Drawing.Size(180, 22)
        Me.stripShukei.Text = "集計データ書き出し(&C)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(177, 6)
        '
        'btnClose
        '
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(180, 22)
        Me.btnClose.Text = "終了(&X)"
        '
        'mnuConfig
        '
        Me.mnuConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.mnuConfJV})
        Me.mnuConfig.Name = "mnuConfig"
        Me.mnuConfig.Size = New System.Drawing.Size(57, 20)
        Me.mnuConfig.Text = "設定(&C)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(158, 6)
        '
        'mnuConfJV
        '
        Me.mnuConfJV.Name = "mnuConfJV"
        Me.mnuConfJV.Size = New System.Drawing.Size(161, 22)
        Me.mnuConfJV.Text = "JV-Linkの設定(&J)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lnkIPAT, Me.lnkFukushogun, Me.ToolStripMenuItem1, Me.btnVersioninfo})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'lnkIPAT
        '
        Me.lnkIPAT.Name = "lnkIPAT"
        Me.lnkIPAT.Size = New System.Drawing.Size(172, 22)
        Me.lnkIPAT.Text = "IPATのページへ(&I)"
        '
        'lnkFukushogun
        '
        Me.lnkFukushogun.Name = "lnkFukushogun"
        Me.lnkFukushogun.Size = New System.Drawing.Size(172, 22)
        Me.lnkFukushogun.Text = "複将軍のページへ(&H)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(169, 6)
        '
        'btnVersioninfo
        '
        Me.btnVersioninfo.Name = "btnVersioninfo"
        Me.btnVersioninfo.Size = New System.Drawing.Size(172, 22)
        Me.btnVersioninfo.Text = "バージョン情報(&A)"
        '
        'tmrDownload
        '
        Me.tmrDownload.Interval = 500
        '
        'lstRace
        '
        Me.lstRace.FormattingEnabled = True
        Me.lstRace.ItemHeight = 12
        Me.lstRace.Location = New System.Drawing.Point(81, 61)
        Me.lstRace.Name = "lstRace"
        Me.lstRace.Size = New System.Drawing.Size(517, 64)
        Me.lstRace.TabIndex = 8
        '
        'btnGetRace
        '
        Me.btnGetRace.Location = New System.Drawing.Point(629, 99)
        Me.btnGetRace.Name = "btnGetRace"
        Me.btnGetRace.Size = New System.Drawing.Size(119, 23)
        Me.btnGetRace.TabIndex = 9
        Me.btnGetRace.Text = "予想・結果の確認"
        Me.btnGetRace.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(95, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "日時"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(269, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "距離"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(308, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "頭数"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(143, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "場所"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(159, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 12)
        Me.Label7.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 259)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(0, 12)
        Me.Label8.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 244)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 12)
        Me.Label9.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(257, 163)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(0, 12)
        Me.Label10.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(345, 163)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(0, 12)
        Me.Label11.TabIndex = 22
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(500, 163)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(0, 12)
        Me.Label12.TabIndex = 23
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(410, 163)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 12)
        Me.Label13.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(135, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 12)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "（コード）"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(244, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(13, 12)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "R"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(385, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 12)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "レース名"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(182, 38)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 12)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "開催回・日"
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.wakuban, Me.umaban, Me.bamei, Me.odsTansho, Me.odsFukusho, Me.Tanp, Me.Fukup, Me.fukushomark, Me.複勝払戻})
        Me.DataGridView.Location = New System.Drawing.Point(3, 2)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.ReadOnly = True
        Me.DataGridView.RowHeadersVisible = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView.RowTemplate.Height = 18
        Me.DataGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView.Size = New System.Drawing.Size(722, 363)
        Me.DataGridView.TabIndex = 25
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(341, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "発走"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(341, 46)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "時刻"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'labelRacecount
        '
        Me.labelRacecount.AutoSize = True
        Me.labelRacecount.Enabled = False
        Me.labelRacecount.Location = New System.Drawing.Point(79, 230)
        Me.labelRacecount.Name = "labelRacecount"
        Me.labelRacecount.Size = New System.Drawing.Size(83, 12)
        Me.labelRacecount.TabIndex = 34
        Me.labelRacecount.Text = "labelRacecount"
        Me.labelRacecount.Visible = False
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(103, 166)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(192, 192)
        Me.AxJVLink1.TabIndex = 35
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.FileName = "result"
        Me.SaveFileDialog1.Filter = "カンマ区切りファイル(*.csv)|*.csv"
        '
        'filenameTextBox
        '
        Me.filenameTextBox.Location = New System.Drawing.Point(470, 32)
        Me.filenameTextBox.Name = "filenameTextBox"
        Me.filenameTextBox.Size = New System.Drawing.Size(100, 19)
        Me.filenameTextBox.TabIndex = 36
        Me.filenameTextBox.Visible = False
        '
        'tabBetTypes
        '
        Me.tabBetTypes.Controls.Add(Me.単勝複勝)
        Me.tabBetTypes.Controls.Add(Me.枠連)
        Me.tabBetTypes.Controls.Add(Me.馬連)
        Me.tabBetTypes.Controls.Add(Me.ワイド)
        Me.tabBetTypes.Controls.Add(Me.馬単)
        Me.tabBetTypes.Controls.Add(Me.三連複)
        Me.tabBetTypes.Controls.Add(Me.三連単)
        Me.tabBetTypes.Location = New System.Drawing.Point(28, 134)
        Me.tabBetTypes.Name = "tabBetTypes"
        Me.tabBetTypes.SelectedIndex = 0
        Me.tabBetTypes.Size = New System.Drawing.Size(736, 390)
        Me.tabBetTypes.TabIndex = 37
        '
        '単勝複勝
        '
        Me.単勝複勝.Controls.Add(Me.DataGridView)
        Me.単勝複勝.Location = New System.Drawing.Point(4, 21)
        Me.単勝複勝.Name = "単勝複勝"
        Me.単勝複勝.Padding = New System.Windows.Forms.Padding(3)
        Me.単勝複勝.Size = New System.Drawing.Size(728, 365)
        Me.単勝複勝.TabIndex = 0
        Me.単勝複勝.Text = "単勝複勝"
        Me.単勝複勝.UseVisualStyleBackColor = True
        '
        '枠連
        '
        Me.枠連.Controls.Add(Me.DataGridViewWakuren)
        Me.枠連.Location = New System.Drawing.Point(4, 21)
        Me.枠連.Name = "枠連"
        Me.枠連.Padding = New System.Windows.Forms.Padding(3)
        Me.枠連.Size = New System.Drawing.Size(728, 365)
        Me.枠連.TabIndex = 1
        Me.枠連.Text = "枠連"
        Me.枠連.UseVisualStyleBackColor = True
        '
        'DataGridViewWakuren
        '
        Me.DataGridViewWakuren.AllowUserToAddRows = False
        Me.DataGridViewWakuren.AllowUserToResizeColumns = False
        Me.DataGridViewWakuren.AllowUserToResizeRows = False
        Me.DataGridViewWakuren.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewWakuren.Location = New System.Drawing.Point(1, 1)
        Me.DataGridViewWakuren.Name = "DataGridViewWakuren"
        Me.DataGridViewWakuren.ReadOnly = True
        Me.DataGridViewWakuren.RowHeadersVisible = False
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewWakuren.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewWakuren.RowTemplate.Height = 21
        Me.DataGridViewWakuren.Size = New System.Drawing.Size(728, 365)
        Me.DataGridViewWakuren.TabIndex = 2
        '
        '馬連
        '
        Me.馬連.Controls.Add(Me.DataGridViewUmaren)
        Me.馬連.Location = New System.Drawing.Point(4, 21)
        Me.馬連.Name = "馬連"
        Me.馬連.Padding = New System.Windows.Forms.Padding(3)
        Me.馬連.Size = New System.Drawing.Size(728, 365)
        Me.馬連.TabIndex = 2
        Me.馬連.Text = "馬連"
        Me.馬連.UseVisualStyleBackColor = True
        '
        'DataGridViewUmaren
        '
        Me.DataGridViewUmaren.AllowUserToAddRows = False
        Me.DataGridViewUmaren.AllowUserToResizeColumns = False
        Me.DataGridViewUmaren.AllowUserToResizeRows = False
        Me.DataGridViewUmaren.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewUmaren.Location = New System.Drawing.Point(1, 1)
        Me.DataGridViewUmaren.Name = "DataGridViewUmaren"
        Me.DataGridViewUmaren.ReadOnly = True
        Me.DataGridViewUmaren.RowHeadersVisible = False
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewUmaren.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewUmaren.RowTemplate.Height = 21
        Me.DataGridViewUmaren.Size = New System.Drawing.Size(728, 365)
        Me.DataGridViewUmaren.TabIndex = 2
        '
        'ワイド
        '
        Me.ワイド.Controls.Add(Me.DataGridViewWide)
        Me.ワイド.Location = New System.Drawing.Point(4, 21)
        Me.ワイド.Name = "ワイド"
        Me.ワイド.Padding = New System.Windows.Forms.Padding(3)
        Me.ワイド.Size = New System.Drawing.Size(728, 365)
        Me.ワイド.TabIndex = 4
        Me.ワイド.Text = "ワイド"
        Me.ワイド.UseVisualStyleBackColor = True
        '
        'DataGridViewWide
        '
        Me.DataGridViewWide.AllowUserToAddRows = False
        Me.DataGridViewWide.AllowUserToResizeColumns = False
        Me.DataGridViewWide.AllowUserToResizeRows = False
        Me.DataGridViewWide.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewWide.Location = New System.Drawing.Point(1, 1)
        Me.DataGridViewWide.Name = "DataGridViewWide"
        Me.DataGridViewWide.ReadOnly = True
        Me.DataGridViewWide.RowHeadersVisible = False
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewWide.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewWide.RowTemplate.Height = 21
        Me.DataGridViewWide.Size = New System.Drawing.Size(728, 365)
        Me.DataGridViewWide.TabIndex = 2
        '
        '馬単
        '
        Me.馬単.Controls.Add(Me.DataGridViewUmatan)
        Me.馬単.Location = New System.Drawing.Point(4, 21)
        Me.馬単.Name = "馬単"
        Me.馬単.Padding = New System.Windows.Forms.Padding(3)
        Me.馬単.Size = New System.Drawing.Size(728, 365)
        Me.馬単.TabIndex = 3
        Me.馬単.Text = "馬単"
        Me.馬単.UseVisualStyleBackColor = True
        '
        'DataGridViewUmatan
        '
        Me.DataGridViewUmatan.AllowUserToAddRows = False
        Me.DataGridViewUmatan.AllowUserToResizeColumns = False
        Me.DataGridViewUmatan.AllowUserToResizeRows = False
        Me.DataGridViewUmatan.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewUmatan.Location = New System.Drawing.Point(1, 1)
        Me.DataGridViewUmatan.Name = "DataGridViewUmatan"
        Me.DataGridViewUmatan.ReadOnly = True
        Me.DataGridViewUmatan.RowHeadersVisible = False
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewUmatan.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewUmatan.RowTemplate.Height = 21
        Me.DataGridViewUmatan.Size = New System.Drawing.Size(728, 365)
        Me.DataGridViewUmatan.TabIndex = 1
        '
        '三連複
        '
        Me.三連複.Controls.Add(Me.Label19)
        Me.三連複.Controls.Add(Me.JikuumaSanrenpuku)
        Me.三連複.Controls.Add(Me.BtnJikuumaSanrenpuku)
        Me.三連複.Controls.Add(Me.DataGridViewSanrenpuku)
        Me.三連複.Location = New System.Drawing.Point(4, 21)
        Me.三連複.Name = "三連複"
        Me.三連複.Padding = New System.Windows.Forms.Padding(3)
        Me.三連複.Size = New System.Drawing.Size(728, 365)
        Me.三連複.TabIndex = 5
        Me.三連複.Text = "三連複"
        Me.三連複.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 12)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "１頭目"
        '
        'JikuumaSanrenpuku
        '
        Me.JikuumaSanrenpuku.BackColor = System.Drawing.SystemColors.Window
        Me.JikuumaSanrenpuku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JikuumaSanrenpuku.FormattingEnabled = True
        Me.JikuumaSanrenpuku.Location = New System.Drawing.Point(45, 4)
        Me.JikuumaSanrenpuku.Name = "JikuumaSanrenpuku"
        Me.JikuumaSanrenpuku.Size = New System.Drawing.Size(180, 20)
        Me.JikuumaSanrenpuku.TabIndex = 5
        '
        'BtnJikuumaSanrenpuku
        '
        Me.BtnJikuumaSanrenpuku.Location = New System.Drawing.Point(232, 3)
        Me.BtnJikuumaSanrenpuku.Name = "BtnJikuumaSanrenpuku"
        Me.BtnJikuumaSanrenpuku.Size = New System.Drawing.Size(75, 23)
        Me.BtnJikuumaSanrenpuku.TabIndex = 4
        Me.BtnJikuumaSanrenpuku.Text = "選択"
        Me.BtnJikuumaSanrenpuku.UseVisualStyleBackColor = True
        '
        'DataGridViewSanrenpuku
        '
        Me.DataGridViewSanrenpuku.AllowUserToAddRows = False
        Me.DataGridViewSanrenpuku.AllowUserToResizeColumns = False
        Me.DataGridViewSanrenpuku.AllowUserToResizeRows = False
        Me.DataGridViewSanrenpuku.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewSanrenpuku.Location = New System.Drawing.Point(0, 30)
        Me.DataGridViewSanrenpuku.Name = "DataGridViewSanrenpuku"
        Me.DataGridViewSanrenpuku.ReadOnly = True
        Me.DataGridViewSanrenpuku.RowHeadersVisible = False
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewSanrenpuku.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewSanrenpuku.RowTemplate.Height = 21
        Me.DataGridViewSanrenpuku.Size = New System.Drawing.Size(728, 330)
        Me.DataGridViewSanrenpuku.TabIndex = 2
        '
        '三連単
        '
        Me.三連単.Controls.Add(Me.Label2)
        Me.三連単.Controls.Add(Me.BtnJikuumaSanrentan)
        Me.三連単.Controls.Add(Me.JikuumaSanrentan)
        Me.三連単.Controls.Add(Me.DataGridViewSanrentan)
        Me.三連単.Location = New System.Drawing.Point(4, 21)
        Me.三連単.Name = "三連単"
        Me.三連単.Size = New System.Drawing.Size(728, 365)
        Me.三連単.TabIndex = 6
        Me.三連単.Text = "三連単"
        Me.三連単.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "１着馬"
        '
        'BtnJikuumaSanrentan
        '
        Me.BtnJikuumaSanrentan.Location = New System.Drawing.Point(232, 3)
        Me.BtnJikuumaSanrentan.Name = "BtnJikuumaSanrentan"
        Me.BtnJikuumaSanrentan.Size = New System.Drawing.Size(75, 23)
        Me.BtnJikuumaSanrentan.TabIndex = 5
        Me.BtnJikuumaSanrentan.Text = "選択"
        Me.BtnJikuumaSanrentan.UseVisualStyleBackColor = True
        '
        'JikuumaSanrentan
        '
        Me.JikuumaSanrentan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JikuumaSanrentan.FormattingEnabled = True
        Me.JikuumaSanrentan.Location = New System.Drawing.Point(45, 4)
        Me.JikuumaSanrentan.Name = "JikuumaSanrentan"
        Me.JikuumaSanrentan.Size = New System.Drawing.Size(180, 20)
        Me.JikuumaSanrentan.TabIndex = 4
        '
        'DataGridViewSanrentan
        '
        Me.DataGridViewSanrentan.AllowUserToAddRows = False
        Me.DataGridViewSanrentan.AllowUserToResizeColumns = False
        Me.DataGridViewSanrentan.AllowUserToResizeRows = False
        Me.DataGridViewSanrentan.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewSanrentan.Location = New System.Drawing.Point(1, 30)
        Me.DataGridViewSanrentan.Name = "DataGridViewSanrentan"
        Me.DataGridViewSanrentan.ReadOnly = True
        Me.DataGridViewSanrentan.RowHeadersVisible = False
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewSanrentan.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewSanrentan.RowTemplate.Height = 21
        Me.DataGridViewSanrentan.Size = New System.Drawing.Size(728, 330)
        Me.DataGridViewSanrentan.TabIndex = 3
        '
        'BtnAutobet
        '
        Me.BtnAutobet.Location = New System.Drawing.Point(629, 61)
        Me.BtnAutobet.Name = "BtnAutobet"
        Me.BtnAutobet.Size = New System.Drawing.Size(119, 23)
        Me.BtnAutobet.TabIndex = 38
        Me.BtnAutobet.Text = "全自動投票"
        Me.BtnAutobet.UseVisualStyleBackColor = True
        '
        'wakuban
        '
        Me.wakuban.HeaderText = "枠番"
        Me.wakuban.Name = "wakuban"
        Me.wakuban.ReadOnly = True
        Me.wakuban.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.wakuban.Width = 20
        '
        'umaban
        '
        Me.umaban.HeaderText = "馬番"
        Me.umaban.Name = "umaban"
        Me.umaban.ReadOnly = True
        Me.umaban.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.umaban.Width = 20
        '
        'bamei
        '
        Me.bamei.HeaderText = "馬名"
        Me.bamei.Name = "bamei"
        Me.bamei.ReadOnly = True
        Me.bamei.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.bamei.Width = 170
        '
        'odsTansho
        '
        Me.odsTansho.HeaderText = "単オッズ"
        Me.odsTansho.Name = "odsTansho"
        Me.odsTansho.ReadOnly = True
        Me.odsTansho.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.odsTansho.Width = 70
        '
        'odsFukusho
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.odsFukusho.DefaultCellStyle = DataGridViewCellStyle8
        Me.odsFukusho.HeaderText = "複オッズ"
        Me.odsFukusho.Name = "odsFukusho"
        Me.odsFukusho.ReadOnly = True
        Me.odsFukusho.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.odsFukusho.Width = 70
        '
        'Tanp
        '
        Me.Tanp.HeaderText = "単勝確率"
        Me.Tanp.Name = "Tanp"
        Me.Tanp.ReadOnly = True
        Me.Tanp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Fukup
        '
        Me.Fukup.HeaderText = "複勝確率"
        Me.Fukup.Name = "Fukup"
        Me.Fukup.ReadOnly = True
        Me.Fukup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'fukushomark
        '
        Me.fukushomark.HeaderText = "複勝買い目"
        Me.fukushomark.Name = "fukushomark"
        Me.fukushomark.ReadOnly = True
        Me.fukushomark.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.fukushomark.Width = 90
        '
        '複勝払戻
        '
        Me.複勝払戻.HeaderText = "複勝払戻"
        Me.複勝払戻.Name = "複勝払戻"
        Me.複勝払戻.ReadOnly = True
        Me.複勝払戻.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.複勝払戻.Width = 80
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 536)
        Me.Controls.Add(Me.BtnAutobet)
        Me.Controls.Add(Me.tabBetTypes)
        Me.Controls.Add(Me.filenameTextBox)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Controls.Add(Me.labelRacecount)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnGetRace)
        Me.Controls.Add(Me.lstRace)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "複将軍"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBetTypes.ResumeLayout(False)
        Me.単勝複勝.ResumeLayout(False)
        Me.枠連.ResumeLayout(False)
        CType(Me.DataGridViewWakuren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.馬連.ResumeLayout(False)
        CType(Me.DataGridViewUmaren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ワイド.ResumeLayout(False)
        CType(Me.DataGridViewWide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.馬単.ResumeLayout(False)
        CType(Me.DataGridViewUmatan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.三連複.ResumeLayout(False)
        Me.三連複.PerformLayout()
        CType(Me.DataGridViewSanrenpuku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.三連単.ResumeLayout(False)
        Me.三連単.PerformLayout()
        CType(Me.DataGridViewSanrentan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
