Namespace FreePhotomasterPro.NET
Partial Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakePanorama))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.新規作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.合成写真を保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.本画面を閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPic = New System.Windows.Forms.ToolStripMenuItem
        Me.左90回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.右90回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.回転角入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.並びを左右反転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.写真を削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.範囲設定矩形ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.範囲設定任意系ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.範囲設定解除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.画像トリミングToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.拡大ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.縮小ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全体表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.画質調整ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.アンドウ1つ前に戻るToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.リドウToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.明るさコントラストガンマ補正ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.レベル補正ヒストグラムToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.自動レベル補正ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.自動コントラスト補正ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.黒つぶれ暗部補正ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.開くToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.アンドゥToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.リドゥToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.リセットToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.全選択ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.全解除ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.左90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.右90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.回転角入力ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.並びを左右反転ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.削除ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.任意形範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.範囲枠取り消しToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.画像のトリミングToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.全体表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.明るさコントラストガンマ補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.レベル補正ヒストグラムToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.自動レベル補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.自動コントラスト補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.黒つぶれ暗部補正ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.PicPanorama = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.PicView1 = New System.Windows.Forms.PictureBox
        Me.PanelButton2 = New System.Windows.Forms.Panel
        Me.btnClose2 = New System.Windows.Forms.Button
        Me.btnNext2 = New System.Windows.Forms.Button
        Me.btnRetry = New System.Windows.Forms.Button
        Me.btnPanoramaSave = New System.Windows.Forms.Button
        Me.btnPointClear = New System.Windows.Forms.Button
        Me.btnSetPoint = New System.Windows.Forms.Button
        Me.btnInstruction = New System.Windows.Forms.Button
        Me.GroupBoxPreview = New System.Windows.Forms.GroupBox
        Me.PanoramaPreview = New System.Windows.Forms.PictureBox
        Me.GroupBoxInstruction = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelButton1 = New System.Windows.Forms.Panel
        Me.btnClose1 = New System.Windows.Forms.Button
        Me.btnNext1 = New System.Windows.Forms.Button
        Me.btnNavi = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.PanelThumbNail = New System.Windows.Forms.Panel
        Me.VScroll0 = New System.Windows.Forms.VScrollBar
        Me.HScroll0 = New System.Windows.Forms.HScrollBar
        Me.PicPanel = New System.Windows.Forms.PictureBox
        Me.lblFirst = New System.Windows.Forms.Label
        Me.lblSecond = New System.Windows.Forms.Label
        Me.PanelView1 = New System.Windows.Forms.Panel
        Me.PicCorner1 = New System.Windows.Forms.PictureBox
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.PanelView2 = New System.Windows.Forms.Panel
        Me.PicCorner2 = New System.Windows.Forms.PictureBox
        Me.HScroll2 = New System.Windows.Forms.HScrollBar
        Me.VScroll2 = New System.Windows.Forms.VScrollBar
        Me.PicView2 = New System.Windows.Forms.PictureBox
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTrimPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrim = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrimUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrimPolygonPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuVertex2 = New System.Windows.Forms.ToolStripMenuItem
        Me.選択範囲枠非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripSeparator
        Me.トリミングToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PicPanorama, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButton2.SuspendLayout()
        Me.GroupBoxPreview.SuspendLayout()
        CType(Me.PanoramaPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxInstruction.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButton1.SuspendLayout()
        Me.PanelThumbNail.SuspendLayout()
        CType(Me.PicPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelView1.SuspendLayout()
        CType(Me.PicCorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelView2.SuspendLayout()
        CType(Me.PicCorner2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuTrimPopup.SuspendLayout()
        Me.mnuTrimPolygonPopUp.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuPic, Me.mnuEdit, Me.画質調整ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(1192, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新規作成ToolStripMenuItem, Me.合成写真を保存ToolStripMenuItem, Me.本画面を閉じるToolStripMenuItem})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(66, 20)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        '新規作成ToolStripMenuItem
        '
        Me.新規作成ToolStripMenuItem.Image = CType(resources.GetObject("新規作成ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.新規作成ToolStripMenuItem.Name = "新規作成ToolStripMenuItem"
        Me.新規作成ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.新規作成ToolStripMenuItem.Text = "新規作成(&N)"
        '
        '合成写真を保存ToolStripMenuItem
        '
        Me.合成写真を保存ToolStripMenuItem.Image = CType(resources.GetObject("合成写真を保存ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.合成写真を保存ToolStripMenuItem.Name = "合成写真を保存ToolStripMenuItem"
        Me.合成写真を保存ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.合成写真を保存ToolStripMenuItem.Text = "合成写真を保存(&A)"
        '
        '本画面を閉じるToolStripMenuItem
        '
        Me.本画面を閉じるToolStripMenuItem.Name = "本画面を閉じるToolStripMenuItem"
        Me.本画面を閉じるToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.本画面を閉じるToolStripMenuItem.Text = "本画面を閉じる(&C)"
        '
        'mnuPic
        '
        Me.mnuPic.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.左90回転ToolStripMenuItem, Me.右90回転ToolStripMenuItem, Me.ToolStripMenuItem5, Me.回転角入力ToolStripMenuItem, Me.並びを左右反転ToolStripMenuItem, Me.ToolStripMenuItem1, Me.写真を削除ToolStripMenuItem, Me.範囲設定矩形ToolStripMenuItem, Me.範囲設定任意系ToolStripMenuItem, Me.範囲設定解除ToolStripMenuItem, Me.画像トリミングToolStripMenuItem})
        Me.mnuPic.Name = "mnuPic"
        Me.mnuPic.Size = New System.Drawing.Size(57, 20)
        Me.mnuPic.Text = "画像(&V)"
        '
        '左90回転ToolStripMenuItem
        '
        Me.左90回転ToolStripMenuItem.Image = CType(resources.GetObject("左90回転ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.左90回転ToolStripMenuItem.Name = "左90回転ToolStripMenuItem"
        Me.左90回転ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.左90回転ToolStripMenuItem.Text = "左90°回転(&L)"
        '
        '右90回転ToolStripMenuItem
        '
        Me.右90回転ToolStripMenuItem.Image = CType(resources.GetObject("右90回転ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.右90回転ToolStripMenuItem.Name = "右90回転ToolStripMenuItem"
        Me.右90回転ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.右90回転ToolStripMenuItem.Text = "右90°回転(&R)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(174, 6)
        '
        '回転角入力ToolStripMenuItem
        '
        Me.回転角入力ToolStripMenuItem.Image = CType(resources.GetObject("回転角入力ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.回転角入力ToolStripMenuItem.Name = "回転角入力ToolStripMenuItem"
        Me.回転角入力ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.回転角入力ToolStripMenuItem.Text = "回転角入力(&A)"
        '
        '並びを左右反転ToolStripMenuItem
        '
        Me.並びを左右反転ToolStripMenuItem.Image = CType(resources.GetObject("並びを左右反転ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.並びを左右反転ToolStripMenuItem.Name = "並びを左右反転ToolStripMenuItem"
        Me.並びを左右反転ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.並びを左右反転ToolStripMenuItem.Text = "並びを左右反転(&H)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        '写真を削除ToolStripMenuItem
        '
        Me.写真を削除ToolStripMenuItem.Image = CType(resources.GetObject("写真を削除ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.写真を削除ToolStripMenuItem.Name = "写真を削除ToolStripMenuItem"
        Me.写真を削除ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.写真を削除ToolStripMenuItem.Text = "写真を削除(&D)"
        '
        '範囲設定矩形ToolStripMenuItem
        '
        Me.範囲設定矩形ToolStripMenuItem.Image = CType(resources.GetObject("範囲設定矩形ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.範囲設定矩形ToolStripMenuItem.Name = "範囲設定矩形ToolStripMenuItem"
        Me.範囲設定矩形ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.範囲設定矩形ToolStripMenuItem.Text = "範囲設定(矩形)(&S)"
        '
        '範囲設定任意系ToolStripMenuItem
        '
        Me.範囲設定任意系ToolStripMenuItem.Image = CType(resources.GetObject("範囲設定任意系ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.範囲設定任意系ToolStripMenuItem.Name = "範囲設定任意系ToolStripMenuItem"
        Me.範囲設定任意系ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.範囲設定任意系ToolStripMenuItem.Text = "範囲設定(任意系)(&P)"
        '
        '範囲設定解除ToolStripMenuItem
        '
        Me.範囲設定解除ToolStripMenuItem.Image = CType(resources.GetObject("範囲設定解除ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.範囲設定解除ToolStripMenuItem.Name = "範囲設定解除ToolStripMenuItem"
        Me.範囲設定解除ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.範囲設定解除ToolStripMenuItem.Text = "範囲設定解除(&C)"
        '
        '画像トリミングToolStripMenuItem
        '
        Me.画像トリミングToolStripMenuItem.Image = CType(resources.GetObject("画像トリミングToolStripMenuItem.Image"), System.Drawing.Image)
        Me.画像トリミングToolStripMenuItem.Name = "画像トリミングToolStripMenuItem"
        Me.画像トリミングToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.画像トリミングToolStripMenuItem.Text = "トリミング(&T)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.拡大ToolStripMenuItem, Me.縮小ToolStripMenuItem, Me.全体表示ToolStripMenuItem})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdit.Text = "表示(&S)"
        '
        '拡大ToolStripMenuItem
        '
        Me.拡大ToolStripMenuItem.Image = CType(resources.GetObject("拡大ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.拡大ToolStripMenuItem.Name = "拡大ToolStripMenuItem"
        Me.拡大ToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.拡大ToolStripMenuItem.Text = "拡大(&L)"
        '
        '縮小ToolStripMenuItem
        '
        Me.縮小ToolStripMenuItem.Image = CType(resources.GetObject("縮小ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.縮小ToolStripMenuItem.Name = "縮小ToolStripMenuItem"
        Me.縮小ToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.縮小ToolStripMenuItem.Text = "縮小(&S)"
        '
        '全体表示ToolStripMenuItem
        '
        Me.全体表示ToolStripMenuItem.Image = CType(resources.GetObject("全体表示ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.全体表示ToolStripMenuItem.Name = "全体表示ToolStripMenuItem"
        Me.全体表示ToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.全体表示ToolStripMenuItem.Text = "全体表示(&A)"
        '
        '画質調整ToolStripMenuItem
        '
        Me.画質調整ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドウ1つ前に戻るToolStripMenuItem, Me.リドウToolStripMenuItem, Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem, Me.ToolStripMenuItem2, Me.明るさコントラストガンマ補正ToolStripMenuItem, Me.ToolStripMenuItem3, Me.レベル補正ヒストグラムToolStripMenuItem, Me.自動レベル補正ToolStripMenuItem, Me.自動コントラスト補正ToolStripMenuItem, Me.黒つぶれ暗部補正ToolStripMenuItem})
        Me.画質調整ToolStripMenuItem.Name = "画質調整ToolStripMenuItem"
        Me.画質調整ToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.画質調整ToolStripMenuItem.Text = "画質調整(&A)"
        '
        'アンドウ1つ前に戻るToolStripMenuItem
        '
        Me.アンドウ1つ前に戻るToolStripMenuItem.Image = CType(resources.GetObject("アンドウ1つ前に戻るToolStripMenuItem.Image"), System.Drawing.Image)
        Me.アンドウ1つ前に戻るToolStripMenuItem.Name = "アンドウ1つ前に戻るToolStripMenuItem"
        Me.アンドウ1つ前に戻るToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.アンドウ1つ前に戻るToolStripMenuItem.Text = "アンドウ(1つ前に戻る)(&U)"
        '
        'リドウToolStripMenuItem
        '
        Me.リドウToolStripMenuItem.Image = CType(resources.GetObject("リドウToolStripMenuItem.Image"), System.Drawing.Image)
        Me.リドウToolStripMenuItem.Name = "リドウToolStripMenuItem"
        Me.リドウToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.リドウToolStripMenuItem.Text = "リドゥ(&R)"
        '
        '現在の画像を画質調整前に戻すリセットToolStripMenuItem
        '
        Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem.Image = CType(resources.GetObject("現在の画像を画質調整前に戻すリセットToolStripMenuItem.Image"), System.Drawing.Image)
        Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem.Name = "現在の画像を画質調整前に戻すリセットToolStripMenuItem"
        Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.現在の画像を画質調整前に戻すリセットToolStripMenuItem.Text = "現在の画像を画質調整前に戻す(リセット)(&S)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(280, 6)
        '
        '明るさコントラストガンマ補正ToolStripMenuItem
        '
        Me.明るさコントラストガンマ補正ToolStripMenuItem.Image = CType(resources.GetObject("明るさコントラストガンマ補正ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.明るさコントラストガンマ補正ToolStripMenuItem.Name = "明るさコントラストガンマ補正ToolStripMenuItem"
        Me.明るさコントラストガンマ補正ToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.明るさコントラストガンマ補正ToolStripMenuItem.Text = "明るさ/コントラスト/ガンマ補正(&B)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(280, 6)
        '
        'レベル補正ヒストグラムToolStripMenuItem
        '
        Me.レベル補正ヒストグラムToolStripMenuItem.Image = CType(resources.GetObject("レベル補正ヒストグラムToolStripMenuItem.Image"), System.Drawing.Image)
        Me.レベル補正ヒストグラムToolStripMenuItem.Name = "レベル補正ヒストグラムToolStripMenuItem"
        Me.レベル補正ヒストグラムToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.レベル補正ヒストグラムToolStripMenuItem.Text = "レベル補正(ヒストグラム)(&L)"
        '
        '自動レベル補正ToolStripMenuItem
        '
        Me.自動レベル補正ToolStripMenuItem.Image = CType(resources.GetObject("自動レベル補正ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.自動レベル補正ToolStripMenuItem.Name = "自動レベル補正ToolStripMenuItem"
        Me.自動レベル補正ToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.自動レベル補正ToolStripMenuItem.Text = "自動レベル補正(&P)"
        '
        '自動コントラスト補正ToolStripMenuItem
        '
        Me.自動コントラスト補正ToolStripMenuItem.Image = CType(resources.GetObject("自動コントラスト補正ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.自動コントラスト補正ToolStripMenuItem.Name = "自動コントラスト補正ToolStripMenuItem"
        Me.自動コントラスト補正ToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.自動コントラスト補正ToolStripMenuItem.Text = "自動コントラスト補正(&Q)"
        '
        '黒つぶれ暗部補正ToolStripMenuItem
        '
        Me.黒つぶれ暗部補正ToolStripMenuItem.Image = CType(resources.GetObject("黒つぶれ暗部補正ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.黒つぶれ暗部補正ToolStripMenuItem.Name = "黒つぶれ暗部補正ToolStripMenuItem"
        Me.黒つぶれ暗部補正ToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.黒つぶれ暗部補正ToolStripMenuItem.Text = "黒つぶれ(暗部)補正(&D)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開くToolStripButton1, Me.ToolStripSeparator1, Me.アンドゥToolStripButton1, Me.リドゥToolStripButton1, Me.リセットToolStripButton1, Me.ToolStripSeparator2, Me.全選択ToolStripButton1, Me.全解除ToolStripButton1, Me.ToolStripSeparator3, Me.左90度ToolStripButton1, Me.右90度ToolStripButton1, Me.回転角入力ToolStripButton1, Me.ToolStripSeparator8, Me.並びを左右反転ToolStripButton1, Me.ToolStripSeparator4, Me.削除ToolStripButton1, Me.ToolStripSeparator5, Me.範囲設定ToolStripButton1, Me.任意形範囲設定ToolStripButton1, Me.範囲枠取り消しToolStripButton1, Me.画像のトリミングToolStripButton1, Me.ToolStripSeparator6, Me.拡大ToolStripButton1, Me.縮小ToolStripButton1, Me.全体表示ToolStripButton1, Me.ToolStripSeparator7, Me.明るさコントラストガンマ補正ToolStripButton1, Me.レベル補正ヒストグラムToolStripButton1, Me.自動レベル補正ToolStripButton1, Me.自動コントラスト補正ToolStripButton1, Me.黒つぶれ暗部補正ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1192, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        '開くToolStripButton1
        '
        Me.開くToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.開くToolStripButton1.Image = CType(resources.GetObject("開くToolStripButton1.Image"), System.Drawing.Image)
        Me.開くToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.開くToolStripButton1.Name = "開くToolStripButton1"
        Me.開くToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.開くToolStripButton1.Text = "開く"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '全選択ToolStripButton1
        '
        Me.全選択ToolStripButton1.Image = CType(resources.GetObject("全選択ToolStripButton1.Image"), System.Drawing.Image)
        Me.全選択ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.全選択ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全選択ToolStripButton1.Name = "全選択ToolStripButton1"
        Me.全選択ToolStripButton1.Size = New System.Drawing.Size(61, 22)
        Me.全選択ToolStripButton1.Text = "全選択"
        Me.全選択ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '全解除ToolStripButton1
        '
        Me.全解除ToolStripButton1.Image = CType(resources.GetObject("全解除ToolStripButton1.Image"), System.Drawing.Image)
        Me.全解除ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.全解除ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全解除ToolStripButton1.Name = "全解除ToolStripButton1"
        Me.全解除ToolStripButton1.Size = New System.Drawing.Size(61, 22)
        Me.全解除ToolStripButton1.Text = "全解除"
        Me.全解除ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        '並びを左右反転ToolStripButton1
        '
        Me.並びを左右反転ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.並びを左右反転ToolStripButton1.Image = CType(resources.GetObject("並びを左右反転ToolStripButton1.Image"), System.Drawing.Image)
        Me.並びを左右反転ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.並びを左右反転ToolStripButton1.Name = "並びを左右反転ToolStripButton1"
        Me.並びを左右反転ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.並びを左右反転ToolStripButton1.Text = "並びを左右反転"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        '削除ToolStripButton1
        '
        Me.削除ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.削除ToolStripButton1.Image = CType(resources.GetObject("削除ToolStripButton1.Image"), System.Drawing.Image)
        Me.削除ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.削除ToolStripButton1.Name = "削除ToolStripButton1"
        Me.削除ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.削除ToolStripButton1.Text = "削除"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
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
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 694)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1192, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(63, 17)
        Me.ToolStripStatusLabel1.Text = " 操作説明："
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(1114, 17)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PicPanorama
        '
        Me.PicPanorama.Image = CType(resources.GetObject("PicPanorama.Image"), System.Drawing.Image)
        Me.PicPanorama.Location = New System.Drawing.Point(947, 79)
        Me.PicPanorama.Name = "PicPanorama"
        Me.PicPanorama.Size = New System.Drawing.Size(173, 65)
        Me.PicPanorama.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicPanorama.TabIndex = 4
        Me.PicPanorama.TabStop = False
        Me.PicPanorama.Visible = False
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(12, 66)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(600, 54)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "■下記写真を、写真上の照合点2点を指示する方法にて、左から順番に合成してゆきます。自動合成ソフトと異なり、画像を歪めないため、画質劣化が殆どないのが特長です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "■１度に合成可能な写真は、　　　　　      " & _
            "です。それ以上合成する場合は、合成写真を保存したうえで追加合成して下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "■合成する対象写真↓　(サムネイル欄からド" & _
            "ロップにて追加可能)"
        '
        'PicView1
        '
        Me.PicView1.Location = New System.Drawing.Point(25, 3)
        Me.PicView1.Name = "PicView1"
        Me.PicView1.Size = New System.Drawing.Size(131, 172)
        Me.PicView1.TabIndex = 7
        Me.PicView1.TabStop = False
        '
        'PanelButton2
        '
        Me.PanelButton2.Controls.Add(Me.btnClose2)
        Me.PanelButton2.Controls.Add(Me.btnNext2)
        Me.PanelButton2.Controls.Add(Me.btnRetry)
        Me.PanelButton2.Controls.Add(Me.btnPanoramaSave)
        Me.PanelButton2.Controls.Add(Me.btnPointClear)
        Me.PanelButton2.Controls.Add(Me.btnSetPoint)
        Me.PanelButton2.Location = New System.Drawing.Point(906, 310)
        Me.PanelButton2.Name = "PanelButton2"
        Me.PanelButton2.Size = New System.Drawing.Size(90, 259)
        Me.PanelButton2.TabIndex = 9
        Me.PanelButton2.Visible = False
        '
        'btnClose2
        '
        Me.btnClose2.BackColor = System.Drawing.Color.White
        Me.btnClose2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose2.Location = New System.Drawing.Point(0, 220)
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Size = New System.Drawing.Size(90, 35)
        Me.btnClose2.TabIndex = 5
        Me.btnClose2.Text = "   閉じる"
        Me.btnClose2.UseVisualStyleBackColor = False
        '
        'btnNext2
        '
        Me.btnNext2.BackColor = System.Drawing.Color.White
        Me.btnNext2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNext2.Location = New System.Drawing.Point(0, 175)
        Me.btnNext2.Name = "btnNext2"
        Me.btnNext2.Size = New System.Drawing.Size(90, 35)
        Me.btnNext2.TabIndex = 4
        Me.btnNext2.Text = "次へ"
        Me.btnNext2.UseVisualStyleBackColor = False
        '
        'btnRetry
        '
        Me.btnRetry.BackColor = System.Drawing.Color.White
        Me.btnRetry.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRetry.Location = New System.Drawing.Point(0, 130)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(90, 35)
        Me.btnRetry.TabIndex = 3
        Me.btnRetry.Text = "戻る"
        Me.btnRetry.UseVisualStyleBackColor = False
        '
        'btnPanoramaSave
        '
        Me.btnPanoramaSave.BackColor = System.Drawing.Color.FromArgb(ThumbNailHeightConst2, 255, ThumbNailHeightConst2)
        Me.btnPanoramaSave.Image = CType(resources.GetObject("btnPanoramaSave.Image"), System.Drawing.Image)
        Me.btnPanoramaSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPanoramaSave.Location = New System.Drawing.Point(0, 85)
        Me.btnPanoramaSave.Name = "btnPanoramaSave"
        Me.btnPanoramaSave.Size = New System.Drawing.Size(90, 35)
        Me.btnPanoramaSave.TabIndex = 2
        Me.btnPanoramaSave.Text = "   合成写真" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   保存"
        Me.btnPanoramaSave.UseVisualStyleBackColor = False
        '
        'btnPointClear
        '
        Me.btnPointClear.BackColor = System.Drawing.Color.White
        Me.btnPointClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPointClear.Location = New System.Drawing.Point(0, 41)
        Me.btnPointClear.Name = "btnPointClear"
        Me.btnPointClear.Size = New System.Drawing.Size(90, 30)
        Me.btnPointClear.TabIndex = 1
        Me.btnPointClear.Text = "接合点クリア"
        Me.btnPointClear.UseVisualStyleBackColor = False
        '
        'btnSetPoint
        '
        Me.btnSetPoint.BackColor = System.Drawing.Color.White
        Me.btnSetPoint.Image = CType(resources.GetObject("btnSetPoint.Image"), System.Drawing.Image)
        Me.btnSetPoint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetPoint.Location = New System.Drawing.Point(0, 0)
        Me.btnSetPoint.Name = "btnSetPoint"
        Me.btnSetPoint.Size = New System.Drawing.Size(90, 35)
        Me.btnSetPoint.TabIndex = 0
        Me.btnSetPoint.Text = "   接合点を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   2点指示"
        Me.btnSetPoint.UseVisualStyleBackColor = False
        '
        'btnInstruction
        '
        Me.btnInstruction.BackColor = System.Drawing.Color.White
        Me.btnInstruction.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInstruction.Location = New System.Drawing.Point(906, 242)
        Me.btnInstruction.Name = "btnInstruction"
        Me.btnInstruction.Size = New System.Drawing.Size(90, 35)
        Me.btnInstruction.TabIndex = 10
        Me.btnInstruction.Text = "    操作説明"
        Me.btnInstruction.UseVisualStyleBackColor = False
        Me.btnInstruction.Visible = False
        '
        'GroupBoxPreview
        '
        Me.GroupBoxPreview.Controls.Add(Me.PanoramaPreview)
        Me.GroupBoxPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxPreview.Location = New System.Drawing.Point(319, 132)
        Me.GroupBoxPreview.Name = "GroupBoxPreview"
        Me.GroupBoxPreview.Size = New System.Drawing.Size(293, 168)
        Me.GroupBoxPreview.TabIndex = 11
        Me.GroupBoxPreview.TabStop = False
        Me.GroupBoxPreview.Text = "合成写真プレビュー"
        Me.GroupBoxPreview.Visible = False
        '
        'PanoramaPreview
        '
        Me.PanoramaPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanoramaPreview.Location = New System.Drawing.Point(3, 15)
        Me.PanoramaPreview.Name = "PanoramaPreview"
        Me.PanoramaPreview.Size = New System.Drawing.Size(287, 150)
        Me.PanoramaPreview.TabIndex = 7
        Me.PanoramaPreview.TabStop = False
        '
        'GroupBoxInstruction
        '
        Me.GroupBoxInstruction.Controls.Add(Me.PictureBox1)
        Me.GroupBoxInstruction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxInstruction.Location = New System.Drawing.Point(619, 130)
        Me.GroupBoxInstruction.Name = "GroupBoxInstruction"
        Me.GroupBoxInstruction.Size = New System.Drawing.Size(268, 142)
        Me.GroupBoxInstruction.TabIndex = 12
        Me.GroupBoxInstruction.TabStop = False
        Me.GroupBoxInstruction.Text = "「2点指示」ボタンを押して接合点を指示"
        Me.GroupBoxInstruction.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(244, 112)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'PanelButton1
        '
        Me.PanelButton1.Controls.Add(Me.btnClose1)
        Me.PanelButton1.Controls.Add(Me.btnNext1)
        Me.PanelButton1.Controls.Add(Me.btnNavi)
        Me.PanelButton1.Controls.Add(Me.btnClear)
        Me.PanelButton1.Location = New System.Drawing.Point(1030, 310)
        Me.PanelButton1.Name = "PanelButton1"
        Me.PanelButton1.Size = New System.Drawing.Size(90, 259)
        Me.PanelButton1.TabIndex = 13
        Me.PanelButton1.Visible = False
        '
        'btnClose1
        '
        Me.btnClose1.BackColor = System.Drawing.Color.White
        Me.btnClose1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose1.Location = New System.Drawing.Point(0, 220)
        Me.btnClose1.Name = "btnClose1"
        Me.btnClose1.Size = New System.Drawing.Size(90, 35)
        Me.btnClose1.TabIndex = 5
        Me.btnClose1.Text = "   閉じる"
        Me.btnClose1.UseVisualStyleBackColor = False
        '
        'btnNext1
        '
        Me.btnNext1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNext1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNext1.Location = New System.Drawing.Point(0, 175)
        Me.btnNext1.Name = "btnNext1"
        Me.btnNext1.Size = New System.Drawing.Size(90, 35)
        Me.btnNext1.TabIndex = 4
        Me.btnNext1.Text = "次へ"
        Me.btnNext1.UseVisualStyleBackColor = False
        '
        'btnNavi
        '
        Me.btnNavi.BackColor = System.Drawing.Color.White
        Me.btnNavi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNavi.Image = CType(resources.GetObject("btnNavi.Image"), System.Drawing.Image)
        Me.btnNavi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNavi.Location = New System.Drawing.Point(0, 43)
        Me.btnNavi.Name = "btnNavi"
        Me.btnNavi.Size = New System.Drawing.Size(90, 28)
        Me.btnNavi.TabIndex = 121
        Me.btnNavi.Text = "使い方ナビ"
        Me.btnNavi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNavi.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClear.Location = New System.Drawing.Point(0, 0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(90, 35)
        Me.btnClear.TabIndex = 0
        Me.btnClear.Text = "全クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'PanelThumbNail
        '
        Me.PanelThumbNail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelThumbNail.Controls.Add(Me.VScroll0)
        Me.PanelThumbNail.Controls.Add(Me.HScroll0)
        Me.PanelThumbNail.Controls.Add(Me.PicPanel)
        Me.PanelThumbNail.Location = New System.Drawing.Point(24, 145)
        Me.PanelThumbNail.Name = "PanelThumbNail"
        Me.PanelThumbNail.Size = New System.Drawing.Size(301, 153)
        Me.PanelThumbNail.TabIndex = 15
        Me.PanelThumbNail.Visible = False
        '
        'VScroll0
        '
        Me.VScroll0.Location = New System.Drawing.Point(278, 4)
        Me.VScroll0.Name = "VScroll0"
        Me.VScroll0.Size = New System.Drawing.Size(19, 137)
        Me.VScroll0.TabIndex = 16
        Me.VScroll0.Visible = False
        '
        'HScroll0
        '
        Me.HScroll0.LargeChange = 100
        Me.HScroll0.Location = New System.Drawing.Point(0, 130)
        Me.HScroll0.Name = "HScroll0"
        Me.HScroll0.Size = New System.Drawing.Size(267, 19)
        Me.HScroll0.TabIndex = 15
        Me.HScroll0.Visible = False
        '
        'PicPanel
        '
        Me.PicPanel.Location = New System.Drawing.Point(47, 14)
        Me.PicPanel.Name = "PicPanel"
        Me.PicPanel.Size = New System.Drawing.Size(202, 120)
        Me.PicPanel.TabIndex = 7
        Me.PicPanel.TabStop = False
        '
        'lblFirst
        '
        Me.lblFirst.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFirst.Location = New System.Drawing.Point(940, 179)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(65, 17)
        Me.lblFirst.TabIndex = 16
        Me.lblFirst.Text = "Label1"
        Me.lblFirst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSecond
        '
        Me.lblSecond.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSecond.Location = New System.Drawing.Point(1028, 179)
        Me.lblSecond.Name = "lblSecond"
        Me.lblSecond.Size = New System.Drawing.Size(65, 17)
        Me.lblSecond.TabIndex = 17
        Me.lblSecond.Text = "Label1"
        Me.lblSecond.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelView1
        '
        Me.PanelView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelView1.Controls.Add(Me.PicCorner1)
        Me.PanelView1.Controls.Add(Me.HScroll1)
        Me.PanelView1.Controls.Add(Me.VScroll1)
        Me.PanelView1.Controls.Add(Me.PicView1)
        Me.PanelView1.Location = New System.Drawing.Point(117, 333)
        Me.PanelView1.Name = "PanelView1"
        Me.PanelView1.Size = New System.Drawing.Size(208, 213)
        Me.PanelView1.TabIndex = 18
        '
        'PicCorner1
        '
        Me.PicCorner1.Location = New System.Drawing.Point(162, 145)
        Me.PicCorner1.Name = "PicCorner1"
        Me.PicCorner1.Size = New System.Drawing.Size(35, 25)
        Me.PicCorner1.TabIndex = 19
        Me.PicCorner1.TabStop = False
        '
        'HScroll1
        '
        Me.HScroll1.LargeChange = 500
        Me.HScroll1.Location = New System.Drawing.Point(0, 187)
        Me.HScroll1.Maximum = 1000
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(204, 19)
        Me.HScroll1.TabIndex = 18
        Me.HScroll1.Visible = False
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 500
        Me.VScroll1.Location = New System.Drawing.Point(185, 3)
        Me.VScroll1.Maximum = 1000
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(19, 137)
        Me.VScroll1.TabIndex = 17
        Me.VScroll1.Visible = False
        '
        'PanelView2
        '
        Me.PanelView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelView2.Controls.Add(Me.PicCorner2)
        Me.PanelView2.Controls.Add(Me.HScroll2)
        Me.PanelView2.Controls.Add(Me.VScroll2)
        Me.PanelView2.Controls.Add(Me.PicView2)
        Me.PanelView2.Location = New System.Drawing.Point(464, 328)
        Me.PanelView2.Name = "PanelView2"
        Me.PanelView2.Size = New System.Drawing.Size(208, 213)
        Me.PanelView2.TabIndex = 19
        '
        'PicCorner2
        '
        Me.PicCorner2.Location = New System.Drawing.Point(162, 155)
        Me.PicCorner2.Name = "PicCorner2"
        Me.PicCorner2.Size = New System.Drawing.Size(35, 25)
        Me.PicCorner2.TabIndex = 19
        Me.PicCorner2.TabStop = False
        '
        'HScroll2
        '
        Me.HScroll2.LargeChange = 500
        Me.HScroll2.Location = New System.Drawing.Point(0, 190)
        Me.HScroll2.Maximum = 1000
        Me.HScroll2.Name = "HScroll2"
        Me.HScroll2.Size = New System.Drawing.Size(204, 19)
        Me.HScroll2.TabIndex = 18
        Me.HScroll2.Visible = False
        '
        'VScroll2
        '
        Me.VScroll2.LargeChange = 500
        Me.VScroll2.Location = New System.Drawing.Point(185, 3)
        Me.VScroll2.Maximum = 1000
        Me.VScroll2.Name = "VScroll2"
        Me.VScroll2.Size = New System.Drawing.Size(19, 137)
        Me.VScroll2.TabIndex = 17
        Me.VScroll2.Visible = False
        '
        'PicView2
        '
        Me.PicView2.Location = New System.Drawing.Point(25, 3)
        Me.PicView2.Name = "PicView2"
        Me.PicView2.Size = New System.Drawing.Size(131, 172)
        Me.PicView2.TabIndex = 7
        Me.PicView2.TabStop = False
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
        'Timer1
        '
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(151, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 12)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "最大6枚まで"
        '
        'frmMakePanorama
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1192, 716)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelView2)
        Me.Controls.Add(Me.PanelView1)
        Me.Controls.Add(Me.lblSecond)
        Me.Controls.Add(Me.lblFirst)
        Me.Controls.Add(Me.PanelThumbNail)
        Me.Controls.Add(Me.PanelButton1)
        Me.Controls.Add(Me.GroupBoxInstruction)
        Me.Controls.Add(Me.GroupBoxPreview)
        Me.Controls.Add(Me.btnInstruction)
        Me.Controls.Add(Me.PanelButton2)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.PicPanorama)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1024, 750)
        Me.Name = "frmMakePanorama"
        Me.Text = "パノラマ写真の作成(2点指示法)"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PicPanorama, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButton2.ResumeLayout(False)
        Me.GroupBoxPreview.ResumeLayout(False)
        CType(Me.PanoramaPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxInstruction.ResumeLayout(False)
        Me.GroupBoxInstruction.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButton1.ResumeLayout(False)
        Me.PanelThumbNail.ResumeLayout(False)
        CType(Me.PicPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelView1.ResumeLayout(False)
        CType(Me.PicCorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelView2.ResumeLayout(False)
        CType(Me.PicCorner2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuTrimPopup.ResumeLayout(False)
        Me.mnuTrimPolygonPopUp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
