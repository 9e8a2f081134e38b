Namespace FreePhotomasterPro.NET
Partial Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPanoramaSave))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicCorner = New System.Windows.Forms.PictureBox()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me.Pict = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.アンドゥToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.リドゥToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.リセットToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.左90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.右90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.回転角入力ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.任意形範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.投げ縄ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.範囲枠取り消しToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.画像のトリミングToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.全体表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.明るさコントラストガンマ補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.レベル補正ヒストグラムToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.自動レベル補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.自動コントラスト補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.黒つぶれ暗部補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTrimPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimPolygonPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuVertex2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択範囲枠非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripSeparator()
        Me.トリミングToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnThisFolderSave = New System.Windows.Forms.Button()
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblFolderPath = New System.Windows.Forms.Label()
        Me.CheckOpenFolder = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ComboSaveQuality0 = New System.Windows.Forms.ComboBox()
        Me.txtSaveFileSize0 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.OptFileSize01 = New System.Windows.Forms.RadioButton()
        Me.OptFileSize00 = New System.Windows.Forms.RadioButton()
        Me.OptFileSize02 = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CheckCopyOrgPics = New System.Windows.Forms.CheckBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.PanelWaitingMessage = New System.Windows.Forms.Panel()
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuTrimPopup.SuspendLayout()
        Me.mnuTrimPolygonPopUp.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.PicCorner)
        Me.Panel1.Controls.Add(Me.VScroll1)
        Me.Panel1.Controls.Add(Me.HScroll1)
        Me.Panel1.Controls.Add(Me.Pict)
        Me.Panel1.Location = New System.Drawing.Point(31, 55)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(930, 535)
        Me.Panel1.TabIndex = 25
        '
        'PicCorner
        '
        Me.PicCorner.Location = New System.Drawing.Point(590, 376)
        Me.PicCorner.Name = "PicCorner"
        Me.PicCorner.Size = New System.Drawing.Size(35, 25)
        Me.PicCorner.TabIndex = 23
        Me.PicCorner.TabStop = False
        '
        'VScroll1
        '
        Me.VScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll1.LargeChange = 500
        Me.VScroll1.Location = New System.Drawing.Point(754, 16)
        Me.VScroll1.Maximum = 1000
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(18, 505)
        Me.VScroll1.TabIndex = 21
        Me.VScroll1.Visible = False
        '
        'HScroll1
        '
        Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScroll1.LargeChange = 500
        Me.HScroll1.Location = New System.Drawing.Point(74, 494)
        Me.HScroll1.Maximum = 1000
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HScroll1.Size = New System.Drawing.Size(569, 18)
        Me.HScroll1.TabIndex = 22
        Me.HScroll1.Visible = False
        '
        'Pict
        '
        Me.Pict.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pict.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pict.Location = New System.Drawing.Point(0, 0)
        Me.Pict.Name = "Pict"
        Me.Pict.Size = New System.Drawing.Size(926, 531)
        Me.Pict.TabIndex = 20
        Me.Pict.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(891, 647)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 24
        Me.btnClose.Text = "    閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドゥToolStripButton1, Me.リドゥToolStripButton1, Me.リセットToolStripButton1, Me.ToolStripSeparator1, Me.左90度ToolStripButton1, Me.右90度ToolStripButton1, Me.回転角入力ToolStripButton1, Me.ToolStripSeparator2, Me.範囲設定ToolStripButton1, Me.任意形範囲設定ToolStripButton1, Me.投げ縄ToolStripButton1, Me.範囲枠取り消しToolStripButton1, Me.画像のトリミングToolStripButton1, Me.ToolStripSeparator3, Me.拡大ToolStripButton1, Me.縮小ToolStripButton1, Me.全体表示ToolStripButton1, Me.ToolStripSeparator4, Me.明るさコントラストガンマ補正ToolStripButton1, Me.レベル補正ヒストグラムToolStripButton1, Me.自動レベル補正ToolStripButton1, Me.自動コントラスト補正ToolStripButton1, Me.黒つぶれ暗部補正ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(992, 25)
        Me.ToolStrip1.TabIndex = 26
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'アンドゥToolStripButton1
        '
        Me.アンドゥToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.アンドゥToolStripButton1.Image = CType(resources.GetObject("アンドゥToolStripButton1.Image"), System.Drawing.Image)
        Me.アンドゥToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.アンドゥToolStripButton1.Name = "アンドゥToolStripButton1"
        Me.アンドゥToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.アンドゥToolStripButton1.Text = "アンドゥ(１つ前に戻る)"
        '
        'リドゥToolStripButton1
        '
        Me.リドゥToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.リドゥToolStripButton1.Image = CType(resources.GetObject("リドゥToolStripButton1.Image"), System.Drawing.Image)
        Me.リドゥToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.リドゥToolStripButton1.Name = "リドゥToolStripButton1"
        Me.リドゥToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.リドゥToolStripButton1.Text = "リドゥ"
        '
        'リセットToolStripButton1
        '
        Me.リセットToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.リセットToolStripButton1.Image = CType(resources.GetObject("リセットToolStripButton1.Image"), System.Drawing.Image)
        Me.リセットToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.リセットToolStripButton1.Name = "リセットToolStripButton1"
        Me.リセットToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.リセットToolStripButton1.Text = "現在の画像を画質調整前に戻す(リセット)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        '左90度ToolStripButton1
        '
        Me.左90度ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左90度ToolStripButton1.Image = CType(resources.GetObject("左90度ToolStripButton1.Image"), System.Drawing.Image)
        Me.左90度ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左90度ToolStripButton1.Name = "左90度ToolStripButton1"
        Me.左90度ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.左90度ToolStripButton1.Text = "左90°"
        '
        '右90度ToolStripButton1
        '
        Me.右90度ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右90度ToolStripButton1.Image = CType(resources.GetObject("右90度ToolStripButton1.Image"), System.Drawing.Image)
        Me.右90度ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右90度ToolStripButton1.Name = "右90度ToolStripButton1"
        Me.右90度ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.右90度ToolStripButton1.Text = "右90°"
        '
        '回転角入力ToolStripButton1
        '
        Me.回転角入力ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.回転角入力ToolStripButton1.Image = CType(resources.GetObject("回転角入力ToolStripButton1.Image"), System.Drawing.Image)
        Me.回転角入力ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.回転角入力ToolStripButton1.Name = "回転角入力ToolStripButton1"
        Me.回転角入力ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.回転角入力ToolStripButton1.Text = "回転角入力"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '範囲設定ToolStripButton1
        '
        Me.範囲設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.範囲設定ToolStripButton1.Image = CType(resources.GetObject("範囲設定ToolStripButton1.Image"), System.Drawing.Image)
        Me.範囲設定ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.範囲設定ToolStripButton1.Name = "範囲設定ToolStripButton1"
        Me.範囲設定ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.範囲設定ToolStripButton1.Text = "範囲設定(矩形)"
        '
        '任意形範囲設定ToolStripButton1
        '
        Me.任意形範囲設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.任意形範囲設定ToolStripButton1.Image = CType(resources.GetObject("任意形範囲設定ToolStripButton1.Image"), System.Drawing.Image)
        Me.任意形範囲設定ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.任意形範囲設定ToolStripButton1.Name = "任意形範囲設定ToolStripButton1"
        Me.任意形範囲設定ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.任意形範囲設定ToolStripButton1.Text = "範囲設定(任意形)"
        '
        '投げ縄ToolStripButton1
        '
        Me.投げ縄ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.投げ縄ToolStripButton1.Image = CType(resources.GetObject("投げ縄ToolStripButton1.Image"), System.Drawing.Image)
        Me.投げ縄ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.投げ縄ToolStripButton1.Name = "投げ縄ToolStripButton1"
        Me.投げ縄ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.投げ縄ToolStripButton1.Text = "投げ縄ツール"
        '
        '範囲枠取り消しToolStripButton1
        '
        Me.範囲枠取り消しToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.範囲枠取り消しToolStripButton1.Image = CType(resources.GetObject("範囲枠取り消しToolStripButton1.Image"), System.Drawing.Image)
        Me.範囲枠取り消しToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.範囲枠取り消しToolStripButton1.Name = "範囲枠取り消しToolStripButton1"
        Me.範囲枠取り消しToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.範囲枠取り消しToolStripButton1.Text = "範囲枠取り消し"
        '
        '画像のトリミングToolStripButton1
        '
        Me.画像のトリミングToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像のトリミングToolStripButton1.Image = CType(resources.GetObject("画像のトリミングToolStripButton1.Image"), System.Drawing.Image)
        Me.画像のトリミングToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.画像のトリミングToolStripButton1.Name = "画像のトリミングToolStripButton1"
        Me.画像のトリミングToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.画像のトリミングToolStripButton1.Text = "画像のトリミング"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '拡大ToolStripButton1
        '
        Me.拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.拡大ToolStripButton1.Image = CType(resources.GetObject("拡大ToolStripButton1.Image"), System.Drawing.Image)
        Me.拡大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.拡大ToolStripButton1.Name = "拡大ToolStripButton1"
        Me.拡大ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.拡大ToolStripButton1.Text = "拡大"
        '
        '縮小ToolStripButton1
        '
        Me.縮小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.縮小ToolStripButton1.Image = CType(resources.GetObject("縮小ToolStripButton1.Image"), System.Drawing.Image)
        Me.縮小ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.縮小ToolStripButton1.Name = "縮小ToolStripButton1"
        Me.縮小ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.縮小ToolStripButton1.Text = "縮小"
        '
        '全体表示ToolStripButton1
        '
        Me.全体表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.全体表示ToolStripButton1.Image = CType(resources.GetObject("全体表示ToolStripButton1.Image"), System.Drawing.Image)
        Me.全体表示ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全体表示ToolStripButton1.Name = "全体表示ToolStripButton1"
        Me.全体表示ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.全体表示ToolStripButton1.Text = "全体表示"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        '明るさコントラストガンマ補正ToolStripButton1
        '
        Me.明るさコントラストガンマ補正ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.明るさコントラストガンマ補正ToolStripButton1.Image = CType(resources.GetObject("明るさコントラストガンマ補正ToolStripButton1.Image"), System.Drawing.Image)
        Me.明るさコントラストガンマ補正ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.明るさコントラストガンマ補正ToolStripButton1.Name = "明るさコントラストガンマ補正ToolStripButton1"
        Me.明るさコントラストガンマ補正ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.明るさコントラストガンマ補正ToolStripButton1.Text = "明るさ/コントラスト/ガンマ補正"
        '
        'レベル補正ヒストグラムToolStripButton1
        '
        Me.レベル補正ヒストグラムToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.レベル補正ヒストグラムToolStripButton1.Image = CType(resources.GetObject("レベル補正ヒストグラムToolStripButton1.Image"), System.Drawing.Image)
        Me.レベル補正ヒストグラムToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.レベル補正ヒストグラムToolStripButton1.Name = "レベル補正ヒストグラムToolStripButton1"
        Me.レベル補正ヒストグラムToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.レベル補正ヒストグラムToolStripButton1.Text = "レベル補正(ヒストグラム)"
        '
        '自動レベル補正ToolStripButton1
        '
        Me.自動レベル補正ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.自動レベル補正ToolStripButton1.Image = CType(resources.GetObject("自動レベル補正ToolStripButton1.Image"), System.Drawing.Image)
        Me.自動レベル補正ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.自動レベル補正ToolStripButton1.Name = "自動レベル補正ToolStripButton1"
        Me.自動レベル補正ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.自動レベル補正ToolStripButton1.Text = "自動レベル補正"
        '
        '自動コントラスト補正ToolStripButton1
        '
        Me.自動コントラスト補正ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.自動コントラスト補正ToolStripButton1.Image = CType(resources.GetObject("自動コントラスト補正ToolStripButton1.Image"), System.Drawing.Image)
        Me.自動コントラスト補正ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.自動コントラスト補正ToolStripButton1.Name = "自動コントラスト補正ToolStripButton1"
        Me.自動コントラスト補正ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.自動コントラスト補正ToolStripButton1.Text = "自動コントラスト補正"
        '
        '黒つぶれ暗部補正ToolStripButton1
        '
        Me.黒つぶれ暗部補正ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.黒つぶれ暗部補正ToolStripButton1.Image = CType(resources.GetObject("黒つぶれ暗部補正ToolStripButton1.Image"), System.Drawing.Image)
        Me.黒つぶれ暗部補正ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.黒つぶれ暗部補正ToolStripButton1.Name = "黒つぶれ暗部補正ToolStripButton1"
        Me.黒つぶれ暗部補正ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.黒つぶれ暗部補正ToolStripButton1.Text = "黒つぶれ(暗部)補正"
        '
        'mnuTrimPopup
        '
        Me.mnuTrimPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrim, Me.mnuTrimUndo})
        Me.mnuTrimPopup.Name = "mnuTrimPopup"
        Me.mnuTrimPopup.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTrimPopup.Size = New System.Drawing.Size(208, 48)
        Me.mnuTrimPopup.Text = "トリミングポップアップ"
        '
        'mnuTrim
        '
        Me.mnuTrim.Image = CType(resources.GetObject("mnuTrim.Image"), System.Drawing.Image)
        Me.mnuTrim.Name = "mnuTrim"
        Me.mnuTrim.Size = New System.Drawing.Size(207, 22)
        Me.mnuTrim.Text = "範囲をトリミング(切り出し)(&T)"
        '
        'mnuTrimUndo
        '
        Me.mnuTrimUndo.Image = CType(resources.GetObject("mnuTrimUndo.Image"), System.Drawing.Image)
        Me.mnuTrimUndo.Name = "mnuTrimUndo"
        Me.mnuTrimUndo.Size = New System.Drawing.Size(207, 22)
        Me.mnuTrimUndo.Text = "範囲枠取り消し(&D)"
        '
        'mnuTrimPolygonPopUp
        '
        Me.mnuTrimPolygonPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVertex2, Me.選択範囲枠非表示ToolStripMenuItem, Me.ToolStripMenuItem32, Me.トリミングToolStripMenuItem})
        Me.mnuTrimPolygonPopUp.Name = "mnuTrimPolygon"
        Me.mnuTrimPolygonPopUp.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTrimPolygonPopUp.Size = New System.Drawing.Size(164, 76)
        '
        'mnuVertex2
        '
        Me.mnuVertex2.Name = "mnuVertex2"
        Me.mnuVertex2.Size = New System.Drawing.Size(163, 22)
        Me.mnuVertex2.Text = "頂点の編集(&V)"
        '
        '選択範囲枠非表示ToolStripMenuItem
        '
        Me.選択範囲枠非表示ToolStripMenuItem.Image = CType(resources.GetObject("選択範囲枠非表示ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.選択範囲枠非表示ToolStripMenuItem.Name = "選択範囲枠非表示ToolStripMenuItem"
        Me.選択範囲枠非表示ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.選択範囲枠非表示ToolStripMenuItem.Text = "範囲枠取り消し(&D)"
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(160, 6)
        '
        'トリミングToolStripMenuItem
        '
        Me.トリミングToolStripMenuItem.Name = "トリミングToolStripMenuItem"
        Me.トリミングToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.トリミングToolStripMenuItem.Text = "トリミング(&T)"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(341, 603)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 12)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "保存ファイル名"
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(343, 619)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(234, 19)
        Me.txtFileName.TabIndex = 28
        '
        'btnThisFolderSave
        '
        Me.btnThisFolderSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnThisFolderSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnThisFolderSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnThisFolderSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnThisFolderSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnThisFolderSave.Location = New System.Drawing.Point(655, 603)
        Me.btnThisFolderSave.Name = "btnThisFolderSave"
        Me.btnThisFolderSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnThisFolderSave.Size = New System.Drawing.Size(152, 28)
        Me.btnThisFolderSave.TabIndex = 29
        Me.btnThisFolderSave.Text = "現在の選択フォルダに保存"
        Me.btnThisFolderSave.UseVisualStyleBackColor = False
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAs.BackColor = System.Drawing.Color.White
        Me.btnSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSaveAs.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveAs.Location = New System.Drawing.Point(655, 639)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSaveAs.Size = New System.Drawing.Size(152, 28)
        Me.btnSaveAs.TabIndex = 30
        Me.btnSaveAs.Text = "保存先を指定して保存"
        Me.btnSaveAs.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(580, 624)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 12)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = ".jpg"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 12)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "現在の選択フォルダ："
        '
        'lblFolderPath
        '
        Me.lblFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolderPath.Location = New System.Drawing.Point(141, 35)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(818, 19)
        Me.lblFolderPath.TabIndex = 33
        '
        'CheckOpenFolder
        '
        Me.CheckOpenFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckOpenFolder.AutoSize = True
        Me.CheckOpenFolder.Checked = True
        Me.CheckOpenFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckOpenFolder.Location = New System.Drawing.Point(343, 647)
        Me.CheckOpenFolder.Name = "CheckOpenFolder"
        Me.CheckOpenFolder.Size = New System.Drawing.Size(155, 16)
        Me.CheckOpenFolder.TabIndex = 34
        Me.CheckOpenFolder.Text = "保存後に保存フォルダを開く"
        Me.CheckOpenFolder.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ComboSaveQuality0)
        Me.Frame2.Controls.Add(Me.txtSaveFileSize0)
        Me.Frame2.Controls.Add(Me.Label16)
        Me.Frame2.Controls.Add(Me.Label17)
        Me.Frame2.Controls.Add(Me.OptFileSize01)
        Me.Frame2.Controls.Add(Me.OptFileSize00)
        Me.Frame2.Controls.Add(Me.OptFileSize02)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(31, 603)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(296, 62)
        Me.Frame2.TabIndex = 41
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "画像圧縮率指定"
        '
        'ComboSaveQuality0
        '
        Me.ComboSaveQuality0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality0.FormattingEnabled = True
        Me.ComboSaveQuality0.Items.AddRange(New Object() {"先頭"})
        Me.ComboSaveQuality0.Location = New System.Drawing.Point(212, 15)
        Me.ComboSaveQuality0.Name = "ComboSaveQuality0"
        Me.ComboSaveQuality0.Size = New System.Drawing.Size(47, 20)
        Me.ComboSaveQuality0.TabIndex = 32
        '
        'txtSaveFileSize0
        '
        Me.txtSaveFileSize0.Location = New System.Drawing.Point(187, 39)
        Me.txtSaveFileSize0.Name = "txtSaveFileSize0"
        Me.txtSaveFileSize0.ShortcutsEnabled = False
        Me.txtSaveFileSize0.Size = New System.Drawing.Size(71, 19)
        Me.txtSaveFileSize0.TabIndex = 24
        Me.txtSaveFileSize0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(262, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 12)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "(MB)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(261, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 12)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "(%)"
        '
        'OptFileSize01
        '
        Me.OptFileSize01.AutoSize = True
        Me.OptFileSize01.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize01.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize01.Location = New System.Drawing.Point(100, 16)
        Me.OptFileSize01.Name = "OptFileSize01"
        Me.OptFileSize01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize01.Size = New System.Drawing.Size(113, 16)
        Me.OptFileSize01.TabIndex = 5
        Me.OptFileSize01.TabStop = True
        Me.OptFileSize01.Text = "保存品質・・・・・・・"
        Me.OptFileSize01.UseVisualStyleBackColor = False
        '
        'OptFileSize00
        '
        Me.OptFileSize00.AutoSize = True
        Me.OptFileSize00.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize00.Checked = True
        Me.OptFileSize00.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize00.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize00.Location = New System.Drawing.Point(16, 16)
        Me.OptFileSize00.Name = "OptFileSize00"
        Me.OptFileSize00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize00.Size = New System.Drawing.Size(78, 16)
        Me.OptFileSize00.TabIndex = 4
        Me.OptFileSize00.TabStop = True
        Me.OptFileSize00.Text = "指定しない"
        Me.OptFileSize00.UseVisualStyleBackColor = False
        '
        'OptFileSize02
        '
        Me.OptFileSize02.AutoSize = True
        Me.OptFileSize02.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize02.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize02.Location = New System.Drawing.Point(100, 40)
        Me.OptFileSize02.Name = "OptFileSize02"
        Me.OptFileSize02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize02.Size = New System.Drawing.Size(89, 16)
        Me.OptFileSize02.TabIndex = 6
        Me.OptFileSize02.TabStop = True
        Me.OptFileSize02.Text = "保存容量・・・"
        Me.OptFileSize02.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 694)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(992, 22)
        Me.StatusStrip1.TabIndex = 42
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(977, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckCopyOrgPics
        '
        Me.CheckCopyOrgPics.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckCopyOrgPics.AutoSize = True
        Me.CheckCopyOrgPics.Checked = True
        Me.CheckCopyOrgPics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCopyOrgPics.Location = New System.Drawing.Point(343, 672)
        Me.CheckCopyOrgPics.Name = "CheckCopyOrgPics"
        Me.CheckCopyOrgPics.Size = New System.Drawing.Size(212, 16)
        Me.CheckCopyOrgPics.TabIndex = 44
        Me.CheckCopyOrgPics.Text = "合成後、使用した元写真はサブフォルダ:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckCopyOrgPics.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(401, 209)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(191, 299)
        Me.ListView1.TabIndex = 45
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'PanelWaitingMessage
        '
        Me.PanelWaitingMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelWaitingMessage.Location = New System.Drawing.Point(805, 624)
        Me.PanelWaitingMessage.Name = "PanelWaitingMessage"
        Me.PanelWaitingMessage.Size = New System.Drawing.Size(247, 55)
        Me.PanelWaitingMessage.TabIndex = 46
        Me.PanelWaitingMessage.Visible = False
        '
        'txtFolderName
        '
        Me.txtFolderName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFolderName.Location = New System.Drawing.Point(555, 669)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(90, 19)
        Me.txtFolderName.TabIndex = 47
        Me.txtFolderName.Text = "合成前写真"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(648, 673)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 12)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "に移動する"
        '
        'frmPanoramaSave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 716)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFolderName)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.CheckCopyOrgPics)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.PanelWaitingMessage)
        Me.Controls.Add(Me.CheckOpenFolder)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnThisFolderSave)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(890, 670)
        Me.Name = "frmPanoramaSave"
        Me.Text = "合成写真の保存"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuTrimPopup.ResumeLayout(False)
        Me.mnuTrimPolygonPopUp.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
