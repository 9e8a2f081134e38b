Namespace FreePhotomasterPro.NET
Partial Class ImageView
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageView))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn縮小 = New System.Windows.Forms.Button()
        Me.btn拡大 = New System.Windows.Forms.Button()
        Me.btn全体表示 = New System.Windows.Forms.Button()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.btnThumbNailPrint = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnRectOn = New System.Windows.Forms.Button()
        Me.btnRectOff = New System.Windows.Forms.Button()
        Me.btnThumbView = New System.Windows.Forms.Button()
        Me.btnAddGPSData = New System.Windows.Forms.Button()
        Me.btnExifCopy = New System.Windows.Forms.Button()
        Me.btnSlideShowSetting = New System.Windows.Forms.Button()
        Me.btnSlideShowHalt = New System.Windows.Forms.Button()
        Me.btnSlideShowBackward = New System.Windows.Forms.Button()
        Me.btnSlideShowForward = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnThumbNailPicEdit = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnPic2 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnPic1 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuListViewPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.PicCorner = New System.Windows.Forms.PictureBox()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.Pict = New System.Windows.Forms.PictureBox()
        Me.panelExif = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelThumbView = New System.Windows.Forms.Panel()
        Me.PicView = New System.Windows.Forms.PictureBox()
        Me.mnuPicEditShortCut = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopyShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicDeleteShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuForwardShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackwardShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRectOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRectOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeft90Rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRight90Rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu180Rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLRInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUDInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowMap2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDenshi_Map2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogle_Earth2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogle_Map2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiFrameSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExifAllCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeft90RotateEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRight90RotateEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu180RotateEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLRInvertEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUDInvertEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExif = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExifInfoCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddGPSData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGPSData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSlideShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowHalt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDenshiMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogle_Earth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogle_Map = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMovie = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNextPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrePic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHalt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeedSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeed5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExifShowToggle = New System.Windows.Forms.Button()
        Me.AnimationTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTrimPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrimCopyThisSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimCopyOrgSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPic3 = New System.Windows.Forms.Panel()
        Me.SlideShowTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnPic2.SuspendLayout()
        Me.btnPic1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.mnuListViewPopUp.SuspendLayout()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelExif.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelThumbView.SuspendLayout()
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuPicEditShortCut.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.mnuTrimPopup.SuspendLayout()
        Me.btnPic3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn縮小
        '
        Me.btn縮小.BackColor = System.Drawing.Color.White
        Me.btn縮小.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn縮小.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn縮小.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn縮小.Image = CType(resources.GetObject("btn縮小.Image"), System.Drawing.Image)
        Me.btn縮小.Location = New System.Drawing.Point(35, 0)
        Me.btn縮小.Name = "btn縮小"
        Me.btn縮小.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn縮小.Size = New System.Drawing.Size(32, 24)
        Me.btn縮小.TabIndex = 19
        Me.btn縮小.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn縮小, "縮小")
        Me.btn縮小.UseVisualStyleBackColor = False
        '
        'btn拡大
        '
        Me.btn拡大.BackColor = System.Drawing.Color.White
        Me.btn拡大.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn拡大.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn拡大.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn拡大.Image = CType(resources.GetObject("btn拡大.Image"), System.Drawing.Image)
        Me.btn拡大.Location = New System.Drawing.Point(0, 0)
        Me.btn拡大.Name = "btn拡大"
        Me.btn拡大.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn拡大.Size = New System.Drawing.Size(32, 24)
        Me.btn拡大.TabIndex = 18
        Me.btn拡大.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn拡大, "拡大")
        Me.btn拡大.UseVisualStyleBackColor = False
        '
        'btn全体表示
        '
        Me.btn全体表示.BackColor = System.Drawing.Color.White
        Me.btn全体表示.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn全体表示.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn全体表示.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn全体表示.Image = CType(resources.GetObject("btn全体表示.Image"), System.Drawing.Image)
        Me.btn全体表示.Location = New System.Drawing.Point(70, 0)
        Me.btn全体表示.Name = "btn全体表示"
        Me.btn全体表示.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn全体表示.Size = New System.Drawing.Size(32, 24)
        Me.btn全体表示.TabIndex = 17
        Me.btn全体表示.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn全体表示, "全体表示")
        Me.btn全体表示.UseVisualStyleBackColor = False
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFirst.Image = CType(resources.GetObject("btnFirst.Image"), System.Drawing.Image)
        Me.btnFirst.Location = New System.Drawing.Point(1, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFirst.Size = New System.Drawing.Size(38, 24)
        Me.btnFirst.TabIndex = 5
        Me.btnFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnFirst, "最初の写真を表示")
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLast.Image = CType(resources.GetObject("btnLast.Image"), System.Drawing.Image)
        Me.btnLast.Location = New System.Drawing.Point(145, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLast.Size = New System.Drawing.Size(38, 24)
        Me.btnLast.TabIndex = 4
        Me.btnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLast, "最後の写真を表示")
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(49, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(38, 24)
        Me.btnBack.TabIndex = 3
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnBack, "前の写真を表示")
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(97, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnForward.Size = New System.Drawing.Size(38, 24)
        Me.btnForward.TabIndex = 2
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnForward, "次の写真を表示")
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnThumbNailPrint
        '
        Me.btnThumbNailPrint.BackColor = System.Drawing.Color.White
        Me.btnThumbNailPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnThumbNailPrint.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnThumbNailPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnThumbNailPrint.Image = CType(resources.GetObject("btnThumbNailPrint.Image"), System.Drawing.Image)
        Me.btnThumbNailPrint.Location = New System.Drawing.Point(33, 31)
        Me.btnThumbNailPrint.Name = "btnThumbNailPrint"
        Me.btnThumbNailPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnThumbNailPrint.Size = New System.Drawing.Size(25, 25)
        Me.btnThumbNailPrint.TabIndex = 31
        Me.btnThumbNailPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnThumbNailPrint, "現在の画像を印刷(1枚印刷)")
        Me.btnThumbNailPrint.UseVisualStyleBackColor = False
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopy.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.Location = New System.Drawing.Point(4, 31)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopy.Size = New System.Drawing.Size(25, 25)
        Me.btnCopy.TabIndex = 29
        Me.btnCopy.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCopy, "画像コピー")
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'btnRectOn
        '
        Me.btnRectOn.BackColor = System.Drawing.Color.White
        Me.btnRectOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRectOn.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRectOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRectOn.Image = CType(resources.GetObject("btnRectOn.Image"), System.Drawing.Image)
        Me.btnRectOn.Location = New System.Drawing.Point(62, 31)
        Me.btnRectOn.Name = "btnRectOn"
        Me.btnRectOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRectOn.Size = New System.Drawing.Size(25, 25)
        Me.btnRectOn.TabIndex = 33
        Me.btnRectOn.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRectOn, "範囲設定")
        Me.btnRectOn.UseVisualStyleBackColor = False
        '
        'btnRectOff
        '
        Me.btnRectOff.BackColor = System.Drawing.Color.White
        Me.btnRectOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRectOff.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRectOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRectOff.Image = CType(resources.GetObject("btnRectOff.Image"), System.Drawing.Image)
        Me.btnRectOff.Location = New System.Drawing.Point(91, 31)
        Me.btnRectOff.Name = "btnRectOff"
        Me.btnRectOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRectOff.Size = New System.Drawing.Size(25, 25)
        Me.btnRectOff.TabIndex = 34
        Me.btnRectOff.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRectOff, "範囲枠取り消し")
        Me.btnRectOff.UseVisualStyleBackColor = False
        '
        'btnThumbView
        '
        Me.btnThumbView.BackColor = System.Drawing.Color.White
        Me.btnThumbView.Image = CType(resources.GetObject("btnThumbView.Image"), System.Drawing.Image)
        Me.btnThumbView.Location = New System.Drawing.Point(145, 3)
        Me.btnThumbView.Name = "btnThumbView"
        Me.btnThumbView.Size = New System.Drawing.Size(26, 23)
        Me.btnThumbView.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.btnThumbView, "サムネイル写真ビューアを最小化する")
        Me.btnThumbView.UseVisualStyleBackColor = False
        '
        'btnAddGPSData
        '
        Me.btnAddGPSData.BackColor = System.Drawing.Color.White
        Me.btnAddGPSData.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddGPSData.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAddGPSData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddGPSData.Image = CType(resources.GetObject("btnAddGPSData.Image"), System.Drawing.Image)
        Me.btnAddGPSData.Location = New System.Drawing.Point(142, 5)
        Me.btnAddGPSData.Name = "btnAddGPSData"
        Me.btnAddGPSData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddGPSData.Size = New System.Drawing.Size(30, 24)
        Me.btnAddGPSData.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.btnAddGPSData, "GPS情報の追加/編集")
        Me.btnAddGPSData.UseVisualStyleBackColor = False
        '
        'btnExifCopy
        '
        Me.btnExifCopy.BackColor = System.Drawing.Color.White
        Me.btnExifCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnExifCopy.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExifCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExifCopy.Image = CType(resources.GetObject("btnExifCopy.Image"), System.Drawing.Image)
        Me.btnExifCopy.Location = New System.Drawing.Point(106, 5)
        Me.btnExifCopy.Name = "btnExifCopy"
        Me.btnExifCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExifCopy.Size = New System.Drawing.Size(30, 24)
        Me.btnExifCopy.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.btnExifCopy, "Exif情報コピー")
        Me.btnExifCopy.UseVisualStyleBackColor = False
        '
        'btnSlideShowSetting
        '
        Me.btnSlideShowSetting.BackColor = System.Drawing.Color.White
        Me.btnSlideShowSetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSlideShowSetting.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSlideShowSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSlideShowSetting.Image = CType(resources.GetObject("btnSlideShowSetting.Image"), System.Drawing.Image)
        Me.btnSlideShowSetting.Location = New System.Drawing.Point(105, 0)
        Me.btnSlideShowSetting.Name = "btnSlideShowSetting"
        Me.btnSlideShowSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSlideShowSetting.Size = New System.Drawing.Size(32, 24)
        Me.btnSlideShowSetting.TabIndex = 20
        Me.btnSlideShowSetting.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSlideShowSetting, "スライドショーの設定")
        Me.btnSlideShowSetting.UseVisualStyleBackColor = False
        '
        'btnSlideShowHalt
        '
        Me.btnSlideShowHalt.BackColor = System.Drawing.Color.White
        Me.btnSlideShowHalt.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSlideShowHalt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSlideShowHalt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSlideShowHalt.Image = CType(resources.GetObject("btnSlideShowHalt.Image"), System.Drawing.Image)
        Me.btnSlideShowHalt.Location = New System.Drawing.Point(70, 0)
        Me.btnSlideShowHalt.Name = "btnSlideShowHalt"
        Me.btnSlideShowHalt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSlideShowHalt.Size = New System.Drawing.Size(32, 24)
        Me.btnSlideShowHalt.TabIndex = 19
        Me.btnSlideShowHalt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSlideShowHalt, "スライドショー停止")
        Me.btnSlideShowHalt.UseVisualStyleBackColor = False
        '
        'btnSlideShowBackward
        '
        Me.btnSlideShowBackward.BackColor = System.Drawing.Color.White
        Me.btnSlideShowBackward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSlideShowBackward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSlideShowBackward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSlideShowBackward.Image = CType(resources.GetObject("btnSlideShowBackward.Image"), System.Drawing.Image)
        Me.btnSlideShowBackward.Location = New System.Drawing.Point(0, 0)
        Me.btnSlideShowBackward.Name = "btnSlideShowBackward"
        Me.btnSlideShowBackward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSlideShowBackward.Size = New System.Drawing.Size(32, 24)
        Me.btnSlideShowBackward.TabIndex = 18
        Me.btnSlideShowBackward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSlideShowBackward, "スライドショー(後方)")
        Me.btnSlideShowBackward.UseVisualStyleBackColor = False
        '
        'btnSlideShowForward
        '
        Me.btnSlideShowForward.BackColor = System.Drawing.Color.White
        Me.btnSlideShowForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSlideShowForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSlideShowForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSlideShowForward.Image = CType(resources.GetObject("btnSlideShowForward.Image"), System.Drawing.Image)
        Me.btnSlideShowForward.Location = New System.Drawing.Point(35, 0)
        Me.btnSlideShowForward.Name = "btnSlideShowForward"
        Me.btnSlideShowForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSlideShowForward.Size = New System.Drawing.Size(32, 24)
        Me.btnSlideShowForward.TabIndex = 17
        Me.btnSlideShowForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSlideShowForward, "スライドショー(前方)")
        Me.btnSlideShowForward.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAdd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdd.Location = New System.Drawing.Point(126, 31)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAdd.Size = New System.Drawing.Size(55, 25)
        Me.btnAdd.TabIndex = 30
        Me.btnAdd.Text = "   追加"
        Me.ToolTip1.SetToolTip(Me.btnAdd, "この写真をアルバム欄最後に追加")
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnThumbNailPicEdit
        '
        Me.btnThumbNailPicEdit.BackColor = System.Drawing.Color.White
        Me.btnThumbNailPicEdit.Image = CType(resources.GetObject("btnThumbNailPicEdit.Image"), System.Drawing.Image)
        Me.btnThumbNailPicEdit.Location = New System.Drawing.Point(655, 31)
        Me.btnThumbNailPicEdit.Name = "btnThumbNailPicEdit"
        Me.btnThumbNailPicEdit.Size = New System.Drawing.Size(26, 23)
        Me.btnThumbNailPicEdit.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.btnThumbNailPicEdit, "画質調整/編集")
        Me.btnThumbNailPicEdit.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(801, 28)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "    閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnPic2
        '
        Me.btnPic2.BackColor = System.Drawing.SystemColors.Control
        Me.btnPic2.Controls.Add(Me.btn縮小)
        Me.btnPic2.Controls.Add(Me.btn拡大)
        Me.btnPic2.Controls.Add(Me.btn全体表示)
        Me.btnPic2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPic2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPic2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnPic2.Location = New System.Drawing.Point(388, 31)
        Me.btnPic2.Name = "btnPic2"
        Me.btnPic2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPic2.Size = New System.Drawing.Size(102, 24)
        Me.btnPic2.TabIndex = 16
        Me.btnPic2.TabStop = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'btnPic1
        '
        Me.btnPic1.BackColor = System.Drawing.SystemColors.Control
        Me.btnPic1.Controls.Add(Me.btnFirst)
        Me.btnPic1.Controls.Add(Me.btnLast)
        Me.btnPic1.Controls.Add(Me.btnBack)
        Me.btnPic1.Controls.Add(Me.btnForward)
        Me.btnPic1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPic1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPic1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPic1.Location = New System.Drawing.Point(191, 31)
        Me.btnPic1.Name = "btnPic1"
        Me.btnPic1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPic1.Size = New System.Drawing.Size(183, 24)
        Me.btnPic1.TabIndex = 1
        Me.btnPic1.TabStop = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7})
        Me.StatusStrip1.Location = New System.Drawing.Point(-2, 654)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(4375, 22)
        Me.StatusStrip1.TabIndex = 26
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(133, 17)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.AutoSize = False
        Me.ToolStripStatusLabel6.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(133, 17)
        Me.ToolStripStatusLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.AutoSize = False
        Me.ToolStripStatusLabel7.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(3694, 17)
        Me.ToolStripStatusLabel7.Spring = True
        Me.ToolStripStatusLabel7.Text = "「Ctrl」+「ホイール」：拡大・縮小"
        Me.ToolStripStatusLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuListViewPopUp
        '
        Me.mnuListViewPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem})
        Me.mnuListViewPopUp.Name = "mnuListViewPopUp"
        Me.mnuListViewPopUp.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuListViewPopUp.Size = New System.Drawing.Size(114, 26)
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Image = CType(resources.GetObject("コピーToolStripMenuItem.Image"), System.Drawing.Image)
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.コピーToolStripMenuItem.Text = "コピー(&C)"
        '
        'Split
        '
        Me.Split.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.Split.Location = New System.Drawing.Point(0, 60)
        Me.Split.Name = "Split"
        '
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.PicCorner)
        Me.Split.Panel1.Controls.Add(Me.VScroll1)
        Me.Split.Panel1.Controls.Add(Me.HScroll1)
        Me.Split.Panel1.Controls.Add(Me.LabelMessage)
        Me.Split.Panel1.Controls.Add(Me.Pict)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.panelExif)
        Me.Split.Size = New System.Drawing.Size(916, 551)
        Me.Split.SplitterDistance = 704
        Me.Split.SplitterWidth = 5
        Me.Split.TabIndex = 27
        Me.Split.TabStop = False
        '
        'PicCorner
        '
        Me.PicCorner.Location = New System.Drawing.Point(521, 358)
        Me.PicCorner.Name = "PicCorner"
        Me.PicCorner.Size = New System.Drawing.Size(35, 25)
        Me.PicCorner.TabIndex = 15
        Me.PicCorner.TabStop = False
        '
        'VScroll1
        '
        Me.VScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll1.LargeChange = 500
        Me.VScroll1.Location = New System.Drawing.Point(685, -2)
        Me.VScroll1.Maximum = 1000
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(18, 505)
        Me.VScroll1.TabIndex = 13
        Me.VScroll1.Visible = False
        '
        'HScroll1
        '
        Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScroll1.LargeChange = 500
        Me.HScroll1.Location = New System.Drawing.Point(5, 476)
        Me.HScroll1.Maximum = 1000
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HScroll1.Size = New System.Drawing.Size(569, 18)
        Me.HScroll1.TabIndex = 14
        Me.HScroll1.Visible = False
        '
        'LabelMessage
        '
        Me.LabelMessage.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LabelMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMessage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMessage.ForeColor = System.Drawing.Color.Gray
        Me.LabelMessage.Location = New System.Drawing.Point(309, 263)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMessage.Size = New System.Drawing.Size(185, 65)
        Me.LabelMessage.TabIndex = 12
        Me.LabelMessage.Text = "画像表示できません"
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelMessage.Visible = False
        '
        'Pict
        '
        Me.Pict.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pict.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pict.Location = New System.Drawing.Point(0, 0)
        Me.Pict.Name = "Pict"
        Me.Pict.Size = New System.Drawing.Size(700, 547)
        Me.Pict.TabIndex = 0
        Me.Pict.TabStop = False
        '
        'panelExif
        '
        Me.panelExif.BackColor = System.Drawing.Color.White
        Me.panelExif.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelExif.Controls.Add(Me.ListView1)
        Me.panelExif.Controls.Add(Me.Panel1)
        Me.panelExif.Controls.Add(Me.PanelThumbView)
        Me.panelExif.Controls.Add(Me.PicView)
        Me.panelExif.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelExif.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelExif.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.panelExif.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panelExif.Location = New System.Drawing.Point(0, 0)
        Me.panelExif.Name = "panelExif"
        Me.panelExif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panelExif.Size = New System.Drawing.Size(203, 547)
        Me.panelExif.TabIndex = 14
        Me.panelExif.TabStop = True
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.ContextMenuStrip = Me.mnuListViewPopUp
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 33)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(199, 299)
        Me.ListView1.TabIndex = 16
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnAddGPSData)
        Me.Panel1.Controls.Add(Me.btnExifCopy)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(199, 33)
        Me.Panel1.TabIndex = 19
        '
        'PanelThumbView
        '
        Me.PanelThumbView.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelThumbView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelThumbView.Controls.Add(Me.btnThumbView)
        Me.PanelThumbView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelThumbView.Location = New System.Drawing.Point(0, 332)
        Me.PanelThumbView.Name = "PanelThumbView"
        Me.PanelThumbView.Size = New System.Drawing.Size(199, 27)
        Me.PanelThumbView.TabIndex = 17
        '
        'PicView
        '
        Me.PicView.BackColor = System.Drawing.Color.White
        Me.PicView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PicView.Location = New System.Drawing.Point(0, 359)
        Me.PicView.Name = "PicView"
        Me.PicView.Size = New System.Drawing.Size(199, 184)
        Me.PicView.TabIndex = 18
        Me.PicView.TabStop = False
        '
        'mnuPicEditShortCut
        '
        Me.mnuPicEditShortCut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyShortCut, Me.mnuPicDeleteShortCut, Me.ToolStripMenuItem1, Me.mnuForwardShortCut, Me.mnuBackwardShortCut, Me.mnuRectOn, Me.mnuRectOff, Me.mnuPictureView, Me.ToolStripMenuItem2, Me.mnuShowMap2})
        Me.mnuPicEditShortCut.Name = "ContextMenuStrip1"
        Me.mnuPicEditShortCut.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuPicEditShortCut.Size = New System.Drawing.Size(170, 192)
        Me.mnuPicEditShortCut.Text = "写真編集"
        '
        'mnuCopyShortCut
        '
        Me.mnuCopyShortCut.Name = "mnuCopyShortCut"
        Me.mnuCopyShortCut.Size = New System.Drawing.Size(169, 22)
        Me.mnuCopyShortCut.Text = "画像コピー(&C)"
        '
        'mnuPicDeleteShortCut
        '
        Me.mnuPicDeleteShortCut.Name = "mnuPicDeleteShortCut"
        Me.mnuPicDeleteShortCut.Size = New System.Drawing.Size(169, 22)
        Me.mnuPicDeleteShortCut.Text = "画像削除(&D)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuForwardShortCut
        '
        Me.mnuForwardShortCut.Name = "mnuForwardShortCut"
        Me.mnuForwardShortCut.Size = New System.Drawing.Size(169, 22)
        Me.mnuForwardShortCut.Text = "次へ(&N)"
        '
        'mnuBackwardShortCut
        '
        Me.mnuBackwardShortCut.Name = "mnuBackwardShortCut"
        Me.mnuBackwardShortCut.Size = New System.Drawing.Size(169, 22)
        Me.mnuBackwardShortCut.Text = "前へ(&B)"
        '
        'mnuRectOn
        '
        Me.mnuRectOn.Image = CType(resources.GetObject("mnuRectOn.Image"), System.Drawing.Image)
        Me.mnuRectOn.Name = "mnuRectOn"
        Me.mnuRectOn.Size = New System.Drawing.Size(169, 22)
        Me.mnuRectOn.Text = "範囲設定(&S)"
        '
        'mnuRectOff
        '
        Me.mnuRectOff.Image = CType(resources.GetObject("mnuRectOff.Image"), System.Drawing.Image)
        Me.mnuRectOff.Name = "mnuRectOff"
        Me.mnuRectOff.Size = New System.Drawing.Size(169, 22)
        Me.mnuRectOff.Text = "範囲枠取り消し(&T)"
        '
        'mnuPictureView
        '
        Me.mnuPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeft90Rotate, Me.mnuRight90Rotate, Me.mnu180Rotate, Me.ToolStripSeparator4, Me.mnuLRInvert, Me.mnuUDInvert})
        Me.mnuPictureView.Name = "mnuPictureView"
        Me.mnuPictureView.Size = New System.Drawing.Size(169, 22)
        Me.mnuPictureView.Text = "写真の回転・反転(&I)"
        '
        'mnuLeft90Rotate
        '
        Me.mnuLeft90Rotate.Image = CType(resources.GetObject("mnuLeft90Rotate.Image"), System.Drawing.Image)
        Me.mnuLeft90Rotate.Name = "mnuLeft90Rotate"
        Me.mnuLeft90Rotate.Size = New System.Drawing.Size(146, 22)
        Me.mnuLeft90Rotate.Text = "左90°回転(&L)"
        '
        'mnuRight90Rotate
        '
        Me.mnuRight90Rotate.Image = CType(resources.GetObject("mnuRight90Rotate.Image"), System.Drawing.Image)
        Me.mnuRight90Rotate.Name = "mnuRight90Rotate"
        Me.mnuRight90Rotate.Size = New System.Drawing.Size(146, 22)
        Me.mnuRight90Rotate.Text = "右90°回転(&R)"
        '
        'mnu180Rotate
        '
        Me.mnu180Rotate.Name = "mnu180Rotate"
        Me.mnu180Rotate.Size = New System.Drawing.Size(146, 22)
        Me.mnu180Rotate.Text = "180°回転(&I)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(143, 6)
        '
        'mnuLRInvert
        '
        Me.mnuLRInvert.Image = CType(resources.GetObject("mnuLRInvert.Image"), System.Drawing.Image)
        Me.mnuLRInvert.Name = "mnuLRInvert"
        Me.mnuLRInvert.Size = New System.Drawing.Size(146, 22)
        Me.mnuLRInvert.Text = "左右反転(&H)"
        '
        'mnuUDInvert
        '
        Me.mnuUDInvert.Image = CType(resources.GetObject("mnuUDInvert.Image"), System.Drawing.Image)
        Me.mnuUDInvert.Name = "mnuUDInvert"
        Me.mnuUDInvert.Size = New System.Drawing.Size(146, 22)
        Me.mnuUDInvert.Text = "上下反転(&V)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(166, 6)
        '
        'mnuShowMap2
        '
        Me.mnuShowMap2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDenshi_Map2, Me.mnuGoogle_Earth2, Me.mnuGoogle_Map2})
        Me.mnuShowMap2.Name = "mnuShowMap2"
        Me.mnuShowMap2.Size = New System.Drawing.Size(169, 22)
        Me.mnuShowMap2.Text = "撮影位置の表示(&M)"
        '
        'mnuDenshi_Map2
        '
        Me.mnuDenshi_Map2.Name = "mnuDenshi_Map2"
        Me.mnuDenshi_Map2.Size = New System.Drawing.Size(151, 22)
        Me.mnuDenshi_Map2.Text = "電子地図(&D)"
        '
        'mnuGoogle_Earth2
        '
        Me.mnuGoogle_Earth2.Name = "mnuGoogle_Earth2"
        Me.mnuGoogle_Earth2.Size = New System.Drawing.Size(151, 22)
        Me.mnuGoogle_Earth2.Text = "Google Earth(&E)"
        '
        'mnuGoogle_Map2
        '
        Me.mnuGoogle_Map2.Name = "mnuGoogle_Map2"
        Me.mnuGoogle_Map2.Size = New System.Drawing.Size(151, 22)
        Me.mnuGoogle_Map2.Text = "Google Map(&M)"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuPrint, Me.mnuEdit, Me.mnuShow, Me.mnuShowMap, Me.mnuMovie})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(912, 24)
        Me.MenuStrip1.TabIndex = 28
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiFrameSaveAs, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripMenuItem4, Me.mnuClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(66, 20)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuMultiFrameSaveAs
        '
        Me.mnuMultiFrameSaveAs.Name = "mnuMultiFrameSaveAs"
        Me.mnuMultiFrameSaveAs.Size = New System.Drawing.Size(243, 22)
        Me.mnuMultiFrameSaveAs.Text = "マルチフレーム写真を別名で保存(&M)"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(243, 22)
        Me.mnuSave.Text = "上書き保存(&S)"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(243, 22)
        Me.mnuSaveAs.Text = "名前を付けて保存(&A)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(240, 6)
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(243, 22)
        Me.mnuClose.Text = "閉じる(&X)"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbNailPrint})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(56, 20)
        Me.mnuPrint.Text = "印刷(&P)"
        '
        'mnuThumbNailPrint
        '
        Me.mnuThumbNailPrint.Image = CType(resources.GetObject("mnuThumbNailPrint.Image"), System.Drawing.Image)
        Me.mnuThumbNailPrint.Name = "mnuThumbNailPrint"
        Me.mnuThumbNailPrint.Size = New System.Drawing.Size(230, 22)
        Me.mnuThumbNailPrint.Text = "現在の画像を印刷（1枚印刷）(&P)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy, Me.mnuExifAllCopy, Me.mnuPicDelete, Me.mnuPictureViewEdit, Me.ToolStripMenuItem3, Me.mnuExif})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(169, 22)
        Me.mnuCopy.Text = "画像コピー(&C)"
        '
        'mnuExifAllCopy
        '
        Me.mnuExifAllCopy.Name = "mnuExifAllCopy"
        Me.mnuExifAllCopy.Size = New System.Drawing.Size(169, 22)
        Me.mnuExifAllCopy.Text = "Exif情報コピー(&Q)"
        '
        'mnuPicDelete
        '
        Me.mnuPicDelete.Image = CType(resources.GetObject("mnuPicDelete.Image"), System.Drawing.Image)
        Me.mnuPicDelete.Name = "mnuPicDelete"
        Me.mnuPicDelete.Size = New System.Drawing.Size(169, 22)
        Me.mnuPicDelete.Text = "画像削除(&D)"
        '
        'mnuPictureViewEdit
        '
        Me.mnuPictureViewEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeft90RotateEdit, Me.mnuRight90RotateEdit, Me.mnu180RotateEdit, Me.ToolStripSeparator3, Me.mnuLRInvertEdit, Me.mnuUDInvertEdit})
        Me.mnuPictureViewEdit.Name = "mnuPictureViewEdit"
        Me.mnuPictureViewEdit.Size = New System.Drawing.Size(169, 22)
        Me.mnuPictureViewEdit.Text = "写真の回転・反転(&I)"
        '
        'mnuLeft90RotateEdit
        '
        Me.mnuLeft90RotateEdit.Image = CType(resources.GetObject("mnuLeft90RotateEdit.Image"), System.Drawing.Image)
        Me.mnuLeft90RotateEdit.Name = "mnuLeft90RotateEdit"
        Me.mnuLeft90RotateEdit.Size = New System.Drawing.Size(146, 22)
        Me.mnuLeft90RotateEdit.Text = "左90°回転(&L)"
        '
        'mnuRight90RotateEdit
        '
        Me.mnuRight90RotateEdit.Image = CType(resources.GetObject("mnuRight90RotateEdit.Image"), System.Drawing.Image)
        Me.mnuRight90RotateEdit.Name = "mnuRight90RotateEdit"
        Me.mnuRight90RotateEdit.Size = New System.Drawing.Size(146, 22)
        Me.mnuRight90RotateEdit.Text = "右90°回転(&R)"
        '
        'mnu180RotateEdit
        '
        Me.mnu180RotateEdit.Name = "mnu180RotateEdit"
        Me.mnu180RotateEdit.Size = New System.Drawing.Size(146, 22)
        Me.mnu180RotateEdit.Text = "180°回転(&I)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(143, 6)
        '
        'mnuLRInvertEdit
        '
        Me.mnuLRInvertEdit.Image = CType(resources.GetObject("mnuLRInvertEdit.Image"), System.Drawing.Image)
        Me.mnuLRInvertEdit.Name = "mnuLRInvertEdit"
        Me.mnuLRInvertEdit.Size = New System.Drawing.Size(146, 22)
        Me.mnuLRInvertEdit.Text = "左右反転(&H)"
        '
        'mnuUDInvertEdit
        '
        Me.mnuUDInvertEdit.Image = CType(resources.GetObject("mnuUDInvertEdit.Image"), System.Drawing.Image)
        Me.mnuUDInvertEdit.Name = "mnuUDInvertEdit"
        Me.mnuUDInvertEdit.Size = New System.Drawing.Size(146, 22)
        Me.mnuUDInvertEdit.Text = "上下反転(&V)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(166, 6)
        '
        'mnuExif
        '
        Me.mnuExif.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExifInfoCopy, Me.mnuAddGPSData, Me.mnuDeleteGPSData})
        Me.mnuExif.Image = CType(resources.GetObject("mnuExif.Image"), System.Drawing.Image)
        Me.mnuExif.Name = "mnuExif"
        Me.mnuExif.Size = New System.Drawing.Size(169, 22)
        Me.mnuExif.Text = "Exif情報(&E)"
        '
        'mnuExifInfoCopy
        '
        Me.mnuExifInfoCopy.Image = CType(resources.GetObject("mnuExifInfoCopy.Image"), System.Drawing.Image)
        Me.mnuExifInfoCopy.Name = "mnuExifInfoCopy"
        Me.mnuExifInfoCopy.Size = New System.Drawing.Size(251, 22)
        Me.mnuExifInfoCopy.Text = "Exif情報コピー(&C)"
        '
        'mnuAddGPSData
        '
        Me.mnuAddGPSData.Image = CType(resources.GetObject("mnuAddGPSData.Image"), System.Drawing.Image)
        Me.mnuAddGPSData.Name = "mnuAddGPSData"
        Me.mnuAddGPSData.Size = New System.Drawing.Size(251, 22)
        Me.mnuAddGPSData.Text = "Exif情報にGPS情報欄追加/編集(&G)"
        '
        'mnuDeleteGPSData
        '
        Me.mnuDeleteGPSData.Image = CType(resources.GetObject("mnuDeleteGPSData.Image"), System.Drawing.Image)
        Me.mnuDeleteGPSData.Name = "mnuDeleteGPSData"
        Me.mnuDeleteGPSData.Size = New System.Drawing.Size(251, 22)
        Me.mnuDeleteGPSData.Text = "GPS情報の削除(&D)"
        '
        'mnuShow
        '
        Me.mnuShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuForward, Me.mnuBackward, Me.ToolStripSeparator2, Me.mnuSlideShow})
        Me.mnuShow.Name = "mnuShow"
        Me.mnuShow.Size = New System.Drawing.Size(56, 20)
        Me.mnuShow.Text = "表示(&S)"
        '
        'mnuForward
        '
        Me.mnuForward.Name = "mnuForward"
        Me.mnuForward.Size = New System.Drawing.Size(132, 22)
        Me.mnuForward.Text = "次の写真(&N)"
        '
        'mnuBackward
        '
        Me.mnuBackward.Name = "mnuBackward"
        Me.mnuBackward.Size = New System.Drawing.Size(132, 22)
        Me.mnuBackward.Text = "前の写真(&B)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(129, 6)
        '
        'mnuSlideShow
        '
        Me.mnuSlideShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSlideShowBackward, Me.mnuSlideShowHalt, Me.mnuSlideShowForward, Me.mnuSlideShowSetting})
        Me.mnuSlideShow.Image = CType(resources.GetObject("mnuSlideShow.Image"), System.Drawing.Image)
        Me.mnuSlideShow.Name = "mnuSlideShow"
        Me.mnuSlideShow.Size = New System.Drawing.Size(132, 22)
        Me.mnuSlideShow.Text = "スライドショー"
        '
        'mnuSlideShowBackward
        '
        Me.mnuSlideShowBackward.Image = CType(resources.GetObject("mnuSlideShowBackward.Image"), System.Drawing.Image)
        Me.mnuSlideShowBackward.Name = "mnuSlideShowBackward"
        Me.mnuSlideShowBackward.Size = New System.Drawing.Size(94, 22)
        Me.mnuSlideShowBackward.Text = "後方"
        '
        'mnuSlideShowHalt
        '
        Me.mnuSlideShowHalt.Image = CType(resources.GetObject("mnuSlideShowHalt.Image"), System.Drawing.Image)
        Me.mnuSlideShowHalt.Name = "mnuSlideShowHalt"
        Me.mnuSlideShowHalt.Size = New System.Drawing.Size(94, 22)
        Me.mnuSlideShowHalt.Text = "停止"
        '
        'mnuSlideShowForward
        '
        Me.mnuSlideShowForward.Image = CType(resources.GetObject("mnuSlideShowForward.Image"), System.Drawing.Image)
        Me.mnuSlideShowForward.Name = "mnuSlideShowForward"
        Me.mnuSlideShowForward.Size = New System.Drawing.Size(94, 22)
        Me.mnuSlideShowForward.Text = "前方"
        '
        'mnuSlideShowSetting
        '
        Me.mnuSlideShowSetting.Image = CType(resources.GetObject("mnuSlideShowSetting.Image"), System.Drawing.Image)
        Me.mnuSlideShowSetting.Name = "mnuSlideShowSetting"
        Me.mnuSlideShowSetting.Size = New System.Drawing.Size(94, 22)
        Me.mnuSlideShowSetting.Text = "設定"
        '
        'mnuShowMap
        '
        Me.mnuShowMap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDenshiMap, Me.mnuGoogle_Earth, Me.mnuGoogle_Map})
        Me.mnuShowMap.Name = "mnuShowMap"
        Me.mnuShowMap.Size = New System.Drawing.Size(115, 20)
        Me.mnuShowMap.Text = "撮影位置を表示(&M)"
        '
        'mnuDenshiMap
        '
        Me.mnuDenshiMap.Image = CType(resources.GetObject("mnuDenshiMap.Image"), System.Drawing.Image)
        Me.mnuDenshiMap.Name = "mnuDenshiMap"
        Me.mnuDenshiMap.Size = New System.Drawing.Size(151, 22)
        Me.mnuDenshiMap.Text = "電子地図(&D)"
        '
        'mnuGoogle_Earth
        '
        Me.mnuGoogle_Earth.Image = CType(resources.GetObject("mnuGoogle_Earth.Image"), System.Drawing.Image)
        Me.mnuGoogle_Earth.Name = "mnuGoogle_Earth"
        Me.mnuGoogle_Earth.Size = New System.Drawing.Size(151, 22)
        Me.mnuGoogle_Earth.Text = "Google Earth(&E)"
        '
        'mnuGoogle_Map
        '
        Me.mnuGoogle_Map.Image = CType(resources.GetObject("mnuGoogle_Map.Image"), System.Drawing.Image)
        Me.mnuGoogle_Map.Name = "mnuGoogle_Map"
        Me.mnuGoogle_Map.Size = New System.Drawing.Size(151, 22)
        Me.mnuGoogle_Map.Text = "Google Map(&M)"
        '
        'mnuMovie
        '
        Me.mnuMovie.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNextPic, Me.mnuPrePic, Me.mnuPlay, Me.mnuHalt, Me.ToolStripSeparator1, Me.mnuStop, Me.mnuSpeedSelect, Me.mnuLoop})
        Me.mnuMovie.Name = "mnuMovie"
        Me.mnuMovie.Size = New System.Drawing.Size(122, 20)
        Me.mnuMovie.Text = "マルチフレーム写真(&R)"
        '
        'mnuNextPic
        '
        Me.mnuNextPic.Image = CType(resources.GetObject("mnuNextPic.Image"), System.Drawing.Image)
        Me.mnuNextPic.Name = "mnuNextPic"
        Me.mnuNextPic.Size = New System.Drawing.Size(134, 22)
        Me.mnuNextPic.Text = "次の写真(&N)"
        '
        'mnuPrePic
        '
        Me.mnuPrePic.Image = CType(resources.GetObject("mnuPrePic.Image"), System.Drawing.Image)
        Me.mnuPrePic.Name = "mnuPrePic"
        Me.mnuPrePic.Size = New System.Drawing.Size(134, 22)
        Me.mnuPrePic.Text = "前の写真(&B)"
        '
        'mnuPlay
        '
        Me.mnuPlay.Image = CType(resources.GetObject("mnuPlay.Image"), System.Drawing.Image)
        Me.mnuPlay.Name = "mnuPlay"
        Me.mnuPlay.Size = New System.Drawing.Size(134, 22)
        Me.mnuPlay.Text = "再生(&P)"
        '
        'mnuHalt
        '
        Me.mnuHalt.Image = CType(resources.GetObject("mnuHalt.Image"), System.Drawing.Image)
        Me.mnuHalt.Name = "mnuHalt"
        Me.mnuHalt.Size = New System.Drawing.Size(134, 22)
        Me.mnuHalt.Text = "一時停止(&H)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(131, 6)
        '
        'mnuStop
        '
        Me.mnuStop.Image = CType(resources.GetObject("mnuStop.Image"), System.Drawing.Image)
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(134, 22)
        Me.mnuStop.Text = "停止(&S)"
        '
        'mnuSpeedSelect
        '
        Me.mnuSpeedSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSpeed0, Me.mnuSpeed1, Me.mnuSpeed2, Me.mnuSpeed3, Me.mnuSpeed4, Me.mnuSpeed5})
        Me.mnuSpeedSelect.Name = "mnuSpeedSelect"
        Me.mnuSpeedSelect.Size = New System.Drawing.Size(134, 22)
        Me.mnuSpeedSelect.Text = "速度(&V)"
        '
        'mnuSpeed0
        '
        Me.mnuSpeed0.Name = "mnuSpeed0"
        Me.mnuSpeed0.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed0.Text = "× 0.25(&A)"
        '
        'mnuSpeed1
        '
        Me.mnuSpeed1.Name = "mnuSpeed1"
        Me.mnuSpeed1.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed1.Text = "× 0.5(&B)"
        '
        'mnuSpeed2
        '
        Me.mnuSpeed2.Name = "mnuSpeed2"
        Me.mnuSpeed2.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed2.Text = "× 1(&C)"
        '
        'mnuSpeed3
        '
        Me.mnuSpeed3.Name = "mnuSpeed3"
        Me.mnuSpeed3.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed3.Text = "× 2(&D)"
        '
        'mnuSpeed4
        '
        Me.mnuSpeed4.Name = "mnuSpeed4"
        Me.mnuSpeed4.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed4.Text = "× 4(&E)"
        '
        'mnuSpeed5
        '
        Me.mnuSpeed5.Name = "mnuSpeed5"
        Me.mnuSpeed5.Size = New System.Drawing.Size(122, 22)
        Me.mnuSpeed5.Text = "× 8(&F)"
        '
        'mnuLoop
        '
        Me.mnuLoop.Image = CType(resources.GetObject("mnuLoop.Image"), System.Drawing.Image)
        Me.mnuLoop.Name = "mnuLoop"
        Me.mnuLoop.Size = New System.Drawing.Size(134, 22)
        Me.mnuLoop.Text = "ループ(&L)"
        '
        'btnExifShowToggle
        '
        Me.btnExifShowToggle.BackColor = System.Drawing.Color.White
        Me.btnExifShowToggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnExifShowToggle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExifShowToggle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExifShowToggle.Location = New System.Drawing.Point(697, 31)
        Me.btnExifShowToggle.Name = "btnExifShowToggle"
        Me.btnExifShowToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExifShowToggle.Size = New System.Drawing.Size(80, 24)
        Me.btnExifShowToggle.TabIndex = 32
        Me.btnExifShowToggle.Text = "Exif非表示"
        Me.btnExifShowToggle.UseVisualStyleBackColor = False
        '
        'mnuTrimPopup
        '
        Me.mnuTrimPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrimCopyThisSize, Me.mnuTrimCopyOrgSize})
        Me.mnuTrimPopup.Name = "mnuTrimPopup"
        Me.mnuTrimPopup.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTrimPopup.Size = New System.Drawing.Size(222, 48)
        '
        'mnuTrimCopyThisSize
        '
        Me.mnuTrimCopyThisSize.Image = CType(resources.GetObject("mnuTrimCopyThisSize.Image"), System.Drawing.Image)
        Me.mnuTrimCopyThisSize.Name = "mnuTrimCopyThisSize"
        Me.mnuTrimCopyThisSize.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrimCopyThisSize.Text = "コピー(表示されている大きさ)(&C)"
        '
        'mnuTrimCopyOrgSize
        '
        Me.mnuTrimCopyOrgSize.Image = CType(resources.GetObject("mnuTrimCopyOrgSize.Image"), System.Drawing.Image)
        Me.mnuTrimCopyOrgSize.Name = "mnuTrimCopyOrgSize"
        Me.mnuTrimCopyOrgSize.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrimCopyOrgSize.Text = "コピー(原寸大)(&Q)"
        '
        'btnPic3
        '
        Me.btnPic3.BackColor = System.Drawing.SystemColors.Control
        Me.btnPic3.Controls.Add(Me.btnSlideShowSetting)
        Me.btnPic3.Controls.Add(Me.btnSlideShowHalt)
        Me.btnPic3.Controls.Add(Me.btnSlideShowBackward)
        Me.btnPic3.Controls.Add(Me.btnSlideShowForward)
        Me.btnPic3.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPic3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPic3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnPic3.Location = New System.Drawing.Point(507, 31)
        Me.btnPic3.Name = "btnPic3"
        Me.btnPic3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPic3.Size = New System.Drawing.Size(137, 24)
        Me.btnPic3.TabIndex = 36
        Me.btnPic3.TabStop = True
        '
        'ImageView
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(912, 686)
        Me.Controls.Add(Me.btnThumbNailPicEdit)
        Me.Controls.Add(Me.btnPic3)
        Me.Controls.Add(Me.btnRectOff)
        Me.Controls.Add(Me.btnRectOn)
        Me.Controls.Add(Me.btnExifShowToggle)
        Me.Controls.Add(Me.btnThumbNailPrint)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Split)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPic2)
        Me.Controls.Add(Me.btnPic1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "ImageView"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.btnPic2.ResumeLayout(False)
        Me.btnPic1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.mnuListViewPopUp.ResumeLayout(False)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel2.ResumeLayout(False)
        Me.Split.ResumeLayout(False)
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelExif.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelThumbView.ResumeLayout(False)
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuPicEditShortCut.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.mnuTrimPopup.ResumeLayout(False)
        Me.btnPic3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
