Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThumbNailRename))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.閉じるCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuThumbNailRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAllReset = New System.Windows.Forms.ToolStripMenuItem
        Me.フィルターリセットFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編集EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.アンドウToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.リドウToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全ファイル名をリセットするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.実行DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.リネーム実行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.アンドウToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.リドウToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.全ファイル名をリセットするToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.実行ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelReName = New System.Windows.Forms.Panel
        Me.PanelMessage = New System.Windows.Forms.Panel
        Me.lblMessage = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.btnAllReset = New System.Windows.Forms.Button
        Me.btnThumbNailRefresh = New System.Windows.Forms.Button
        Me.btnAllSelect = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnBottom = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAllFileNameReset = New System.Windows.Forms.Button
        Me.btnFilterReset = New System.Windows.Forms.Button
        Me.btnFilter = New System.Windows.Forms.Button
        Me.btnNow = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PicThumbnail = New System.Windows.Forms.PictureBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.CheckPreview = New System.Windows.Forms.CheckBox
        Me.CheckFileNameResetEnable = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label21 = New System.Windows.Forms.Label
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.OptAllSelect = New System.Windows.Forms.RadioButton
        Me.OptSelect = New System.Windows.Forms.RadioButton
        Me.mnuReNameShow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPic = New System.Windows.Forms.ToolStripMenuItem
        Me.画像表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.一番上に移動PToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.一つ上に移動UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.一つ下に移動DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.一番下に移動BToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.削除DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtFilter = New System.Windows.Forms.TextBox
        Me.CheckExcludePicReName = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnReadReg = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Picture5 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboAddConnectingString = New System.Windows.Forms.ComboBox
        Me.CheckAddConnectingString = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtAddString = New System.Windows.Forms.TextBox
        Me.ComboAddStringPos = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.OptSATUEIBI = New System.Windows.Forms.RadioButton
        Me.OptLastWriteTime = New System.Windows.Forms.RadioButton
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboDatePos = New System.Windows.Forms.ComboBox
        Me.ComboDateFormat = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComboSeriesNumDigit = New System.Windows.Forms.ComboBox
        Me.ComboSeriesFirstNo = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSeriesNumString = New System.Windows.Forms.TextBox
        Me.ComboSeriesNumFormat = New System.Windows.Forms.ComboBox
        Me.OptAddString = New System.Windows.Forms.RadioButton
        Me.OptDate = New System.Windows.Forms.RadioButton
        Me.OptSeriesNum = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.ComboSecond = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboMinute = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.ComboHour = New System.Windows.Forms.ComboBox
        Me.ComboDay = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.ComboMonth = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboYear = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.OptTimeStamp = New System.Windows.Forms.RadioButton
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.OptHankakuToZenkaku = New System.Windows.Forms.RadioButton
        Me.OptZenkakuToHankaku = New System.Windows.Forms.RadioButton
        Me.OptAlphabetToHankaku = New System.Windows.Forms.RadioButton
        Me.OptNumToHankaku = New System.Windows.Forms.RadioButton
        Me.OptZenkakuHankaku = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.ComboDeleteLength = New System.Windows.Forms.ComboBox
        Me.ComboDeleteOption = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.OptDelete = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtReplaceString = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtSearchString = New System.Windows.Forms.TextBox
        Me.OptReplace = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.ComboGIFExt = New System.Windows.Forms.ComboBox
        Me.CheckGIFExt = New System.Windows.Forms.CheckBox
        Me.ComboPNGExt = New System.Windows.Forms.ComboBox
        Me.CheckPNGExt = New System.Windows.Forms.CheckBox
        Me.ComboTIFExt = New System.Windows.Forms.ComboBox
        Me.CheckTIFExt = New System.Windows.Forms.CheckBox
        Me.ComboBMPExt = New System.Windows.Forms.ComboBox
        Me.CheckBMPExt = New System.Windows.Forms.CheckBox
        Me.ComboJPGExt = New System.Windows.Forms.ComboBox
        Me.CheckJPGExt = New System.Windows.Forms.CheckBox
        Me.CheckSameExt = New System.Windows.Forms.CheckBox
        Me.btnAction = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelReName.SuspendLayout()
        Me.PanelMessage.SuspendLayout()
        CType(Me.PicThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.mnuReNameShow.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.閉じるCToolStripMenuItem, Me.ToolStripMenuItem1, Me.編集EToolStripMenuItem, Me.実行DToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(880, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '閉じるCToolStripMenuItem
        '
        Me.閉じるCToolStripMenuItem.Name = "閉じるCToolStripMenuItem"
        Me.閉じるCToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.閉じるCToolStripMenuItem.Text = "閉じる(&X)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbNailRefresh, Me.mnuAllSelect, Me.mnuAllReset, Me.フィルターリセットFToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItem1.Text = "表示(&V)"
        '
        'mnuThumbNailRefresh
        '
        Me.mnuThumbNailRefresh.Name = "mnuThumbNailRefresh"
        Me.mnuThumbNailRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuThumbNailRefresh.Size = New System.Drawing.Size(177, 22)
        Me.mnuThumbNailRefresh.Text = "表示リフレッシュ(&R)"
        '
        'mnuAllSelect
        '
        Me.mnuAllSelect.Image = CType(resources.GetObject("mnuAllSelect.Image"), System.Drawing.Image)
        Me.mnuAllSelect.Name = "mnuAllSelect"
        Me.mnuAllSelect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuAllSelect.Size = New System.Drawing.Size(177, 22)
        Me.mnuAllSelect.Text = "全選択(&A)"
        '
        'mnuAllReset
        '
        Me.mnuAllReset.Image = CType(resources.GetObject("mnuAllReset.Image"), System.Drawing.Image)
        Me.mnuAllReset.Name = "mnuAllReset"
        Me.mnuAllReset.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuAllReset.Size = New System.Drawing.Size(177, 22)
        Me.mnuAllReset.Text = "全解除(&R)"
        '
        'フィルターリセットFToolStripMenuItem
        '
        Me.フィルターリセットFToolStripMenuItem.Image = CType(resources.GetObject("フィルターリセットFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.フィルターリセットFToolStripMenuItem.Name = "フィルターリセットFToolStripMenuItem"
        Me.フィルターリセットFToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.フィルターリセットFToolStripMenuItem.Text = "フィルターリセット(&F)"
        '
        '編集EToolStripMenuItem
        '
        Me.編集EToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドウToolStripMenuItem, Me.リドウToolStripMenuItem, Me.全ファイル名をリセットするToolStripMenuItem})
        Me.編集EToolStripMenuItem.Name = "編集EToolStripMenuItem"
        Me.編集EToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.編集EToolStripMenuItem.Text = "編集(&E)"
        '
        'アンドウToolStripMenuItem
        '
        Me.アンドウToolStripMenuItem.Image = CType(resources.GetObject("アンドウToolStripMenuItem.Image"), System.Drawing.Image)
        Me.アンドウToolStripMenuItem.Name = "アンドウToolStripMenuItem"
        Me.アンドウToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.アンドウToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.アンドウToolStripMenuItem.Text = "アンドウ(&U)"
        '
        'リドウToolStripMenuItem
        '
        Me.リドウToolStripMenuItem.Image = CType(resources.GetObject("リドウToolStripMenuItem.Image"), System.Drawing.Image)
        Me.リドウToolStripMenuItem.Name = "リドウToolStripMenuItem"
        Me.リドウToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.リドウToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.リドウToolStripMenuItem.Text = "リドウ(&R)"
        '
        '全ファイル名をリセットするToolStripMenuItem
        '
        Me.全ファイル名をリセットするToolStripMenuItem.Image = CType(resources.GetObject("全ファイル名をリセットするToolStripMenuItem.Image"), System.Drawing.Image)
        Me.全ファイル名をリセットするToolStripMenuItem.Name = "全ファイル名をリセットするToolStripMenuItem"
        Me.全ファイル名をリセットするToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.全ファイル名をリセットするToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.全ファイル名をリセットするToolStripMenuItem.Text = "全ファイル名をリセットする(&A)"
        '
        '実行DToolStripMenuItem
        '
        Me.実行DToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.リネーム実行ToolStripMenuItem})
        Me.実行DToolStripMenuItem.Name = "実行DToolStripMenuItem"
        Me.実行DToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.実行DToolStripMenuItem.Text = "実行(&D)"
        '
        'リネーム実行ToolStripMenuItem
        '
        Me.リネーム実行ToolStripMenuItem.Image = CType(resources.GetObject("リネーム実行ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.リネーム実行ToolStripMenuItem.Name = "リネーム実行ToolStripMenuItem"
        Me.リネーム実行ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.リネーム実行ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.リネーム実行ToolStripMenuItem.Text = "リネーム実行(&D)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドウToolStripButton1, Me.リドウToolStripButton1, Me.全ファイル名をリセットするToolStripButton1, Me.実行ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(578, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'アンドウToolStripButton1
        '
        Me.アンドウToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.アンドウToolStripButton1.Image = CType(resources.GetObject("アンドウToolStripButton1.Image"), System.Drawing.Image)
        Me.アンドウToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.アンドウToolStripButton1.Name = "アンドウToolStripButton1"
        Me.アンドウToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.アンドウToolStripButton1.Text = "アンドウ"
        '
        'リドウToolStripButton1
        '
        Me.リドウToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.リドウToolStripButton1.Image = CType(resources.GetObject("リドウToolStripButton1.Image"), System.Drawing.Image)
        Me.リドウToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.リドウToolStripButton1.Name = "リドウToolStripButton1"
        Me.リドウToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.リドウToolStripButton1.Text = "リドウ"
        '
        '全ファイル名をリセットするToolStripButton1
        '
        Me.全ファイル名をリセットするToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.全ファイル名をリセットするToolStripButton1.Image = CType(resources.GetObject("全ファイル名をリセットするToolStripButton1.Image"), System.Drawing.Image)
        Me.全ファイル名をリセットするToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全ファイル名をリセットするToolStripButton1.Name = "全ファイル名をリセットするToolStripButton1"
        Me.全ファイル名をリセットするToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.全ファイル名をリセットするToolStripButton1.Text = "全ファイル名をリセットする"
        '
        '実行ToolStripButton1
        '
        Me.実行ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.実行ToolStripButton1.Image = CType(resources.GetObject("実行ToolStripButton1.Image"), System.Drawing.Image)
        Me.実行ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.実行ToolStripButton1.Name = "実行ToolStripButton1"
        Me.実行ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.実行ToolStripButton1.Text = "実行"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 525)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(880, 25)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(115, 20)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(115, 20)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(150, 20)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(200, 20)
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.AutoSize = False
        Me.ToolStripStatusLabel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(200, 20)
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.AutoSize = False
        Me.ToolStripStatusLabel6.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(200, 20)
        Me.ToolStripStatusLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.AutoSize = False
        Me.ToolStripStatusLabel7.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(124, 20)
        Me.ToolStripStatusLabel7.Spring = True
        '
        'PanelReName
        '
        Me.PanelReName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelReName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelReName.Controls.Add(Me.PanelMessage)
        Me.PanelReName.Controls.Add(Me.ListView1)
        Me.PanelReName.Location = New System.Drawing.Point(7, 120)
        Me.PanelReName.Name = "PanelReName"
        Me.PanelReName.Size = New System.Drawing.Size(565, 263)
        Me.PanelReName.TabIndex = 3
        '
        'PanelMessage
        '
        Me.PanelMessage.Controls.Add(Me.lblMessage)
        Me.PanelMessage.Location = New System.Drawing.Point(234, 177)
        Me.PanelMessage.Name = "PanelMessage"
        Me.PanelMessage.Size = New System.Drawing.Size(169, 47)
        Me.PanelMessage.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.White
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(169, 47)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "しばらくお待ちください・・・"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(169, 81)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(231, 219)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "■対象フォルダ："
        '
        'lblPath
        '
        Me.lblPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPath.Location = New System.Drawing.Point(92, 58)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(446, 27)
        Me.lblPath.TabIndex = 5
        '
        'btnAllReset
        '
        Me.btnAllReset.BackColor = System.Drawing.Color.White
        Me.btnAllReset.Image = CType(resources.GetObject("btnAllReset.Image"), System.Drawing.Image)
        Me.btnAllReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllReset.Location = New System.Drawing.Point(75, 93)
        Me.btnAllReset.Name = "btnAllReset"
        Me.btnAllReset.Size = New System.Drawing.Size(65, 23)
        Me.btnAllReset.TabIndex = 7
        Me.btnAllReset.Text = "全解除"
        Me.btnAllReset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnAllReset, "全解除")
        Me.btnAllReset.UseVisualStyleBackColor = False
        '
        'btnThumbNailRefresh
        '
        Me.btnThumbNailRefresh.BackColor = System.Drawing.Color.White
        Me.btnThumbNailRefresh.Image = CType(resources.GetObject("btnThumbNailRefresh.Image"), System.Drawing.Image)
        Me.btnThumbNailRefresh.Location = New System.Drawing.Point(143, 93)
        Me.btnThumbNailRefresh.Name = "btnThumbNailRefresh"
        Me.btnThumbNailRefresh.Size = New System.Drawing.Size(25, 23)
        Me.btnThumbNailRefresh.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnThumbNailRefresh, "表示リフレッシュ")
        Me.btnThumbNailRefresh.UseVisualStyleBackColor = False
        '
        'btnAllSelect
        '
        Me.btnAllSelect.BackColor = System.Drawing.Color.White
        Me.btnAllSelect.Image = CType(resources.GetObject("btnAllSelect.Image"), System.Drawing.Image)
        Me.btnAllSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllSelect.Location = New System.Drawing.Point(7, 93)
        Me.btnAllSelect.Name = "btnAllSelect"
        Me.btnAllSelect.Size = New System.Drawing.Size(65, 23)
        Me.btnAllSelect.TabIndex = 9
        Me.btnAllSelect.Text = "全選択"
        Me.btnAllSelect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnAllSelect, "全選択")
        Me.btnAllSelect.UseVisualStyleBackColor = False
        '
        'btnTop
        '
        Me.btnTop.BackColor = System.Drawing.Color.White
        Me.btnTop.Image = CType(resources.GetObject("btnTop.Image"), System.Drawing.Image)
        Me.btnTop.Location = New System.Drawing.Point(186, 93)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(25, 23)
        Me.btnTop.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btnTop, "選択したファイルを一番上に移動する")
        Me.btnTop.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.White
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(214, 93)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(25, 23)
        Me.btnUp.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnUp, "選択したファイルを一つ上に移動する")
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.White
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(242, 93)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(25, 23)
        Me.btnDown.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnDown, "選択したファイルを一つ下に移動する")
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnBottom
        '
        Me.btnBottom.BackColor = System.Drawing.Color.White
        Me.btnBottom.Image = CType(resources.GetObject("btnBottom.Image"), System.Drawing.Image)
        Me.btnBottom.Location = New System.Drawing.Point(270, 93)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(25, 23)
        Me.btnBottom.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.btnBottom, "選択したファイルを一番下に移動する")
        Me.btnBottom.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.White
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(301, 93)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(25, 23)
        Me.btnDelete.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.btnDelete, "選択したファイルを消去する")
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnAllFileNameReset
        '
        Me.btnAllFileNameReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAllFileNameReset.BackColor = System.Drawing.Color.White
        Me.btnAllFileNameReset.Image = CType(resources.GetObject("btnAllFileNameReset.Image"), System.Drawing.Image)
        Me.btnAllFileNameReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllFileNameReset.Location = New System.Drawing.Point(239, 460)
        Me.btnAllFileNameReset.Name = "btnAllFileNameReset"
        Me.btnAllFileNameReset.Size = New System.Drawing.Size(150, 28)
        Me.btnAllFileNameReset.TabIndex = 26
        Me.btnAllFileNameReset.Text = "全ファイル名をリセットする"
        Me.btnAllFileNameReset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnAllFileNameReset, "現在のファイル名を、一番初期の元ファイル名に戻します")
        Me.btnAllFileNameReset.UseVisualStyleBackColor = False
        '
        'btnFilterReset
        '
        Me.btnFilterReset.BackColor = System.Drawing.Color.White
        Me.btnFilterReset.Image = CType(resources.GetObject("btnFilterReset.Image"), System.Drawing.Image)
        Me.btnFilterReset.Location = New System.Drawing.Point(344, 93)
        Me.btnFilterReset.Name = "btnFilterReset"
        Me.btnFilterReset.Size = New System.Drawing.Size(25, 23)
        Me.btnFilterReset.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.btnFilterReset, "フィルターリセット(全ファイル表示)")
        Me.btnFilterReset.UseVisualStyleBackColor = False
        '
        'btnFilter
        '
        Me.btnFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFilter.BackColor = System.Drawing.Color.White
        Me.btnFilter.Location = New System.Drawing.Point(538, 392)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(25, 23)
        Me.btnFilter.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnFilter, "フィルター実行(抽出)")
        Me.btnFilter.UseVisualStyleBackColor = False
        '
        'btnNow
        '
        Me.btnNow.Location = New System.Drawing.Point(227, 33)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(37, 25)
        Me.btnNow.TabIndex = 20
        Me.btnNow.Text = "now!"
        Me.ToolTip1.SetToolTip(Me.btnNow, "現在の日時をセットする")
        Me.btnNow.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'PicThumbnail
        '
        Me.PicThumbnail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicThumbnail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicThumbnail.Location = New System.Drawing.Point(7, 390)
        Me.PicThumbnail.Name = "PicThumbnail"
        Me.PicThumbnail.Size = New System.Drawing.Size(171, 128)
        Me.PicThumbnail.TabIndex = 19
        Me.PicThumbnail.TabStop = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(185, 398)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 12)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "フィルター"
        '
        'CheckPreview
        '
        Me.CheckPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckPreview.AutoSize = True
        Me.CheckPreview.Checked = True
        Me.CheckPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPreview.Location = New System.Drawing.Point(187, 421)
        Me.CheckPreview.Name = "CheckPreview"
        Me.CheckPreview.Size = New System.Drawing.Size(92, 16)
        Me.CheckPreview.TabIndex = 23
        Me.CheckPreview.Text = "プレビュー表示"
        Me.CheckPreview.UseVisualStyleBackColor = True
        '
        'CheckFileNameResetEnable
        '
        Me.CheckFileNameResetEnable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckFileNameResetEnable.AutoSize = True
        Me.CheckFileNameResetEnable.Checked = True
        Me.CheckFileNameResetEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFileNameResetEnable.Location = New System.Drawing.Point(187, 443)
        Me.CheckFileNameResetEnable.Name = "CheckFileNameResetEnable"
        Me.CheckFileNameResetEnable.Size = New System.Drawing.Size(141, 16)
        Me.CheckFileNameResetEnable.TabIndex = 25
        Me.CheckFileNameResetEnable.Text = "リセット機能を有効にする"
        Me.CheckFileNameResetEnable.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(426, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(146, 12)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "注)可否とは「リネームの可否」"
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.OptAllSelect)
        Me.GroupBox10.Controls.Add(Me.OptSelect)
        Me.GroupBox10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox10.Location = New System.Drawing.Point(393, 436)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(170, 65)
        Me.GroupBox10.TabIndex = 28
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "リネーム起動時のファイル選択"
        '
        'OptAllSelect
        '
        Me.OptAllSelect.AutoSize = True
        Me.OptAllSelect.Location = New System.Drawing.Point(7, 41)
        Me.OptAllSelect.Name = "OptAllSelect"
        Me.OptAllSelect.Size = New System.Drawing.Size(59, 16)
        Me.OptAllSelect.TabIndex = 1
        Me.OptAllSelect.Text = "全選択"
        Me.OptAllSelect.UseVisualStyleBackColor = True
        '
        'OptSelect
        '
        Me.OptSelect.AutoSize = True
        Me.OptSelect.Checked = True
        Me.OptSelect.Location = New System.Drawing.Point(7, 20)
        Me.OptSelect.Name = "OptSelect"
        Me.OptSelect.Size = New System.Drawing.Size(150, 16)
        Me.OptSelect.TabIndex = 0
        Me.OptSelect.TabStop = True
        Me.OptSelect.Text = "サムネイル欄の選択と同一"
        Me.OptSelect.UseVisualStyleBackColor = True
        '
        'mnuReNameShow
        '
        Me.mnuReNameShow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPic, Me.画像表示ToolStripMenuItem, Me.一番上に移動PToolStripMenuItem, Me.一つ上に移動UToolStripMenuItem, Me.一つ下に移動DToolStripMenuItem, Me.一番下に移動BToolStripMenuItem, Me.削除DToolStripMenuItem})
        Me.mnuReNameShow.Name = "mnuReNameShow"
        Me.mnuReNameShow.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuReNameShow.Size = New System.Drawing.Size(156, 158)
        '
        'mnuPic
        '
        Me.mnuPic.Name = "mnuPic"
        Me.mnuPic.Size = New System.Drawing.Size(155, 22)
        '
        '画像表示ToolStripMenuItem
        '
        Me.画像表示ToolStripMenuItem.Name = "画像表示ToolStripMenuItem"
        Me.画像表示ToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.画像表示ToolStripMenuItem.Text = "画像表示(&H)"
        '
        '一番上に移動PToolStripMenuItem
        '
        Me.一番上に移動PToolStripMenuItem.Image = CType(resources.GetObject("一番上に移動PToolStripMenuItem.Image"), System.Drawing.Image)
        Me.一番上に移動PToolStripMenuItem.Name = "一番上に移動PToolStripMenuItem"
        Me.一番上に移動PToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.一番上に移動PToolStripMenuItem.Text = "一番上に移動(&P)"
        '
        '一つ上に移動UToolStripMenuItem
        '
        Me.一つ上に移動UToolStripMenuItem.Image = CType(resources.GetObject("一つ上に移動UToolStripMenuItem.Image"), System.Drawing.Image)
        Me.一つ上に移動UToolStripMenuItem.Name = "一つ上に移動UToolStripMenuItem"
        Me.一つ上に移動UToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.一つ上に移動UToolStripMenuItem.Text = "１つ上に移動(&U)"
        '
        '一つ下に移動DToolStripMenuItem
        '
        Me.一つ下に移動DToolStripMenuItem.Image = CType(resources.GetObject("一つ下に移動DToolStripMenuItem.Image"), System.Drawing.Image)
        Me.一つ下に移動DToolStripMenuItem.Name = "一つ下に移動DToolStripMenuItem"
        Me.一つ下に移動DToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.一つ下に移動DToolStripMenuItem.Text = "１つ下に移動(&D)"
        '
        '一番下に移動BToolStripMenuItem
        '
        Me.一番下に移動BToolStripMenuItem.Image = CType(resources.GetObject("一番下に移動BToolStripMenuItem.Image"), System.Drawing.Image)
        Me.一番下に移動BToolStripMenuItem.Name = "一番下に移動BToolStripMenuItem"
        Me.一番下に移動BToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.一番下に移動BToolStripMenuItem.Text = "一番下に移動(&B)"
        '
        '削除DToolStripMenuItem
        '
        Me.削除DToolStripMenuItem.Image = CType(resources.GetObject("削除DToolStripMenuItem.Image"), System.Drawing.Image)
        Me.削除DToolStripMenuItem.Name = "削除DToolStripMenuItem"
        Me.削除DToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.削除DToolStripMenuItem.Text = "削除(&D)"
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Location = New System.Drawing.Point(239, 394)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(278, 19)
        Me.txtFilter.TabIndex = 29
        '
        'CheckExcludePicReName
        '
        Me.CheckExcludePicReName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckExcludePicReName.AutoSize = True
        Me.CheckExcludePicReName.Location = New System.Drawing.Point(187, 494)
        Me.CheckExcludePicReName.Name = "CheckExcludePicReName"
        Me.CheckExcludePicReName.Size = New System.Drawing.Size(203, 16)
        Me.CheckExcludePicReName.TabIndex = 31
        Me.CheckExcludePicReName.Text = "画像ファイル以外もリネーム対象とする"
        Me.CheckExcludePicReName.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnReadReg)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btnAction)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(578, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 501)
        Me.Panel1.TabIndex = 32
        '
        'btnReadReg
        '
        Me.btnReadReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadReg.BackColor = System.Drawing.Color.White
        Me.btnReadReg.Location = New System.Drawing.Point(3, 469)
        Me.btnReadReg.Name = "btnReadReg"
        Me.btnReadReg.Size = New System.Drawing.Size(93, 28)
        Me.btnReadReg.TabIndex = 22
        Me.btnReadReg.Text = "既定登録/読込"
        Me.btnReadReg.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.CheckSameExt)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 460)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "■リネーム設定"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(80, 20)
        Me.TabControl1.Location = New System.Drawing.Point(5, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(290, 305)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.Picture5)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.ComboAddConnectingString)
        Me.TabPage1.Controls.Add(Me.CheckAddConnectingString)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.OptAddString)
        Me.TabPage1.Controls.Add(Me.OptDate)
        Me.TabPage1.Controls.Add(Me.OptSeriesNum)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(282, 277)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "メイン設定"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(21, 190)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 24
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(21, 111)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'Picture5
        '
        Me.Picture5.BackColor = System.Drawing.SystemColors.Window
        Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture5.Image = CType(resources.GetObject("Picture5.Image"), System.Drawing.Image)
        Me.Picture5.Location = New System.Drawing.Point(21, 8)
        Me.Picture5.Name = "Picture5"
        Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture5.Size = New System.Drawing.Size(16, 16)
        Me.Picture5.TabIndex = 22
        Me.Picture5.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(220, 250)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 12)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "を追加する"
        '
        'ComboAddConnectingString
        '
        Me.ComboAddConnectingString.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAddConnectingString.FormattingEnabled = True
        Me.ComboAddConnectingString.Location = New System.Drawing.Point(111, 247)
        Me.ComboAddConnectingString.Name = "ComboAddConnectingString"
        Me.ComboAddConnectingString.Size = New System.Drawing.Size(103, 20)
        Me.ComboAddConnectingString.TabIndex = 11
        '
        'CheckAddConnectingString
        '
        Me.CheckAddConnectingString.AutoSize = True
        Me.CheckAddConnectingString.Checked = True
        Me.CheckAddConnectingString.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAddConnectingString.Location = New System.Drawing.Point(4, 249)
        Me.CheckAddConnectingString.Name = "CheckAddConnectingString"
        Me.CheckAddConnectingString.Size = New System.Drawing.Size(111, 16)
        Me.CheckAddConnectingString.TabIndex = 6
        Me.CheckAddConnectingString.Text = "連番等の前(後)に"
        Me.CheckAddConnectingString.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtAddString)
        Me.GroupBox4.Controls.Add(Me.ComboAddStringPos)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 204)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(270, 38)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        '
        'txtAddString
        '
        Me.txtAddString.Location = New System.Drawing.Point(9, 12)
        Me.txtAddString.Name = "txtAddString"
        Me.txtAddString.Size = New System.Drawing.Size(148, 19)
        Me.txtAddString.TabIndex = 11
        '
        'ComboAddStringPos
        '
        Me.ComboAddStringPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAddStringPos.FormattingEnabled = True
        Me.ComboAddStringPos.Location = New System.Drawing.Point(161, 11)
        Me.ComboAddStringPos.Name = "ComboAddStringPos"
        Me.ComboAddStringPos.Size = New System.Drawing.Size(53, 20)
        Me.ComboAddStringPos.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(220, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 12)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "に追加"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptSATUEIBI)
        Me.GroupBox3.Controls.Add(Me.OptLastWriteTime)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.ComboDatePos)
        Me.GroupBox3.Controls.Add(Me.ComboDateFormat)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 125)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(270, 59)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        '
        'OptSATUEIBI
        '
        Me.OptSATUEIBI.AutoSize = True
        Me.OptSATUEIBI.Location = New System.Drawing.Point(115, 37)
        Me.OptSATUEIBI.Name = "OptSATUEIBI"
        Me.OptSATUEIBI.Size = New System.Drawing.Size(149, 16)
        Me.OptSATUEIBI.TabIndex = 13
        Me.OptSATUEIBI.Text = "撮影日(現画像の生成日)"
        Me.OptSATUEIBI.UseVisualStyleBackColor = True
        '
        'OptLastWriteTime
        '
        Me.OptLastWriteTime.AutoSize = True
        Me.OptLastWriteTime.Checked = True
        Me.OptLastWriteTime.Location = New System.Drawing.Point(55, 37)
        Me.OptLastWriteTime.Name = "OptLastWriteTime"
        Me.OptLastWriteTime.Size = New System.Drawing.Size(59, 16)
        Me.OptLastWriteTime.TabIndex = 12
        Me.OptLastWriteTime.TabStop = True
        Me.OptLastWriteTime.Text = "更新日"
        Me.OptLastWriteTime.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 12)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "種別・・・"
        '
        'ComboDatePos
        '
        Me.ComboDatePos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatePos.FormattingEnabled = True
        Me.ComboDatePos.Location = New System.Drawing.Point(161, 12)
        Me.ComboDatePos.Name = "ComboDatePos"
        Me.ComboDatePos.Size = New System.Drawing.Size(53, 20)
        Me.ComboDatePos.TabIndex = 10
        '
        'ComboDateFormat
        '
        Me.ComboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDateFormat.FormattingEnabled = True
        Me.ComboDateFormat.Location = New System.Drawing.Point(37, 11)
        Me.ComboDateFormat.Name = "ComboDateFormat"
        Me.ComboDateFormat.Size = New System.Drawing.Size(120, 20)
        Me.ComboDateFormat.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(220, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "に追加"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "形式"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboSeriesNumDigit)
        Me.GroupBox2.Controls.Add(Me.ComboSeriesFirstNo)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtSeriesNumString)
        Me.GroupBox2.Controls.Add(Me.ComboSeriesNumFormat)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(270, 83)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'ComboSeriesNumDigit
        '
        Me.ComboSeriesNumDigit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSeriesNumDigit.FormattingEnabled = True
        Me.ComboSeriesNumDigit.Location = New System.Drawing.Point(206, 59)
        Me.ComboSeriesNumDigit.Name = "ComboSeriesNumDigit"
        Me.ComboSeriesNumDigit.Size = New System.Drawing.Size(60, 20)
        Me.ComboSeriesNumDigit.TabIndex = 6
        '
        'ComboSeriesFirstNo
        '
        Me.ComboSeriesFirstNo.Location = New System.Drawing.Point(72, 58)
        Me.ComboSeriesFirstNo.Name = "ComboSeriesFirstNo"
        Me.ComboSeriesFirstNo.Size = New System.Drawing.Size(60, 20)
        Me.ComboSeriesFirstNo.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(139, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "連番の桁数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "連番初期値"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(71, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "文字列"
        '
        'txtSeriesNumString
        '
        Me.txtSeriesNumString.Location = New System.Drawing.Point(116, 35)
        Me.txtSeriesNumString.Name = "txtSeriesNumString"
        Me.txtSeriesNumString.Size = New System.Drawing.Size(148, 19)
        Me.txtSeriesNumString.TabIndex = 1
        '
        'ComboSeriesNumFormat
        '
        Me.ComboSeriesNumFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSeriesNumFormat.FormattingEnabled = True
        Me.ComboSeriesNumFormat.Location = New System.Drawing.Point(15, 11)
        Me.ComboSeriesNumFormat.Name = "ComboSeriesNumFormat"
        Me.ComboSeriesNumFormat.Size = New System.Drawing.Size(251, 20)
        Me.ComboSeriesNumFormat.TabIndex = 0
        '
        'OptAddString
        '
        Me.OptAddString.AutoSize = True
        Me.OptAddString.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptAddString.ForeColor = System.Drawing.Color.Blue
        Me.OptAddString.Location = New System.Drawing.Point(4, 190)
        Me.OptAddString.Name = "OptAddString"
        Me.OptAddString.Size = New System.Drawing.Size(95, 16)
        Me.OptAddString.TabIndex = 2
        Me.OptAddString.Text = "    文字追加"
        Me.OptAddString.UseVisualStyleBackColor = True
        '
        'OptDate
        '
        Me.OptDate.AutoSize = True
        Me.OptDate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptDate.ForeColor = System.Drawing.Color.Blue
        Me.OptDate.Location = New System.Drawing.Point(4, 111)
        Me.OptDate.Name = "OptDate"
        Me.OptDate.Size = New System.Drawing.Size(95, 16)
        Me.OptDate.TabIndex = 1
        Me.OptDate.Text = "    日付追加"
        Me.OptDate.UseVisualStyleBackColor = True
        '
        'OptSeriesNum
        '
        Me.OptSeriesNum.AutoSize = True
        Me.OptSeriesNum.Checked = True
        Me.OptSeriesNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSeriesNum.ForeColor = System.Drawing.Color.Blue
        Me.OptSeriesNum.Location = New System.Drawing.Point(4, 8)
        Me.OptSeriesNum.Name = "OptSeriesNum"
        Me.OptSeriesNum.Size = New System.Drawing.Size(95, 16)
        Me.OptSeriesNum.TabIndex = 0
        Me.OptSeriesNum.TabStop = True
        Me.OptSeriesNum.Text = "    連番追加"
        Me.OptSeriesNum.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.OptTimeStamp)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.OptZenkakuHankaku)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.OptDelete)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.OptReplace)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(282, 277)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "その他"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.btnNow)
        Me.GroupBox9.Controls.Add(Me.ComboSecond)
        Me.GroupBox9.Controls.Add(Me.Label18)
        Me.GroupBox9.Controls.Add(Me.ComboMinute)
        Me.GroupBox9.Controls.Add(Me.Label17)
        Me.GroupBox9.Controls.Add(Me.ComboHour)
        Me.GroupBox9.Controls.Add(Me.ComboDay)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Controls.Add(Me.ComboMonth)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.ComboYear)
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Controls.Add(Me.Label13)
        Me.GroupBox9.Location = New System.Drawing.Point(10, 211)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(270, 60)
        Me.GroupBox9.TabIndex = 10
        Me.GroupBox9.TabStop = False
        '
        'ComboSecond
        '
        Me.ComboSecond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSecond.FormattingEnabled = True
        Me.ComboSecond.Location = New System.Drawing.Point(171, 36)
        Me.ComboSecond.Name = "ComboSecond"
        Me.ComboSecond.Size = New System.Drawing.Size(50, 20)
        Me.ComboSecond.TabIndex = 19
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(157, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(11, 12)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "："
        '
        'ComboMinute
        '
        Me.ComboMinute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMinute.FormattingEnabled = True
        Me.ComboMinute.Location = New System.Drawing.Point(104, 36)
        Me.ComboMinute.Name = "ComboMinute"
        Me.ComboMinute.Size = New System.Drawing.Size(50, 20)
        Me.ComboMinute.TabIndex = 17
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(93, 39)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(11, 12)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "："
        '
        'ComboHour
        '
        Me.ComboHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHour.FormattingEnabled = True
        Me.ComboHour.Location = New System.Drawing.Point(40, 36)
        Me.ComboHour.Name = "ComboHour"
        Me.ComboHour.Size = New System.Drawing.Size(50, 20)
        Me.ComboHour.TabIndex = 15
        '
        'ComboDay
        '
        Me.ComboDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDay.FormattingEnabled = True
        Me.ComboDay.Location = New System.Drawing.Point(196, 10)
        Me.ComboDay.Name = "ComboDay"
        Me.ComboDay.Size = New System.Drawing.Size(50, 20)
        Me.ComboDay.TabIndex = 14
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(182, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 12)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "/"
        '
        'ComboMonth
        '
        Me.ComboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMonth.FormattingEnabled = True
        Me.ComboMonth.Location = New System.Drawing.Point(128, 10)
        Me.ComboMonth.Name = "ComboMonth"
        Me.ComboMonth.Size = New System.Drawing.Size(50, 20)
        Me.ComboMonth.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(115, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(11, 12)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "/"
        '
        'ComboYear
        '
        Me.ComboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboYear.FormattingEnabled = True
        Me.ComboYear.Location = New System.Drawing.Point(40, 10)
        Me.ComboYear.Name = "ComboYear"
        Me.ComboYear.Size = New System.Drawing.Size(72, 20)
        Me.ComboYear.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "時刻"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "日付"
        '
        'OptTimeStamp
        '
        Me.OptTimeStamp.AutoSize = True
        Me.OptTimeStamp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptTimeStamp.ForeColor = System.Drawing.Color.Blue
        Me.OptTimeStamp.Location = New System.Drawing.Point(4, 197)
        Me.OptTimeStamp.Name = "OptTimeStamp"
        Me.OptTimeStamp.Size = New System.Drawing.Size(129, 16)
        Me.OptTimeStamp.TabIndex = 9
        Me.OptTimeStamp.Text = "タイムスタンプの変更"
        Me.OptTimeStamp.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.OptHankakuToZenkaku)
        Me.GroupBox8.Controls.Add(Me.OptZenkakuToHankaku)
        Me.GroupBox8.Controls.Add(Me.OptAlphabetToHankaku)
        Me.GroupBox8.Controls.Add(Me.OptNumToHankaku)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 145)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(270, 48)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        '
        'OptHankakuToZenkaku
        '
        Me.OptHankakuToZenkaku.AutoSize = True
        Me.OptHankakuToZenkaku.Location = New System.Drawing.Point(126, 30)
        Me.OptHankakuToZenkaku.Name = "OptHankakuToZenkaku"
        Me.OptHankakuToZenkaku.Size = New System.Drawing.Size(108, 16)
        Me.OptHankakuToZenkaku.TabIndex = 3
        Me.OptHankakuToZenkaku.Text = "半角を全角にする"
        Me.OptHankakuToZenkaku.UseVisualStyleBackColor = True
        '
        'OptZenkakuToHankaku
        '
        Me.OptZenkakuToHankaku.AutoSize = True
        Me.OptZenkakuToHankaku.Location = New System.Drawing.Point(126, 11)
        Me.OptZenkakuToHankaku.Name = "OptZenkakuToHankaku"
        Me.OptZenkakuToHankaku.Size = New System.Drawing.Size(108, 16)
        Me.OptZenkakuToHankaku.TabIndex = 2
        Me.OptZenkakuToHankaku.Text = "全角を半角にする"
        Me.OptZenkakuToHankaku.UseVisualStyleBackColor = True
        '
        'OptAlphabetToHankaku
        '
        Me.OptAlphabetToHankaku.AutoSize = True
        Me.OptAlphabetToHankaku.Location = New System.Drawing.Point(12, 30)
        Me.OptAlphabetToHankaku.Name = "OptAlphabetToHankaku"
        Me.OptAlphabetToHankaku.Size = New System.Drawing.Size(108, 16)
        Me.OptAlphabetToHankaku.TabIndex = 1
        Me.OptAlphabetToHankaku.Text = "英字を半角にする"
        Me.OptAlphabetToHankaku.UseVisualStyleBackColor = True
        '
        'OptNumToHankaku
        '
        Me.OptNumToHankaku.AutoSize = True
        Me.OptNumToHankaku.Checked = True
        Me.OptNumToHankaku.Location = New System.Drawing.Point(12, 11)
        Me.OptNumToHankaku.Name = "OptNumToHankaku"
        Me.OptNumToHankaku.Size = New System.Drawing.Size(108, 16)
        Me.OptNumToHankaku.TabIndex = 0
        Me.OptNumToHankaku.TabStop = True
        Me.OptNumToHankaku.Text = "数値を半角にする"
        Me.OptNumToHankaku.UseVisualStyleBackColor = True
        '
        'OptZenkakuHankaku
        '
        Me.OptZenkakuHankaku.AutoSize = True
        Me.OptZenkakuHankaku.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptZenkakuHankaku.ForeColor = System.Drawing.Color.Blue
        Me.OptZenkakuHankaku.Location = New System.Drawing.Point(4, 131)
        Me.OptZenkakuHankaku.Name = "OptZenkakuHankaku"
        Me.OptZenkakuHankaku.Size = New System.Drawing.Size(108, 16)
        Me.OptZenkakuHankaku.TabIndex = 7
        Me.OptZenkakuHankaku.Text = "全角/半角変換"
        Me.OptZenkakuHankaku.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ComboDeleteLength)
        Me.GroupBox7.Controls.Add(Me.ComboDeleteOption)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 91)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(270, 36)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        '
        'ComboDeleteLength
        '
        Me.ComboDeleteLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDeleteLength.FormattingEnabled = True
        Me.ComboDeleteLength.Location = New System.Drawing.Point(106, 12)
        Me.ComboDeleteLength.Name = "ComboDeleteLength"
        Me.ComboDeleteLength.Size = New System.Drawing.Size(60, 20)
        Me.ComboDeleteLength.TabIndex = 10
        '
        'ComboDeleteOption
        '
        Me.ComboDeleteOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDeleteOption.FormattingEnabled = True
        Me.ComboDeleteOption.Location = New System.Drawing.Point(12, 12)
        Me.ComboDeleteOption.Name = "ComboDeleteOption"
        Me.ComboDeleteOption.Size = New System.Drawing.Size(60, 20)
        Me.ComboDeleteOption.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(172, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 12)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "文字分を削除"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(78, 15)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 12)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "から"
        '
        'OptDelete
        '
        Me.OptDelete.AutoSize = True
        Me.OptDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptDelete.ForeColor = System.Drawing.Color.Blue
        Me.OptDelete.Location = New System.Drawing.Point(4, 78)
        Me.OptDelete.Name = "OptDelete"
        Me.OptDelete.Size = New System.Drawing.Size(75, 16)
        Me.OptDelete.TabIndex = 5
        Me.OptDelete.Text = "文字削除"
        Me.OptDelete.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtReplaceString)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.txtSearchString)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 19)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(270, 55)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        '
        'txtReplaceString
        '
        Me.txtReplaceString.Location = New System.Drawing.Point(104, 32)
        Me.txtReplaceString.Name = "txtReplaceString"
        Me.txtReplaceString.Size = New System.Drawing.Size(142, 19)
        Me.txtReplaceString.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "置換後の文字列"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 12)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "検索する文字列"
        '
        'txtSearchString
        '
        Me.txtSearchString.Location = New System.Drawing.Point(104, 11)
        Me.txtSearchString.Name = "txtSearchString"
        Me.txtSearchString.Size = New System.Drawing.Size(142, 19)
        Me.txtSearchString.TabIndex = 1
        '
        'OptReplace
        '
        Me.OptReplace.AutoSize = True
        Me.OptReplace.Checked = True
        Me.OptReplace.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptReplace.ForeColor = System.Drawing.Color.Blue
        Me.OptReplace.Location = New System.Drawing.Point(4, 5)
        Me.OptReplace.Name = "OptReplace"
        Me.OptReplace.Size = New System.Drawing.Size(75, 16)
        Me.OptReplace.TabIndex = 1
        Me.OptReplace.TabStop = True
        Me.OptReplace.Text = "文字置換"
        Me.OptReplace.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ComboGIFExt)
        Me.GroupBox5.Controls.Add(Me.CheckGIFExt)
        Me.GroupBox5.Controls.Add(Me.ComboPNGExt)
        Me.GroupBox5.Controls.Add(Me.CheckPNGExt)
        Me.GroupBox5.Controls.Add(Me.ComboTIFExt)
        Me.GroupBox5.Controls.Add(Me.CheckTIFExt)
        Me.GroupBox5.Controls.Add(Me.ComboBMPExt)
        Me.GroupBox5.Controls.Add(Me.CheckBMPExt)
        Me.GroupBox5.Controls.Add(Me.ComboJPGExt)
        Me.GroupBox5.Controls.Add(Me.CheckJPGExt)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 342)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(286, 115)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        '
        'ComboGIFExt
        '
        Me.ComboGIFExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGIFExt.FormattingEnabled = True
        Me.ComboGIFExt.Location = New System.Drawing.Point(178, 93)
        Me.ComboGIFExt.Name = "ComboGIFExt"
        Me.ComboGIFExt.Size = New System.Drawing.Size(76, 20)
        Me.ComboGIFExt.TabIndex = 21
        '
        'CheckGIFExt
        '
        Me.CheckGIFExt.AutoSize = True
        Me.CheckGIFExt.Checked = True
        Me.CheckGIFExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckGIFExt.Location = New System.Drawing.Point(13, 95)
        Me.CheckGIFExt.Name = "CheckGIFExt"
        Me.CheckGIFExt.Size = New System.Drawing.Size(155, 16)
        Me.CheckGIFExt.TabIndex = 20
        Me.CheckGIFExt.Text = ".gif、.GIF                   →"
        Me.CheckGIFExt.UseVisualStyleBackColor = True
        '
        'ComboPNGExt
        '
        Me.ComboPNGExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPNGExt.FormattingEnabled = True
        Me.ComboPNGExt.Location = New System.Drawing.Point(178, 72)
        Me.ComboPNGExt.Name = "ComboPNGExt"
        Me.ComboPNGExt.Size = New System.Drawing.Size(76, 20)
        Me.ComboPNGExt.TabIndex = 19
        '
        'CheckPNGExt
        '
        Me.CheckPNGExt.AutoSize = True
        Me.CheckPNGExt.Checked = True
        Me.CheckPNGExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPNGExt.Location = New System.Drawing.Point(13, 74)
        Me.CheckPNGExt.Name = "CheckPNGExt"
        Me.CheckPNGExt.Size = New System.Drawing.Size(157, 16)
        Me.CheckPNGExt.TabIndex = 18
        Me.CheckPNGExt.Text = ".png、.PNG                 →"
        Me.CheckPNGExt.UseVisualStyleBackColor = True
        '
        'ComboTIFExt
        '
        Me.ComboTIFExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboTIFExt.FormattingEnabled = True
        Me.ComboTIFExt.Location = New System.Drawing.Point(178, 51)
        Me.ComboTIFExt.Name = "ComboTIFExt"
        Me.ComboTIFExt.Size = New System.Drawing.Size(76, 20)
        Me.ComboTIFExt.TabIndex = 17
        '
        'CheckTIFExt
        '
        Me.CheckTIFExt.AutoSize = True
        Me.CheckTIFExt.Checked = True
        Me.CheckTIFExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckTIFExt.Location = New System.Drawing.Point(13, 53)
        Me.CheckTIFExt.Name = "CheckTIFExt"
        Me.CheckTIFExt.Size = New System.Drawing.Size(159, 16)
        Me.CheckTIFExt.TabIndex = 16
        Me.CheckTIFExt.Text = ".tif、.tiff、.TIF、.TIFF      →"
        Me.CheckTIFExt.UseVisualStyleBackColor = True
        '
        'ComboBMPExt
        '
        Me.ComboBMPExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBMPExt.FormattingEnabled = True
        Me.ComboBMPExt.Location = New System.Drawing.Point(178, 30)
        Me.ComboBMPExt.Name = "ComboBMPExt"
        Me.ComboBMPExt.Size = New System.Drawing.Size(76, 20)
        Me.ComboBMPExt.TabIndex = 15
        '
        'CheckBMPExt
        '
        Me.CheckBMPExt.AutoSize = True
        Me.CheckBMPExt.Checked = True
        Me.CheckBMPExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBMPExt.Location = New System.Drawing.Point(13, 32)
        Me.CheckBMPExt.Name = "CheckBMPExt"
        Me.CheckBMPExt.Size = New System.Drawing.Size(157, 16)
        Me.CheckBMPExt.TabIndex = 14
        Me.CheckBMPExt.Text = ".bmp、.BMP                →"
        Me.CheckBMPExt.UseVisualStyleBackColor = True
        '
        'ComboJPGExt
        '
        Me.ComboJPGExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboJPGExt.FormattingEnabled = True
        Me.ComboJPGExt.Location = New System.Drawing.Point(178, 9)
        Me.ComboJPGExt.Name = "ComboJPGExt"
        Me.ComboJPGExt.Size = New System.Drawing.Size(76, 20)
        Me.ComboJPGExt.TabIndex = 13
        '
        'CheckJPGExt
        '
        Me.CheckJPGExt.AutoSize = True
        Me.CheckJPGExt.Checked = True
        Me.CheckJPGExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckJPGExt.Location = New System.Drawing.Point(13, 11)
        Me.CheckJPGExt.Name = "CheckJPGExt"
        Me.CheckJPGExt.Size = New System.Drawing.Size(159, 16)
        Me.CheckJPGExt.TabIndex = 12
        Me.CheckJPGExt.Text = ".jpg、.jpeg、.JPG、.JPEG →"
        Me.CheckJPGExt.UseVisualStyleBackColor = True
        '
        'CheckSameExt
        '
        Me.CheckSameExt.AutoSize = True
        Me.CheckSameExt.Checked = True
        Me.CheckSameExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSameExt.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckSameExt.ForeColor = System.Drawing.Color.Blue
        Me.CheckSameExt.Location = New System.Drawing.Point(9, 328)
        Me.CheckSameExt.Name = "CheckSameExt"
        Me.CheckSameExt.Size = New System.Drawing.Size(126, 16)
        Me.CheckSameExt.TabIndex = 7
        Me.CheckSameExt.Text = "拡張子の表記統一"
        Me.CheckSameExt.UseVisualStyleBackColor = True
        '
        'btnAction
        '
        Me.btnAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnAction.Location = New System.Drawing.Point(109, 468)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(113, 30)
        Me.btnAction.TabIndex = 20
        Me.btnAction.Text = "リネーム実行(&R)"
        Me.btnAction.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(228, 468)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "    閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(140, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(363, 12)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "名称変更(リネーム)したいファイルを選択後、リネーム条件を設定して下さい。"
        '
        'frmThumbNailRename
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 550)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnFilterReset)
        Me.Controls.Add(Me.CheckExcludePicReName)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnAllFileNameReset)
        Me.Controls.Add(Me.CheckFileNameResetEnable)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.CheckPreview)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.PicThumbnail)
        Me.Controls.Add(Me.btnBottom)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnTop)
        Me.Controls.Add(Me.btnAllSelect)
        Me.Controls.Add(Me.btnThumbNailRefresh)
        Me.Controls.Add(Me.btnAllReset)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelReName)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(885, 584)
        Me.Name = "frmThumbNailRename"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ファイル名の一括リネーム"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelReName.ResumeLayout(False)
        Me.PanelMessage.ResumeLayout(False)
        CType(Me.PicThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.mnuReNameShow.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
