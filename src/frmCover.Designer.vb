Namespace FreePhotomasterPro.NET
Partial Class frmCover
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCover))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.項目リスト編集 = New System.Windows.Forms.Button
        Me.表紙プレビュー = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.既定に戻す = New System.Windows.Forms.Button
        Me.既定に登録 = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.CoverOuterline = New System.Windows.Forms.ComboBox
        Me.CoverOuterlineBold = New System.Windows.Forms.ComboBox
        Me.ComboCoverOrientation = New System.Windows.Forms.ComboBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.CoverTitleUnderline = New System.Windows.Forms.ComboBox
        Me.CoverTitleFontName = New System.Windows.Forms.ComboBox
        Me.CoverTitleFontBold = New System.Windows.Forms.ComboBox
        Me.CoverTitleFontSize = New System.Windows.Forms.ComboBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.CoverItemFontSize = New System.Windows.Forms.ComboBox
        Me.CoverItemFontBold = New System.Windows.Forms.ComboBox
        Me.CoverItemFontName = New System.Windows.Forms.ComboBox
        Me.CoverItemAlign = New System.Windows.Forms.ComboBox
        Me.CoverItemWidth = New System.Windows.Forms.ComboBox
        Me.CoverItemUnderline = New System.Windows.Forms.ComboBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.CoverContentsFontSize = New System.Windows.Forms.ComboBox
        Me.CoverContentsFontBold = New System.Windows.Forms.ComboBox
        Me.CoverContentsFontName = New System.Windows.Forms.ComboBox
        Me.CoverContentsAlign = New System.Windows.Forms.ComboBox
        Me.CoverContentsWidth = New System.Windows.Forms.ComboBox
        Me.CoverContentsUnderline = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ComboItem9 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem8 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem7 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem6 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem5 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem4 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem3 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem2 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem1 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.ComboItem0 = New FreePhotomasterPro.NET.ReadOnlyComboBox
        Me.txtContent9 = New System.Windows.Forms.TextBox
        Me.Check9 = New System.Windows.Forms.CheckBox
        Me.txtContent8 = New System.Windows.Forms.TextBox
        Me.Check8 = New System.Windows.Forms.CheckBox
        Me.txtContent7 = New System.Windows.Forms.TextBox
        Me.Check7 = New System.Windows.Forms.CheckBox
        Me.txtContent6 = New System.Windows.Forms.TextBox
        Me.Check6 = New System.Windows.Forms.CheckBox
        Me.txtContent5 = New System.Windows.Forms.TextBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.txtContent4 = New System.Windows.Forms.TextBox
        Me.Check4 = New System.Windows.Forms.CheckBox
        Me.txtContent3 = New System.Windows.Forms.TextBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.txtContent2 = New System.Windows.Forms.TextBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.txtContent1 = New System.Windows.Forms.TextBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.txtContent0 = New System.Windows.Forms.TextBox
        Me.Check0 = New System.Windows.Forms.CheckBox
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboTitleName = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.btnGroupNamePreview = New System.Windows.Forms.Button
        Me.Label58 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.PicPreview = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.GroupTitleOuterLine = New System.Windows.Forms.ComboBox
        Me.GroupTitleOuterlineBold = New System.Windows.Forms.ComboBox
        Me.ComboGroupTitleOrientation = New System.Windows.Forms.ComboBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.GroupTitleAlignH = New System.Windows.Forms.ComboBox
        Me.GroupTitleAlignV = New System.Windows.Forms.ComboBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.GroupTitleUnderline = New System.Windows.Forms.ComboBox
        Me.GroupTitleFontName = New System.Windows.Forms.ComboBox
        Me.GroupTitleFontBold = New System.Windows.Forms.ComboBox
        Me.GroupTitleFontSize = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnResetGroupTitleFormatSetting = New System.Windows.Forms.Button
        Me.btnRegGroupTitleFormatSetting = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.mnuGroupName = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuGroupNameChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGroupNamePreview = New System.Windows.Forms.ToolStripMenuItem
        Me.Label59 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.mnuGroupName.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(678, 502)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 107
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(678, 466)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 106
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(178, 52)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(8, 13)
        Me.Label32.TabIndex = 78
        Me.Label32.Text = "P"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(187, 101)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(24, 13)
        Me.Label31.TabIndex = 77
        Me.Label31.Text = "(cm)"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(16, 32)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(40, 11)
        Me.Label30.TabIndex = 76
        Me.Label30.Text = "フォント"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(120, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(40, 11)
        Me.Label29.TabIndex = 75
        Me.Label29.Text = "サイズ"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(200, 32)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(56, 11)
        Me.Label28.TabIndex = 74
        Me.Label28.Text = "スタイル"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(16, 80)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(72, 11)
        Me.Label27.TabIndex = 73
        Me.Label27.Text = "文字の配置"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(120, 80)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(56, 11)
        Me.Label26.TabIndex = 72
        Me.Label26.Text = "内容欄幅"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(224, 80)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(80, 11)
        Me.Label25.TabIndex = 71
        Me.Label25.Text = "内容欄の下線"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(140, 20)
        Me.TabControl1.Location = New System.Drawing.Point(7, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(665, 520)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 108
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label59)
        Me.TabPage1.Controls.Add(Me.Frame4)
        Me.TabPage1.Controls.Add(Me.Frame3)
        Me.TabPage1.Controls.Add(Me.Frame2)
        Me.TabPage1.Controls.Add(Me.Frame1)
        Me.TabPage1.Controls.Add(Me.ComboTitleName)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(657, 492)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "アルバム表紙設定"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.項目リスト編集)
        Me.Frame4.Controls.Add(Me.表紙プレビュー)
        Me.Frame4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(416, 339)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(230, 60)
        Me.Frame4.TabIndex = 117
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "表紙"
        '
        '項目リスト編集
        '
        Me.項目リスト編集.AutoSize = True
        Me.項目リスト編集.BackColor = System.Drawing.Color.White
        Me.項目リスト編集.Cursor = System.Windows.Forms.Cursors.Default
        Me.項目リスト編集.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.項目リスト編集.ForeColor = System.Drawing.SystemColors.ControlText
        Me.項目リスト編集.Image = CType(resources.GetObject("項目リスト編集.Image"), System.Drawing.Image)
        Me.項目リスト編集.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.項目リスト編集.Location = New System.Drawing.Point(5, 19)
        Me.項目リスト編集.Name = "項目リスト編集"
        Me.項目リスト編集.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.項目リスト編集.Size = New System.Drawing.Size(103, 29)
        Me.項目リスト編集.TabIndex = 98
        Me.項目リスト編集.Text = "項目リスト編集"
        Me.項目リスト編集.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.項目リスト編集.UseVisualStyleBackColor = False
        '
        '表紙プレビュー
        '
        Me.表紙プレビュー.AutoSize = True
        Me.表紙プレビュー.BackColor = System.Drawing.Color.White
        Me.表紙プレビュー.Cursor = System.Windows.Forms.Cursors.Default
        Me.表紙プレビュー.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.表紙プレビュー.ForeColor = System.Drawing.SystemColors.ControlText
        Me.表紙プレビュー.Image = CType(resources.GetObject("表紙プレビュー.Image"), System.Drawing.Image)
        Me.表紙プレビュー.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.表紙プレビュー.Location = New System.Drawing.Point(114, 19)
        Me.表紙プレビュー.Name = "表紙プレビュー"
        Me.表紙プレビュー.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.表紙プレビュー.Size = New System.Drawing.Size(108, 29)
        Me.表紙プレビュー.TabIndex = 96
        Me.表紙プレビュー.Text = "プレビュー/印刷"
        Me.表紙プレビュー.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.表紙プレビュー.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.既定に戻す)
        Me.Frame3.Controls.Add(Me.既定に登録)
        Me.Frame3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(416, 408)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(230, 60)
        Me.Frame3.TabIndex = 116
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "設定値"
        '
        '既定に戻す
        '
        Me.既定に戻す.BackColor = System.Drawing.Color.White
        Me.既定に戻す.Cursor = System.Windows.Forms.Cursors.Default
        Me.既定に戻す.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.既定に戻す.ForeColor = System.Drawing.SystemColors.ControlText
        Me.既定に戻す.Location = New System.Drawing.Point(5, 19)
        Me.既定に戻す.Name = "既定に戻す"
        Me.既定に戻す.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.既定に戻す.Size = New System.Drawing.Size(103, 34)
        Me.既定に戻す.TabIndex = 92
        Me.既定に戻す.Text = "既定に戻す"
        Me.既定に戻す.UseVisualStyleBackColor = False
        '
        '既定に登録
        '
        Me.既定に登録.AutoSize = True
        Me.既定に登録.BackColor = System.Drawing.Color.White
        Me.既定に登録.Cursor = System.Windows.Forms.Cursors.Default
        Me.既定に登録.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.既定に登録.ForeColor = System.Drawing.SystemColors.ControlText
        Me.既定に登録.Location = New System.Drawing.Point(114, 19)
        Me.既定に登録.Name = "既定に登録"
        Me.既定に登録.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.既定に登録.Size = New System.Drawing.Size(108, 34)
        Me.既定に登録.TabIndex = 91
        Me.既定に登録.Text = "現在の設定を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "既定値にする"
        Me.既定に登録.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.SSTab1)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 335)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(380, 155)
        Me.Frame2.TabIndex = 115
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "書式設定"
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.Controls.Add(Me.TabPage4)
        Me.SSTab1.Controls.Add(Me.TabPage5)
        Me.SSTab1.Controls.Add(Me.TabPage6)
        Me.SSTab1.ItemSize = New System.Drawing.Size(70, 20)
        Me.SSTab1.Location = New System.Drawing.Point(10, 18)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(360, 130)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.Label40)
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.TabPage3.Controls.Add(Me.CoverOuterline)
        Me.TabPage3.Controls.Add(Me.CoverOuterlineBold)
        Me.TabPage3.Controls.Add(Me.ComboCoverOrientation)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(352, 102)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "用紙"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(18, 58)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(53, 12)
        Me.Label39.TabIndex = 106
        Me.Label39.Text = "印刷方向"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(130, 10)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(47, 12)
        Me.Label40.TabIndex = 107
        Me.Label40.Text = "スタイル"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(18, 10)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(53, 12)
        Me.Label41.TabIndex = 108
        Me.Label41.Text = "表紙外枠"
        '
        'CoverOuterline
        '
        Me.CoverOuterline.BackColor = System.Drawing.SystemColors.Window
        Me.CoverOuterline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverOuterline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverOuterline.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverOuterline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverOuterline.Location = New System.Drawing.Point(18, 26)
        Me.CoverOuterline.Name = "CoverOuterline"
        Me.CoverOuterline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverOuterline.Size = New System.Drawing.Size(99, 20)
        Me.CoverOuterline.TabIndex = 103
        '
        'CoverOuterlineBold
        '
        Me.CoverOuterlineBold.BackColor = System.Drawing.SystemColors.Window
        Me.CoverOuterlineBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverOuterlineBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverOuterlineBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverOuterlineBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverOuterlineBold.Location = New System.Drawing.Point(130, 26)
        Me.CoverOuterlineBold.Name = "CoverOuterlineBold"
        Me.CoverOuterlineBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverOuterlineBold.Size = New System.Drawing.Size(73, 20)
        Me.CoverOuterlineBold.TabIndex = 104
        '
        'ComboCoverOrientation
        '
        Me.ComboCoverOrientation.BackColor = System.Drawing.SystemColors.Window
        Me.ComboCoverOrientation.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboCoverOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCoverOrientation.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboCoverOrientation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboCoverOrientation.Location = New System.Drawing.Point(18, 74)
        Me.ComboCoverOrientation.Name = "ComboCoverOrientation"
        Me.ComboCoverOrientation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboCoverOrientation.Size = New System.Drawing.Size(73, 20)
        Me.ComboCoverOrientation.TabIndex = 105
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label33)
        Me.TabPage4.Controls.Add(Me.Label34)
        Me.TabPage4.Controls.Add(Me.Label35)
        Me.TabPage4.Controls.Add(Me.Label36)
        Me.TabPage4.Controls.Add(Me.CoverTitleUnderline)
        Me.TabPage4.Controls.Add(Me.CoverTitleFontName)
        Me.TabPage4.Controls.Add(Me.CoverTitleFontBold)
        Me.TabPage4.Controls.Add(Me.CoverTitleFontSize)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(352, 102)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "表紙タイトル"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(18, 58)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(77, 12)
        Me.Label33.TabIndex = 91
        Me.Label33.Text = "名称欄の下線"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(232, 10)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(47, 12)
        Me.Label34.TabIndex = 92
        Me.Label34.Text = "スタイル"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(152, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(39, 12)
        Me.Label35.TabIndex = 93
        Me.Label35.Text = "サイズ"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(18, 10)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(43, 12)
        Me.Label36.TabIndex = 94
        Me.Label36.Text = "フォント"
        '
        'CoverTitleUnderline
        '
        Me.CoverTitleUnderline.BackColor = System.Drawing.SystemColors.Window
        Me.CoverTitleUnderline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverTitleUnderline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverTitleUnderline.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverTitleUnderline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverTitleUnderline.Location = New System.Drawing.Point(18, 74)
        Me.CoverTitleUnderline.Name = "CoverTitleUnderline"
        Me.CoverTitleUnderline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverTitleUnderline.Size = New System.Drawing.Size(119, 20)
        Me.CoverTitleUnderline.TabIndex = 87
        '
        'CoverTitleFontName
        '
        Me.CoverTitleFontName.BackColor = System.Drawing.SystemColors.Window
        Me.CoverTitleFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverTitleFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverTitleFontName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverTitleFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverTitleFontName.Location = New System.Drawing.Point(18, 26)
        Me.CoverTitleFontName.Name = "CoverTitleFontName"
        Me.CoverTitleFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverTitleFontName.Size = New System.Drawing.Size(130, 20)
        Me.CoverTitleFontName.TabIndex = 88
        '
        'CoverTitleFontBold
        '
        Me.CoverTitleFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.CoverTitleFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverTitleFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverTitleFontBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverTitleFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverTitleFontBold.Location = New System.Drawing.Point(232, 26)
        Me.CoverTitleFontBold.Name = "CoverTitleFontBold"
        Me.CoverTitleFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverTitleFontBold.Size = New System.Drawing.Size(73, 20)
        Me.CoverTitleFontBold.TabIndex = 89
        '
        'CoverTitleFontSize
        '
        Me.CoverTitleFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.CoverTitleFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverTitleFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverTitleFontSize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverTitleFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverTitleFontSize.Location = New System.Drawing.Point(152, 26)
        Me.CoverTitleFontSize.Name = "CoverTitleFontSize"
        Me.CoverTitleFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverTitleFontSize.Size = New System.Drawing.Size(57, 20)
        Me.CoverTitleFontSize.TabIndex = 90
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.CoverItemFontSize)
        Me.TabPage5.Controls.Add(Me.CoverItemFontBold)
        Me.TabPage5.Controls.Add(Me.CoverItemFontName)
        Me.TabPage5.Controls.Add(Me.CoverItemAlign)
        Me.TabPage5.Controls.Add(Me.CoverItemWidth)
        Me.TabPage5.Controls.Add(Me.CoverItemUnderline)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(352, 102)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "項目"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(210, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(8, 13)
        Me.Label17.TabIndex = 68
        Me.Label17.Text = "P"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(209, 79)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(28, 12)
        Me.Label18.TabIndex = 72
        Me.Label18.Text = "(cm)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(18, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(43, 12)
        Me.Label19.TabIndex = 73
        Me.Label19.Text = "フォント"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(152, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(39, 12)
        Me.Label20.TabIndex = 74
        Me.Label20.Text = "サイズ"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(232, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(47, 12)
        Me.Label21.TabIndex = 75
        Me.Label21.Text = "スタイル"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(18, 58)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(65, 12)
        Me.Label22.TabIndex = 76
        Me.Label22.Text = "文字の配置"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(142, 58)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(53, 12)
        Me.Label23.TabIndex = 77
        Me.Label23.Text = "項目欄幅"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(246, 58)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(77, 12)
        Me.Label24.TabIndex = 78
        Me.Label24.Text = "項目欄の下線"
        '
        'CoverItemFontSize
        '
        Me.CoverItemFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemFontSize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemFontSize.Location = New System.Drawing.Point(152, 26)
        Me.CoverItemFontSize.Name = "CoverItemFontSize"
        Me.CoverItemFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemFontSize.Size = New System.Drawing.Size(57, 20)
        Me.CoverItemFontSize.TabIndex = 65
        '
        'CoverItemFontBold
        '
        Me.CoverItemFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemFontBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemFontBold.Location = New System.Drawing.Point(232, 26)
        Me.CoverItemFontBold.Name = "CoverItemFontBold"
        Me.CoverItemFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemFontBold.Size = New System.Drawing.Size(73, 20)
        Me.CoverItemFontBold.TabIndex = 66
        '
        'CoverItemFontName
        '
        Me.CoverItemFontName.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemFontName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemFontName.Location = New System.Drawing.Point(18, 26)
        Me.CoverItemFontName.Name = "CoverItemFontName"
        Me.CoverItemFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemFontName.Size = New System.Drawing.Size(130, 20)
        Me.CoverItemFontName.TabIndex = 67
        '
        'CoverItemAlign
        '
        Me.CoverItemAlign.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemAlign.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemAlign.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemAlign.Location = New System.Drawing.Point(18, 74)
        Me.CoverItemAlign.Name = "CoverItemAlign"
        Me.CoverItemAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemAlign.Size = New System.Drawing.Size(119, 20)
        Me.CoverItemAlign.TabIndex = 69
        '
        'CoverItemWidth
        '
        Me.CoverItemWidth.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemWidth.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemWidth.Location = New System.Drawing.Point(142, 74)
        Me.CoverItemWidth.Name = "CoverItemWidth"
        Me.CoverItemWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemWidth.Size = New System.Drawing.Size(67, 20)
        Me.CoverItemWidth.TabIndex = 70
        '
        'CoverItemUnderline
        '
        Me.CoverItemUnderline.BackColor = System.Drawing.SystemColors.Window
        Me.CoverItemUnderline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverItemUnderline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverItemUnderline.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverItemUnderline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverItemUnderline.Location = New System.Drawing.Point(246, 74)
        Me.CoverItemUnderline.Name = "CoverItemUnderline"
        Me.CoverItemUnderline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverItemUnderline.Size = New System.Drawing.Size(99, 20)
        Me.CoverItemUnderline.TabIndex = 71
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.CoverContentsFontSize)
        Me.TabPage6.Controls.Add(Me.CoverContentsFontBold)
        Me.TabPage6.Controls.Add(Me.CoverContentsFontName)
        Me.TabPage6.Controls.Add(Me.CoverContentsAlign)
        Me.TabPage6.Controls.Add(Me.CoverContentsWidth)
        Me.TabPage6.Controls.Add(Me.CoverContentsUnderline)
        Me.TabPage6.Controls.Add(Me.Label37)
        Me.TabPage6.Controls.Add(Me.Label42)
        Me.TabPage6.Controls.Add(Me.Label43)
        Me.TabPage6.Controls.Add(Me.Label44)
        Me.TabPage6.Controls.Add(Me.Label45)
        Me.TabPage6.Controls.Add(Me.Label46)
        Me.TabPage6.Controls.Add(Me.Label47)
        Me.TabPage6.Controls.Add(Me.Label48)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(352, 102)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "内容"
        '
        'CoverContentsFontSize
        '
        Me.CoverContentsFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsFontSize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsFontSize.Location = New System.Drawing.Point(152, 26)
        Me.CoverContentsFontSize.Name = "CoverContentsFontSize"
        Me.CoverContentsFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsFontSize.Size = New System.Drawing.Size(57, 20)
        Me.CoverContentsFontSize.TabIndex = 84
        '
        'CoverContentsFontBold
        '
        Me.CoverContentsFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsFontBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsFontBold.Location = New System.Drawing.Point(232, 26)
        Me.CoverContentsFontBold.Name = "CoverContentsFontBold"
        Me.CoverContentsFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsFontBold.Size = New System.Drawing.Size(73, 20)
        Me.CoverContentsFontBold.TabIndex = 83
        '
        'CoverContentsFontName
        '
        Me.CoverContentsFontName.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsFontName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsFontName.Location = New System.Drawing.Point(18, 26)
        Me.CoverContentsFontName.Name = "CoverContentsFontName"
        Me.CoverContentsFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsFontName.Size = New System.Drawing.Size(130, 20)
        Me.CoverContentsFontName.TabIndex = 82
        '
        'CoverContentsAlign
        '
        Me.CoverContentsAlign.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsAlign.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsAlign.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsAlign.Location = New System.Drawing.Point(18, 74)
        Me.CoverContentsAlign.Name = "CoverContentsAlign"
        Me.CoverContentsAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsAlign.Size = New System.Drawing.Size(119, 20)
        Me.CoverContentsAlign.TabIndex = 81
        '
        'CoverContentsWidth
        '
        Me.CoverContentsWidth.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsWidth.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsWidth.Location = New System.Drawing.Point(142, 74)
        Me.CoverContentsWidth.Name = "CoverContentsWidth"
        Me.CoverContentsWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsWidth.Size = New System.Drawing.Size(67, 20)
        Me.CoverContentsWidth.TabIndex = 80
        '
        'CoverContentsUnderline
        '
        Me.CoverContentsUnderline.BackColor = System.Drawing.SystemColors.Window
        Me.CoverContentsUnderline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CoverContentsUnderline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoverContentsUnderline.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoverContentsUnderline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoverContentsUnderline.Location = New System.Drawing.Point(246, 74)
        Me.CoverContentsUnderline.Name = "CoverContentsUnderline"
        Me.CoverContentsUnderline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoverContentsUnderline.Size = New System.Drawing.Size(99, 20)
        Me.CoverContentsUnderline.TabIndex = 79
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(210, 30)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(8, 13)
        Me.Label37.TabIndex = 92
        Me.Label37.Text = "P"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.SystemColors.Control
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label42.Location = New System.Drawing.Point(209, 79)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(28, 12)
        Me.Label42.TabIndex = 91
        Me.Label42.Text = "(cm)"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(18, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(43, 12)
        Me.Label43.TabIndex = 90
        Me.Label43.Text = "フォント"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.SystemColors.Control
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(152, 10)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(39, 12)
        Me.Label44.TabIndex = 89
        Me.Label44.Text = "サイズ"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.SystemColors.Control
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(232, 10)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(47, 12)
        Me.Label45.TabIndex = 88
        Me.Label45.Text = "スタイル"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.SystemColors.Control
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(18, 58)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(65, 12)
        Me.Label46.TabIndex = 87
        Me.Label46.Text = "文字の配置"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(142, 58)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(53, 12)
        Me.Label47.TabIndex = 86
        Me.Label47.Text = "内容欄幅"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(246, 58)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(77, 12)
        Me.Label48.TabIndex = 85
        Me.Label48.Text = "内容欄の下線"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ComboItem9)
        Me.Frame1.Controls.Add(Me.ComboItem8)
        Me.Frame1.Controls.Add(Me.ComboItem7)
        Me.Frame1.Controls.Add(Me.ComboItem6)
        Me.Frame1.Controls.Add(Me.ComboItem5)
        Me.Frame1.Controls.Add(Me.ComboItem4)
        Me.Frame1.Controls.Add(Me.ComboItem3)
        Me.Frame1.Controls.Add(Me.ComboItem2)
        Me.Frame1.Controls.Add(Me.ComboItem1)
        Me.Frame1.Controls.Add(Me.ComboItem0)
        Me.Frame1.Controls.Add(Me.txtContent9)
        Me.Frame1.Controls.Add(Me.Check9)
        Me.Frame1.Controls.Add(Me.txtContent8)
        Me.Frame1.Controls.Add(Me.Check8)
        Me.Frame1.Controls.Add(Me.txtContent7)
        Me.Frame1.Controls.Add(Me.Check7)
        Me.Frame1.Controls.Add(Me.txtContent6)
        Me.Frame1.Controls.Add(Me.Check6)
        Me.Frame1.Controls.Add(Me.txtContent5)
        Me.Frame1.Controls.Add(Me.Check5)
        Me.Frame1.Controls.Add(Me.txtContent4)
        Me.Frame1.Controls.Add(Me.Check4)
        Me.Frame1.Controls.Add(Me.txtContent3)
        Me.Frame1.Controls.Add(Me.Check3)
        Me.Frame1.Controls.Add(Me.txtContent2)
        Me.Frame1.Controls.Add(Me.Check2)
        Me.Frame1.Controls.Add(Me.txtContent1)
        Me.Frame1.Controls.Add(Me.Check1)
        Me.Frame1.Controls.Add(Me.txtContent0)
        Me.Frame1.Controls.Add(Me.Check0)
        Me.Frame1.Controls.Add(Me.btnAllDelete)
        Me.Frame1.Controls.Add(Me.Label16)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Frame1.Controls.Add(Me.Label13)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(7, 33)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(639, 283)
        Me.Frame1.TabIndex = 114
        Me.Frame1.TabStop = False
        '
        'ComboItem9
        '
        Me.ComboItem9.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem9.FormattingEnabled = True
        Me.ComboItem9.Location = New System.Drawing.Point(56, 256)
        Me.ComboItem9.Name = "ComboItem9"
        Me.ComboItem9.ReadOnly = False
        Me.ComboItem9.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem9.TabIndex = 62
        '
        'ComboItem8
        '
        Me.ComboItem8.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem8.FormattingEnabled = True
        Me.ComboItem8.Location = New System.Drawing.Point(56, 232)
        Me.ComboItem8.Name = "ComboItem8"
        Me.ComboItem8.ReadOnly = False
        Me.ComboItem8.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem8.TabIndex = 61
        '
        'ComboItem7
        '
        Me.ComboItem7.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem7.FormattingEnabled = True
        Me.ComboItem7.Location = New System.Drawing.Point(56, 208)
        Me.ComboItem7.Name = "ComboItem7"
        Me.ComboItem7.ReadOnly = False
        Me.ComboItem7.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem7.TabIndex = 60
        '
        'ComboItem6
        '
        Me.ComboItem6.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem6.FormattingEnabled = True
        Me.ComboItem6.Location = New System.Drawing.Point(56, 184)
        Me.ComboItem6.Name = "ComboItem6"
        Me.ComboItem6.ReadOnly = False
        Me.ComboItem6.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem6.TabIndex = 59
        '
        'ComboItem5
        '
        Me.ComboItem5.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem5.FormattingEnabled = True
        Me.ComboItem5.Location = New System.Drawing.Point(56, 160)
        Me.ComboItem5.Name = "ComboItem5"
        Me.ComboItem5.ReadOnly = False
        Me.ComboItem5.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem5.TabIndex = 54
        '
        'ComboItem4
        '
        Me.ComboItem4.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem4.FormattingEnabled = True
        Me.ComboItem4.Location = New System.Drawing.Point(56, 136)
        Me.ComboItem4.Name = "ComboItem4"
        Me.ComboItem4.ReadOnly = False
        Me.ComboItem4.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem4.TabIndex = 53
        '
        'ComboItem3
        '
        Me.ComboItem3.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem3.FormattingEnabled = True
        Me.ComboItem3.Location = New System.Drawing.Point(56, 112)
        Me.ComboItem3.Name = "ComboItem3"
        Me.ComboItem3.ReadOnly = False
        Me.ComboItem3.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem3.TabIndex = 52
        '
        'ComboItem2
        '
        Me.ComboItem2.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem2.FormattingEnabled = True
        Me.ComboItem2.Location = New System.Drawing.Point(56, 88)
        Me.ComboItem2.Name = "ComboItem2"
        Me.ComboItem2.ReadOnly = False
        Me.ComboItem2.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem2.TabIndex = 51
        '
        'ComboItem1
        '
        Me.ComboItem1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem1.FormattingEnabled = True
        Me.ComboItem1.Location = New System.Drawing.Point(56, 64)
        Me.ComboItem1.Name = "ComboItem1"
        Me.ComboItem1.ReadOnly = False
        Me.ComboItem1.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem1.TabIndex = 50
        '
        'ComboItem0
        '
        Me.ComboItem0.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItem0.FormattingEnabled = True
        Me.ComboItem0.Location = New System.Drawing.Point(56, 40)
        Me.ComboItem0.Name = "ComboItem0"
        Me.ComboItem0.ReadOnly = False
        Me.ComboItem0.Size = New System.Drawing.Size(129, 20)
        Me.ComboItem0.TabIndex = 49
        '
        'txtContent9
        '
        Me.txtContent9.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent9.Location = New System.Drawing.Point(197, 255)
        Me.txtContent9.MaxLength = 0
        Me.txtContent9.Name = "txtContent9"
        Me.txtContent9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent9.Size = New System.Drawing.Size(434, 21)
        Me.txtContent9.TabIndex = 48
        '
        'Check9
        '
        Me.Check9.BackColor = System.Drawing.SystemColors.Control
        Me.Check9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check9.Location = New System.Drawing.Point(29, 258)
        Me.Check9.Name = "Check9"
        Me.Check9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check9.Size = New System.Drawing.Size(17, 17)
        Me.Check9.TabIndex = 46
        Me.Check9.UseVisualStyleBackColor = False
        '
        'txtContent8
        '
        Me.txtContent8.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent8.Location = New System.Drawing.Point(197, 231)
        Me.txtContent8.MaxLength = 0
        Me.txtContent8.Name = "txtContent8"
        Me.txtContent8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent8.Size = New System.Drawing.Size(434, 21)
        Me.txtContent8.TabIndex = 44
        '
        'Check8
        '
        Me.Check8.BackColor = System.Drawing.SystemColors.Control
        Me.Check8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check8.Location = New System.Drawing.Point(29, 234)
        Me.Check8.Name = "Check8"
        Me.Check8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check8.Size = New System.Drawing.Size(17, 17)
        Me.Check8.TabIndex = 42
        Me.Check8.UseVisualStyleBackColor = False
        '
        'txtContent7
        '
        Me.txtContent7.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent7.Location = New System.Drawing.Point(197, 207)
        Me.txtContent7.MaxLength = 0
        Me.txtContent7.Name = "txtContent7"
        Me.txtContent7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent7.Size = New System.Drawing.Size(434, 21)
        Me.txtContent7.TabIndex = 40
        '
        'Check7
        '
        Me.Check7.BackColor = System.Drawing.SystemColors.Control
        Me.Check7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check7.Location = New System.Drawing.Point(29, 210)
        Me.Check7.Name = "Check7"
        Me.Check7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check7.Size = New System.Drawing.Size(17, 17)
        Me.Check7.TabIndex = 38
        Me.Check7.UseVisualStyleBackColor = False
        '
        'txtContent6
        '
        Me.txtContent6.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent6.Location = New System.Drawing.Point(197, 183)
        Me.txtContent6.MaxLength = 0
        Me.txtContent6.Name = "txtContent6"
        Me.txtContent6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent6.Size = New System.Drawing.Size(434, 21)
        Me.txtContent6.TabIndex = 36
        '
        'Check6
        '
        Me.Check6.BackColor = System.Drawing.SystemColors.Control
        Me.Check6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check6.Location = New System.Drawing.Point(29, 186)
        Me.Check6.Name = "Check6"
        Me.Check6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check6.Size = New System.Drawing.Size(17, 17)
        Me.Check6.TabIndex = 34
        Me.Check6.UseVisualStyleBackColor = False
        '
        'txtContent5
        '
        Me.txtContent5.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent5.Location = New System.Drawing.Point(197, 159)
        Me.txtContent5.MaxLength = 0
        Me.txtContent5.Name = "txtContent5"
        Me.txtContent5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent5.Size = New System.Drawing.Size(434, 21)
        Me.txtContent5.TabIndex = 32
        '
        'Check5
        '
        Me.Check5.BackColor = System.Drawing.SystemColors.Control
        Me.Check5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check5.Location = New System.Drawing.Point(29, 162)
        Me.Check5.Name = "Check5"
        Me.Check5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check5.Size = New System.Drawing.Size(17, 17)
        Me.Check5.TabIndex = 30
        Me.Check5.UseVisualStyleBackColor = False
        '
        'txtContent4
        '
        Me.txtContent4.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent4.Location = New System.Drawing.Point(197, 135)
        Me.txtContent4.MaxLength = 0
        Me.txtContent4.Name = "txtContent4"
        Me.txtContent4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent4.Size = New System.Drawing.Size(434, 21)
        Me.txtContent4.TabIndex = 28
        '
        'Check4
        '
        Me.Check4.BackColor = System.Drawing.SystemColors.Control
        Me.Check4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check4.Location = New System.Drawing.Point(29, 138)
        Me.Check4.Name = "Check4"
        Me.Check4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check4.Size = New System.Drawing.Size(17, 17)
        Me.Check4.TabIndex = 26
        Me.Check4.UseVisualStyleBackColor = False
        '
        'txtContent3
        '
        Me.txtContent3.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent3.Location = New System.Drawing.Point(197, 111)
        Me.txtContent3.MaxLength = 0
        Me.txtContent3.Name = "txtContent3"
        Me.txtContent3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent3.Size = New System.Drawing.Size(434, 21)
        Me.txtContent3.TabIndex = 24
        '
        'Check3
        '
        Me.Check3.BackColor = System.Drawing.SystemColors.Control
        Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check3.Location = New System.Drawing.Point(29, 114)
        Me.Check3.Name = "Check3"
        Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check3.Size = New System.Drawing.Size(17, 17)
        Me.Check3.TabIndex = 22
        Me.Check3.UseVisualStyleBackColor = False
        '
        'txtContent2
        '
        Me.txtContent2.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent2.Location = New System.Drawing.Point(197, 87)
        Me.txtContent2.MaxLength = 0
        Me.txtContent2.Name = "txtContent2"
        Me.txtContent2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent2.Size = New System.Drawing.Size(434, 21)
        Me.txtContent2.TabIndex = 20
        '
        'Check2
        '
        Me.Check2.BackColor = System.Drawing.SystemColors.Control
        Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check2.Location = New System.Drawing.Point(29, 90)
        Me.Check2.Name = "Check2"
        Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check2.Size = New System.Drawing.Size(17, 17)
        Me.Check2.TabIndex = 18
        Me.Check2.UseVisualStyleBackColor = False
        '
        'txtContent1
        '
        Me.txtContent1.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent1.Location = New System.Drawing.Point(197, 63)
        Me.txtContent1.MaxLength = 0
        Me.txtContent1.Name = "txtContent1"
        Me.txtContent1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent1.Size = New System.Drawing.Size(434, 21)
        Me.txtContent1.TabIndex = 16
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(29, 66)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(17, 17)
        Me.Check1.TabIndex = 14
        Me.Check1.UseVisualStyleBackColor = False
        '
        'txtContent0
        '
        Me.txtContent0.BackColor = System.Drawing.SystemColors.Window
        Me.txtContent0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtContent0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContent0.Location = New System.Drawing.Point(197, 39)
        Me.txtContent0.MaxLength = 0
        Me.txtContent0.Name = "txtContent0"
        Me.txtContent0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContent0.Size = New System.Drawing.Size(434, 21)
        Me.txtContent0.TabIndex = 12
        '
        'Check0
        '
        Me.Check0.BackColor = System.Drawing.SystemColors.Control
        Me.Check0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Check0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check0.Location = New System.Drawing.Point(29, 42)
        Me.Check0.Name = "Check0"
        Me.Check0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check0.Size = New System.Drawing.Size(17, 17)
        Me.Check0.TabIndex = 10
        Me.Check0.UseVisualStyleBackColor = False
        '
        'btnAllDelete
        '
        Me.btnAllDelete.BackColor = System.Drawing.Color.White
        Me.btnAllDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAllDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAllDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAllDelete.Location = New System.Drawing.Point(541, 12)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAllDelete.Size = New System.Drawing.Size(89, 24)
        Me.btnAllDelete.TabIndex = 8
        Me.btnAllDelete.Text = "内容欄全消去"
        Me.btnAllDelete.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(5, 261)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(17, 13)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "⑩"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(5, 237)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(17, 13)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "⑨"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(5, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(17, 13)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "⑧"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(5, 188)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(17, 13)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "⑦"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(5, 164)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "⑥"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(5, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "⑤"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(5, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "④"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(5, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "③"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "②"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "①"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(357, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "【内容】"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(101, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "【項目】"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(5, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "【表示設定】"
        '
        'ComboTitleName
        '
        Me.ComboTitleName.BackColor = System.Drawing.SystemColors.Window
        Me.ComboTitleName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboTitleName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboTitleName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboTitleName.Location = New System.Drawing.Point(243, 5)
        Me.ComboTitleName.Name = "ComboTitleName"
        Me.ComboTitleName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboTitleName.Size = New System.Drawing.Size(329, 27)
        Me.ComboTitleName.TabIndex = 111
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(33, 13)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(45, 12)
        Me.Label38.TabIndex = 118
        Me.Label38.Text = "ページ："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(193, 323)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(444, 12)
        Me.Label3.TabIndex = 113
        Me.Label3.Text = "注)チェックを外すと、その項目行は空白行となります。行間の罫線も非表示となります。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(163, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(80, 12)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "【表紙タイトル】"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(82, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 110
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.Label58)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.ListView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(657, 492)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "グループタイトル設定"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.btnGroupNamePreview)
        Me.GroupBox4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(416, 339)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(230, 60)
        Me.GroupBox4.TabIndex = 122
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "グループタイトル"
        '
        'btnGroupNamePreview
        '
        Me.btnGroupNamePreview.AutoSize = True
        Me.btnGroupNamePreview.BackColor = System.Drawing.Color.White
        Me.btnGroupNamePreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGroupNamePreview.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGroupNamePreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGroupNamePreview.Image = CType(resources.GetObject("btnGroupNamePreview.Image"), System.Drawing.Image)
        Me.btnGroupNamePreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGroupNamePreview.Location = New System.Drawing.Point(5, 19)
        Me.btnGroupNamePreview.Name = "btnGroupNamePreview"
        Me.btnGroupNamePreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnGroupNamePreview.Size = New System.Drawing.Size(108, 29)
        Me.btnGroupNamePreview.TabIndex = 96
        Me.btnGroupNamePreview.Text = "プレビュー/印刷"
        Me.btnGroupNamePreview.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGroupNamePreview.UseVisualStyleBackColor = False
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(11, 8)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(637, 42)
        Me.Label58.TabIndex = 120
        Me.Label58.Text = "■印刷のとき、各アルバムグループの巻頭にタイトルページを追加することができます。タイトル名には、基本的にアルバム欄の各グループタブの名称が自動的に割り当てられます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(タ" & _
            "イトル変更は、アルバム欄のタブ名を変更するか、下記タイトルリスト内のグループ名をダブルクリックして、グループ名を" & _
            "変更して下さい。)"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PicPreview)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox3.Location = New System.Drawing.Point(382, 51)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 277)
        Me.GroupBox3.TabIndex = 119
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "プレビュー"
        '
        'PicPreview
        '
        Me.PicPreview.BackColor = System.Drawing.Color.White
        Me.PicPreview.Location = New System.Drawing.Point(6, 35)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(258, 218)
        Me.PicPreview.TabIndex = 0
        Me.PicPreview.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.TabControl2)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(8, 335)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(380, 155)
        Me.GroupBox2.TabIndex = 118
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "書式設定"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.ItemSize = New System.Drawing.Size(95, 20)
        Me.TabControl2.Location = New System.Drawing.Point(10, 18)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(360, 130)
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl2.TabIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Controls.Add(Me.Label50)
        Me.TabPage7.Controls.Add(Me.Label51)
        Me.TabPage7.Controls.Add(Me.GroupTitleOuterLine)
        Me.TabPage7.Controls.Add(Me.GroupTitleOuterlineBold)
        Me.TabPage7.Controls.Add(Me.ComboGroupTitleOrientation)
        Me.TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(352, 102)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "用紙"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(18, 58)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(53, 12)
        Me.Label49.TabIndex = 106
        Me.Label49.Text = "印刷方向"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.SystemColors.Control
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(130, 10)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(47, 12)
        Me.Label50.TabIndex = 107
        Me.Label50.Text = "スタイル"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.SystemColors.Control
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(18, 10)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(29, 12)
        Me.Label51.TabIndex = 108
        Me.Label51.Text = "外枠"
        '
        'GroupTitleOuterLine
        '
        Me.GroupTitleOuterLine.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleOuterLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleOuterLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleOuterLine.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleOuterLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleOuterLine.Location = New System.Drawing.Point(18, 26)
        Me.GroupTitleOuterLine.Name = "GroupTitleOuterLine"
        Me.GroupTitleOuterLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleOuterLine.Size = New System.Drawing.Size(99, 20)
        Me.GroupTitleOuterLine.TabIndex = 103
        '
        'GroupTitleOuterlineBold
        '
        Me.GroupTitleOuterlineBold.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleOuterlineBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleOuterlineBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleOuterlineBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleOuterlineBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleOuterlineBold.Location = New System.Drawing.Point(130, 26)
        Me.GroupTitleOuterlineBold.Name = "GroupTitleOuterlineBold"
        Me.GroupTitleOuterlineBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleOuterlineBold.Size = New System.Drawing.Size(73, 20)
        Me.GroupTitleOuterlineBold.TabIndex = 104
        '
        'ComboGroupTitleOrientation
        '
        Me.ComboGroupTitleOrientation.BackColor = System.Drawing.SystemColors.Window
        Me.ComboGroupTitleOrientation.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboGroupTitleOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGroupTitleOrientation.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboGroupTitleOrientation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboGroupTitleOrientation.Location = New System.Drawing.Point(18, 74)
        Me.ComboGroupTitleOrientation.Name = "ComboGroupTitleOrientation"
        Me.ComboGroupTitleOrientation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboGroupTitleOrientation.Size = New System.Drawing.Size(73, 20)
        Me.ComboGroupTitleOrientation.TabIndex = 105
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage8.Controls.Add(Me.Label56)
        Me.TabPage8.Controls.Add(Me.Label57)
        Me.TabPage8.Controls.Add(Me.GroupTitleAlignH)
        Me.TabPage8.Controls.Add(Me.GroupTitleAlignV)
        Me.TabPage8.Controls.Add(Me.Label52)
        Me.TabPage8.Controls.Add(Me.Label53)
        Me.TabPage8.Controls.Add(Me.Label54)
        Me.TabPage8.Controls.Add(Me.Label55)
        Me.TabPage8.Controls.Add(Me.GroupTitleUnderline)
        Me.TabPage8.Controls.Add(Me.GroupTitleFontName)
        Me.TabPage8.Controls.Add(Me.GroupTitleFontBold)
        Me.TabPage8.Controls.Add(Me.GroupTitleFontSize)
        Me.TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(352, 102)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "グループタイトル"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.SystemColors.Control
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label56.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Location = New System.Drawing.Point(122, 57)
        Me.Label56.Name = "Label56"
        Me.Label56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label56.Size = New System.Drawing.Size(65, 12)
        Me.Label56.TabIndex = 97
        Me.Label56.Text = "文字の配置"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.SystemColors.Control
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Location = New System.Drawing.Point(226, 57)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label57.Size = New System.Drawing.Size(89, 12)
        Me.Label57.TabIndex = 98
        Me.Label57.Text = "上下方向の配置"
        '
        'GroupTitleAlignH
        '
        Me.GroupTitleAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleAlignH.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleAlignH.Location = New System.Drawing.Point(122, 73)
        Me.GroupTitleAlignH.Name = "GroupTitleAlignH"
        Me.GroupTitleAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleAlignH.Size = New System.Drawing.Size(99, 20)
        Me.GroupTitleAlignH.TabIndex = 95
        '
        'GroupTitleAlignV
        '
        Me.GroupTitleAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleAlignV.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleAlignV.Location = New System.Drawing.Point(226, 73)
        Me.GroupTitleAlignV.Name = "GroupTitleAlignV"
        Me.GroupTitleAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleAlignV.Size = New System.Drawing.Size(99, 20)
        Me.GroupTitleAlignV.TabIndex = 96
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(18, 57)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(80, 12)
        Me.Label52.TabIndex = 91
        Me.Label52.Text = "タイトルの下線"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.SystemColors.Control
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label53.Location = New System.Drawing.Point(184, 10)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(47, 12)
        Me.Label53.TabIndex = 92
        Me.Label53.Text = "スタイル"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.SystemColors.Control
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label54.Location = New System.Drawing.Point(122, 10)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(39, 12)
        Me.Label54.TabIndex = 93
        Me.Label54.Text = "サイズ"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.SystemColors.Control
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(18, 10)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(43, 12)
        Me.Label55.TabIndex = 94
        Me.Label55.Text = "フォント"
        '
        'GroupTitleUnderline
        '
        Me.GroupTitleUnderline.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleUnderline.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleUnderline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleUnderline.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleUnderline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleUnderline.Location = New System.Drawing.Point(18, 73)
        Me.GroupTitleUnderline.Name = "GroupTitleUnderline"
        Me.GroupTitleUnderline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleUnderline.Size = New System.Drawing.Size(99, 20)
        Me.GroupTitleUnderline.TabIndex = 87
        '
        'GroupTitleFontName
        '
        Me.GroupTitleFontName.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleFontName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleFontName.Location = New System.Drawing.Point(18, 26)
        Me.GroupTitleFontName.Name = "GroupTitleFontName"
        Me.GroupTitleFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleFontName.Size = New System.Drawing.Size(99, 20)
        Me.GroupTitleFontName.TabIndex = 88
        '
        'GroupTitleFontBold
        '
        Me.GroupTitleFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleFontBold.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleFontBold.Location = New System.Drawing.Point(184, 26)
        Me.GroupTitleFontBold.Name = "GroupTitleFontBold"
        Me.GroupTitleFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleFontBold.Size = New System.Drawing.Size(73, 20)
        Me.GroupTitleFontBold.TabIndex = 89
        '
        'GroupTitleFontSize
        '
        Me.GroupTitleFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.GroupTitleFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitleFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupTitleFontSize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupTitleFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupTitleFontSize.Location = New System.Drawing.Point(122, 26)
        Me.GroupTitleFontSize.Name = "GroupTitleFontSize"
        Me.GroupTitleFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupTitleFontSize.Size = New System.Drawing.Size(57, 20)
        Me.GroupTitleFontSize.TabIndex = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.btnResetGroupTitleFormatSetting)
        Me.GroupBox1.Controls.Add(Me.btnRegGroupTitleFormatSetting)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(416, 408)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(230, 60)
        Me.GroupBox1.TabIndex = 117
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "設定値"
        '
        'btnResetGroupTitleFormatSetting
        '
        Me.btnResetGroupTitleFormatSetting.BackColor = System.Drawing.Color.White
        Me.btnResetGroupTitleFormatSetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnResetGroupTitleFormatSetting.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnResetGroupTitleFormatSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnResetGroupTitleFormatSetting.Location = New System.Drawing.Point(5, 19)
        Me.btnResetGroupTitleFormatSetting.Name = "btnResetGroupTitleFormatSetting"
        Me.btnResetGroupTitleFormatSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnResetGroupTitleFormatSetting.Size = New System.Drawing.Size(108, 34)
        Me.btnResetGroupTitleFormatSetting.TabIndex = 92
        Me.btnResetGroupTitleFormatSetting.Text = "既定に戻す"
        Me.btnResetGroupTitleFormatSetting.UseVisualStyleBackColor = False
        '
        'btnRegGroupTitleFormatSetting
        '
        Me.btnRegGroupTitleFormatSetting.AutoSize = True
        Me.btnRegGroupTitleFormatSetting.BackColor = System.Drawing.Color.White
        Me.btnRegGroupTitleFormatSetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRegGroupTitleFormatSetting.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRegGroupTitleFormatSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRegGroupTitleFormatSetting.Location = New System.Drawing.Point(119, 19)
        Me.btnRegGroupTitleFormatSetting.Name = "btnRegGroupTitleFormatSetting"
        Me.btnRegGroupTitleFormatSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRegGroupTitleFormatSetting.Size = New System.Drawing.Size(103, 34)
        Me.btnRegGroupTitleFormatSetting.TabIndex = 91
        Me.btnRegGroupTitleFormatSetting.Text = "現在の設定を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "既定値にする"
        Me.btnRegGroupTitleFormatSetting.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(8, 58)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(363, 270)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'mnuGroupName
        '
        Me.mnuGroupName.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupNameChange, Me.mnuGroupNamePreview})
        Me.mnuGroupName.Name = "mnuGroupName"
        Me.mnuGroupName.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuGroupName.Size = New System.Drawing.Size(145, 48)
        '
        'mnuGroupNameChange
        '
        Me.mnuGroupNameChange.Name = "mnuGroupNameChange"
        Me.mnuGroupNameChange.Size = New System.Drawing.Size(144, 22)
        Me.mnuGroupNameChange.Text = "グループ名変更"
        '
        'mnuGroupNamePreview
        '
        Me.mnuGroupNamePreview.Name = "mnuGroupNamePreview"
        Me.mnuGroupNamePreview.Size = New System.Drawing.Size(144, 22)
        Me.mnuGroupNamePreview.Text = "プレビュー/印刷"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.SystemColors.Control
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(576, 6)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(75, 24)
        Me.Label59.TabIndex = 120
        Me.Label59.Text = "←直接入力も" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　 可能です。"
        '
        'frmCover
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 538)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCover"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "表紙設定(およびグループタイトル設定)"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.mnuGroupName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
