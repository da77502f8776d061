Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm00Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm00Main))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.オンラインマニュアルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmbTarRaceNo = New System.Windows.Forms.ComboBox()
        Me.txtTarDate = New System.Windows.Forms.TextBox()
        Me.cmbTarZyo = New System.Windows.Forms.ComboBox()
        Me.gridPrintBacyu = New System.Windows.Forms.DataGridView()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.butKanri = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Picture3 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PicCorner = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gridSenko = New System.Windows.Forms.DataGridView()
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
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        CType(Me.PictureDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureGraphAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.gridBunseki, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabPage9.SuspendLayout()
        CType(Me.gridUmaBunseki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem, Me.予想スタートToolStripMenuItem, Me.メンテナンスToolStripMenuItem, Me.予備読込サイトへの切替ToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1312, 27)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.馬場情報ファイルの更新ToolStripMenuItem, Me.過去レース結果ファイル読込ToolStripMenuItem, Me.印刷グラフToolStripMenuItem, Me.指数のCSV出力ToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(63, 23)
        Me.TestToolStripMenuItem.Text = "ファイル"
        '
        '馬場情報ファイルの更新ToolStripMenuItem
        '
        Me.馬場情報ファイルの更新ToolStripMenuItem.Name = "馬場情報ファイルの更新ToolStripMenuItem"
        Me.馬場情報ファイルの更新ToolStripMenuItem.Size = New System.Drawing.Size(244, 24)
        Me.馬場情報ファイルの更新ToolStripMenuItem.Text = "馬場情報ファイルの更新"
        '
        '過去レース結果ファイル読込ToolStripMenuItem
        '
        Me.過去レース結果ファイル読込ToolStripMenuItem.Name = "過去レース結果ファイル読込ToolStripMenuItem"
        Me.過去レース結果ファイル読込ToolStripMenuItem.Size = New System.Drawing.Size(244, 24)
        Me.過去レース結果ファイル読込ToolStripMenuItem.Text = "過去レース結果ファイル読込"
        '
        '印刷グラフToolStripMenuItem
        '
        Me.印刷グラフToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.グラフToolStripMenuItem, Me.馬柱ToolStripMenuItem})
        Me.印刷グラフToolStripMenuItem.Name = "印刷グラフToolStripMenuItem"
        Me.印刷グラフToolStripMenuItem.Size = New System.Drawing.Size(244, 24)
        Me.印刷グラフToolStripMenuItem.Text = "印刷"
        '
        'グラフToolStripMenuItem
        '
        Me.グラフToolStripMenuItem.Name = "グラフToolStripMenuItem"
        Me.グラフToolStripMenuItem.Size = New System.Drawing.Size(110, 24)
        Me.グラフToolStripMenuItem.Text = "グラフ"
        '
        '馬柱ToolStripMenuItem
        '
        Me.馬柱ToolStripMenuItem.Name = "馬柱ToolStripMenuItem"
        Me.馬柱ToolStripMenuItem.Size = New System.Drawing.Size(110, 24)
        Me.馬柱ToolStripMenuItem.Text = "馬柱"
        '
        '指数のCSV出力ToolStripMenuItem
        '
        Me.指数のCSV出力ToolStripMenuItem.Name = "指数のCSV出力ToolStripMenuItem"
        Me.指数のCSV出力ToolStripMenuItem.Size = New System.Drawing.Size(244, 24)
        Me.指数のCSV出力ToolStripMenuItem.Text = "指数のCSV出力"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(244, 24)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        '予想スタートToolStripMenuItem
        '
        Me.予想スタートToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開催情報読込ToolStripMenuItem})
        Me.予想スタートToolStripMenuItem.Name = "予想スタートToolStripMenuItem"
        Me.予想スタートToolStripMenuItem.Size = New System.Drawing.Size(95, 23)
        Me.予想スタートToolStripMenuItem.Text = "予想スタート"
        '
        '開催情報読込ToolStripMenuItem
        '
        Me.開催情報読込ToolStripMenuItem.Name = "開催情報読込ToolStripMenuItem"
        Me.開催情報読込ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.開催情報読込ToolStripMenuItem.Text = "開催情報読込"
        '
        'メンテナンスToolStripMenuItem
        '
        Me.メンテナンスToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.読込ファイルの初期化ToolStripMenuItem})
        Me.メンテナンスToolStripMenuItem.Name = "メンテナンスToolStripMenuItem"
        Me.メンテナンスToolStripMenuItem.Size = New System.Drawing.Size(87, 23)
        Me.メンテナンスToolStripMenuItem.Text = "メンテナンス"
        '
        '読込ファイルの初期化ToolStripMenuItem
        '
        Me.読込ファイルの初期化ToolStripMenuItem.Name = "読込ファイルの初期化ToolStripMenuItem"
        Me.読込ファイルの初期化ToolStripMenuItem.Size = New System.Drawing.Size(207, 24)
        Me.読込ファイルの初期化ToolStripMenuItem.Text = "読込ファイルの初期化"
        '
        '予備読込サイトへの切替ToolStripMenuItem
        '
        Me.予備読込サイトへの切替ToolStripMenuItem.Name = "予備読込サイトへの切替ToolStripMenuItem"
        Me.予備読込サイトへの切替ToolStripMenuItem.Size = New System.Drawing.Size(169, 23)
        Me.予備読込サイトへの切替ToolStripMenuItem.Text = "予備読込サイトへの切替"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.オンラインマニュアルToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(56, 23)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'オンラインマニュアルToolStripMenuItem
        '
        Me.オンラインマニュアルToolStripMenuItem.Name = "オンラインマニュアルToolStripMenuItem"
        Me.オンラインマニュアルToolStripMenuItem.Size = New System.Drawing.Size(187, 24)
        Me.オンラインマニュアルToolStripMenuItem.Text = "オンラインマニュアル"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton1, Me.ToolStripButton6, Me.ToolStripDropDownButton1, Me.ToolStripButton3, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripLabel2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 27)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1312, 26)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(93, 23)
        Me.ToolStripButton2.Text = "レース選択"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(173, 23)
        Me.ToolStripButton1.Text = "馬場情報ファイルの更新"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(195, 23)
        Me.ToolStripButton6.Text = "過去レース結果ファイル読込"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.グラフ印刷ToolStripMenuItem, Me.馬柱印刷ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(68, 23)
        Me.ToolStripDropDownButton1.Text = "印刷"
        '
        'グラフ印刷ToolStripMenuItem
        '
        Me.グラフ印刷ToolStripMenuItem.Name = "グラフ印刷ToolStripMenuItem"
        Me.グラフ印刷ToolStripMenuItem.Size = New System.Drawing.Size(140, 24)
        Me.グラフ印刷ToolStripMenuItem.Text = "グラフ印刷"
        '
        '馬柱印刷ToolStripMenuItem
        '
        Me.馬柱印刷ToolStripMenuItem.Name = "馬柱印刷ToolStripMenuItem"
        Me.馬柱印刷ToolStripMenuItem.Size = New System.Drawing.Size(140, 24)
        Me.馬柱印刷ToolStripMenuItem.Text = "馬柱印刷"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(59, 23)
        Me.ToolStripButton3.Text = "終了"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(86, 23)
        Me.ToolStripLabel1.Text = "グラフ操作："
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(112, 23)
        Me.ToolStripButton4.Text = "前の馬を表示"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(112, 23)
        Me.ToolStripButton5.Text = "次の馬を表示"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(0, 23)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 802)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1312, 24)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(314, 19)
        Me.StatusLabel1.Text = "レース選択ボタンから対象レースを読込んでください   "
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 19)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 19)
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.cmbTarRaceNo)
        Me.GroupBox1.Controls.Add(Me.txtTarDate)
        Me.GroupBox1.Controls.Add(Me.cmbTarZyo)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 65)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(504, 54)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "対象レースの直接入力"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(312, 20)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(152, 29)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "指定レース読込"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'cmbTarRaceNo
        '
        Me.cmbTarRaceNo.FormattingEnabled = True
        Me.cmbTarRaceNo.Location = New System.Drawing.Point(243, 22)
        Me.cmbTarRaceNo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTarRaceNo.Name = "cmbTarRaceNo"
        Me.cmbTarRaceNo.Size = New System.Drawing.Size(60, 23)
        Me.cmbTarRaceNo.TabIndex = 2
        '
        'txtTarDate
        '
        Me.txtTarDate.Location = New System.Drawing.Point(107, 22)
        Me.txtTarDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTarDate.Name = "txtTarDate"
        Me.txtTarDate.Size = New System.Drawing.Size(127, 22)
        Me.txtTarDate.TabIndex = 1
        '
        'cmbTarZyo
        '
        Me.cmbTarZyo.FormattingEnabled = True
        Me.cmbTarZyo.Location = New System.Drawing.Point(16, 22)
        Me.cmbTarZyo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTarZyo.Name = "cmbTarZyo"
        Me.cmbTarZyo.Size = New System.Drawing.Size(81, 23)
        Me.cmbTarZyo.TabIndex = 0
        '
        'gridPrintBacyu
        '
        Me.gridPrintBacyu.BackgroundColor = System.Drawing.SystemColors.InactiveBorder
        Me.gridPrintBacyu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPrintBacyu.Location = New System.Drawing.Point(0, 0)
        Me.gridPrintBacyu.Margin = New System.Windows.Forms.Padding(4)
        Me.gridPrintBacyu.Name = "gridPrintBacyu"
        Me.gridPrintBacyu.RowTemplate.Height = 21
        Me.gridPrintBacyu.Size = New System.Drawing.Size(1301, 608)
        Me.gridPrintBacyu.TabIndex = 10
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.Location = New System.Drawing.Point(272, 0)
        Me.Picture1.Margin = New System.Windows.Forms.Padding(4)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(843, 575)
        Me.Picture1.TabIndex = 11
        Me.Picture1.TabStop = False
        '
        'butKanri
        '
        Me.butKanri.Location = New System.Drawing.Point(1149, 151)
        Me.butKanri.Margin = New System.Windows.Forms.Padding(4)
        Me.butKanri.Name = "butKanri"
        Me.butKanri.Size = New System.Drawing.Size(153, 24)
        Me.butKanri.TabIndex = 12
        Me.butKanri.Text = "管理メニュー"
        Me.butKanri.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(1, 122)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 17)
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
        Me.TabMain.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabMain.Location = New System.Drawing.Point(0, 155)
        Me.TabMain.Margin = New System.Windows.Forms.Padding(4)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        Me.TabMain.Size = New System.Drawing.Size(1312, 640)
        Me.TabMain.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.gridPrintBacyu)
        Me.TabPage1.Controls.Add(Me.Picture3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "馬柱（出走表）"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Picture3
        '
        Me.Picture3.Location = New System.Drawing.Point(1105, 499)
        Me.Picture3.Margin = New System.Windows.Forms.Padding(4)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.Size = New System.Drawing.Size(157, 68)
        Me.Picture3.TabIndex = 11
        Me.Picture3.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butt_graph)
        Me.TabPage2.Controls.Add(Me.PictureDetail)
        Me.TabPage2.Controls.Add(Me.HScrollBar1)
        Me.TabPage2.Controls.Add(Me.Picture2)
        Me.TabPage2.Controls.Add(Me.PictureGraphAll)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Picture1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "グラフ表示"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butt_graph
        '
        Me.butt_graph.Location = New System.Drawing.Point(4, 4)
        Me.butt_graph.Margin = New System.Windows.Forms.Padding(4)
        Me.butt_graph.Name = "butt_graph"
        Me.butt_graph.Size = New System.Drawing.Size(260, 29)
        Me.butt_graph.TabIndex = 17
        Me.butt_graph.Text = "各馬詳細⇔全馬比較　切替"
        Me.butt_graph.UseVisualStyleBackColor = True
        '
        'PictureDetail
        '
        Me.PictureDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureDetail.Location = New System.Drawing.Point(819, 249)
        Me.PictureDetail.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureDetail.Name = "PictureDetail"
        Me.PictureDetail.Size = New System.Drawing.Size(171, 62)
        Me.PictureDetail.TabIndex = 15
        Me.PictureDetail.TabStop = False
        Me.PictureDetail.Visible = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(273, 579)
        Me.HScrollBar1.Maximum = 0
        Me.HScrollBar1.Minimum = -60
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(841, 16)
        Me.HScrollBar1.TabIndex = 14
        '
        'Picture2
        '
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture2.Location = New System.Drawing.Point(1115, 0)
        Me.Picture2.Margin = New System.Windows.Forms.Padding(4)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(185, 574)
        Me.Picture2.TabIndex = 12
        Me.Picture2.TabStop = False
        Me.Picture2.Visible = False
        '
        'PictureGraphAll
        '
        Me.PictureGraphAll.Location = New System.Drawing.Point(1188, 512)
        Me.PictureGraphAll.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureGraphAll.Name = "PictureGraphAll"
        Me.PictureGraphAll.Size = New System.Drawing.Size(103, 44)
        Me.PictureGraphAll.TabIndex = 16
        Me.PictureGraphAll.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(4, 44)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(265, 552)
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
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "指数比較分析"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(924, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "項目ラベルクリックでソート出来ます。"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(753, 8)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(147, 26)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "←の条件で絞込"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'cmbWaku
        '
        Me.cmbWaku.FormattingEnabled = True
        Me.cmbWaku.Location = New System.Drawing.Point(641, 8)
        Me.cmbWaku.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbWaku.Name = "cmbWaku"
        Me.cmbWaku.Size = New System.Drawing.Size(85, 23)
        Me.cmbWaku.TabIndex = 6
        '
        'cmbBaba
        '
        Me.cmbBaba.FormattingEnabled = True
        Me.cmbBaba.Location = New System.Drawing.Point(551, 8)
        Me.cmbBaba.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbBaba.Name = "cmbBaba"
        Me.cmbBaba.Size = New System.Drawing.Size(81, 23)
        Me.cmbBaba.TabIndex = 5
        '
        'cmbKyori
        '
        Me.cmbKyori.FormattingEnabled = True
        Me.cmbKyori.Location = New System.Drawing.Point(372, 8)
        Me.cmbKyori.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbKyori.Name = "cmbKyori"
        Me.cmbKyori.Size = New System.Drawing.Size(168, 23)
        Me.cmbKyori.TabIndex = 4
        '
        'cmbSiba
        '
        Me.cmbSiba.FormattingEnabled = True
        Me.cmbSiba.Location = New System.Drawing.Point(273, 8)
        Me.cmbSiba.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSiba.Name = "cmbSiba"
        Me.cmbSiba.Size = New System.Drawing.Size(89, 23)
        Me.cmbSiba.TabIndex = 3
        '
        'cmbZyo
        '
        Me.cmbZyo.FormattingEnabled = True
        Me.cmbZyo.Location = New System.Drawing.Point(156, 8)
        Me.cmbZyo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbZyo.Name = "cmbZyo"
        Me.cmbZyo.Size = New System.Drawing.Size(108, 23)
        Me.cmbZyo.TabIndex = 2
        '
        'cmbKikan
        '
        Me.cmbKikan.FormattingEnabled = True
        Me.cmbKikan.Location = New System.Drawing.Point(28, 8)
        Me.cmbKikan.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbKikan.Name = "cmbKikan"
        Me.cmbKikan.Size = New System.Drawing.Size(119, 23)
        Me.cmbKikan.TabIndex = 1
        '
        'gridBunseki
        '
        Me.gridBunseki.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridBunseki.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridBunseki.BackgroundColor = System.Drawing.Color.White
        Me.gridBunseki.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridBunseki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridBunseki.Location = New System.Drawing.Point(27, 35)
        Me.gridBunseki.Margin = New System.Windows.Forms.Padding(4)
        Me.gridBunseki.Name = "gridBunseki"
        Me.gridBunseki.ReadOnly = True
        Me.gridBunseki.RowTemplate.Height = 21
        Me.gridBunseki.Size = New System.Drawing.Size(1275, 550)
        Me.gridBunseki.TabIndex = 0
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
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "持ちタイム分析"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'gridBunsekiT
        '
        Me.gridBunsekiT.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridBunsekiT.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridBunsekiT.BackgroundColor = System.Drawing.Color.White
        Me.gridBunsekiT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridBunsekiT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridBunsekiT.Location = New System.Drawing.Point(23, 35)
        Me.gridBunsekiT.Margin = New System.Windows.Forms.Padding(4)
        Me.gridBunsekiT.Name = "gridBunsekiT"
        Me.gridBunsekiT.ReadOnly = True
        Me.gridBunsekiT.RowTemplate.Height = 21
        Me.gridBunsekiT.Size = New System.Drawing.Size(1275, 550)
        Me.gridBunsekiT.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(923, 16)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 15)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "距離ラベルクリックでソート出来ます。"
        '
        'cmbBabaT
        '
        Me.cmbBabaT.FormattingEnabled = True
        Me.cmbBabaT.Location = New System.Drawing.Point(549, 8)
        Me.cmbBabaT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbBabaT.Name = "cmbBabaT"
        Me.cmbBabaT.Size = New System.Drawing.Size(81, 23)
        Me.cmbBabaT.TabIndex = 22
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(752, 8)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(147, 26)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "←の条件で絞込"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cmbKikanT
        '
        Me.cmbKikanT.FormattingEnabled = True
        Me.cmbKikanT.Location = New System.Drawing.Point(27, 8)
        Me.cmbKikanT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbKikanT.Name = "cmbKikanT"
        Me.cmbKikanT.Size = New System.Drawing.Size(119, 23)
        Me.cmbKikanT.TabIndex = 18
        '
        'cmbWakuT
        '
        Me.cmbWakuT.FormattingEnabled = True
        Me.cmbWakuT.Location = New System.Drawing.Point(640, 8)
        Me.cmbWakuT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbWakuT.Name = "cmbWakuT"
        Me.cmbWakuT.Size = New System.Drawing.Size(85, 23)
        Me.cmbWakuT.TabIndex = 23
        '
        'cmbZyoT
        '
        Me.cmbZyoT.FormattingEnabled = True
        Me.cmbZyoT.Location = New System.Drawing.Point(155, 8)
        Me.cmbZyoT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbZyoT.Name = "cmbZyoT"
        Me.cmbZyoT.Size = New System.Drawing.Size(108, 23)
        Me.cmbZyoT.TabIndex = 19
        '
        'cmbSibaT
        '
        Me.cmbSibaT.FormattingEnabled = True
        Me.cmbSibaT.Location = New System.Drawing.Point(272, 8)
        Me.cmbSibaT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSibaT.Name = "cmbSibaT"
        Me.cmbSibaT.Size = New System.Drawing.Size(89, 23)
        Me.cmbSibaT.TabIndex = 20
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.gridTaisen)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "対戦表"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 10)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "過去13ヶ月の対戦成績"
        '
        'gridTaisen
        '
        Me.gridTaisen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridTaisen.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridTaisen.BackgroundColor = System.Drawing.Color.White
        Me.gridTaisen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridTaisen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTaisen.Location = New System.Drawing.Point(13, 29)
        Me.gridTaisen.Margin = New System.Windows.Forms.Padding(4)
        Me.gridTaisen.Name = "gridTaisen"
        Me.gridTaisen.ReadOnly = True
        Me.gridTaisen.RowTemplate.Height = 21
        Me.gridTaisen.Size = New System.Drawing.Size(1275, 550)
        Me.gridTaisen.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label5)
        Me.TabPage6.Controls.Add(Me.gridTaisenUma)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "対戦表（馬）"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 10)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "過去13ヶ月の対戦成績"
        '
        'gridTaisenUma
        '
        Me.gridTaisenUma.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridTaisenUma.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridTaisenUma.BackgroundColor = System.Drawing.Color.White
        Me.gridTaisenUma.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridTaisenUma.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTaisenUma.Location = New System.Drawing.Point(13, 29)
        Me.gridTaisenUma.Margin = New System.Windows.Forms.Padding(4)
        Me.gridTaisenUma.Name = "gridTaisenUma"
        Me.gridTaisenUma.ReadOnly = True
        Me.gridTaisenUma.RowTemplate.Height = 21
        Me.gridTaisenUma.Size = New System.Drawing.Size(1275, 550)
        Me.gridTaisenUma.TabIndex = 2
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.gridOdds2)
        Me.TabPage7.Controls.Add(Me.gridOdds)
        Me.TabPage7.Controls.Add(Me.butOdds)
        Me.TabPage7.Controls.Add(Me.cmbOddsSel)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Size = New System.Drawing.Size(1304, 611)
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
        Me.gridOdds2.Location = New System.Drawing.Point(363, 75)
        Me.gridOdds2.Margin = New System.Windows.Forms.Padding(4)
        Me.gridOdds2.Name = "gridOdds2"
        Me.gridOdds2.RowTemplate.Height = 21
        Me.gridOdds2.Size = New System.Drawing.Size(931, 514)
        Me.gridOdds2.TabIndex = 3
        '
        'gridOdds
        '
        Me.gridOdds.BackgroundColor = System.Drawing.Color.White
        Me.gridOdds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridOdds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridOdds.GridColor = System.Drawing.Color.Gray
        Me.gridOdds.Location = New System.Drawing.Point(11, 62)
        Me.gridOdds.Margin = New System.Windows.Forms.Padding(4)
        Me.gridOdds.Name = "gridOdds"
        Me.gridOdds.RowTemplate.Height = 21
        Me.gridOdds.Size = New System.Drawing.Size(339, 514)
        Me.gridOdds.TabIndex = 2
        '
        'butOdds
        '
        Me.butOdds.Location = New System.Drawing.Point(143, 19)
        Me.butOdds.Margin = New System.Windows.Forms.Padding(4)
        Me.butOdds.Name = "butOdds"
        Me.butOdds.Size = New System.Drawing.Size(192, 24)
        Me.butOdds.TabIndex = 1
        Me.butOdds.Text = "オッズの読込・更新"
        Me.butOdds.UseVisualStyleBackColor = True
        '
        'cmbOddsSel
        '
        Me.cmbOddsSel.FormattingEnabled = True
        Me.cmbOddsSel.Location = New System.Drawing.Point(11, 19)
        Me.cmbOddsSel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOddsSel.Name = "cmbOddsSel"
        Me.cmbOddsSel.Size = New System.Drawing.Size(123, 23)
        Me.cmbOddsSel.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label7)
        Me.TabPage8.Controls.Add(Me.PicCorner)
        Me.TabPage8.Controls.Add(Me.Label6)
        Me.TabPage8.Controls.Add(Me.gridSenko)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "先行力分析"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(1104, 11)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 15)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "１角予想図　↑進行方向"
        '
        'PicCorner
        '
        Me.PicCorner.BackColor = System.Drawing.Color.White
        Me.PicCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCorner.Location = New System.Drawing.Point(1107, 40)
        Me.PicCorner.Margin = New System.Windows.Forms.Padding(4)
        Me.PicCorner.Name = "PicCorner"
        Me.PicCorner.Size = New System.Drawing.Size(186, 346)
        Me.PicCorner.TabIndex = 27
        Me.PicCorner.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 10)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(221, 15)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "列ラベルクリックでソート出来ます。"
        '
        'gridSenko
        '
        Me.gridSenko.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridSenko.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridSenko.BackgroundColor = System.Drawing.Color.White
        Me.gridSenko.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridSenko.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridSenko.Location = New System.Drawing.Point(13, 29)
        Me.gridSenko.Margin = New System.Windows.Forms.Padding(4)
        Me.gridSenko.Name = "gridSenko"
        Me.gridSenko.ReadOnly = True
        Me.gridSenko.RowTemplate.Height = 21
        Me.gridSenko.Size = New System.Drawing.Size(1086, 550)
        Me.gridSenko.TabIndex = 2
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
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(1304, 611)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "馬別指数分析"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(91, 9)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 15)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "対象馬"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(314, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 15)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "対象期間"
        '
        'cmbKikanUma
        '
        Me.cmbKikanUma.FormattingEnabled = True
        Me.cmbKikanUma.Location = New System.Drawing.Point(252, 27)
        Me.cmbKikanUma.Name = "cmbKikanUma"
        Me.cmbKikanUma.Size = New System.Drawing.Size(194, 23)
        Me.cmbKikanUma.TabIndex = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(643, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 15)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "縦軸の条件"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(801, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 15)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "表示項目"
        '
        'cmbKoumoku
        '
        Me.cmbKoumoku.FormattingEnabled = True
        Me.cmbKoumoku.Location = New System.Drawing.Point(781, 26)
        Me.cmbKoumoku.Name = "cmbKoumoku"
        Me.cmbKoumoku.Size = New System.Drawing.Size(114, 23)
        Me.cmbKoumoku.TabIndex = 27
        '
        'gridUmaBunseki
        '
        Me.gridUmaBunseki.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridUmaBunseki.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridUmaBunseki.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridUmaBunseki.BackgroundColor = System.Drawing.Color.White
        Me.gridUmaBunseki.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridUmaBunseki.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.gridUmaBunseki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridUmaBunseki.Location = New System.Drawing.Point(12, 57)
        Me.gridUmaBunseki.Margin = New System.Windows.Forms.Padding(4)
        Me.gridUmaBunseki.Name = "gridUmaBunseki"
        Me.gridUmaBunseki.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.gridUmaBunseki.RowsDefaultCellStyle = DataGridViewCellStyle9
        Me.gridUmaBunseki.RowTemplate.Height = 21
        Me.gridUmaBunseki.Size = New System.Drawing.Size(1292, 527)
        Me.gridUmaBunseki.TabIndex = 26
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(946, 23)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(173, 26)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "←の条件でクロス分析"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(604, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 15)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "×"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(493, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "横軸の条件"
        '
        'cmbTateZyouken
        '
        Me.cmbTateZyouken.FormattingEnabled = True
        Me.cmbTateZyouken.Location = New System.Drawing.Point(631, 27)
        Me.cmbTateZyouken.Name = "cmbTateZyouken"
        Me.cmbTateZyouken.Size = New System.Drawing.Size(114, 23)
        Me.cmbTateZyouken.TabIndex = 2
        '
        'cmbYokoZyouken
        '
        Me.cmbYokoZyouken.FormattingEnabled = True
        Me.cmbYokoZyouken.Location = New System.Drawing.Point(479, 27)
        Me.cmbYokoZyouken.Name = "cmbYokoZyouken"
        Me.cmbYokoZyouken.Size = New System.Drawing.Size(114, 23)
        Me.cmbYokoZyouken.TabIndex = 1
        '
        'cmbUma
        '
        Me.cmbUma.FormattingEnabled = True
        Me.cmbUma.Location = New System.Drawing.Point(11, 26)
        Me.cmbUma.Name = "cmbUma"
        Me.cmbUma.Size = New System.Drawing.Size(219, 23)
        Me.cmbUma.TabIndex = 0
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(770, 0)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(12, 11, 12, 11)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 15
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(536, 78)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(61, 15)
        Me.lblVersion.TabIndex = 16
        Me.lblVersion.Text = "Label2"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(1055, 61)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(233, 15)
        Me.LinkLabel1.TabIndex = 17
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.racing-tips.example/"
        '
        'frm00Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1312, 826)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.MonthCalendar1)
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
        Me.Margin = New System.Windows.Forms.Padding(4)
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
        Me.GroupBox1.PerformLayout()
        CType(Me.gridPrintBacyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.PictureDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureGraphAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.gridBunseki, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        CType(Me.gridUmaBunseki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 予想スタートToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 開催情報読込ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTarZyo As System.Windows.Forms.ComboBox
    Friend WithEvents txtTarDate As System.Windows.Forms.TextBox
    Friend WithEvents cmbTarRaceNo As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents gridPrintBacyu As System.Windows.Forms.DataGridView
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents butKanri As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Picture2 As System.Windows.Forms.PictureBox
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents gridBunseki As System.Windows.Forms.DataGridView
    Friend WithEvents cmbWaku As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaba As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKyori As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSiba As System.Windows.Forms.ComboBox
    Friend WithEvents cmbZyo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKikan As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents 馬場情報ファイルの更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbBabaT As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmbKikanT As System.Windows.Forms.ComboBox
    Friend WithEvents cmbWakuT As System.Windows.Forms.ComboBox
    Friend WithEvents cmbZyoT As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSibaT As System.Windows.Forms.ComboBox
    Friend WithEvents gridBunsekiT As System.Windows.Forms.DataGridView
    Friend WithEvents 印刷グラフToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents グラフToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents 馬柱ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Picture3 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents グラフ印刷ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 馬柱印刷ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureDetail As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents gridTaisen As System.Windows.Forms.DataGridView
    Friend WithEvents PictureGraphAll As System.Windows.Forms.PictureBox
    Friend WithEvents 指数のCSV出力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オンラインマニュアルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents gridTaisenUma As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents butOdds As System.Windows.Forms.Button
    Friend WithEvents cmbOddsSel As System.Windows.Forms.ComboBox
    Friend WithEvents gridOdds As System.Windows.Forms.DataGridView
    Friend WithEvents gridOdds2 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butt_graph As System.Windows.Forms.Button
    Friend WithEvents 過去レース結果ファイル読込ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents gridSenko As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PicCorner As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents メンテナンスToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 読込ファイルの初期化ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 予備読込サイトへの切替ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents cmbUma As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbTateZyouken As System.Windows.Forms.ComboBox
    Friend WithEvents cmbYokoZyouken As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents gridUmaBunseki As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbKoumoku As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbKikanUma As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
End Namespace
