Namespace FreePhotomasterPro.NET
Partial Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBKBoardAutoShapeDraw))
        Me.YokoText = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.左寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.左右中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.右寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.上詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.下詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.上下中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ComboFontName2 = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.文字サイズ縮小ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.文字サイズ拡大ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.下線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.文字太さToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.塗りつぶしの色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton
        Me.線の色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton
        Me.フォントの色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton
        Me.線の太さToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.線のスタイルToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.画像白色変換ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.直線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.矢印ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.長方形ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.楕円ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.線吹き出しToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.フリーフォーム連続線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.フリーフォーム閉合線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.フリーハンドToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.曲線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.寸法作図ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.横書きテキストボックスToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.縦書きテキストボックスToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.前面に移動ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.背面に移動ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.グループ化ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.グループ解除ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.オブジェクトを選択ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.PicBrushButton2 = New System.Windows.Forms.PictureBox
        Me.PicLineButton2 = New System.Windows.Forms.PictureBox
        Me.PicFontButton2 = New System.Windows.Forms.PictureBox
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.btnPicPaste = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.mnuObjectPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAutoShape = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuObjectCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuObjectCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMeasureCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuObjectPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVertex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuObjectDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGrouping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoShapeGrouping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoShapeUnGrouping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoShapeReGrouping = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuZorder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveToTopMostZorder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveToBottomMostZorder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveToTopZorder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveToBottomZorder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuObjectFormat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMeasureRegrouping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeToWhiteColor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBKBoard = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.電子黒板ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPicturePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPicObjectPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelBrush = New System.Windows.Forms.Panel
        Me.lblNoBrush = New System.Windows.Forms.Label
        Me.PanelLineWeight = New System.Windows.Forms.Panel
        Me.LineWeight9 = New System.Windows.Forms.PictureBox
        Me.LineWeight8 = New System.Windows.Forms.PictureBox
        Me.LineWeight7 = New System.Windows.Forms.PictureBox
        Me.LineWeight6 = New System.Windows.Forms.PictureBox
        Me.LineWeight5 = New System.Windows.Forms.PictureBox
        Me.LineWeight4 = New System.Windows.Forms.PictureBox
        Me.LineWeight3 = New System.Windows.Forms.PictureBox
        Me.LineWeight2 = New System.Windows.Forms.PictureBox
        Me.LineWeight1 = New System.Windows.Forms.PictureBox
        Me.LineWeight0 = New System.Windows.Forms.PictureBox
        Me.lblName9 = New System.Windows.Forms.Label
        Me.lblName8 = New System.Windows.Forms.Label
        Me.lblName7 = New System.Windows.Forms.Label
        Me.lblName6 = New System.Windows.Forms.Label
        Me.lblName5 = New System.Windows.Forms.Label
        Me.lblName4 = New System.Windows.Forms.Label
        Me.lblName3 = New System.Windows.Forms.Label
        Me.lblName2 = New System.Windows.Forms.Label
        Me.lblName1 = New System.Windows.Forms.Label
        Me.lblName0 = New System.Windows.Forms.Label
        Me.PanelPenStyle = New System.Windows.Forms.Panel
        Me.PenStyle3 = New System.Windows.Forms.PictureBox
        Me.PenStyle0 = New System.Windows.Forms.PictureBox
        Me.PenStyle1 = New System.Windows.Forms.PictureBox
        Me.PenStyle2 = New System.Windows.Forms.PictureBox
        Me.PanelFontColor = New System.Windows.Forms.Panel
        Me.ImageListLineWeight = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListPenStyle = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnRealSize = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.PicView = New System.Windows.Forms.PictureBox
        Me.btnAbort = New System.Windows.Forms.Button
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.PicBrushButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLineButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFontButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuObjectPopUp.SuspendLayout()
        Me.mnuBKBoard.SuspendLayout()
        Me.PanelBrush.SuspendLayout()
        Me.PanelLineWeight.SuspendLayout()
        CType(Me.LineWeight9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWeight0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPenStyle.SuspendLayout()
        CType(Me.PenStyle3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PenStyle0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PenStyle1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PenStyle2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'YokoText
        '
        Me.YokoText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.YokoText.Location = New System.Drawing.Point(426, 99)
        Me.YokoText.Multiline = True
        Me.YokoText.Name = "YokoText"
        Me.YokoText.Size = New System.Drawing.Size(113, 41)
        Me.YokoText.TabIndex = 1
        Me.YokoText.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.左寄せToolStripButton2, Me.左右中央揃えToolStripButton2, Me.右寄せToolStripButton2, Me.ToolStripSeparator6, Me.上詰めToolStripButton2, Me.下詰めToolStripButton2, Me.上下中央揃えToolStripButton2, Me.ToolStripSeparator7, Me.ComboFontName2, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.文字サイズ縮小ToolStripButton2, Me.文字サイズ拡大ToolStripButton2, Me.ToolStripSeparator10, Me.下線ToolStripButton2, Me.文字太さToolStripButton2, Me.ToolStripSeparator13})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(632, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        '左寄せToolStripButton2
        '
        Me.左寄せToolStripButton2.CheckOnClick = True
        Me.左寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左寄せToolStripButton2.Image = CType(resources.GetObject("左寄せToolStripButton2.Image"), System.Drawing.Image)
        Me.左寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左寄せToolStripButton2.Name = "左寄せToolStripButton2"
        Me.左寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左寄せToolStripButton2.Text = "左寄せ"
        '
        '左右中央揃えToolStripButton2
        '
        Me.左右中央揃えToolStripButton2.CheckOnClick = True
        Me.左右中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左右中央揃えToolStripButton2.Image = CType(resources.GetObject("左右中央揃えToolStripButton2.Image"), System.Drawing.Image)
        Me.左右中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左右中央揃えToolStripButton2.Name = "左右中央揃えToolStripButton2"
        Me.左右中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左右中央揃えToolStripButton2.Text = "左右中央揃え"
        '
        '右寄せToolStripButton2
        '
        Me.右寄せToolStripButton2.CheckOnClick = True
        Me.右寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右寄せToolStripButton2.Image = CType(resources.GetObject("右寄せToolStripButton2.Image"), System.Drawing.Image)
        Me.右寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右寄せToolStripButton2.Name = "右寄せToolStripButton2"
        Me.右寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.右寄せToolStripButton2.Text = "右寄せ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        '上詰めToolStripButton2
        '
        Me.上詰めToolStripButton2.CheckOnClick = True
        Me.上詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上詰めToolStripButton2.Image = CType(resources.GetObject("上詰めToolStripButton2.Image"), System.Drawing.Image)
        Me.上詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上詰めToolStripButton2.Name = "上詰めToolStripButton2"
        Me.上詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上詰めToolStripButton2.Text = "上詰め"
        '
        '下詰めToolStripButton2
        '
        Me.下詰めToolStripButton2.CheckOnClick = True
        Me.下詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下詰めToolStripButton2.Image = CType(resources.GetObject("下詰めToolStripButton2.Image"), System.Drawing.Image)
        Me.下詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下詰めToolStripButton2.Name = "下詰めToolStripButton2"
        Me.下詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下詰めToolStripButton2.Text = "下詰め"
        '
        '上下中央揃えToolStripButton2
        '
        Me.上下中央揃えToolStripButton2.CheckOnClick = True
        Me.上下中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上下中央揃えToolStripButton2.Image = CType(resources.GetObject("上下中央揃えToolStripButton2.Image"), System.Drawing.Image)
        Me.上下中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上下中央揃えToolStripButton2.Name = "上下中央揃えToolStripButton2"
        Me.上下中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上下中央揃えToolStripButton2.Text = "上下中央揃え"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ComboFontName2
        '
        Me.ComboFontName2.AutoSize = False
        Me.ComboFontName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontName2.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboFontName2.Name = "ComboFontName2"
        Me.ComboFontName2.Size = New System.Drawing.Size(130, 20)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(58, 22)
        Me.ToolStripLabel1.Text = "文字サイズ"
        '
        '文字サイズ縮小ToolStripButton2
        '
        Me.文字サイズ縮小ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字サイズ縮小ToolStripButton2.Image = CType(resources.GetObject("文字サイズ縮小ToolStripButton2.Image"), System.Drawing.Image)
        Me.文字サイズ縮小ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字サイズ縮小ToolStripButton2.Name = "文字サイズ縮小ToolStripButton2"
        Me.文字サイズ縮小ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.文字サイズ縮小ToolStripButton2.Text = "文字サイズ縮小"
        '
        '文字サイズ拡大ToolStripButton2
        '
        Me.文字サイズ拡大ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字サイズ拡大ToolStripButton2.Image = CType(resources.GetObject("文字サイズ拡大ToolStripButton2.Image"), System.Drawing.Image)
        Me.文字サイズ拡大ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字サイズ拡大ToolStripButton2.Name = "文字サイズ拡大ToolStripButton2"
        Me.文字サイズ拡大ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.文字サイズ拡大ToolStripButton2.Text = "文字サイズ拡大"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        '下線ToolStripButton2
        '
        Me.下線ToolStripButton2.CheckOnClick = True
        Me.下線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下線ToolStripButton2.Image = CType(resources.GetObject("下線ToolStripButton2.Image"), System.Drawing.Image)
        Me.下線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下線ToolStripButton2.Name = "下線ToolStripButton2"
        Me.下線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下線ToolStripButton2.Text = "下線"
        '
        '文字太さToolStripButton2
        '
        Me.文字太さToolStripButton2.CheckOnClick = True
        Me.文字太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字太さToolStripButton2.Image = CType(resources.GetObject("文字太さToolStripButton2.Image"), System.Drawing.Image)
        Me.文字太さToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字太さToolStripButton2.Name = "文字太さToolStripButton2"
        Me.文字太さToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.文字太さToolStripButton2.Text = "文字太さ"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.塗りつぶしの色ToolStripSplitButton2, Me.線の色ToolStripSplitButton2, Me.フォントの色ToolStripSplitButton2, Me.線の太さToolStripButton2, Me.線のスタイルToolStripButton2, Me.ToolStripSeparator3, Me.画像白色変換ToolStripButton2, Me.ToolStripSeparator14, Me.直線ToolStripButton2, Me.矢印ToolStripButton2, Me.長方形ToolStripButton2, Me.楕円ToolStripButton2, Me.線吹き出しToolStripButton2, Me.フリーフォーム連続線ToolStripButton2, Me.フリーフォーム閉合線ToolStripButton2, Me.フリーハンドToolStripButton2, Me.曲線ToolStripButton2, Me.ToolStripSeparator4, Me.寸法作図ToolStripButton2, Me.ToolStripSeparator5, Me.横書きテキストボックスToolStripButton2, Me.縦書きテキストボックスToolStripButton2, Me.ToolStripSeparator8, Me.前面に移動ToolStripButton2, Me.背面に移動ToolStripButton2, Me.ToolStripSeparator9, Me.グループ化ToolStripButton2, Me.グループ解除ToolStripButton2, Me.ToolStripSeparator12, Me.オブジェクトを選択ToolStripButton2, Me.ToolStripSeparator11})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(632, 25)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '塗りつぶしの色ToolStripSplitButton2
        '
        Me.塗りつぶしの色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.塗りつぶしの色ToolStripSplitButton2.Image = CType(resources.GetObject("塗りつぶしの色ToolStripSplitButton2.Image"), System.Drawing.Image)
        Me.塗りつぶしの色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.塗りつぶしの色ToolStripSplitButton2.Name = "塗りつぶしの色ToolStripSplitButton2"
        Me.塗りつぶしの色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.塗りつぶしの色ToolStripSplitButton2.Text = "塗りつぶしの色"
        '
        '線の色ToolStripSplitButton2
        '
        Me.線の色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線の色ToolStripSplitButton2.Image = CType(resources.GetObject("線の色ToolStripSplitButton2.Image"), System.Drawing.Image)
        Me.線の色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線の色ToolStripSplitButton2.Name = "線の色ToolStripSplitButton2"
        Me.線の色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.線の色ToolStripSplitButton2.Text = "線の色"
        '
        'フォントの色ToolStripSplitButton2
        '
        Me.フォントの色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フォントの色ToolStripSplitButton2.Image = CType(resources.GetObject("フォントの色ToolStripSplitButton2.Image"), System.Drawing.Image)
        Me.フォントの色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フォントの色ToolStripSplitButton2.Name = "フォントの色ToolStripSplitButton2"
        Me.フォントの色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.フォントの色ToolStripSplitButton2.Text = "フォントの色"
        '
        '線の太さToolStripButton2
        '
        Me.線の太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線の太さToolStripButton2.Image = CType(resources.GetObject("線の太さToolStripButton2.Image"), System.Drawing.Image)
        Me.線の太さToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線の太さToolStripButton2.Name = "線の太さToolStripButton2"
        Me.線の太さToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線の太さToolStripButton2.Text = "線の太さ"
        '
        '線のスタイルToolStripButton2
        '
        Me.線のスタイルToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線のスタイルToolStripButton2.Image = CType(resources.GetObject("線のスタイルToolStripButton2.Image"), System.Drawing.Image)
        Me.線のスタイルToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線のスタイルToolStripButton2.Name = "線のスタイルToolStripButton2"
        Me.線のスタイルToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線のスタイルToolStripButton2.Text = "線のスタイル"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '画像白色変換ToolStripButton2
        '
        Me.画像白色変換ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像白色変換ToolStripButton2.Image = CType(resources.GetObject("画像白色変換ToolStripButton2.Image"), System.Drawing.Image)
        Me.画像白色変換ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.画像白色変換ToolStripButton2.Name = "画像白色変換ToolStripButton2"
        Me.画像白色変換ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.画像白色変換ToolStripButton2.Text = "画像白色変換"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        '直線ToolStripButton2
        '
        Me.直線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.直線ToolStripButton2.Image = CType(resources.GetObject("直線ToolStripButton2.Image"), System.Drawing.Image)
        Me.直線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.直線ToolStripButton2.Name = "直線ToolStripButton2"
        Me.直線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.直線ToolStripButton2.Text = "直線"
        '
        '矢印ToolStripButton2
        '
        Me.矢印ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.矢印ToolStripButton2.Image = CType(resources.GetObject("矢印ToolStripButton2.Image"), System.Drawing.Image)
        Me.矢印ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.矢印ToolStripButton2.Name = "矢印ToolStripButton2"
        Me.矢印ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.矢印ToolStripButton2.Text = "矢印"
        '
        '長方形ToolStripButton2
        '
        Me.長方形ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.長方形ToolStripButton2.Image = CType(resources.GetObject("長方形ToolStripButton2.Image"), System.Drawing.Image)
        Me.長方形ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.長方形ToolStripButton2.Name = "長方形ToolStripButton2"
        Me.長方形ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.長方形ToolStripButton2.Text = "長方形"
        '
        '楕円ToolStripButton2
        '
        Me.楕円ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.楕円ToolStripButton2.Image = CType(resources.GetObject("楕円ToolStripButton2.Image"), System.Drawing.Image)
        Me.楕円ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.楕円ToolStripButton2.Name = "楕円ToolStripButton2"
        Me.楕円ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.楕円ToolStripButton2.Text = "楕円"
        '
        '線吹き出しToolStripButton2
        '
        Me.線吹き出しToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線吹き出しToolStripButton2.Image = CType(resources.GetObject("線吹き出しToolStripButton2.Image"), System.Drawing.Image)
        Me.線吹き出しToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線吹き出しToolStripButton2.Name = "線吹き出しToolStripButton2"
        Me.線吹き出しToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線吹き出しToolStripButton2.Text = "線吹き出し"
        '
        'フリーフォーム連続線ToolStripButton2
        '
        Me.フリーフォーム連続線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーフォーム連続線ToolStripButton2.Image = CType(resources.GetObject("フリーフォーム連続線ToolStripButton2.Image"), System.Drawing.Image)
        Me.フリーフォーム連続線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーフォーム連続線ToolStripButton2.Name = "フリーフォーム連続線ToolStripButton2"
        Me.フリーフォーム連続線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーフォーム連続線ToolStripButton2.Text = "フリーフォーム(連続線)"
        '
        'フリーフォーム閉合線ToolStripButton2
        '
        Me.フリーフォーム閉合線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーフォーム閉合線ToolStripButton2.Image = CType(resources.GetObject("フリーフォーム閉合線ToolStripButton2.Image"), System.Drawing.Image)
        Me.フリーフォーム閉合線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーフォーム閉合線ToolStripButton2.Name = "フリーフォーム閉合線ToolStripButton2"
        Me.フリーフォーム閉合線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーフォーム閉合線ToolStripButton2.Text = "フリーフォーム(閉合線)"
        '
        'フリーハンドToolStripButton2
        '
        Me.フリーハンドToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーハンドToolStripButton2.Image = CType(resources.GetObject("フリーハンドToolStripButton2.Image"), System.Drawing.Image)
        Me.フリーハンドToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーハンドToolStripButton2.Name = "フリーハンドToolStripButton2"
        Me.フリーハンドToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーハンドToolStripButton2.Text = "フリーハンド"
        '
        '曲線ToolStripButton2
        '
        Me.曲線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.曲線ToolStripButton2.Image = CType(resources.GetObject("曲線ToolStripButton2.Image"), System.Drawing.Image)
        Me.曲線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.曲線ToolStripButton2.Name = "曲線ToolStripButton2"
        Me.曲線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.曲線ToolStripButton2.Text = "曲線"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        '寸法作図ToolStripButton2
        '
        Me.寸法作図ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.寸法作図ToolStripButton2.Image = CType(resources.GetObject("寸法作図ToolStripButton2.Image"), System.Drawing.Image)
        Me.寸法作図ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.寸法作図ToolStripButton2.Name = "寸法作図ToolStripButton2"
        Me.寸法作図ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.寸法作図ToolStripButton2.Text = "寸法作図"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        '横書きテキストボックスToolStripButton2
        '
        Me.横書きテキストボックスToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.横書きテキストボックスToolStripButton2.Image = CType(resources.GetObject("横書きテキストボックスToolStripButton2.Image"), System.Drawing.Image)
        Me.横書きテキストボックスToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.横書きテキストボックスToolStripButton2.Name = "横書きテキストボックスToolStripButton2"
        Me.横書きテキストボックスToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.横書きテキストボックスToolStripButton2.Text = "横書きテキストボックス"
        '
        '縦書きテキストボックスToolStripButton2
        '
        Me.縦書きテキストボックスToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.縦書きテキストボックスToolStripButton2.Image = CType(resources.GetObject("縦書きテキストボックスToolStripButton2.Image"), System.Drawing.Image)
        Me.縦書きテキストボックスToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.縦書きテキストボックスToolStripButton2.Name = "縦書きテキストボックスToolStripButton2"
        Me.縦書きテキストボックスToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.縦書きテキストボックスToolStripButton2.Text = "縦書きテキストボックス"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        '前面に移動ToolStripButton2
        '
        Me.前面に移動ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.前面に移動ToolStripButton2.Image = CType(resources.GetObject("前面に移動ToolStripButton2.Image"), System.Drawing.Image)
        Me.前面に移動ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.前面に移動ToolStripButton2.Name = "前面に移動ToolStripButton2"
        Me.前面に移動ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.前面に移動ToolStripButton2.Text = "前面に移動"
        '
        '背面に移動ToolStripButton2
        '
        Me.背面に移動ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.背面に移動ToolStripButton2.Image = CType(resources.GetObject("背面に移動ToolStripButton2.Image"), System.Drawing.Image)
        Me.背面に移動ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.背面に移動ToolStripButton2.Name = "背面に移動ToolStripButton2"
        Me.背面に移動ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.背面に移動ToolStripButton2.Text = "背面に移動"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'グループ化ToolStripButton2
        '
        Me.グループ化ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.グループ化ToolStripButton2.Image = CType(resources.GetObject("グループ化ToolStripButton2.Image"), System.Drawing.Image)
        Me.グループ化ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.グループ化ToolStripButton2.Name = "グループ化ToolStripButton2"
        Me.グループ化ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.グループ化ToolStripButton2.Text = "グループ化"
        '
        'グループ解除ToolStripButton2
        '
        Me.グループ解除ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.グループ解除ToolStripButton2.Image = CType(resources.GetObject("グループ解除ToolStripButton2.Image"), System.Drawing.Image)
        Me.グループ解除ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.グループ解除ToolStripButton2.Name = "グループ解除ToolStripButton2"
        Me.グループ解除ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.グループ解除ToolStripButton2.Text = "グループ解除"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'オブジェクトを選択ToolStripButton2
        '
        Me.オブジェクトを選択ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.オブジェクトを選択ToolStripButton2.Image = CType(resources.GetObject("オブジェクトを選択ToolStripButton2.Image"), System.Drawing.Image)
        Me.オブジェクトを選択ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.オブジェクトを選択ToolStripButton2.Name = "オブジェクトを選択ToolStripButton2"
        Me.オブジェクトを選択ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.オブジェクトを選択ToolStripButton2.Text = "オブジェクトを選択"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'PicBrushButton2
        '
        Me.PicBrushButton2.BackColor = System.Drawing.Color.Blue
        Me.PicBrushButton2.Location = New System.Drawing.Point(12, 45)
        Me.PicBrushButton2.Name = "PicBrushButton2"
        Me.PicBrushButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicBrushButton2.TabIndex = 98
        Me.PicBrushButton2.TabStop = False
        '
        'PicLineButton2
        '
        Me.PicLineButton2.BackColor = System.Drawing.Color.Red
        Me.PicLineButton2.Location = New System.Drawing.Point(48, 45)
        Me.PicLineButton2.Name = "PicLineButton2"
        Me.PicLineButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicLineButton2.TabIndex = 99
        Me.PicLineButton2.TabStop = False
        '
        'PicFontButton2
        '
        Me.PicFontButton2.BackColor = System.Drawing.Color.Red
        Me.PicFontButton2.Location = New System.Drawing.Point(80, 45)
        Me.PicFontButton2.Name = "PicFontButton2"
        Me.PicFontButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicFontButton2.TabIndex = 100
        Me.PicFontButton2.TabStop = False
        '
        'btnAllDelete
        '
        Me.btnAllDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAllDelete.BackColor = System.Drawing.Color.White
        Me.btnAllDelete.Location = New System.Drawing.Point(32, 430)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(71, 27)
        Me.btnAllDelete.TabIndex = 101
        Me.btnAllDelete.Text = "全消去"
        Me.btnAllDelete.UseVisualStyleBackColor = False
        '
        'btnPicPaste
        '
        Me.btnPicPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPicPaste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPicPaste.Location = New System.Drawing.Point(127, 430)
        Me.btnPicPaste.Name = "btnPicPaste"
        Me.btnPicPaste.Size = New System.Drawing.Size(86, 27)
        Me.btnPicPaste.TabIndex = 102
        Me.btnPicPaste.Text = "画像貼付け"
        Me.btnPicPaste.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(476, 430)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 103
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(550, 430)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 104
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'mnuObjectPopUp
        '
        Me.mnuObjectPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoShape, Me.ToolStripMenuItem18, Me.mnuObjectCut, Me.mnuObjectCopy, Me.mnuMeasureCopy, Me.mnuObjectPaste, Me.mnuVertex, Me.mnuObjectDelete, Me.ToolStripMenuItem19, Me.mnuAddTextBox, Me.ToolStripSeparator21, Me.mnuGrouping, Me.ToolStripMenuItem20, Me.mnuZorder, Me.ToolStripMenuItem21, Me.mnuObjectFormat, Me.mnuMeasureRegrouping, Me.mnuChangeToWhiteColor, Me.ToolStripMenuItem29})
        Me.mnuObjectPopUp.Name = "mnuObjectPopUp"
        Me.mnuObjectPopUp.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuObjectPopUp.Size = New System.Drawing.Size(267, 342)
        '
        'mnuAutoShape
        '
        Me.mnuAutoShape.Name = "mnuAutoShape"
        Me.mnuAutoShape.Size = New System.Drawing.Size(266, 22)
        Me.mnuAutoShape.Text = "<オートシェイプ>"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(263, 6)
        '
        'mnuObjectCut
        '
        Me.mnuObjectCut.Image = CType(resources.GetObject("mnuObjectCut.Image"), System.Drawing.Image)
        Me.mnuObjectCut.Name = "mnuObjectCut"
        Me.mnuObjectCut.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectCut.Text = "切り取り(&T)"
        '
        'mnuObjectCopy
        '
        Me.mnuObjectCopy.Image = CType(resources.GetObject("mnuObjectCopy.Image"), System.Drawing.Image)
        Me.mnuObjectCopy.Name = "mnuObjectCopy"
        Me.mnuObjectCopy.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectCopy.Text = "コピー(&C)"
        '
        'mnuMeasureCopy
        '
        Me.mnuMeasureCopy.Image = CType(resources.GetObject("mnuMeasureCopy.Image"), System.Drawing.Image)
        Me.mnuMeasureCopy.Name = "mnuMeasureCopy"
        Me.mnuMeasureCopy.Size = New System.Drawing.Size(266, 22)
        Me.mnuMeasureCopy.Text = "寸法オブジェクトをクリップボードにコピー(&B)"
        '
        'mnuObjectPaste
        '
        Me.mnuObjectPaste.Image = CType(resources.GetObject("mnuObjectPaste.Image"), System.Drawing.Image)
        Me.mnuObjectPaste.Name = "mnuObjectPaste"
        Me.mnuObjectPaste.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectPaste.Text = "貼り付け(&P)"
        '
        'mnuVertex
        '
        Me.mnuVertex.Name = "mnuVertex"
        Me.mnuVertex.Size = New System.Drawing.Size(266, 22)
        Me.mnuVertex.Text = "頂点の編集(&V)"
        '
        'mnuObjectDelete
        '
        Me.mnuObjectDelete.Image = CType(resources.GetObject("mnuObjectDelete.Image"), System.Drawing.Image)
        Me.mnuObjectDelete.Name = "mnuObjectDelete"
        Me.mnuObjectDelete.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(263, 6)
        '
        'mnuAddTextBox
        '
        Me.mnuAddTextBox.Name = "mnuAddTextBox"
        Me.mnuAddTextBox.Size = New System.Drawing.Size(266, 22)
        Me.mnuAddTextBox.Text = "テキストの追加(&A)"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(263, 6)
        '
        'mnuGrouping
        '
        Me.mnuGrouping.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoShapeGrouping, Me.mnuAutoShapeUnGrouping, Me.mnuAutoShapeReGrouping})
        Me.mnuGrouping.Name = "mnuGrouping"
        Me.mnuGrouping.Size = New System.Drawing.Size(266, 22)
        Me.mnuGrouping.Text = "グループ化(&G)"
        '
        'mnuAutoShapeGrouping
        '
        Me.mnuAutoShapeGrouping.Name = "mnuAutoShapeGrouping"
        Me.mnuAutoShapeGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeGrouping.Text = "グループ化(&G)"
        '
        'mnuAutoShapeUnGrouping
        '
        Me.mnuAutoShapeUnGrouping.Name = "mnuAutoShapeUnGrouping"
        Me.mnuAutoShapeUnGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeUnGrouping.Text = "グループ解除(&D)"
        '
        'mnuAutoShapeReGrouping
        '
        Me.mnuAutoShapeReGrouping.Name = "mnuAutoShapeReGrouping"
        Me.mnuAutoShapeReGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeReGrouping.Text = "再グループ化(&R)"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(263, 6)
        '
        'mnuZorder
        '
        Me.mnuZorder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMoveToTopMostZorder, Me.mnuMoveToBottomMostZorder, Me.mnuMoveToTopZorder, Me.mnuMoveToBottomZorder})
        Me.mnuZorder.Name = "mnuZorder"
        Me.mnuZorder.Size = New System.Drawing.Size(266, 22)
        Me.mnuZorder.Text = "順序(&O)"
        '
        'mnuMoveToTopMostZorder
        '
        Me.mnuMoveToTopMostZorder.Name = "mnuMoveToTopMostZorder"
        Me.mnuMoveToTopMostZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToTopMostZorder.Text = "最前面へ移動(&T)"
        '
        'mnuMoveToBottomMostZorder
        '
        Me.mnuMoveToBottomMostZorder.Name = "mnuMoveToBottomMostZorder"
        Me.mnuMoveToBottomMostZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToBottomMostZorder.Text = "最背面へ移動(&K)"
        '
        'mnuMoveToTopZorder
        '
        Me.mnuMoveToTopZorder.Name = "mnuMoveToTopZorder"
        Me.mnuMoveToTopZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToTopZorder.Text = "前面へ移動(&F)"
        '
        'mnuMoveToBottomZorder
        '
        Me.mnuMoveToBottomZorder.Name = "mnuMoveToBottomZorder"
        Me.mnuMoveToBottomZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToBottomZorder.Text = "背面へ移動(&B)"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(263, 6)
        '
        'mnuObjectFormat
        '
        Me.mnuObjectFormat.Name = "mnuObjectFormat"
        Me.mnuObjectFormat.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectFormat.Text = "書式設定(&R)"
        '
        'mnuMeasureRegrouping
        '
        Me.mnuMeasureRegrouping.Name = "mnuMeasureRegrouping"
        Me.mnuMeasureRegrouping.Size = New System.Drawing.Size(266, 22)
        Me.mnuMeasureRegrouping.Text = "寸法再編集(&U)"
        '
        'mnuChangeToWhiteColor
        '
        Me.mnuChangeToWhiteColor.Image = CType(resources.GetObject("mnuChangeToWhiteColor.Image"), System.Drawing.Image)
        Me.mnuChangeToWhiteColor.Name = "mnuChangeToWhiteColor"
        Me.mnuChangeToWhiteColor.Size = New System.Drawing.Size(266, 22)
        Me.mnuChangeToWhiteColor.Text = "図形の色をすべて白色に変える"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem29.Text = " "
        '
        'mnuBKBoard
        '
        Me.mnuBKBoard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.電子黒板ToolStripMenuItem, Me.ToolStripMenuItem1, Me.mnuPicturePaste, Me.mnuPicObjectPaste})
        Me.mnuBKBoard.Name = "mnuBKBoard"
        Me.mnuBKBoard.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuBKBoard.Size = New System.Drawing.Size(175, 76)
        '
        '電子黒板ToolStripMenuItem
        '
        Me.電子黒板ToolStripMenuItem.Name = "電子黒板ToolStripMenuItem"
        Me.電子黒板ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.電子黒板ToolStripMenuItem.Text = "電子黒板"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 6)
        '
        'mnuPicturePaste
        '
        Me.mnuPicturePaste.Image = CType(resources.GetObject("mnuPicturePaste.Image"), System.Drawing.Image)
        Me.mnuPicturePaste.Name = "mnuPicturePaste"
        Me.mnuPicturePaste.Size = New System.Drawing.Size(174, 22)
        Me.mnuPicturePaste.Text = "画像貼り付け"
        '
        'mnuPicObjectPaste
        '
        Me.mnuPicObjectPaste.Name = "mnuPicObjectPaste"
        Me.mnuPicObjectPaste.Size = New System.Drawing.Size(174, 22)
        Me.mnuPicObjectPaste.Text = "オートシェイプ貼り付け"
        '
        'PanelBrush
        '
        Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBrush.Controls.Add(Me.lblNoBrush)
        Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelBrush.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelBrush.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelBrush.Location = New System.Drawing.Point(473, 86)
        Me.PanelBrush.Name = "PanelBrush"
        Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
        Me.PanelBrush.TabIndex = 107
        Me.PanelBrush.Visible = False
        '
        'lblNoBrush
        '
        Me.lblNoBrush.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoBrush.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoBrush.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNoBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoBrush.Location = New System.Drawing.Point(8, 16)
        Me.lblNoBrush.Name = "lblNoBrush"
        Me.lblNoBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoBrush.Size = New System.Drawing.Size(95, 17)
        Me.lblNoBrush.TabIndex = 16
        Me.lblNoBrush.Text = "塗りつぶしなし"
        Me.lblNoBrush.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelLineWeight
        '
        Me.PanelLineWeight.BackColor = System.Drawing.SystemColors.Control
        Me.PanelLineWeight.Controls.Add(Me.LineWeight9)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight8)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight7)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight6)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight5)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight4)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight3)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight2)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight1)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight0)
        Me.PanelLineWeight.Controls.Add(Me.lblName9)
        Me.PanelLineWeight.Controls.Add(Me.lblName8)
        Me.PanelLineWeight.Controls.Add(Me.lblName7)
        Me.PanelLineWeight.Controls.Add(Me.lblName6)
        Me.PanelLineWeight.Controls.Add(Me.lblName5)
        Me.PanelLineWeight.Controls.Add(Me.lblName4)
        Me.PanelLineWeight.Controls.Add(Me.lblName3)
        Me.PanelLineWeight.Controls.Add(Me.lblName2)
        Me.PanelLineWeight.Controls.Add(Me.lblName1)
        Me.PanelLineWeight.Controls.Add(Me.lblName0)
        Me.PanelLineWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelLineWeight.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelLineWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelLineWeight.Location = New System.Drawing.Point(32, 86)
        Me.PanelLineWeight.Name = "PanelLineWeight"
        Me.PanelLineWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelLineWeight.Size = New System.Drawing.Size(129, 209)
        Me.PanelLineWeight.TabIndex = 101
        Me.PanelLineWeight.Visible = False
        '
        'LineWeight9
        '
        Me.LineWeight9.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight9.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight9.Location = New System.Drawing.Point(40, 168)
        Me.LineWeight9.Name = "LineWeight9"
        Me.LineWeight9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight9.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight9.TabIndex = 37
        Me.LineWeight9.TabStop = False
        '
        'LineWeight8
        '
        Me.LineWeight8.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight8.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight8.Location = New System.Drawing.Point(32, 64)
        Me.LineWeight8.Name = "LineWeight8"
        Me.LineWeight8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight8.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight8.TabIndex = 36
        Me.LineWeight8.TabStop = False
        '
        'LineWeight7
        '
        Me.LineWeight7.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight7.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight7.Location = New System.Drawing.Point(32, 80)
        Me.LineWeight7.Name = "LineWeight7"
        Me.LineWeight7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight7.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight7.TabIndex = 35
        Me.LineWeight7.TabStop = False
        '
        'LineWeight6
        '
        Me.LineWeight6.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight6.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight6.Location = New System.Drawing.Point(40, 136)
        Me.LineWeight6.Name = "LineWeight6"
        Me.LineWeight6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight6.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight6.TabIndex = 34
        Me.LineWeight6.TabStop = False
        '
        'LineWeight5
        '
        Me.LineWeight5.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight5.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight5.Location = New System.Drawing.Point(16, 104)
        Me.LineWeight5.Name = "LineWeight5"
        Me.LineWeight5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight5.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight5.TabIndex = 23
        Me.LineWeight5.TabStop = False
        '
        'LineWeight4
        '
        Me.LineWeight4.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight4.Location = New System.Drawing.Point(32, 80)
        Me.LineWeight4.Name = "LineWeight4"
        Me.LineWeight4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight4.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight4.TabIndex = 22
        Me.LineWeight4.TabStop = False
        '
        'LineWeight3
        '
        Me.LineWeight3.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight3.Location = New System.Drawing.Point(32, 48)
        Me.LineWeight3.Name = "LineWeight3"
        Me.LineWeight3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight3.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight3.TabIndex = 21
        Me.LineWeight3.TabStop = False
        '
        'LineWeight2
        '
        Me.LineWeight2.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight2.Location = New System.Drawing.Point(32, 40)
        Me.LineWeight2.Name = "LineWeight2"
        Me.LineWeight2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight2.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight2.TabIndex = 20
        Me.LineWeight2.TabStop = False
        '
        'LineWeight1
        '
        Me.LineWeight1.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight1.Location = New System.Drawing.Point(48, 24)
        Me.LineWeight1.Name = "LineWeight1"
        Me.LineWeight1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight1.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight1.TabIndex = 19
        Me.LineWeight1.TabStop = False
        '
        'LineWeight0
        '
        Me.LineWeight0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineWeight0.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight0.Location = New System.Drawing.Point(32, 8)
        Me.LineWeight0.Name = "LineWeight0"
        Me.LineWeight0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight0.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight0.TabIndex = 18
        Me.LineWeight0.TabStop = False
        '
        'lblName9
        '
        Me.lblName9.BackColor = System.Drawing.SystemColors.Control
        Me.lblName9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName9.Location = New System.Drawing.Point(0, 184)
        Me.lblName9.Name = "lblName9"
        Me.lblName9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName9.Size = New System.Drawing.Size(30, 15)
        Me.lblName9.TabIndex = 41
        Me.lblName9.Text = "6.0pt"
        '
        'lblName8
        '
        Me.lblName8.BackColor = System.Drawing.SystemColors.Control
        Me.lblName8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName8.Location = New System.Drawing.Point(0, 168)
        Me.lblName8.Name = "lblName8"
        Me.lblName8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName8.Size = New System.Drawing.Size(30, 15)
        Me.lblName8.TabIndex = 40
        Me.lblName8.Text = "5.0pt"
        '
        'lblName7
        '
        Me.lblName7.BackColor = System.Drawing.SystemColors.Control
        Me.lblName7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName7.Location = New System.Drawing.Point(0, 152)
        Me.lblName7.Name = "lblName7"
        Me.lblName7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName7.Size = New System.Drawing.Size(30, 15)
        Me.lblName7.TabIndex = 39
        Me.lblName7.Text = "4.0pt"
        '
        'lblName6
        '
        Me.lblName6.BackColor = System.Drawing.SystemColors.Control
        Me.lblName6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName6.Location = New System.Drawing.Point(0, 128)
        Me.lblName6.Name = "lblName6"
        Me.lblName6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName6.Size = New System.Drawing.Size(30, 15)
        Me.lblName6.TabIndex = 38
        Me.lblName6.Text = "3.0pt"
        '
        'lblName5
        '
        Me.lblName5.BackColor = System.Drawing.SystemColors.Control
        Me.lblName5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName5.Location = New System.Drawing.Point(0, 104)
        Me.lblName5.Name = "lblName5"
        Me.lblName5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName5.Size = New System.Drawing.Size(30, 15)
        Me.lblName5.TabIndex = 33
        Me.lblName5.Text = "2.0pt"
        '
        'lblName4
        '
        Me.lblName4.BackColor = System.Drawing.SystemColors.Control
        Me.lblName4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName4.Location = New System.Drawing.Point(0, 80)
        Me.lblName4.Name = "lblName4"
        Me.lblName4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName4.Size = New System.Drawing.Size(30, 15)
        Me.lblName4.TabIndex = 32
        Me.lblName4.Text = "1.5pt"
        '
        'lblName3
        '
        Me.lblName3.BackColor = System.Drawing.SystemColors.Control
        Me.lblName3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName3.Location = New System.Drawing.Point(0, 56)
        Me.lblName3.Name = "lblName3"
        Me.lblName3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName3.Size = New System.Drawing.Size(30, 15)
        Me.lblName3.TabIndex = 31
        Me.lblName3.Text = "1.00pt"
        '
        'lblName2
        '
        Me.lblName2.BackColor = System.Drawing.SystemColors.Control
        Me.lblName2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName2.Location = New System.Drawing.Point(0, 40)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName2.Size = New System.Drawing.Size(30, 15)
        Me.lblName2.TabIndex = 30
        Me.lblName2.Text = "0.75pt"
        '
        'lblName1
        '
        Me.lblName1.BackColor = System.Drawing.SystemColors.Control
        Me.lblName1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName1.Location = New System.Drawing.Point(0, 24)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName1.Size = New System.Drawing.Size(30, 15)
        Me.lblName1.TabIndex = 29
        Me.lblName1.Text = "0.50pt"
        '
        'lblName0
        '
        Me.lblName0.BackColor = System.Drawing.SystemColors.Control
        Me.lblName0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName0.Location = New System.Drawing.Point(0, 8)
        Me.lblName0.Name = "lblName0"
        Me.lblName0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName0.Size = New System.Drawing.Size(30, 15)
        Me.lblName0.TabIndex = 28
        Me.lblName0.Text = "0.25pt"
        '
        'PanelPenStyle
        '
        Me.PanelPenStyle.BackColor = System.Drawing.SystemColors.Control
        Me.PanelPenStyle.Controls.Add(Me.PenStyle3)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle0)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle1)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle2)
        Me.PanelPenStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelPenStyle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelPenStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelPenStyle.Location = New System.Drawing.Point(261, 94)
        Me.PanelPenStyle.Name = "PanelPenStyle"
        Me.PanelPenStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelPenStyle.Size = New System.Drawing.Size(113, 121)
        Me.PanelPenStyle.TabIndex = 108
        Me.PanelPenStyle.Visible = False
        '
        'PenStyle3
        '
        Me.PenStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle3.Location = New System.Drawing.Point(0, 88)
        Me.PenStyle3.Name = "PenStyle3"
        Me.PenStyle3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle3.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle3.TabIndex = 42
        Me.PenStyle3.TabStop = False
        '
        'PenStyle0
        '
        Me.PenStyle0.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle0.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle0.Location = New System.Drawing.Point(24, 8)
        Me.PenStyle0.Name = "PenStyle0"
        Me.PenStyle0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle0.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle0.TabIndex = 27
        Me.PenStyle0.TabStop = False
        '
        'PenStyle1
        '
        Me.PenStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle1.Location = New System.Drawing.Point(48, 32)
        Me.PenStyle1.Name = "PenStyle1"
        Me.PenStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle1.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle1.TabIndex = 26
        Me.PenStyle1.TabStop = False
        '
        'PenStyle2
        '
        Me.PenStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle2.Location = New System.Drawing.Point(16, 48)
        Me.PenStyle2.Name = "PenStyle2"
        Me.PenStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle2.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle2.TabIndex = 25
        Me.PenStyle2.TabStop = False
        '
        'PanelFontColor
        '
        Me.PanelFontColor.BackColor = System.Drawing.SystemColors.Control
        Me.PanelFontColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelFontColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelFontColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelFontColor.Location = New System.Drawing.Point(464, 174)
        Me.PanelFontColor.Name = "PanelFontColor"
        Me.PanelFontColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelFontColor.Size = New System.Drawing.Size(133, 105)
        Me.PanelFontColor.TabIndex = 109
        Me.PanelFontColor.TabStop = True
        Me.PanelFontColor.Visible = False
        '
        'ImageListLineWeight
        '
        Me.ImageListLineWeight.ImageStream = CType(resources.GetObject("ImageListLineWeight.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLineWeight.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListLineWeight.Images.SetKeyName(0, "line1.ico")
        Me.ImageListLineWeight.Images.SetKeyName(1, "line2.ico")
        Me.ImageListLineWeight.Images.SetKeyName(2, "line3.ico")
        Me.ImageListLineWeight.Images.SetKeyName(3, "line4.ico")
        Me.ImageListLineWeight.Images.SetKeyName(4, "line5.ico")
        Me.ImageListLineWeight.Images.SetKeyName(5, "line6.ico")
        Me.ImageListLineWeight.Images.SetKeyName(6, "line7.ico")
        Me.ImageListLineWeight.Images.SetKeyName(7, "line8.ico")
        Me.ImageListLineWeight.Images.SetKeyName(8, "line9.ico")
        Me.ImageListLineWeight.Images.SetKeyName(9, "line10.ico")
        Me.ImageListLineWeight.Images.SetKeyName(10, "line11ico.ico")
        Me.ImageListLineWeight.Images.SetKeyName(11, "line12.ico")
        Me.ImageListLineWeight.Images.SetKeyName(12, "line13.ico")
        Me.ImageListLineWeight.Images.SetKeyName(13, "line14.ico")
        '
        'ImageListPenStyle
        '
        Me.ImageListPenStyle.ImageStream = CType(resources.GetObject("ImageListPenStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPenStyle.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPenStyle.Images.SetKeyName(0, "実線.ico")
        Me.ImageListPenStyle.Images.SetKeyName(1, "点線.ico")
        Me.ImageListPenStyle.Images.SetKeyName(2, "破線.ico")
        Me.ImageListPenStyle.Images.SetKeyName(3, "一点鎖線.ico")
        Me.ImageListPenStyle.Images.SetKeyName(4, "実線灰.ico")
        Me.ImageListPenStyle.Images.SetKeyName(5, "点線灰.ico")
        Me.ImageListPenStyle.Images.SetKeyName(6, "破線灰.ico")
        Me.ImageListPenStyle.Images.SetKeyName(7, "一点鎖線灰.ico")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 464)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(632, 22)
        Me.StatusStrip1.TabIndex = 111
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(600, 17)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRealSize
        '
        Me.btnRealSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRealSize.BackColor = System.Drawing.Color.White
        Me.btnRealSize.Location = New System.Drawing.Point(237, 430)
        Me.btnRealSize.Name = "btnRealSize"
        Me.btnRealSize.Size = New System.Drawing.Size(71, 27)
        Me.btnRealSize.TabIndex = 113
        Me.btnRealSize.Text = "等倍(100%)"
        Me.btnRealSize.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(62, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(500, 12)
        Me.Label1.TabIndex = 115
        Me.Label1.Text = "下記枠内にオートシェイプ描画したり画像等を貼り付けて、略図を作成して下さい。寸法描画も可能です。"
        '
        'PicView
        '
        Me.PicView.BackColor = System.Drawing.Color.White
        Me.PicView.Location = New System.Drawing.Point(100, 133)
        Me.PicView.Name = "PicView"
        Me.PicView.Size = New System.Drawing.Size(450, 260)
        Me.PicView.TabIndex = 114
        Me.PicView.TabStop = False
        '
        'btnAbort
        '
        Me.btnAbort.BackColor = System.Drawing.Color.White
        Me.btnAbort.Location = New System.Drawing.Point(281, 230)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(71, 22)
        Me.btnAbort.TabIndex = 117
        Me.btnAbort.Text = "キャンセル"
        Me.btnAbort.UseVisualStyleBackColor = False
        Me.btnAbort.Visible = False
        '
        'frmBKBoardAutoShapeDraw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(632, 486)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PicView)
        Me.Controls.Add(Me.btnRealSize)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PanelFontColor)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.PanelPenStyle)
        Me.Controls.Add(Me.PanelBrush)
        Me.Controls.Add(Me.PanelLineWeight)
        Me.Controls.Add(Me.btnPicPaste)
        Me.Controls.Add(Me.btnAllDelete)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.YokoText)
        Me.Controls.Add(Me.PicBrushButton2)
        Me.Controls.Add(Me.PicFontButton2)
        Me.Controls.Add(Me.PicLineButton2)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(640, 500)
        Me.Name = "frmBKBoardAutoShapeDraw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "略図作図/編集"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.PicBrushButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLineButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFontButton2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuObjectPopUp.ResumeLayout(False)
        Me.mnuBKBoard.ResumeLayout(False)
        Me.PanelBrush.ResumeLayout(False)
        Me.PanelLineWeight.ResumeLayout(False)
        CType(Me.LineWeight9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWeight0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPenStyle.ResumeLayout(False)
        CType(Me.PenStyle3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PenStyle0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PenStyle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PenStyle2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
