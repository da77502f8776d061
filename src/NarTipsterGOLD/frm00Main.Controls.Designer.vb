Namespace NarTipsterGOLD
Partial Class frm00Main
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm00Main))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.馬場情報ファイルの更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.過去レース結果ファイル読込ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.印刷グラフToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.グラフToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.馬柱ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.指数のCSV出力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.予想スタートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.開催情報読込ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メンテナンスToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.読込ファイルの初期化ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.予備読込サイトへの切替ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowサイズToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在のサイズに設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定サイズのクリアToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.初期表示タブ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在のタブに設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定タブのクリアToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.オンラインマニュアルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.管理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TwitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.管理メニューToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.グラフ印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.馬柱印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmbTarRaceNo = New System.Windows.Forms.ComboBox()
        Me.cmbTarZyo = New System.Windows.Forms.ComboBox()
        Me.gridPrintBacyu = New System.Windows.Forms.DataGridView()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.butKanri = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Picture3 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.tate = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.picInstaHyoudai02 = New System.Windows.Forms.PictureBox()
        Me.butt_graph = New System.Windows.Forms.Button()
        Me.PictureDetail = New System.Windows.Forms.PictureBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.PictureGraphAll = New System.Windows.Forms.PictureBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cmbWaku = New System.Windows.Forms.ComboBox()
        Me.cmbBaba = New System.Windows.Forms.ComboBox()
        Me.cmbKyori = New System.Windows.Forms.ComboBox()
        Me.cmbSiba = New System.Windows.Forms.ComboBox()
        Me.cmbZyo = New System.Windows.Forms.ComboBox()
        Me.cmbKikan = New System.Windows.Forms.ComboBox()
        Me.gridBunseki = New System.Windows.Forms.DataGridView()
        Me.picInstaHyoudai01 = New System.Windows.Forms.PictureBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbKikanUma = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbKoumoku = New System.Windows.Forms.ComboBox()
        Me.gridUmaBunseki = New System.Windows.Forms.DataGridView()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbTateZyouken = New System.Windows.Forms.ComboBox()
        Me.cmbYokoZyouken = New System.Windows.Forms.ComboBox()
        Me.cmbUma = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.gridBunsekiT = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbBabaT = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cmbKikanT = New System.Windows.Forms.ComboBox()
        Me.cmbWakuT = New System.Windows.Forms.ComboBox()
        Me.cmbZyoT = New System.Windows.Forms.ComboBox()
        Me.cmbSibaT = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gridTaisen = New System.Windows.Forms.DataGridView()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gridTaisenUma = New System.Windows.Forms.DataGridView()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.gridOdds2 = New System.Windows.Forms.DataGridView()
        Me.gridOdds = New System.Windows.Forms.DataGridView()
        Me.butOdds = New System.Windows.Forms.Button()
        Me.cmbOddsSel = New System.Windows.Forms.ComboBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PicCorner = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gridSenko = New System.Windows.Forms.DataGridView()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.gridKensyou02 = New System.Windows.Forms.DataGridView()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.gridKensyou = New System.Windows.Forms.DataGridView()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.gridKextukaOdds = New System.Windows.Forms.DataGridView()
        Me.picKextukaHyoudai = New System.Windows.Forms.PictureBox()
        Me.gridKyoSeiseki = New System.Windows.Forms.DataGridView()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.gridTekiseiMoto = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button11 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gridPrintBacyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.picInstaHyoudai02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureGraphAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.gridBunseki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInstaHyoudai01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        CType(Me.gridUmaBunseki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.gridBunsekiT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.gridTaisen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.gridTaisenUma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.gridOdds2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridOdds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSenko, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        CType(Me.gridKensyou02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridKensyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        CType(Me.gridKextukaOdds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKextukaHyoudai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridKyoSeiseki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12.SuspendLayout()
        CType(Me.gridTekiseiMoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem, Me.予想スタートToolStripMenuItem, Me.メンテナンスToolStripMenuItem, Me.予備読込サイトへの切替ToolStripMenuItem, Me.表示設定ToolStripMenuItem, Me.ヘルプToolStripMenuItem, Me.管理ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.馬場情報ファイルの更新ToolStripMenuItem, Me.過去レース結果ファイル読込ToolStripMenuItem, Me.印刷グラフToolStripMenuItem, Me.指数のCSV出力ToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.TestToolStripMenuItem.Text = "ファイル"
        '
        '馬場情報ファイルの更新ToolStripMenuItem
        '
        Me.馬場情報ファイルの更新ToolStripMenuItem.Name = "馬場情報ファイルの更新ToolStripMenuItem"
        Me.馬場情報ファイルの更新ToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.馬場情報ファイルの更新ToolStripMenuItem.Text = "馬場情報ファイルの更新"
        '
        '過去レース結果ファイル読込ToolStripMenuItem
        '
        Me.過去レース結果ファイル読込ToolStripMenuItem.Name = "過去レース結果ファイル読込ToolStripMenuItem"
        Me.過去レース結果ファイル読込ToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.過去レース結果ファイル読込ToolStripMenuItem.Text = "過去レース結果ファイル読込"
        '
        '印刷グラフToolStripMenuItem
        '
        Me.印刷グラフToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.グラフToolStripMenuItem, Me.馬柱ToolStripMenuItem})
        Me.印刷グラフToolStripMenuItem.Name = "印刷グラフToolStripMenuItem"
        Me.印刷グラフToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.印刷グラフToolStripMenuItem.Text = "印刷"
        '
        'グラフToolStripMenuItem
        '
        Me.グラフToolStripMenuItem.Name = "グラフToolStripMenuItem"
        Me.グラフToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.グラフToolStripMenuItem.Text = "グラフ"
        '
        '馬柱ToolStripMenuItem
        '
        Me.馬柱ToolStripMenuItem.Name = "馬柱ToolStripMenuItem"
        Me.馬柱ToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.馬柱ToolStripMenuItem.Text = "馬柱"
        '
        '指数のCSV出力ToolStripMenuItem
        '
        Me.指数のCSV出力ToolStripMenuItem.Name = "指数のCSV出力ToolStripMenuItem"
        Me.指数のCSV出力ToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.指数のCSV出力ToolStripMenuItem.Text = "指数のCSV出力"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        '予想スタートToolStripMenuItem
        '
        Me.予想スタートToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開催情報読込ToolStripMenuItem})
        Me.予想スタートToolStripMenuItem.Name = "予想スタートToolStripMenuItem"
        Me.予想スタートToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.予想スタートToolStripMenuItem.Text = "予想スタート"
        '
        '開催情報読込ToolStripMenuItem
        '
        Me.開催情報読込ToolStripMenuItem.Name = "開催情報読込ToolStripMenuItem"
        Me.開催情報読込ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.開催情報読込ToolStripMenuItem.Text = "開催情報読込"
        '
        'メンテナンスToolStripMenuItem
        '
        Me.メンテナンスToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.読込ファイルの初期化ToolStripMenuItem})
        Me.メンテナンスToolStripMenuItem.Name = "メンテナンスToolStripMenuItem"
        Me.メンテナンスToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.メンテナンスToolStripMenuItem.Text = "メンテナンス"
        '
        '読込ファイルの初期化ToolStripMenuItem
        '
        Me.読込ファイルの初期化ToolStripMenuItem.Name = "読込ファイルの初期化ToolStripMenuItem"
        Me.読込ファイルの初期化ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.読込ファイルの初期化ToolStripMenuItem.Text = "読込ファイルの初期化"
        '
        '予備読込サイトへの切替ToolStripMenuItem
        '
        Me.予備読込サイトへの切替ToolStripMenuItem.Name = "予備読込サイトへの切替ToolStripMenuItem"
        Me.予備読込サイトへの切替ToolStripMenuItem.Size = New System.Drawing.Size(138, 20)
        Me.予備読込サイトへの切替ToolStripMenuItem.Text = "予備読込サイトへの切替"
        '
        '表示設定ToolStripMenuItem
        '
        Me.表示設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowサイズToolStripMenuItem, Me.初期表示タブ設定ToolStripMenuItem})
        Me.表示設定ToolStripMenuItem.Name = "表示設定ToolStripMenuItem"
        Me.表示設定ToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.表示設定ToolStripMenuItem.Text = "表示設定"
        '
        'WindowサイズToolStripMenuItem
        '
        Me.WindowサイズToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.現在のサイズに設定ToolStripMenuItem, Me.設定サイズのクリアToolStripMenuItem})
        Me.WindowサイズToolStripMenuItem.Name = "WindowサイズToolStripMenuItem"
        Me.WindowサイズToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.WindowサイズToolStripMenuItem.Text = "Windowサイズ設定"
        '
        '現在のサイズに設定ToolStripMenuItem
        '
        Me.現在のサイズに設定ToolStripMenuItem.Name = "現在のサイズに設定ToolStripMenuItem"
        Me.現在のサイズに設定ToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.現在のサイズに設定ToolStripMenuItem.Text = "現在のサイズに設定"
        '
        '設定サイズのクリアToolStripMenuItem
        '
        Me.設定サイズのクリアToolStripMenuItem.Name = "設定サイズのクリアToolStripMenuItem"
        Me.設定サイズのクリアToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.設定サイズのクリアToolStripMenuItem.Text = "設定サイズのクリア"
        '
        '初期表示タブ設定ToolStripMenuItem
        '
        Me.初期表示タブ設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.現在のタブに設定ToolStripMenuItem, Me.設定タブのクリアToolStripMenuItem})
        Me.初期表示タブ設定ToolStripMenuItem.Name = "初期表示タブ設定ToolStripMenuItem"
        Me.初期表示タブ設定ToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.初期表示タブ設定ToolStripMenuItem.Text = "初期表示タブ設定"
        '
        '現在のタブに設定ToolStripMenuItem
        '
        Me.現在のタブに設定ToolStripMenuItem.Name = "現在のタブに設定ToolStripMenuItem"
        Me.現在のタブに設定ToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.現在のタブに設定ToolStripMenuItem.Text = "現在のタブに設定"
        '
        '設定タブのクリアToolStripMenuItem
        '
        Me.設定タブのクリアToolStripMenuItem.Name = "設定タブのクリアToolStripMenuItem"
        Me.設定タブのクリアToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.設定タブのクリアToolStripMenuItem.Text = "設定タブのクリア"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.オンラインマニュアルToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'オンラインマニュアルToolStripMenuItem
        '
        Me.オンラインマニュアルToolStripMenuItem.Name = "オンラインマニュアルToolStripMenuItem"
        Me.オンラインマニュアルToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.オンラインマニュアルToolStripMenuItem.Text = "オンラインマニュアル"
        '
        '管理ToolStripMenuItem
        '
        Me.管理ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BankToolStripMenuItem, Me.TwitterToolStripMenuItem, Me.管理メニューToolStripMenuItem})
        Me.管理ToolStripMenuItem.Name = "管理ToolStripMenuItem"
        Me.管理ToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.管理ToolStripMenuItem.Text = "管理"
        '
        'BankToolStripMenuItem
        '
        Me.BankToolStripMenuItem.Name = "BankToolStripMenuItem"
        Me.BankToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.BankToolStripMenuItem.Text = "Bank"
        '
        'TwitterToolStripMenuItem
        '
        Me.TwitterToolStripMenuItem.Name = "TwitterToolStripMenuItem"
        Me.TwitterToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TwitterToolStripMenuItem.Text = "Twitter"
        '
        '管理メニューToolStripMenuItem
        '
        Me.管理メニューToolStripMenuItem.Name = "管理メニューToolStripMenuItem"
        Me.管理メニューToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.管理メニューToolStripMenuItem.Text = "管理メニュー"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton1, Me.ToolStripButton6, Me.ToolStripDropDownButton1, Me.ToolStripButton3, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripLabel2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 27)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(81, 24)
        Me.ToolStripButton2.Text = "レース選択"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(147, 24)
        Me.ToolStripButton1.Text = "馬場情報ファイルの更新"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(163, 24)
        Me.ToolStripButton6.Text = "過去レース結果ファイル読込"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.グラフ印刷ToolStripMenuItem, Me.馬柱印刷ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(64, 24)
        Me.ToolStripDropDownButton1.Text = "印刷"
        '
        'グラフ印刷ToolStripMenuItem
        '
        Me.グラフ印刷ToolStripMenuItem.Name = "グラフ印刷ToolStripMenuItem"
        Me.グラフ印刷ToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.グラフ印刷ToolStripMenuItem.Text = "グラフ印刷"
        '
        '馬柱印刷ToolStripMenuItem
        '
        Me.馬柱印刷ToolStripMenuItem.Name = "馬柱印刷ToolStripMenuItem"
        Me.馬柱印刷ToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.馬柱印刷ToolStripMenuItem.Text = "馬柱印刷"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(55, 24)
        Me.ToolStripButton3.Text = "終了"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 24)
        Me.ToolStripLabel1.Text = "グラフ操作："
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(98, 24)
        Me.ToolStripButton4.Text = "前の馬を表示"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(98, 24)
        Me.ToolStripButton5.Text = "次の馬を表示"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(0, 24)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 639)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(250, 17)
        Me.StatusLabel1.Text = "レース選択ボタンから対象レースを読込んでください   "
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.cmbTarRaceNo)
        Me.GroupBox1.Controls.Add(Me.cmbTarZyo)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(378, 43)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "対象レースの直接入力"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(80, 18)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(102, 20)
        Me.ComboBox3.TabIndex = 18
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(250, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(114, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "指定レース読込"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'cmbTarRaceNo
        '
        Me.cmbTarRaceNo.FormattingEnabled = True
        Me.cmbTarRaceNo.Location = New System.Drawing.Point(196, 18)
        Me.cmbTarRaceNo.Name = "cmbTarRaceNo"
        Me.cmbTarRaceNo.Size = New System.Drawing.Size(42, 20)
        Me.cmbTarRaceNo.TabIndex = 2
        '
        'cmbTarZyo
        '
        Me.cmbTarZyo.FormattingEnabled = True
        Me.cmbTarZyo.Location = New System.Drawing.Point(12, 18)
        Me.cmbTarZyo.Name = "cmbTarZyo"
        Me.cmbTarZyo.Size = New System.Drawing.Size(62, 20)
        Me.cmbTarZyo.TabIndex = 0
        '
        'gridPrintBacyu
        '
        Me.gridPrintBacyu.BackgroundColor = System.Drawing.SystemColors.InactiveBorder
        Me.gridPrintBacyu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPrintBacyu.AllowUserToAddRows = False
        Me.gridPrintBacyu.Location = New System.Drawing.Point(0, -1)
        Me.gridPrintBacyu.Name = "gridPrintBacyu"
        Me.gridPrintBacyu.RowHeadersWidth = 51
        Me.gridPrintBacyu.RowTemplate.Height = 21
        Me.gridPrintBacyu.Size = New System.Drawing.Size(976, 486)
        Me.gridPrintBacyu.TabIndex = 10
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.Location = New System.Drawing.Point(204, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(632, 460)
        Me.Picture1.TabIndex = 11
        Me.Picture1.TabStop = False
        '
        'butKanri
        '
        Me.butKanri.Location = New System.Drawing.Point(934, 118)
        Me.butKanri.Name = "butKanri"
        Me.butKanri.Size = New System.Drawing.Size(47, 19)
        Me.butKanri.TabIndex = 12
        Me.butKanri.Text = "管理メニュー"
        Me.butKanri.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(1, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 13
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.TabPage1)
        Me.TabMain.Controls.Add(Me.TabPage2)
        Me.TabMain.Controls.Add(Me.TabPage3)
        Me.TabMain.Controls.Add(Me.TabPage9)
        Me.TabMain.Controls.Add(Me.TabPage4)
        Me.TabMain.Controls.Add(Me.TabPage5)
        Me.TabMain.Controls.Add(Me.TabPage6)
        Me.TabMain.Controls.Add(Me.TabPage7)
        Me.TabMain.Controls.Add(Me.TabPage8)
        Me.TabMain.Controls.Add(Me.TabPage10)
        Me.TabMain.Controls.Add(Me.TabPage11)
        Me.TabMain.Controls.Add(Me.TabPage12)
        Me.TabMain.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabMain.Location = New System.Drawing.Point(0, 124)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        Me.TabMain.Size = New System.Drawing.Size(984, 512)
        Me.TabMain.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.gridPrintBacyu)
        Me.TabPage1.Controls.Add(Me.Picture3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(976, 486)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "馬柱（出走表）"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Picture3
        '
        Me.Picture3.Location = New System.Drawing.Point(829, 399)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.Size = New System.Drawing.Size(118, 54)
        Me.Picture3.TabIndex = 11
        Me.Picture3.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button6)
        Me.TabPage2.Controls.Add(Me.tate)
        Me.TabPage2.Controls.Add(Me.ComboBox4)
        Me.TabPage2.Controls.Add(Me.ComboBox1)
        Me.TabPage2.Controls.Add(Me.picInstaHyoudai02)
        Me.TabPage2.Controls.Add(Me.butt_graph)
        Me.TabPage2.Controls.Add(Me.PictureDetail)
        Me.TabPage2.Controls.Add(Me.HScrollBar1)
        Me.TabPage2.Controls.Add(Me.Picture2)
        Me.TabPage2.Controls.Add(Me.PictureGraphAll)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Picture1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(976, 486)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "グラフ表示"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(134, 456)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(44, 23)
        Me.Button6.TabIndex = 22
        Me.Button6.Text = "反映"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'tate
        '
        Me.tate.AutoSize = True
        Me.tate.Location = New System.Drawing.Point(-2, 460)
        Me.tate.Name = "tate"
        Me.tate.Size = New System.Drawing.Size(83, 12)
        Me.tate.TabIndex = 21
        Me.tate.Text = "縦軸原点変更"
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(82, 457)
        Me.ComboBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(47, 20)
        Me.ComboBox4.TabIndex = 20
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(0, 425)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(178, 20)
        Me.ComboBox1.TabIndex = 19
        '
        'picInstaHyoudai02
        '
        Me.picInstaHyoudai02.Location = New System.Drawing.Point(203, 22)
        Me.picInstaHyoudai02.Margin = New System.Windows.Forms.Padding(2)
        Me.picInstaHyoudai02.Name = "picInstaHyoudai02"
        Me.picInstaHyoudai02.Size = New System.Drawing.Size(628, 50)
        Me.picInstaHyoudai02.TabIndex = 18
        Me.picInstaHyoudai02.TabStop = False
        Me.picInstaHyoudai02.Visible = False
        '
        'butt_graph
        '
        Me.butt_graph.Location = New System.Drawing.Point(3, 3)
        Me.butt_graph.Name = "butt_graph"
        Me.butt_graph.Size = New System.Drawing.Size(195, 23)
        Me.butt_graph.TabIndex = 17
        Me.butt_graph.Text = "各馬詳細⇔全馬比較　切替"
        Me.butt_graph.UseVisualStyleBackColor = True
        '
        'PictureDetail
        '
        Me.PictureDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureDetail.Location = New System.Drawing.Point(614, 199)
        Me.PictureDetail.Name = "PictureDetail"
        Me.PictureDetail.Size = New System.Drawing.Size(129, 50)
        Me.PictureDetail.TabIndex = 15
        Me.PictureDetail.TabStop = False
        Me.PictureDetail.Visible = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(205, 463)
        Me.HScrollBar1.Maximum = 0
        Me.HScrollBar1.Minimum = -60
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(631, 16)
        Me.HScrollBar1.TabIndex = 14
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.White
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture2.Location = New System.Drawing.Point(836, 0)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(139, 460)
        Me.Picture2.TabIndex = 12
        Me.Picture2.TabStop = False
        Me.Picture2.Visible = False
        '
        'PictureGraphAll
        '
        Me.PictureGraphAll.Location = New System.Drawing.Point(943, 434)
        Me.PictureGraphAll.Name = "PictureGraphAll"
        Me.PictureGraphAll.Size = New System.Drawing.Size(25, 20)
        Me.PictureGraphAll.TabIndex = 16
        Me.PictureGraphAll.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(3, 35)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(199, 442)
        Me.DataGridView1.TabIndex = 13
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Button3)
        Me.TabPage3.Controls.Add(Me.cmbWaku)
        Me.TabPage3.Controls.Add(Me.cmbBaba)
        Me.TabPage3.Controls.Add(Me.cmbKyori)
        Me.TabPage3.Controls.Add(Me.cmbSiba)
        Me.TabPage3.Controls.Add(Me.cmbZyo)
        Me.TabPage3.Controls.Add(Me.cmbKikan)
        Me.TabPage3.Controls.Add(Me.gridBunseki)
        Me.TabPage3.Controls.Add(Me.picInstaHyoudai01)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(976, 486)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "指数比較分析"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(623, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(332, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "項目ラベルクリックでソート　黄色の基本指数は絞り込み対象外"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(512, 6)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(105, 21)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "←の条件で絞込"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'cmbWaku
        '
        Me.cmbWaku.FormattingEnabled = True
        Me.cmbWaku.Location = New System.Drawing.Point(447, 6)
        Me.cmbWaku.Name = "cmbWaku"
        Me.cmbWaku.Size = New System.Drawing.Size(59, 20)
        Me.cmbWaku.TabIndex = 6
        '
        'cmbBaba
        '
        Me.cmbBaba.FormattingEnabled = True
        Me.cmbBaba.Location = New System.Drawing.Point(369, 6)
        Me.cmbBaba.Name = "cmbBaba"
        Me.cmbBaba.Size = New System.Drawing.Size(72, 20)
        Me.cmbBaba.TabIndex = 5
        '
        'cmbKyori
        '
        Me.cmbKyori.FormattingEnabled = True
        Me.cmbKyori.Location = New System.Drawing.Point(246, 6)
        Me.cmbKyori.Name = "cmbKyori"
        Me.cmbKyori.Size = New System.Drawing.Size(117, 20)
        Me.cmbKyori.TabIndex = 4
        '
        'cmbSiba
        '
        Me.cmbSiba.FormattingEnabled = True
        Me.cmbSiba.Location = New System.Drawing.Point(183, 6)
        Me.cmbSiba.Name = "cmbSiba"
        Me.cmbSiba.Size = New System.Drawing.Size(57, 20)
        Me.cmbSiba.TabIndex = 3
        '
        'cmbZyo
        '
        Me.cmbZyo.FormattingEnabled = True
        Me.cmbZyo.Location = New System.Drawing.Point(108, 6)
        Me.cmbZyo.Name = "cmbZyo"
        Me.cmbZyo.Size = New System.Drawing.Size(69, 20)
        Me.cmbZyo.TabIndex = 2
        '
        'cmbKikan
        '
        Me.cmbKikan.FormattingEnabled = True
        Me.cmbKikan.Location = New System.Drawing.Point(21, 6)
        Me.cmbKikan.Name = "cmbKikan"
        Me.cmbKikan.Size = New System.Drawing.Size(81, 20)
        Me.cmbKikan.TabIndex = 1
        '
        'gridBunseki
        '
        Me.gridBunseki.AllowUserToAddRows = False
        Me.gridBunseki.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridBunseki.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridBunseki.BackgroundColor = System.Drawing.Color.White
        Me.gridBunseki.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridBunseki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridBunseki.Location = New System.Drawing.Point(20, 28)
        Me.gridBunseki.Name = "gridBunseki"
        Me.gridBunseki.ReadOnly = True
        Me.gridBunseki.RowHeadersWidth = 51
        Me.gridBunseki.RowTemplate.Height = 21
        Me.gridBunseki.Size = New System.Drawing.Size(956, 440)
        Me.gridBunseki.TabIndex = 0
        '
        'picInstaHyoudai01
        '
        Me.picInstaHyoudai01.Location = New System.Drawing.Point(179, 415)
        Me.picInstaHyoudai01.Margin = New System.Windows.Forms.Padding(2)
        Me.picInstaHyoudai01.Name = "picInstaHyoudai01"
        Me.picInstaHyoudai01.Size = New System.Drawing.Size(793, 68)
        Me.picInstaHyoudai01.TabIndex = 9
        Me.picInstaHyoudai01.TabStop = False
        Me.picInstaHyoudai01.Visible = False
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label13)
        Me.TabPage9.Controls.Add(Me.Label12)
        Me.TabPage9.Controls.Add(Me.cmbKikanUma)
        Me.TabPage9.Controls.Add(Me.Label11)
        Me.TabPage9.Controls.Add(Me.Label10)
        Me.TabPage9.Controls.Add(Me.cmbKoumoku)
        Me.TabPage9.Controls.Add(Me.gridUmaBunseki)
        Me.TabPage9.Controls.Add(Me.Button4)
        Me.TabPage9.Controls.Add(Me.Label9)
        Me.TabPage9.Controls.Add(Me.Label8)
        Me.TabPage9.Controls.Add(Me.cmbTateZyouken)
        Me.TabPage9.Controls.Add(Me.cmbYokoZyouken)
        Me.TabPage9.Controls.Add(Me.cmbUma)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage9.Size = New System.Drawing.Size(976, 486)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "馬別指数分析"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(68, 7)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 12)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "対象馬"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(236, 7)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 12)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "対象期間"
        '
        'cmbKikanUma
        '
        Me.cmbKikanUma.FormattingEnabled = True
        Me.cmbKikanUma.Location = New System.Drawing.Point(189, 22)
        Me.cmbKikanUma.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbKikanUma.Name = "cmbKikanUma"
        Me.cmbKikanUma.Size = New System.Drawing.Size(146, 20)
        Me.cmbKikanUma.TabIndex = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(482, 7)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "縦軸の条件"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(601, 7)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 12)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "表示項目"
        '
        'cmbKoumoku
        '
        Me.cmbKoumoku.FormattingEnabled = True
        Me.cmbKoumoku.Location = New System.Drawing.Point(586, 21)
        Me.cmbKoumoku.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbKoumoku.Name = "cmbKoumoku"
        Me.cmbKoumoku.Size = New System.Drawing.Size(86, 20)
        Me.cmbKoumoku.TabIndex = 27
        '
        'gridUmaBunseki
        '
        Me.gridUmaBunseki.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridUmaBunseki.AllowUserToAddRows = False
        Me.gridUmaBunseki.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridUmaBunseki.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridUmaBunseki.BackgroundColor = System.Drawing.Color.White
        Me.gridUmaBunseki.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridUmaBunseki.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gridUmaBunseki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridUmaBunseki.Location = New System.Drawing.Point(9, 46)
        Me.gridUmaBunseki.Name = "gridUmaBunseki"
        Me.gridUmaBunseki.ReadOnly = True
        Me.gridUmaBunseki.RowHeadersWidth = 51
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.gridUmaBunseki.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gridUmaBunseki.RowTemplate.Height = 21
        Me.gridUmaBunseki.Size = New System.Drawing.Size(969, 422)
        Me.gridUmaBunseki.TabIndex = 26
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(710, 18)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(130, 21)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "←の条件でクロス分析"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(453, 28)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(18, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "×"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(370, 7)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 12)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "横軸の条件"
        '
        'cmbTateZyouken
        '
        Me.cmbTateZyouken.FormattingEnabled = True
        Me.cmbTateZyouken.Location = New System.Drawing.Point(473, 22)
        Me.cmbTateZyouken.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbTateZyouken.Name = "cmbTateZyouken"
        Me.cmbTateZyouken.Size = New System.Drawing.Size(86, 20)
        Me.cmbTateZyouken.TabIndex = 2
        '
        'cmbYokoZyouken
        '
        Me.cmbYokoZyouken.FormattingEnabled = True
        Me.cmbYokoZyouken.Location = New System.Drawing.Point(359, 22)
        Me.cmbYokoZyouken.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbYokoZyouken.Name = "cmbYokoZyouken"
        Me.cmbYokoZyouken.Size = New System.Drawing.Size(86, 20)
        Me.cmbYokoZyouken.TabIndex = 1
        '
        'cmbUma
        '
        Me.cmbUma.FormattingEnabled = True
        Me.cmbUma.Location = New System.Drawing.Point(8, 21)
        Me.cmbUma.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbUma.Name = "cmbUma"
        Me.cmbUma.Size = New System.Drawing.Size(165, 20)
        Me.cmbUma.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.gridBunsekiT)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.cmbBabaT)
        Me.TabPage4.Controls.Add(Me.Button2)
        Me.TabPage4.Controls.Add(Me.cmbKikanT)
        Me.TabPage4.Controls.Add(Me.cmbWakuT)
        Me.TabPage4.Controls.Add(Me.cmbZyoT)
        Me.TabPage4.Controls.Add(Me.cmbSibaT)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(976, 486)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "持ちタイム分析"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'gridBunsekiT
        '
        Me.gridBunsekiT.AllowUserToAddRows = False
        Me.gridBunsekiT.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridBunsekiT.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridBunsekiT.BackgroundColor = System.Drawing.Color.White
        Me.gridBunsekiT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridBunsekiT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridBunsekiT.Location = New System.Drawing.Point(17, 28)
        Me.gridBunsekiT.Name = "gridBunsekiT"
        Me.gridBunsekiT.ReadOnly = True
        Me.gridBunsekiT.RowHeadersWidth = 51
        Me.gridBunsekiT.RowTemplate.Height = 21
        Me.gridBunsekiT.Size = New System.Drawing.Size(956, 440)
        Me.gridBunsekiT.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(692, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "距離ラベルクリックでソート出来ます。"
        '
        'cmbBabaT
        '
        Me.cmbBabaT.FormattingEnabled = True
        Me.cmbBabaT.Location = New System.Drawing.Point(412, 6)
        Me.cmbBabaT.Name = "cmbBabaT"
        Me.cmbBabaT.Size = New System.Drawing.Size(62, 20)
        Me.cmbBabaT.TabIndex = 22
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(564, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 21)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "←の条件で絞込"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cmbKikanT
        '
        Me.cmbKikanT.FormattingEnabled = True
        Me.cmbKikanT.Location = New System.Drawing.Point(20, 6)
        Me.cmbKikanT.Name = "cmbKikanT"
        Me.cmbKikanT.Size = New System.Drawing.Size(90, 20)
        Me.cmbKikanT.TabIndex = 18
        '
        'cmbWakuT
        '
        Me.cmbWakuT.FormattingEnabled = True
        Me.cmbWakuT.Location = New System.Drawing.Point(480, 6)
        Me.cmbWakuT.Name = "cmbWakuT"
        Me.cmbWakuT.Size = New System.Drawing.Size(65, 20)
        Me.cmbWakuT.TabIndex = 23
        '
        'cmbZyoT
        '
        Me.cmbZyoT.FormattingEnabled = True
        Me.cmbZyoT.Location = New System.Drawing.Point(116, 6)
        Me.cmbZyoT.Name = "cmbZyoT"
        Me.cmbZyoT.Size = New System.Drawing.Size(82, 20)
        Me.cmbZyoT.TabIndex = 19
        '
        'cmbSibaT
        '
        Me.cmbSibaT.FormattingEnabled = True
        Me.cmbSibaT.Location = New System.Drawing.Point(204, 6)
        Me.cmbSibaT.Name = "cmbSibaT"
        Me.cmbSibaT.Size = New System.Drawing.Size(68, 20)
        Me.cmbSibaT.TabIndex = 20
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.gridTaisen)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(976, 486)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "対戦表"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "過去13ヶ月の対戦成績"
        '
        'gridTaisen
        '
        Me.gridTaisen.AllowUserToAddRows = False
        Me.gridTaisen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridTaisen.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridTaisen.BackgroundColor = System.Drawing.Color.White
        Me.gridTaisen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridTaisen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTaisen.Location = New System.Drawing.Point(10, 23)
        Me.gridTaisen.Name = "gridTaisen"
        Me.gridTaisen.ReadOnly = True
        Me.gridTaisen.RowHeadersWidth = 51
        Me.gridTaisen.RowTemplate.Height = 21
        Me.gridTaisen.Size = New System.Drawing.Size(956, 440)
        Me.gridTaisen.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label5)
        Me.TabPage6.Controls.Add(Me.gridTaisenUma)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(976, 486)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "対戦表（馬）"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "過去13ヶ月の対戦成績"
        '
        'gridTaisenUma
        '
        Me.gridTaisenUma.AllowUserToAddRows = False
        Me.gridTaisenUma.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridTaisenUma.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridTaisenUma.BackgroundColor = System.Drawing.Color.White
        Me.gridTaisenUma.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridTaisenUma.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTaisenUma.Location = New System.Drawing.Point(10, 23)
        Me.gridTaisenUma.Name = "gridTaisenUma"
        Me.gridTaisenUma.ReadOnly = True
        Me.gridTaisenUma.RowHeadersWidth = 51
        Me.gridTaisenUma.RowTemplate.Height = 21
        Me.gridTaisenUma.Size = New System.Drawing.Size(956, 440)
        Me.gridTaisenUma.TabIndex = 2
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.gridOdds2)
        Me.TabPage7.Controls.Add(Me.gridOdds)
        Me.TabPage7.Controls.Add(Me.butOdds)
        Me.TabPage7.Controls.Add(Me.cmbOddsSel)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(976, 486)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "オッズ"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'gridOdds2
        '
        Me.gridOdds2.BackgroundColor = System.Drawing.Color.White
        Me.gridOdds2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridOdds2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridOdds2.GridColor = System.Drawing.Color.Gray
        Me.gridOdds2.AllowUserToAddRows = False
        Me.gridOdds2.Location = New System.Drawing.Point(272, 60)
        Me.gridOdds2.Name = "gridOdds2"
        Me.gridOdds2.RowHeadersWidth = 51
        Me.gridOdds2.RowTemplate.Height = 21
        Me.gridOdds2.Size = New System.Drawing.Size(698, 411)
        Me.gridOdds2.TabIndex = 3
        '
        'gridOdds
        '
        Me.gridOdds.BackgroundColor = System.Drawing.Color.White
        Me.gridOdds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridOdds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridOdds.GridColor = System.Drawing.Color.Gray
        Me.gridOdds.AllowUserToAddRows = False
        Me.gridOdds.Location = New System.Drawing.Point(8, 50)
        Me.gridOdds.Name = "gridOdds"
        Me.gridOdds.RowHeadersWidth = 51
        Me.gridOdds.RowTemplate.Height = 21
        Me.gridOdds.Size = New System.Drawing.Size(254, 411)
        Me.gridOdds.TabIndex = 2
        '
        'butOdds
        '
        Me.butOdds.Location = New System.Drawing.Point(107, 15)
        Me.butOdds.Name = "butOdds"
        Me.butOdds.Size = New System.Drawing.Size(144, 19)
        Me.butOdds.TabIndex = 1
        Me.butOdds.Text = "オッズの読込・更新"
        Me.butOdds.UseVisualStyleBackColor = True
        '
        'cmbOddsSel
        '
        Me.cmbOddsSel.FormattingEnabled = True
        Me.cmbOddsSel.Location = New System.Drawing.Point(8, 15)
        Me.cmbOddsSel.Name = "cmbOddsSel"
        Me.cmbOddsSel.Size = New System.Drawing.Size(93, 20)
        Me.cmbOddsSel.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Button10)
        Me.TabPage8.Controls.Add(Me.Label7)
        Me.TabPage8.Controls.Add(Me.PicCorner)
        Me.TabPage8.Controls.Add(Me.Label6)
        Me.TabPage8.Controls.Add(Me.gridSenko)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(976, 486)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "先行力分析"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(279, 6)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(166, 23)
        Me.Button10.TabIndex = 29
        Me.Button10.Text = "先行力分析⇔展開分析"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(828, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "１角予想図　↑進行方向"
        '
        'PicCorner
        '
        Me.PicCorner.BackColor = System.Drawing.Color.White
        Me.PicCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCorner.Location = New System.Drawing.Point(830, 32)
        Me.PicCorner.Name = "PicCorner"
        Me.PicCorner.Size = New System.Drawing.Size(140, 277)
        Me.PicCorner.TabIndex = 27
        Me.PicCorner.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(180, 12)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "列ラベルクリックでソート出来ます。"
        '
        'gridSenko
        '
        Me.gridSenko.AllowUserToAddRows = False
        Me.gridSenko.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridSenko.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridSenko.BackgroundColor = System.Drawing.Color.White
        Me.gridSenko.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridSenko.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridSenko.Location = New System.Drawing.Point(10, 32)
        Me.gridSenko.Name = "gridSenko"
        Me.gridSenko.ReadOnly = True
        Me.gridSenko.RowHeadersWidth = 51
        Me.gridSenko.RowTemplate.Height = 21
        Me.gridSenko.Size = New System.Drawing.Size(814, 440)
        Me.gridSenko.TabIndex = 2
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Button9)
        Me.TabPage10.Controls.Add(Me.gridKensyou02)
        Me.TabPage10.Controls.Add(Me.Label14)
        Me.TabPage10.Controls.Add(Me.gridKensyou)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage10.Size = New System.Drawing.Size(976, 486)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "指数検証"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(118, 1)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 13)
        Me.Button9.TabIndex = 30
        Me.Button9.Text = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'gridKensyou02
        '
        Me.gridKensyou02.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridKensyou02.AllowUserToAddRows = False
        Me.gridKensyou02.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridKensyou02.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridKensyou02.BackgroundColor = System.Drawing.Color.White
        Me.gridKensyou02.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridKensyou02.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.gridKensyou02.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKensyou02.Location = New System.Drawing.Point(2, 17)
        Me.gridKensyou02.Name = "gridKensyou02"
        Me.gridKensyou02.ReadOnly = True
        Me.gridKensyou02.RowHeadersWidth = 51
        Me.gridKensyou02.RowTemplate.Height = 21
        Me.gridKensyou02.Size = New System.Drawing.Size(969, 450)
        Me.gridKensyou02.TabIndex = 29
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 2)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 12)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Label14"
        '
        'gridKensyou
        '
        Me.gridKensyou.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridKensyou.AllowUserToAddRows = False
        Me.gridKensyou.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridKensyou.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridKensyou.BackgroundColor = System.Drawing.Color.White
        Me.gridKensyou.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridKensyou.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gridKensyou.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKensyou.Location = New System.Drawing.Point(4, 18)
        Me.gridKensyou.Name = "gridKensyou"
        Me.gridKensyou.ReadOnly = True
        Me.gridKensyou.RowHeadersWidth = 51
        Me.gridKensyou.RowTemplate.Height = 21
        Me.gridKensyou.Size = New System.Drawing.Size(969, 450)
        Me.gridKensyou.TabIndex = 27
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Button5)
        Me.TabPage11.Controls.Add(Me.gridKextukaOdds)
        Me.TabPage11.Controls.Add(Me.picKextukaHyoudai)
        Me.TabPage11.Controls.Add(Me.gridKyoSeiseki)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage11.Size = New System.Drawing.Size(976, 486)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "競争成績"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(4, 6)
        Me.Button5.Margin = New System.Windows.Forms.Padding(2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 22)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "結果速報読込"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'gridKextukaOdds
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridKextukaOdds.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gridKextukaOdds.BackgroundColor = System.Drawing.SystemColors.Window
        Me.gridKextukaOdds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridKextukaOdds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKextukaOdds.AllowUserToAddRows = False
        Me.gridKextukaOdds.Location = New System.Drawing.Point(26, 272)
        Me.gridKextukaOdds.Margin = New System.Windows.Forms.Padding(2)
        Me.gridKextukaOdds.Name = "gridKextukaOdds"
        Me.gridKextukaOdds.RowHeadersWidth = 51
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridKextukaOdds.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.gridKextukaOdds.RowTemplate.Height = 24
        Me.gridKextukaOdds.Size = New System.Drawing.Size(775, 210)
        Me.gridKextukaOdds.TabIndex = 2
        '
        'picKextukaHyoudai
        '
        Me.picKextukaHyoudai.Location = New System.Drawing.Point(143, 6)
        Me.picKextukaHyoudai.Margin = New System.Windows.Forms.Padding(2)
        Me.picKextukaHyoudai.Name = "picKextukaHyoudai"
        Me.picKextukaHyoudai.Size = New System.Drawing.Size(745, 46)
        Me.picKextukaHyoudai.TabIndex = 1
        Me.picKextukaHyoudai.TabStop = False
        '
        'gridKyoSeiseki
        '
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridKyoSeiseki.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.gridKyoSeiseki.BackgroundColor = System.Drawing.SystemColors.Window
        Me.gridKyoSeiseki.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridKyoSeiseki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKyoSeiseki.AllowUserToAddRows = False
        Me.gridKyoSeiseki.Location = New System.Drawing.Point(26, 58)
        Me.gridKyoSeiseki.Margin = New System.Windows.Forms.Padding(2)
        Me.gridKyoSeiseki.Name = "gridKyoSeiseki"
        Me.gridKyoSeiseki.RowHeadersWidth = 51
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridKyoSeiseki.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.gridKyoSeiseki.RowTemplate.Height = 24
        Me.gridKyoSeiseki.Size = New System.Drawing.Size(775, 210)
        Me.gridKyoSeiseki.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Button8)
        Me.TabPage12.Controls.Add(Me.Button7)
        Me.TabPage12.Controls.Add(Me.gridTekiseiMoto)
        Me.TabPage12.Controls.Add(Me.DataGridView2)
        Me.TabPage12.Controls.Add(Me.ComboBox2)
        Me.TabPage12.Controls.Add(Me.Chart1)
        Me.TabPage12.ForeColor = System.Drawing.Color.Blue
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage12.Size = New System.Drawing.Size(976, 486)
        Me.TabPage12.TabIndex = 11
        Me.TabPage12.Text = "New!適性チャート"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.ForeColor = System.Drawing.Color.Black
        Me.Button8.Location = New System.Drawing.Point(196, 5)
        Me.Button8.Margin = New System.Windows.Forms.Padding(2)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(83, 18)
        Me.Button8.TabIndex = 18
        Me.Button8.Text = "←前の馬へ"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.ForeColor = System.Drawing.Color.Black
        Me.Button7.Location = New System.Drawing.Point(292, 5)
        Me.Button7.Margin = New System.Windows.Forms.Padding(2)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(83, 18)
        Me.Button7.TabIndex = 17
        Me.Button7.Text = "次の馬へ →"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'gridTekiseiMoto
        '
        Me.gridTekiseiMoto.BackgroundColor = System.Drawing.Color.White
        Me.gridTekiseiMoto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTekiseiMoto.AllowUserToAddRows = False
        Me.gridTekiseiMoto.Location = New System.Drawing.Point(28, 351)
        Me.gridTekiseiMoto.Margin = New System.Windows.Forms.Padding(2)
        Me.gridTekiseiMoto.Name = "gridTekiseiMoto"
        Me.gridTekiseiMoto.RowHeadersWidth = 51
        Me.gridTekiseiMoto.RowTemplate.Height = 24
        Me.gridTekiseiMoto.Size = New System.Drawing.Size(504, 112)
        Me.gridTekiseiMoto.TabIndex = 0
        '
        'DataGridView2
        '
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.Location = New System.Drawing.Point(560, 20)
        Me.DataGridView2.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 51
        Me.DataGridView2.RowTemplate.Height = 24
        Me.DataGridView2.Size = New System.Drawing.Size(395, 466)
        Me.DataGridView2.TabIndex = 16
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(2, 0)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(176, 24)
        Me.ComboBox2.TabIndex = 2
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(0, 20)
        Me.Chart1.Margin = New System.Windows.Forms.Padding(2)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(555, 464)
        Me.Chart1.TabIndex = 1
        Me.Chart1.Text = "Chart1"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(402, 62)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(47, 12)
        Me.lblVersion.TabIndex = 16
        Me.lblVersion.Text = "Label2"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(791, 49)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(188, 12)
        Me.LinkLabel1.TabIndex = 17
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.racing-info.example/"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(934, 71)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(45, 19)
        Me.Button11.TabIndex = 19
        Me.Button11.Text = "Twitter"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'frm00Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.butKanri)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frm00Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "地方競馬予想屋君Gold"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.gridPrintBacyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picInstaHyoudai02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureGraphAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.gridBunseki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInstaHyoudai01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        CType(Me.gridUmaBunseki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.gridBunsekiT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.gridTaisen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.gridTaisenUma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.gridOdds2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridOdds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSenko, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        CType(Me.gridKensyou02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridKensyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        CType(Me.gridKextukaOdds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKextukaHyoudai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridKyoSeiseki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12.ResumeLayout(False)
        CType(Me.gridTekiseiMoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
