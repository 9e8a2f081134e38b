Imports System.ComponentModel
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlbumThumbnail))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuPicture = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPictureEdit0 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPictureEdit4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureEdit5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureEdit6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureEdit7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPictureEdit9 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureEdit10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPictureView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureChange0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureChange1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureChange2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPictureChange4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureChange5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPictureAttribute0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureAttribute1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureAttribute2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureAttribute3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlbumResizeShortCut2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureAttribute4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTurnPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPagePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPageInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageInsertForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageInsertBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlbumPageEdit0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlbumPageEdit1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlbumPageEdit2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLayoutChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectedLayoutChange0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectedLayoutChange1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectedLayoutChange3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectedLayoutChange4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAlbumDisplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPageMove4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageCopy2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPagePasteForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPagePasteBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEditInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEditInsertForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageEditInsertBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSinglePageEditDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSinglePageForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSinglePageBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ページ削除ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ページ前方挿入ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ページ追加ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ページ追加最終ページ情報複写ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.改ページToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ページ入れ替えToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.検索と置換ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.Combo1 = New System.Windows.Forms.ToolStripComboBox
        Me.一列表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.三列表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.五列表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.列幅縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.列幅拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.アルバム写真のリサイズToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSubAlbum20 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageMove3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageCut3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPagePaste3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteForward3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPasteBackward3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearchAndReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSubAlbum21 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSubAlbum22 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSubAlbum23 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSubAlbum25 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSubAlbum26 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSubAlbum27 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureViewChange0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureViewChange1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureViewChange2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureViewChange3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPictureViewChange4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPicMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPicMoveForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPicMoveBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAlbumResize = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu1ColShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu3ColShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu5ColShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageShow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuThumbNailBigger = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuThumbNailSmaller = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuColWidthBigger = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuColWidthSmaller = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.btnClose = New System.Windows.Forms.Button
        Me.mnuMultiPageSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPageMove5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageCut4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPageDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMultiPageForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPageBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPicSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMultiPicCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPicCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMultiPicForward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPicBackward = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiPicDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAlbumResizeShortCut1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelBuffer = New System.Windows.Forms.Panel
        Me.TabControl2 = New System.Windows.Forms.CustomTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.picThumbNailDetail = New System.Windows.Forms.PictureBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.mnuPicture.SuspendLayout()
        Me.mnuPageEdit.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.mnuMultiPageSelect.SuspendLayout()
        Me.mnuMultiPicSelect.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picThumbNailDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 564)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(972, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 16)
        Me.ProgressBar1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(70, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(887, 17)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.Text = "ページや写真の移動は、移動元(複数可)を選択後、移動先にてドロップして下さい。タブ上にドロ" & _
            "ップすることでグループ間移動も可能です。"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuPicture
        '
        Me.mnuPicture.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.mnuPicture.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureEdit0, Me.ToolStripMenuItem33, Me.mnuPictureEdit4, Me.mnuPictureCopy, Me.mnuPictureEdit5, Me.mnuPictureEdit6, Me.mnuPictureEdit7, Me.ToolStripMenuItem35, Me.mnuPictureEdit9, Me.mnuPictureEdit10, Me.ToolStripMenuItem36, Me.mnuPictureView, Me.ToolStripMenuItem38, Me.mnuPictureAttribute0, Me.mnuPictureAttribute1, Me.mnuPictureAttribute2, Me.mnuPictureAttribute3, Me.mnuAlbumResizeShortCut2, Me.mnuPictureAttribute4, Me.ToolStripMenuItem39, Me.mnuTurnPage, Me.mnuPageMove, Me.mnuPageCut, Me.mnuPageCopy, Me.mnuPagePaste, Me.ToolStripSeparator23, Me.mnuPageInsert, Me.mnuAlbumPageEdit0, Me.mnuAlbumPageEdit1, Me.mnuAlbumPageEdit2, Me.ToolStripMenuItem40, Me.mnuLayoutChange, Me.ToolStripMenuItem41, Me.mnuAlbumDisplay})
        Me.mnuPicture.Name = "mnuPicture"
        Me.mnuPicture.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuPicture.Size = New System.Drawing.Size(245, 624)
        Me.mnuPicture.Text = "写真情報部"
        '
        'mnuPictureEdit0
        '
        Me.mnuPictureEdit0.Image = CType(resources.GetObject("mnuPictureEdit0.Image"), System.Drawing.Image)
        Me.mnuPictureEdit0.Name = "mnuPictureEdit0"
        Me.mnuPictureEdit0.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit0.Text = "写真情報(コメント等)入力/編集(E)"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(241, 6)
        '
        'mnuPictureEdit4
        '
        Me.mnuPictureEdit4.Image = CType(resources.GetObject("mnuPictureEdit4.Image"), System.Drawing.Image)
        Me.mnuPictureEdit4.Name = "mnuPictureEdit4"
        Me.mnuPictureEdit4.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit4.Text = "写真切り取り(&T)"
        '
        'mnuPictureCopy
        '
        Me.mnuPictureCopy.Image = CType(resources.GetObject("mnuPictureCopy.Image"), System.Drawing.Image)
        Me.mnuPictureCopy.Name = "mnuPictureCopy"
        Me.mnuPictureCopy.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureCopy.Text = "写真のコピー(&C)"
        '
        'mnuPictureEdit5
        '
        Me.mnuPictureEdit5.Image = CType(resources.GetObject("mnuPictureEdit5.Image"), System.Drawing.Image)
        Me.mnuPictureEdit5.Name = "mnuPictureEdit5"
        Me.mnuPictureEdit5.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit5.Text = "写真貼り付け(&P)"
        '
        'mnuPictureEdit6
        '
        Me.mnuPictureEdit6.Name = "mnuPictureEdit6"
        Me.mnuPictureEdit6.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit6.Text = "クリップボードから画像貼り付け(&V)"
        '
        'mnuPictureEdit7
        '
        Me.mnuPictureEdit7.Name = "mnuPictureEdit7"
        Me.mnuPictureEdit7.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit7.Text = "前頁のページ情報貼り付け(S)"
        '
        'ToolStripMenuItem35
        '
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.Size = New System.Drawing.Size(241, 6)
        '
        'mnuPictureEdit9
        '
        Me.mnuPictureEdit9.Name = "mnuPictureEdit9"
        Me.mnuPictureEdit9.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit9.Text = "前に移動(&F)"
        '
        'mnuPictureEdit10
        '
        Me.mnuPictureEdit10.Name = "mnuPictureEdit10"
        Me.mnuPictureEdit10.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureEdit10.Text = "後に移動(&B)"
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Size = New System.Drawing.Size(241, 6)
        '
        'mnuPictureView
        '
        Me.mnuPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureChange0, Me.mnuPictureChange1, Me.mnuPictureChange2, Me.ToolStripMenuItem37, Me.mnuPictureChange4, Me.mnuPictureChange5})
        Me.mnuPictureView.Name = "mnuPictureView"
        Me.mnuPictureView.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureView.Text = "写真の回転・反転(&I)"
        '
        'mnuPictureChange0
        '
        Me.mnuPictureChange0.Image = CType(resources.GetObject("mnuPictureChange0.Image"), System.Drawing.Image)
        Me.mnuPictureChange0.Name = "mnuPictureChange0"
        Me.mnuPictureChange0.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureChange0.Text = "左90°回転(&L)"
        '
        'mnuPictureChange1
        '
        Me.mnuPictureChange1.Image = CType(resources.GetObject("mnuPictureChange1.Image"), System.Drawing.Image)
        Me.mnuPictureChange1.Name = "mnuPictureChange1"
        Me.mnuPictureChange1.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureChange1.Text = "右90°回転(&R)"
        '
        'mnuPictureChange2
        '
        Me.mnuPictureChange2.Name = "mnuPictureChange2"
        Me.mnuPictureChange2.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureChange2.Text = "180°回転(&I)"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(143, 6)
        '
        'mnuPictureChange4
        '
        Me.mnuPictureChange4.Image = CType(resources.GetObject("mnuPictureChange4.Image"), System.Drawing.Image)
        Me.mnuPictureChange4.Name = "mnuPictureChange4"
        Me.mnuPictureChange4.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureChange4.Text = "左右反転(&H)"
        '
        'mnuPictureChange5
        '
        Me.mnuPictureChange5.Image = CType(resources.GetObject("mnuPictureChange5.Image"), System.Drawing.Image)
        Me.mnuPictureChange5.Name = "mnuPictureChange5"
        Me.mnuPictureChange5.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureChange5.Text = "上下反転(&V)"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.ToolStripMenuItem38.Size = New System.Drawing.Size(241, 6)
        '
        'mnuPictureAttribute0
        '
        Me.mnuPictureAttribute0.Name = "mnuPictureAttribute0"
        Me.mnuPictureAttribute0.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureAttribute0.Text = "空白欄を挿入(&N)"
        '
        'mnuPictureAttribute1
        '
        Me.mnuPictureAttribute1.Image = CType(resources.GetObject("mnuPictureAttribute1.Image"), System.Drawing.Image)
        Me.mnuPictureAttribute1.Name = "mnuPictureAttribute1"
        Me.mnuPictureAttribute1.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureAttribute1.Text = "写真/空白欄の削除(&D)"
        '
        'mnuPictureAttribute2
        '
        Me.mnuPictureAttribute2.Name = "mnuPictureAttribute2"
        Me.mnuPictureAttribute2.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureAttribute2.Text = "写真欄の形状(縦横比)変更(&K)"
        '
        'mnuPictureAttribute3
        '
        Me.mnuPictureAttribute3.Image = CType(resources.GetObject("mnuPictureAttribute3.Image"), System.Drawing.Image)
        Me.mnuPictureAttribute3.Name = "mnuPictureAttribute3"
        Me.mnuPictureAttribute3.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureAttribute3.Text = "撮影日等の挿入/削除(&J)"
        '
        'mnuAlbumResizeShortCut2
        '
        Me.mnuAlbumResizeShortCut2.Image = CType(resources.GetObject("mnuAlbumResizeShortCut2.Image"), System.Drawing.Image)
        Me.mnuAlbumResizeShortCut2.Name = "mnuAlbumResizeShortCut2"
        Me.mnuAlbumResizeShortCut2.Size = New System.Drawing.Size(244, 22)
        Me.mnuAlbumResizeShortCut2.Text = "アルバム写真のリサイズ(&Z)"
        '
        'mnuPictureAttribute4
        '
        Me.mnuPictureAttribute4.Image = CType(resources.GetObject("mnuPictureAttribute4.Image"), System.Drawing.Image)
        Me.mnuPictureAttribute4.Name = "mnuPictureAttribute4"
        Me.mnuPictureAttribute4.Size = New System.Drawing.Size(244, 22)
        Me.mnuPictureAttribute4.Text = "Exif撮影情報表示(&M)"
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New System.Drawing.Size(241, 6)
        '
        'mnuTurnPage
        '
        Me.mnuTurnPage.Image = CType(resources.GetObject("mnuTurnPage.Image"), System.Drawing.Image)
        Me.mnuTurnPage.Name = "mnuTurnPage"
        Me.mnuTurnPage.Size = New System.Drawing.Size(244, 22)
        Me.mnuTurnPage.Text = "改ページ(&Q)"
        '
        'mnuPageMove
        '
        Me.mnuPageMove.Image = CType(resources.GetObject("mnuPageMove.Image"), System.Drawing.Image)
        Me.mnuPageMove.Name = "mnuPageMove"
        Me.mnuPageMove.Size = New System.Drawing.Size(244, 22)
        Me.mnuPageMove.Text = "ページの入れ替え(&X)"
        '
        'mnuPageCut
        '
        Me.mnuPageCut.Image = CType(resources.GetObject("mnuPageCut.Image"), System.Drawing.Image)
        Me.mnuPageCut.Name = "mnuPageCut"
        Me.mnuPageCut.Size = New System.Drawing.Size(244, 22)
        Me.mnuPageCut.Text = "ページの切り取り"
        '
        'mnuPageCopy
        '
        Me.mnuPageCopy.Image = CType(resources.GetObject("mnuPageCopy.Image"), System.Drawing.Image)
        Me.mnuPageCopy.Name = "mnuPageCopy"
        Me.mnuPageCopy.Size = New System.Drawing.Size(244, 22)
        Me.mnuPageCopy.Text = "ページのコピー"
        '
        'mnuPagePaste
        '
        Me.mnuPagePaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPasteForward, Me.mnuPasteBackward})
        Me.mnuPagePaste.Image = CType(resources.GetObject("mnuPagePaste.Image"), System.Drawing.Image)
        Me.mnuPagePaste.Name = "mnuPagePaste"
        Me.mnuPagePaste.Size = New System.Drawing.Size(244, 22)
        Me.mnuPagePaste.Text = "ページの貼り付け"
        '
        'mnuPasteForward
        '
        Me.mnuPasteForward.Name = "mnuPasteForward"
        Me.mnuPasteForward.Size = New System.Drawing.Size(118, 22)
        Me.mnuPasteForward.Text = "前方挿入"
        '
        'mnuPasteBackward
        '
        Me.mnuPasteBackward.Name = "mnuPasteBackward"
        Me.mnuPasteBackward.Size = New System.Drawing.Size(118, 22)
        Me.mnuPasteBackward.Text = "後方挿入"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(241, 6)
        '
        'mnuPageInsert
        '
        Me.mnuPageInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageInsertForward, Me.mnuPageInsertBackward})
        Me.mnuPageInsert.Image = CType(resources.GetObject("mnuPageInsert.Image"), System.Drawing.Image)
        Me.mnuPageInsert.Name = "mnuPageInsert"
        Me.mnuPageInsert.Size = New System.Drawing.Size(244, 22)
        Me.mnuPageInsert.Text = "ページの挿入(空白ページ)"
        '
        'mnuPageInsertForward
        '
        Me.mnuPageInsertForward.Name = "mnuPageInsertForward"
        Me.mnuPageInsertForward.Size = New System.Drawing.Size(118, 22)
        Me.mnuPageInsertForward.Text = "前方挿入"
        '
        'mnuPageInsertBackward
        '
        Me.mnuPageInsertBackward.Name = "mnuPageInsertBackward"
        Me.mnuPageInsertBackward.Size = New System.Drawing.Size(118, 22)
        Me.mnuPageInsertBackward.Text = "後方挿入"
        '
        'mnuAlbumPageEdit0
        '
        Me.mnuAlbumPageEdit0.Image = CType(resources.GetObject("mnuAlbumPageEdit0.Image"), System.Drawing.Image)
        Me.mnuAlbumPageEdit0.Name = "mnuAlbumPageEdit0"
        Me.mnuAlbumPageEdit0.Size = New System.Drawing.Size(244, 22)
        Me.mnuAlbumPageEdit0.Text = "ページの削除"
        '
        'mnuAlbumPageEdit1
        '
        Me.mnuAlbumPageEdit1.Image = CType(resources.GetObject("mnuAlbumPageEdit1.Image"), System.Drawing.Image)
        Me.mnuAlbumPageEdit1.Name = "mnuAlbumPageEdit1"
        Me.mnuAlbumPageEdit1.Size = New System.Drawing.Size(244, 22)
        Me.mnuAlbumPageEdit1.Text = "ページの追加"
        '
        'mnuAlbumPageEdit2
        '
        Me.mnuAlbumPageEdit2.Name = "mnuAlbumPageEdit2"
        Me.mnuAlbumPageEdit2.Size = New System.Drawing.Size(244, 22)
        Me.mnuAlbumPageEdit2.Text = "ページの追加(最終ページ情報複写)"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(241, 6)
        '
        'mnuLayoutChange
        '
        Me.mnuLayoutChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedLayoutChange0, Me.mnuSelectedLayoutChange1, Me.ToolStripMenuItem42, Me.mnuSelectedLayoutChange3, Me.mnuSelectedLayoutChange4})
        Me.mnuLayoutChange.Image = CType(resources.GetObject("mnuLayoutChange.Image"), System.Drawing.Image)
        Me.mnuLayoutChange.Name = "mnuLayoutChange"
        Me.mnuLayoutChange.Size = New System.Drawing.Size(244, 22)
        Me.mnuLayoutChange.Text = "レイアウト変更"
        '
        'mnuSelectedLayoutChange0
        '
        Me.mnuSelectedLayoutChange0.Name = "mnuSelectedLayoutChange0"
        Me.mnuSelectedLayoutChange0.Size = New System.Drawing.Size(221, 22)
        Me.mnuSelectedLayoutChange0.Text = "選択した写真のみ(１枚変更)"
        '
        'mnuSelectedLayoutChange1
        '
        Me.mnuSelectedLayoutChange1.Name = "mnuSelectedLayoutChange1"
        Me.mnuSelectedLayoutChange1.Size = New System.Drawing.Size(221, 22)
        Me.mnuSelectedLayoutChange1.Text = "選択ページのみ(１頁変更)"
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New System.Drawing.Size(218, 6)
        '
        'mnuSelectedLayoutChange3
        '
        Me.mnuSelectedLayoutChange3.Name = "mnuSelectedLayoutChange3"
        Me.mnuSelectedLayoutChange3.Size = New System.Drawing.Size(221, 22)
        Me.mnuSelectedLayoutChange3.Text = "選択写真以前の全写真を変更"
        '
        'mnuSelectedLayoutChange4
        '
        Me.mnuSelectedLayoutChange4.Name = "mnuSelectedLayoutChange4"
        Me.mnuSelectedLayoutChange4.Size = New System.Drawing.Size(221, 22)
        Me.mnuSelectedLayoutChange4.Text = "選択写真以降の全写真を変更"
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New System.Drawing.Size(241, 6)
        '
        'mnuAlbumDisplay
        '
        Me.mnuAlbumDisplay.Name = "mnuAlbumDisplay"
        Me.mnuAlbumDisplay.Size = New System.Drawing.Size(244, 22)
        Me.mnuAlbumDisplay.Text = "撮影位置を表示"
        '
        'mnuPageEdit
        '
        Me.mnuPageEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageMove4, Me.mnuPageEditCut, Me.mnuPageCopy2, Me.mnuPageEditPaste, Me.mnuPageEditInsert, Me.mnuSinglePageEditDelete, Me.mnuSinglePageForward, Me.mnuSinglePageBackward})
        Me.mnuPageEdit.Name = "mnuPageEdit"
        Me.mnuPageEdit.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuPageEdit.Size = New System.Drawing.Size(208, 180)
        '
        'mnuPageMove4
        '
        Me.mnuPageMove4.Image = CType(resources.GetObject("mnuPageMove4.Image"), System.Drawing.Image)
        Me.mnuPageMove4.Name = "mnuPageMove4"
        Me.mnuPageMove4.Size = New System.Drawing.Size(207, 22)
        Me.mnuPageMove4.Text = "ページの入れ替え(&X)"
        '
        'mnuPageEditCut
        '
        Me.mnuPageEditCut.Image = CType(resources.GetObject("mnuPageEditCut.Image"), System.Drawing.Image)
        Me.mnuPageEditCut.Name = "mnuPageEditCut"
        Me.mnuPageEditCut.Size = New System.Drawing.Size(207, 22)
        Me.mnuPageEditCut.Text = "ページの切り取り(&T)"
        '
        'mnuPageCopy2
        '
        Me.mnuPageCopy2.Image = CType(resources.GetObject("mnuPageCopy2.Image"), System.Drawing.Image)
        Me.mnuPageCopy2.Name = "mnuPageCopy2"
        Me.mnuPageCopy2.Size = New System.Drawing.Size(207, 22)
        Me.mnuPageCopy2.Text = "ページのコピー(&C)"
        '
        'mnuPageEditPaste
        '
        Me.mnuPageEditPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPagePasteForward, Me.mnuPagePasteBackward})
        Me.mnuPageEditPaste.Image = CType(resources.GetObject("mnuPageEditPaste.Image"), System.Drawing.Image)
        Me.mnuPageEditPaste.Name = "mnuPageEditPaste"
        Me.mnuPageEditPaste.Size = New System.Drawing.Size(207, 22)
        Me.mnuPageEditPaste.Text = "ページの貼り付け(&P)"
        '
        'mnuPagePasteForward
        '
        Me.mnuPagePasteForward.Name = "mnuPagePasteForward"
        Me.mnuPagePasteForward.Size = New System.Drawing.Size(134, 22)
        Me.mnuPagePasteForward.Text = "前方挿入(&F)"
        '
        'mnuPagePasteBackward
        '
        Me.mnuPagePasteBackward.Name = "mnuPagePasteBackward"
        Me.mnuPagePasteBackward.Size = New System.Drawing.Size(134, 22)
        Me.mnuPagePasteBackward.Text = "後方挿入(&B)"
        '
        'mnuPageEditInsert
        '
        Me.mnuPageEditInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageEditInsertForward, Me.mnuPageEditInsertBackward})
        Me.mnuPageEditInsert.Image = CType(resources.GetObject("mnuPageEditInsert.Image"), System.Drawing.Image)
        Me.mnuPageEditInsert.Name = "mnuPageEditInsert"
        Me.mnuPageEditInsert.Size = New System.Drawing.Size(207, 22)
        Me.mnuPageEditInsert.Text = "ページの挿入(空白ページ)(&I)"
        '
        'mnuPageEditInsertForward
        '
        Me.mnuPageEditInsertForward.Name = "mnuPageEditInsertForward"
        Me.mnuPageEditInsertForward.Size = New System.Drawing.Size(134, 22)
        Me.mnuPageEditInsertForward.Text = "前方挿入(&F)"
        '
        'mnuPageEditInsertBackward
        '
        Me.mnuPageEditInsertBackward.Name = "mnuPageEditInsertBackward"
        Me.mnuPageEditInsertBackward.Size = New System.Drawing.Size(134, 22)
        Me.mnuPageEditInsertBackward.Text = "後方挿入(&B)"
        '
        'mnuSinglePageEditDelete
        '
        Me.mnuSinglePageEditDelete.Image = CType(resources.GetObject("mnuSinglePageEditDelete.Image"), System.Drawing.Image)
        Me.mnuSinglePageEditDelete.Name = "mnuSinglePageEditDelete"
        Me.mnuSinglePageEditDelete.Size = New System.Drawing.Size(207, 22)
        Me.mnuSinglePageEditDelete.Text = "ページの削除(&D)"
        '
        'mnuSinglePageForward
        '
        Me.mnuSinglePageForward.Name = "mnuSinglePageForward"
        Me.mnuSinglePageForward.Size = New System.Drawing.Size(207, 22)
        Me.mnuSinglePageForward.Text = "前に移動(&F)"
        '
        'mnuSinglePageBackward
        '
        Me.mnuSinglePageBackward.Name = "mnuSinglePageBackward"
        Me.mnuSinglePageBackward.Size = New System.Drawing.Size(207, 22)
        Me.mnuSinglePageBackward.Text = "後ろに移動(&B)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ページ削除ToolStripButton1, Me.ページ前方挿入ToolStripButton1, Me.ページ追加ToolStripButton1, Me.ページ追加最終ページ情報複写ToolStripButton1, Me.改ページToolStripButton1, Me.ToolStripSeparator1, Me.ページ入れ替えToolStripButton1, Me.ToolStripSeparator2, Me.検索と置換ToolStripButton1, Me.Combo1, Me.一列表示ToolStripButton1, Me.三列表示ToolStripButton1, Me.五列表示ToolStripButton1, Me.ToolStripSeparator3, Me.縮小ToolStripButton1, Me.拡大ToolStripButton1, Me.ToolStripSeparator4, Me.列幅縮小ToolStripButton1, Me.列幅拡大ToolStripButton1, Me.ToolStripSeparator10, Me.アルバム写真のリサイズToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(972, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip2"
        '
        'ページ削除ToolStripButton1
        '
        Me.ページ削除ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ページ削除ToolStripButton1.Image = CType(resources.GetObject("ページ削除ToolStripButton1.Image"), System.Drawing.Image)
        Me.ページ削除ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ページ削除ToolStripButton1.Name = "ページ削除ToolStripButton1"
        Me.ページ削除ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ページ削除ToolStripButton1.Text = "ページ削除"
        '
        'ページ前方挿入ToolStripButton1
        '
        Me.ページ前方挿入ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ページ前方挿入ToolStripButton1.Image = CType(resources.GetObject("ページ前方挿入ToolStripButton1.Image"), System.Drawing.Image)
        Me.ページ前方挿入ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ページ前方挿入ToolStripButton1.Name = "ページ前方挿入ToolStripButton1"
        Me.ページ前方挿入ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ページ前方挿入ToolStripButton1.Text = "ページ挿入（前方挿入）"
        '
        'ページ追加ToolStripButton1
        '
        Me.ページ追加ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ページ追加ToolStripButton1.Image = CType(resources.GetObject("ページ追加ToolStripButton1.Image"), System.Drawing.Image)
        Me.ページ追加ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ページ追加ToolStripButton1.Name = "ページ追加ToolStripButton1"
        Me.ページ追加ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ページ追加ToolStripButton1.Text = "ページ追加"
        '
        'ページ追加最終ページ情報複写ToolStripButton1
        '
        Me.ページ追加最終ページ情報複写ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ページ追加最終ページ情報複写ToolStripButton1.Image = CType(resources.GetObject("ページ追加最終ページ情報複写ToolStripButton1.Image"), System.Drawing.Image)
        Me.ページ追加最終ページ情報複写ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ページ追加最終ページ情報複写ToolStripButton1.Name = "ページ追加最終ページ情報複写ToolStripButton1"
        Me.ページ追加最終ページ情報複写ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ページ追加最終ページ情報複写ToolStripButton1.Text = "ページ追加（最終ページ情報複写）"
        '
        '改ページToolStripButton1
        '
        Me.改ページToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.改ページToolStripButton1.Image = CType(resources.GetObject("改ページToolStripButton1.Image"), System.Drawing.Image)
        Me.改ページToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.改ページToolStripButton1.Name = "改ページToolStripButton1"
        Me.改ページToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.改ページToolStripButton1.Text = "改ページ"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ページ入れ替えToolStripButton1
        '
        Me.ページ入れ替えToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ページ入れ替えToolStripButton1.Image = CType(resources.GetObject("ページ入れ替えToolStripButton1.Image"), System.Drawing.Image)
        Me.ページ入れ替えToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ページ入れ替えToolStripButton1.Name = "ページ入れ替えToolStripButton1"
        Me.ページ入れ替えToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ページ入れ替えToolStripButton1.Text = "ページ入れ替え"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '検索と置換ToolStripButton1
        '
        Me.検索と置換ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.検索と置換ToolStripButton1.Image = CType(resources.GetObject("検索と置換ToolStripButton1.Image"), System.Drawing.Image)
        Me.検索と置換ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.検索と置換ToolStripButton1.Name = "検索と置換ToolStripButton1"
        Me.検索と置換ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.検索と置換ToolStripButton1.Text = "検索と置換"
        '
        'Combo1
        '
        Me.Combo1.AutoSize = False
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(130, 20)
        '
        '一列表示ToolStripButton1
        '
        Me.一列表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.一列表示ToolStripButton1.Image = CType(resources.GetObject("一列表示ToolStripButton1.Image"), System.Drawing.Image)
        Me.一列表示ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.一列表示ToolStripButton1.Name = "一列表示ToolStripButton1"
        Me.一列表示ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.一列表示ToolStripButton1.Text = "画像表示(1列)"
        '
        '三列表示ToolStripButton1
        '
        Me.三列表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.三列表示ToolStripButton1.Image = CType(resources.GetObject("三列表示ToolStripButton1.Image"), System.Drawing.Image)
        Me.三列表示ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.三列表示ToolStripButton1.Name = "三列表示ToolStripButton1"
        Me.三列表示ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.三列表示ToolStripButton1.Text = "画像表示(3列)"
        '
        '五列表示ToolStripButton1
        '
        Me.五列表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.五列表示ToolStripButton1.Image = CType(resources.GetObject("五列表示ToolStripButton1.Image"), System.Drawing.Image)
        Me.五列表示ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.五列表示ToolStripButton1.Name = "五列表示ToolStripButton1"
        Me.五列表示ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.五列表示ToolStripButton1.Text = "画像表示(5列)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        '拡大ToolStripButton1
        '
        Me.拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.拡大ToolStripButton1.Image = CType(resources.GetObject("拡大ToolStripButton1.Image"), System.Drawing.Image)
        Me.拡大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.拡大ToolStripButton1.Name = "拡大ToolStripButton1"
        Me.拡大ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.拡大ToolStripButton1.Text = "拡大"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        '列幅縮小ToolStripButton1
        '
        Me.列幅縮小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.列幅縮小ToolStripButton1.Image = CType(resources.GetObject("列幅縮小ToolStripButton1.Image"), System.Drawing.Image)
        Me.列幅縮小ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.列幅縮小ToolStripButton1.Name = "列幅縮小ToolStripButton1"
        Me.列幅縮小ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.列幅縮小ToolStripButton1.Text = "列幅縮小"
        '
        '列幅拡大ToolStripButton1
        '
        Me.列幅拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.列幅拡大ToolStripButton1.Image = CType(resources.GetObject("列幅拡大ToolStripButton1.Image"), System.Drawing.Image)
        Me.列幅拡大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.列幅拡大ToolStripButton1.Name = "列幅拡大ToolStripButton1"
        Me.列幅拡大ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.列幅拡大ToolStripButton1.Text = "列幅拡大"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'アルバム写真のリサイズToolStripButton1
        '
        Me.アルバム写真のリサイズToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.アルバム写真のリサイズToolStripButton1.Image = CType(resources.GetObject("アルバム写真のリサイズToolStripButton1.Image"), System.Drawing.Image)
        Me.アルバム写真のリサイズToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.アルバム写真のリサイズToolStripButton1.Name = "アルバム写真のリサイズToolStripButton1"
        Me.アルバム写真のリサイズToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.アルバム写真のリサイズToolStripButton1.Text = "アルバム写真のリサイズ"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClose, Me.mnuAlbum, Me.mnuShow})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(972, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(63, 20)
        Me.mnuClose.Text = "閉じる(&C)"
        '
        'mnuAlbum
        '
        Me.mnuAlbum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.mnuSubAlbum20, Me.mnuPageMove3, Me.mnuPageCut3, Me.mnuPagePaste3, Me.mnuSearchAndReplace, Me.ToolStripSeparator22, Me.mnuSubAlbum21, Me.mnuSubAlbum22, Me.mnuSubAlbum23, Me.ToolStripMenuItem5, Me.mnuSubAlbum25, Me.mnuSubAlbum26, Me.mnuSubAlbum27, Me.mnuViewChange, Me.mnuPicMove, Me.ToolStripMenuItem3, Me.mnuAlbumResize})
        Me.mnuAlbum.Name = "mnuAlbum"
        Me.mnuAlbum.Size = New System.Drawing.Size(72, 20)
        Me.mnuAlbum.Text = "アルバム(&A)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(194, 6)
        '
        'mnuSubAlbum20
        '
        Me.mnuSubAlbum20.Image = CType(resources.GetObject("mnuSubAlbum20.Image"), System.Drawing.Image)
        Me.mnuSubAlbum20.Name = "mnuSubAlbum20"
        Me.mnuSubAlbum20.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum20.Text = "改ページ(&T)"
        '
        'mnuPageMove3
        '
        Me.mnuPageMove3.Image = CType(resources.GetObject("mnuPageMove3.Image"), System.Drawing.Image)
        Me.mnuPageMove3.Name = "mnuPageMove3"
        Me.mnuPageMove3.Size = New System.Drawing.Size(197, 22)
        Me.mnuPageMove3.Text = "ページの入れ替え(&X)"
        '
        'mnuPageCut3
        '
        Me.mnuPageCut3.Image = CType(resources.GetObject("mnuPageCut3.Image"), System.Drawing.Image)
        Me.mnuPageCut3.Name = "mnuPageCut3"
        Me.mnuPageCut3.Size = New System.Drawing.Size(197, 22)
        Me.mnuPageCut3.Text = "ページの切り取り(&C)"
        '
        'mnuPagePaste3
        '
        Me.mnuPagePaste3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPasteForward3, Me.mnuPasteBackward3})
        Me.mnuPagePaste3.Image = CType(resources.GetObject("mnuPagePaste3.Image"), System.Drawing.Image)
        Me.mnuPagePaste3.Name = "mnuPagePaste3"
        Me.mnuPagePaste3.Size = New System.Drawing.Size(197, 22)
        Me.mnuPagePaste3.Text = "ページの貼り付け(&P)"
        '
        'mnuPasteForward3
        '
        Me.mnuPasteForward3.Name = "mnuPasteForward3"
        Me.mnuPasteForward3.Size = New System.Drawing.Size(134, 22)
        Me.mnuPasteForward3.Text = "前方挿入(&F)"
        '
        'mnuPasteBackward3
        '
        Me.mnuPasteBackward3.Name = "mnuPasteBackward3"
        Me.mnuPasteBackward3.Size = New System.Drawing.Size(134, 22)
        Me.mnuPasteBackward3.Text = "後方挿入(&B)"
        '
        'mnuSearchAndReplace
        '
        Me.mnuSearchAndReplace.Image = CType(resources.GetObject("mnuSearchAndReplace.Image"), System.Drawing.Image)
        Me.mnuSearchAndReplace.Name = "mnuSearchAndReplace"
        Me.mnuSearchAndReplace.Size = New System.Drawing.Size(197, 22)
        Me.mnuSearchAndReplace.Text = "検索と置換(アルバム情報)"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(194, 6)
        '
        'mnuSubAlbum21
        '
        Me.mnuSubAlbum21.Image = CType(resources.GetObject("mnuSubAlbum21.Image"), System.Drawing.Image)
        Me.mnuSubAlbum21.Name = "mnuSubAlbum21"
        Me.mnuSubAlbum21.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum21.Text = "ページの挿入(&I)"
        '
        'mnuSubAlbum22
        '
        Me.mnuSubAlbum22.Image = CType(resources.GetObject("mnuSubAlbum22.Image"), System.Drawing.Image)
        Me.mnuSubAlbum22.Name = "mnuSubAlbum22"
        Me.mnuSubAlbum22.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum22.Text = "ページの削除(&E)"
        '
        'mnuSubAlbum23
        '
        Me.mnuSubAlbum23.Image = CType(resources.GetObject("mnuSubAlbum23.Image"), System.Drawing.Image)
        Me.mnuSubAlbum23.Name = "mnuSubAlbum23"
        Me.mnuSubAlbum23.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum23.Text = "ページの追加(&Y)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(194, 6)
        '
        'mnuSubAlbum25
        '
        Me.mnuSubAlbum25.Name = "mnuSubAlbum25"
        Me.mnuSubAlbum25.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum25.Text = "空白欄の追加(&N)"
        '
        'mnuSubAlbum26
        '
        Me.mnuSubAlbum26.Image = CType(resources.GetObject("mnuSubAlbum26.Image"), System.Drawing.Image)
        Me.mnuSubAlbum26.Name = "mnuSubAlbum26"
        Me.mnuSubAlbum26.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum26.Text = "写真/空白欄の削除(&Q)"
        '
        'mnuSubAlbum27
        '
        Me.mnuSubAlbum27.Image = CType(resources.GetObject("mnuSubAlbum27.Image"), System.Drawing.Image)
        Me.mnuSubAlbum27.Name = "mnuSubAlbum27"
        Me.mnuSubAlbum27.Size = New System.Drawing.Size(197, 22)
        Me.mnuSubAlbum27.Text = "Exif撮影情報表示(&V)"
        '
        'mnuViewChange
        '
        Me.mnuViewChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureViewChange0, Me.mnuPictureViewChange1, Me.mnuPictureViewChange2, Me.mnuPictureViewChange3, Me.mnuPictureViewChange4})
        Me.mnuViewChange.Name = "mnuViewChange"
        Me.mnuViewChange.Size = New System.Drawing.Size(197, 22)
        Me.mnuViewChange.Text = "写真の回転/反転(&H)"
        '
        'mnuPictureViewChange0
        '
        Me.mnuPictureViewChange0.Image = CType(resources.GetObject("mnuPictureViewChange0.Image"), System.Drawing.Image)
        Me.mnuPictureViewChange0.Name = "mnuPictureViewChange0"
        Me.mnuPictureViewChange0.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureViewChange0.Text = "左90°回転(&L)"
        '
        'mnuPictureViewChange1
        '
        Me.mnuPictureViewChange1.Image = CType(resources.GetObject("mnuPictureViewChange1.Image"), System.Drawing.Image)
        Me.mnuPictureViewChange1.Name = "mnuPictureViewChange1"
        Me.mnuPictureViewChange1.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureViewChange1.Text = "右90°回転(&R)"
        '
        'mnuPictureViewChange2
        '
        Me.mnuPictureViewChange2.Name = "mnuPictureViewChange2"
        Me.mnuPictureViewChange2.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureViewChange2.Text = "180°回転(&U)"
        '
        'mnuPictureViewChange3
        '
        Me.mnuPictureViewChange3.Image = CType(resources.GetObject("mnuPictureViewChange3.Image"), System.Drawing.Image)
        Me.mnuPictureViewChange3.Name = "mnuPictureViewChange3"
        Me.mnuPictureViewChange3.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureViewChange3.Text = "左右反転(&H)"
        '
        'mnuPictureViewChange4
        '
        Me.mnuPictureViewChange4.Image = CType(resources.GetObject("mnuPictureViewChange4.Image"), System.Drawing.Image)
        Me.mnuPictureViewChange4.Name = "mnuPictureViewChange4"
        Me.mnuPictureViewChange4.Size = New System.Drawing.Size(146, 22)
        Me.mnuPictureViewChange4.Text = "上下反転"
        '
        'mnuPicMove
        '
        Me.mnuPicMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicMoveForward, Me.mnuPicMoveBackward})
        Me.mnuPicMove.Name = "mnuPicMove"
        Me.mnuPicMove.Size = New System.Drawing.Size(197, 22)
        Me.mnuPicMove.Text = "写真の移動(U)"
        '
        'mnuPicMoveForward
        '
        Me.mnuPicMoveForward.Name = "mnuPicMoveForward"
        Me.mnuPicMoveForward.Size = New System.Drawing.Size(143, 22)
        Me.mnuPicMoveForward.Text = "前方に移動(&F)"
        '
        'mnuPicMoveBackward
        '
        Me.mnuPicMoveBackward.Name = "mnuPicMoveBackward"
        Me.mnuPicMoveBackward.Size = New System.Drawing.Size(143, 22)
        Me.mnuPicMoveBackward.Text = "後方に移動(&B)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(194, 6)
        '
        'mnuAlbumResize
        '
        Me.mnuAlbumResize.Image = CType(resources.GetObject("mnuAlbumResize.Image"), System.Drawing.Image)
        Me.mnuAlbumResize.Name = "mnuAlbumResize"
        Me.mnuAlbumResize.Size = New System.Drawing.Size(197, 22)
        Me.mnuAlbumResize.Text = "アルバム写真のリサイズ(&Z)"
        '
        'mnuShow
        '
        Me.mnuShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.mnuPageShow, Me.ToolStripMenuItem1, Me.mnuThumbNailBigger, Me.mnuThumbNailSmaller, Me.ToolStripSeparator6, Me.mnuColWidthBigger, Me.mnuColWidthSmaller, Me.ToolStripSeparator7, Me.mnuRefresh})
        Me.mnuShow.Name = "mnuShow"
        Me.mnuShow.Size = New System.Drawing.Size(57, 20)
        Me.mnuShow.Text = "表示(&H)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu1ColShow, Me.mnu3ColShow, Me.mnu5ColShow})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItem2.Text = "画像一覧表示(&F)"
        '
        'mnu1ColShow
        '
        Me.mnu1ColShow.Name = "mnu1ColShow"
        Me.mnu1ColShow.Size = New System.Drawing.Size(128, 22)
        Me.mnu1ColShow.Text = "1列表示(&B)"
        '
        'mnu3ColShow
        '
        Me.mnu3ColShow.Name = "mnu3ColShow"
        Me.mnu3ColShow.Size = New System.Drawing.Size(128, 22)
        Me.mnu3ColShow.Text = "3列表示(&C)"
        '
        'mnu5ColShow
        '
        Me.mnu5ColShow.Name = "mnu5ColShow"
        Me.mnu5ColShow.Size = New System.Drawing.Size(128, 22)
        Me.mnu5ColShow.Text = "5列表示(&D)"
        '
        'mnuPageShow
        '
        Me.mnuPageShow.Name = "mnuPageShow"
        Me.mnuPageShow.Size = New System.Drawing.Size(164, 22)
        Me.mnuPageShow.Text = "ページ一覧表示(&G)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(161, 6)
        '
        'mnuThumbNailBigger
        '
        Me.mnuThumbNailBigger.Name = "mnuThumbNailBigger"
        Me.mnuThumbNailBigger.Size = New System.Drawing.Size(164, 22)
        Me.mnuThumbNailBigger.Text = "サムネイル拡大(&L)"
        '
        'mnuThumbNailSmaller
        '
        Me.mnuThumbNailSmaller.Name = "mnuThumbNailSmaller"
        Me.mnuThumbNailSmaller.Size = New System.Drawing.Size(164, 22)
        Me.mnuThumbNailSmaller.Text = "サムネイル縮小(&S)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(161, 6)
        '
        'mnuColWidthBigger
        '
        Me.mnuColWidthBigger.Name = "mnuColWidthBigger"
        Me.mnuColWidthBigger.Size = New System.Drawing.Size(164, 22)
        Me.mnuColWidthBigger.Text = "列幅拡大(&M)"
        '
        'mnuColWidthSmaller
        '
        Me.mnuColWidthSmaller.Name = "mnuColWidthSmaller"
        Me.mnuColWidthSmaller.Size = New System.Drawing.Size(164, 22)
        Me.mnuColWidthSmaller.Text = "列幅縮小(&N)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(161, 6)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(164, 22)
        Me.mnuRefresh.Text = "表示更新(&R)"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(856, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 25)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "    閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'mnuMultiPageSelect
        '
        Me.mnuMultiPageSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageMove5, Me.mnuPageCut4, Me.mnuMultiPageDelete, Me.ToolStripSeparator8, Me.mnuMultiPageForward, Me.mnuMultiPageBackward})
        Me.mnuMultiPageSelect.Name = "mnuMultiSelect"
        Me.mnuMultiPageSelect.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuMultiPageSelect.Size = New System.Drawing.Size(170, 120)
        '
        'mnuPageMove5
        '
        Me.mnuPageMove5.Image = CType(resources.GetObject("mnuPageMove5.Image"), System.Drawing.Image)
        Me.mnuPageMove5.Name = "mnuPageMove5"
        Me.mnuPageMove5.Size = New System.Drawing.Size(169, 22)
        Me.mnuPageMove5.Text = "ページの入れ替え(&X)"
        '
        'mnuPageCut4
        '
        Me.mnuPageCut4.Image = CType(resources.GetObject("mnuPageCut4.Image"), System.Drawing.Image)
        Me.mnuPageCut4.Name = "mnuPageCut4"
        Me.mnuPageCut4.Size = New System.Drawing.Size(169, 22)
        Me.mnuPageCut4.Text = "ページの切り取り(&T)"
        '
        'mnuMultiPageDelete
        '
        Me.mnuMultiPageDelete.Image = CType(resources.GetObject("mnuMultiPageDelete.Image"), System.Drawing.Image)
        Me.mnuMultiPageDelete.Name = "mnuMultiPageDelete"
        Me.mnuMultiPageDelete.Size = New System.Drawing.Size(169, 22)
        Me.mnuMultiPageDelete.Text = "ページの削除(&D)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(166, 6)
        '
        'mnuMultiPageForward
        '
        Me.mnuMultiPageForward.Name = "mnuMultiPageForward"
        Me.mnuMultiPageForward.Size = New System.Drawing.Size(169, 22)
        Me.mnuMultiPageForward.Text = "前に移動(&F)"
        '
        'mnuMultiPageBackward
        '
        Me.mnuMultiPageBackward.Name = "mnuMultiPageBackward"
        Me.mnuMultiPageBackward.Size = New System.Drawing.Size(169, 22)
        Me.mnuMultiPageBackward.Text = "後ろに移動(&B)"
        '
        'mnuMultiPicSelect
        '
        Me.mnuMultiPicSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiPicCut, Me.mnuMultiPicCopy, Me.ToolStripSeparator9, Me.mnuMultiPicForward, Me.mnuMultiPicBackward, Me.mnuMultiPicDelete, Me.ToolStripMenuItem4, Me.mnuAlbumResizeShortCut1})
        Me.mnuMultiPicSelect.Name = "mnuMultiSelect"
        Me.mnuMultiPicSelect.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuMultiPicSelect.Size = New System.Drawing.Size(195, 148)
        '
        'mnuMultiPicCut
        '
        Me.mnuMultiPicCut.Image = CType(resources.GetObject("mnuMultiPicCut.Image"), System.Drawing.Image)
        Me.mnuMultiPicCut.Name = "mnuMultiPicCut"
        Me.mnuMultiPicCut.Size = New System.Drawing.Size(194, 22)
        Me.mnuMultiPicCut.Text = "写真の切り取り(&T)"
        '
        'mnuMultiPicCopy
        '
        Me.mnuMultiPicCopy.Image = CType(resources.GetObject("mnuMultiPicCopy.Image"), System.Drawing.Image)
        Me.mnuMultiPicCopy.Name = "mnuMultiPicCopy"
        Me.mnuMultiPicCopy.Size = New System.Drawing.Size(194, 22)
        Me.mnuMultiPicCopy.Text = "写真のコピー(&C)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(191, 6)
        '
        'mnuMultiPicForward
        '
        Me.mnuMultiPicForward.Name = "mnuMultiPicForward"
        Me.mnuMultiPicForward.Size = New System.Drawing.Size(194, 22)
        Me.mnuMultiPicForward.Text = "前に移動(&F)"
        '
        'mnuMultiPicBackward
        '
        Me.mnuMultiPicBackward.Name = "mnuMultiPicBackward"
        Me.mnuMultiPicBackward.Size = New System.Drawing.Size(194, 22)
        Me.mnuMultiPicBackward.Text = "後ろに移動(&B)"
        '
        'mnuMultiPicDelete
        '
        Me.mnuMultiPicDelete.Name = "mnuMultiPicDelete"
        Me.mnuMultiPicDelete.Size = New System.Drawing.Size(194, 22)
        Me.mnuMultiPicDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(191, 6)
        '
        'mnuAlbumResizeShortCut1
        '
        Me.mnuAlbumResizeShortCut1.Image = CType(resources.GetObject("mnuAlbumResizeShortCut1.Image"), System.Drawing.Image)
        Me.mnuAlbumResizeShortCut1.Name = "mnuAlbumResizeShortCut1"
        Me.mnuAlbumResizeShortCut1.Size = New System.Drawing.Size(194, 22)
        Me.mnuAlbumResizeShortCut1.Text = "アルバム写真のリサイズ(&Z)"
        '
        'PanelBuffer
        '
        Me.PanelBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBuffer.Location = New System.Drawing.Point(0, 49)
        Me.PanelBuffer.Name = "PanelBuffer"
        Me.PanelBuffer.Size = New System.Drawing.Size(972, 10)
        Me.PanelBuffer.TabIndex = 11
        '
        'TabControl2
        '
        Me.TabControl2.AllowDrop = True
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.DisplayStyleProvider.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.TabControl2.DisplayStyleProvider.BorderColorHot = System.Drawing.SystemColors.ControlDark
        Me.TabControl2.DisplayStyleProvider.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.TabControl2.DisplayStyleProvider.CloserColor = System.Drawing.Color.DarkGray
        Me.TabControl2.DisplayStyleProvider.FocusTrack = True
        Me.TabControl2.DisplayStyleProvider.HotTrack = True
        Me.TabControl2.DisplayStyleProvider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TabControl2.DisplayStyleProvider.Opacity = 1.0!
        Me.TabControl2.DisplayStyleProvider.Overlap = 0
        Me.TabControl2.DisplayStyleProvider.Padding = New System.Drawing.Point(6, 3)
        Me.TabControl2.DisplayStyleProvider.Radius = 2
        Me.TabControl2.DisplayStyleProvider.ShowTabCloser = False
        Me.TabControl2.DisplayStyleProvider.TabBackColor = System.Drawing.SystemColors.Control
        Me.TabControl2.DisplayStyleProvider.TabColorDark = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.TabControl2.DisplayStyleProvider.TabColorLight = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.TabControl2.DisplayStyleProvider.TextColor = System.Drawing.SystemColors.ControlText
        Me.TabControl2.DisplayStyleProvider.TextColorDisabled = System.Drawing.SystemColors.ControlDark
        Me.TabControl2.DisplayStyleProvider.TextColorSelected = System.Drawing.SystemColors.ControlText
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.FlagResizePaint = False
        Me.TabControl2.HotTrack = True
        Me.TabControl2.ItemSize = New System.Drawing.Size(80, 22)
        Me.TabControl2.Location = New System.Drawing.Point(0, 59)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(972, 505)
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl2.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.HScroll1)
        Me.TabPage1.Controls.Add(Me.VScroll1)
        Me.TabPage1.Controls.Add(Me.picThumbNailDetail)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(964, 474)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'HScroll1
        '
        Me.HScroll1.LargeChange = AddWidth
        Me.HScroll1.Location = New System.Drawing.Point(14, 435)
        Me.HScroll1.Maximum = 1000
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(837, 19)
        Me.HScroll1.TabIndex = 12
        '
        'VScroll1
        '
        Me.VScroll1.Location = New System.Drawing.Point(903, -11)
        Me.VScroll1.Maximum = 1000
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(19, 438)
        Me.VScroll1.TabIndex = 11
        '
        'picThumbNailDetail
        '
        Me.picThumbNailDetail.BackColor = System.Drawing.Color.White
        Me.picThumbNailDetail.Location = New System.Drawing.Point(43, 31)
        Me.picThumbNailDetail.Name = "picThumbNailDetail"
        Me.picThumbNailDetail.Size = New System.Drawing.Size(706, 341)
        Me.picThumbNailDetail.TabIndex = 10
        Me.picThumbNailDetail.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(964, 474)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(964, 474)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 27)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(964, 474)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 27)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(964, 474)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 27)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(964, 474)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 27)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(964, 474)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 27)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(964, 474)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Location = New System.Drawing.Point(4, 27)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(964, 474)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Location = New System.Drawing.Point(4, 27)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(964, 474)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'frmAlbumThumbnail
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(972, 586)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.PanelBuffer)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmAlbumThumbnail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "アルバム一覧表示"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.mnuPicture.ResumeLayout(False)
        Me.mnuPageEdit.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.mnuMultiPageSelect.ResumeLayout(False)
        Me.mnuMultiPicSelect.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.picThumbNailDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
