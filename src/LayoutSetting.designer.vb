Namespace FreePhotomasterPro.NET
Partial Class LayoutSetting
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayoutSetting))
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.BackPanel1 = New System.Windows.Forms.Panel
        Me.BackSheet1 = New System.Windows.Forms.Panel
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.StyleName15 = New System.Windows.Forms.Label
        Me.StyleName14 = New System.Windows.Forms.Label
        Me.StyleName13 = New System.Windows.Forms.Label
        Me.StyleName12 = New System.Windows.Forms.Label
        Me.StyleName10 = New System.Windows.Forms.Label
        Me.StyleName11 = New System.Windows.Forms.Label
        Me.PicSheet15 = New System.Windows.Forms.PictureBox
        Me.PicSheet14 = New System.Windows.Forms.PictureBox
        Me.PicSheet13 = New System.Windows.Forms.PictureBox
        Me.PicSheet12 = New System.Windows.Forms.PictureBox
        Me.PicSheet11 = New System.Windows.Forms.PictureBox
        Me.PicSheet10 = New System.Windows.Forms.PictureBox
        Me.LabelStyle1 = New System.Windows.Forms.Label
        Me.レイアウト編集1 = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.BackPanel2 = New System.Windows.Forms.Panel
        Me.HScroll2 = New System.Windows.Forms.HScrollBar
        Me.BackSheet2 = New System.Windows.Forms.Panel
        Me.PicSheet22 = New System.Windows.Forms.PictureBox
        Me.VScroll2 = New System.Windows.Forms.VScrollBar
        Me.PicSheet20 = New System.Windows.Forms.PictureBox
        Me.PicSheet21 = New System.Windows.Forms.PictureBox
        Me.StyleName25 = New System.Windows.Forms.Label
        Me.StyleName24 = New System.Windows.Forms.Label
        Me.StyleName23 = New System.Windows.Forms.Label
        Me.StyleName22 = New System.Windows.Forms.Label
        Me.StyleName20 = New System.Windows.Forms.Label
        Me.StyleName21 = New System.Windows.Forms.Label
        Me.PicSheet25 = New System.Windows.Forms.PictureBox
        Me.PicSheet24 = New System.Windows.Forms.PictureBox
        Me.PicSheet23 = New System.Windows.Forms.PictureBox
        Me.レイアウト編集2 = New System.Windows.Forms.Button
        Me.LabelStyle2 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.レイアウト編集3 = New System.Windows.Forms.Button
        Me.LabelStyle3 = New System.Windows.Forms.Label
        Me.BackPanel3 = New System.Windows.Forms.Panel
        Me.BackSheet3 = New System.Windows.Forms.Panel
        Me.VScroll3 = New System.Windows.Forms.VScrollBar
        Me.HScroll3 = New System.Windows.Forms.HScrollBar
        Me.PicSheet33 = New System.Windows.Forms.PictureBox
        Me.PicSheet34 = New System.Windows.Forms.PictureBox
        Me.PicSheet35 = New System.Windows.Forms.PictureBox
        Me.StyleName35 = New System.Windows.Forms.Label
        Me.StyleName34 = New System.Windows.Forms.Label
        Me.StyleName33 = New System.Windows.Forms.Label
        Me.StyleName30 = New System.Windows.Forms.Label
        Me.StyleName31 = New System.Windows.Forms.Label
        Me.StyleName32 = New System.Windows.Forms.Label
        Me.PicSheet32 = New System.Windows.Forms.PictureBox
        Me.PicSheet31 = New System.Windows.Forms.PictureBox
        Me.PicSheet30 = New System.Windows.Forms.PictureBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.レイアウト編集4 = New System.Windows.Forms.Button
        Me.LabelStyle4 = New System.Windows.Forms.Label
        Me.BackPanel4 = New System.Windows.Forms.Panel
        Me.BackSheet4 = New System.Windows.Forms.Panel
        Me.VScroll4 = New System.Windows.Forms.VScrollBar
        Me.HScroll4 = New System.Windows.Forms.HScrollBar
        Me.StyleName43 = New System.Windows.Forms.Label
        Me.StyleName44 = New System.Windows.Forms.Label
        Me.StyleName45 = New System.Windows.Forms.Label
        Me.PicSheet45 = New System.Windows.Forms.PictureBox
        Me.PicSheet44 = New System.Windows.Forms.PictureBox
        Me.PicSheet43 = New System.Windows.Forms.PictureBox
        Me.StyleName40 = New System.Windows.Forms.Label
        Me.StyleName41 = New System.Windows.Forms.Label
        Me.StyleName42 = New System.Windows.Forms.Label
        Me.PicSheet42 = New System.Windows.Forms.PictureBox
        Me.PicSheet41 = New System.Windows.Forms.PictureBox
        Me.PicSheet40 = New System.Windows.Forms.PictureBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Option21 = New System.Windows.Forms.RadioButton
        Me.Option20 = New System.Windows.Forms.RadioButton
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.既定に戻す = New System.Windows.Forms.Button
        Me.登録 = New System.Windows.Forms.Button
        Me.読込 = New System.Windows.Forms.Button
        Me.LabelFileName = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.保存 = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.LabelFooter = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LabelHeader = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LabelComment = New System.Windows.Forms.Label
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.LabelPic = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.LabelRMargin = New System.Windows.Forms.Label
        Me.LabelDMargin = New System.Windows.Forms.Label
        Me.LabelUMargin = New System.Windows.Forms.Label
        Me.LabelLMargin = New System.Windows.Forms.Label
        Me.余白設定 = New System.Windows.Forms.Button
        Me.CheckPageNumber = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.lblPaperSize = New System.Windows.Forms.Label
        Me.lblPaperName = New System.Windows.Forms.Label
        Me.ComboPaper = New FreePhotomasterPro.NET.CustumEnableComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.OptTY0 = New System.Windows.Forms.RadioButton
        Me.OptTY1 = New System.Windows.Forms.RadioButton
        Me.LabelPicSize = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.HSheet = New System.Windows.Forms.PictureBox
        Me.VSheet = New System.Windows.Forms.PictureBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Option30 = New System.Windows.Forms.RadioButton
        Me.CheckTCAlternated = New System.Windows.Forms.CheckBox
        Me.Option31 = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnInitialize = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnAdapt = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.CheckOtherGroupApply = New System.Windows.Forms.CheckBox
        Me.ComboPicSizeUnit = New System.Windows.Forms.ComboBox
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.BackPanel1.SuspendLayout()
        Me.BackSheet1.SuspendLayout()
        CType(Me.PicSheet15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.BackPanel2.SuspendLayout()
        Me.BackSheet2.SuspendLayout()
        CType(Me.PicSheet22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.BackPanel3.SuspendLayout()
        Me.BackSheet3.SuspendLayout()
        CType(Me.PicSheet33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet30, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.BackPanel4.SuspendLayout()
        Me.BackSheet4.SuspendLayout()
        CType(Me.PicSheet45, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSheet40, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.HSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.Controls.Add(Me.TabPage4)
        Me.SSTab1.ForeColor = System.Drawing.Color.Blue
        Me.SSTab1.ItemSize = New System.Drawing.Size(100, 20)
        Me.SSTab1.Location = New System.Drawing.Point(190, 13)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(620, 542)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.BackPanel1)
        Me.TabPage1.Controls.Add(Me.LabelStyle1)
        Me.TabPage1.Controls.Add(Me.レイアウト編集1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(612, 514)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "基本スタイル1"
        '
        'BackPanel1
        '
        Me.BackPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel1.Controls.Add(Me.BackSheet1)
        Me.BackPanel1.Location = New System.Drawing.Point(8, 40)
        Me.BackPanel1.Name = "BackPanel1"
        Me.BackPanel1.Size = New System.Drawing.Size(595, 466)
        Me.BackPanel1.TabIndex = 106
        '
        'BackSheet1
        '
        Me.BackSheet1.BackColor = System.Drawing.Color.White
        Me.BackSheet1.Controls.Add(Me.VScroll1)
        Me.BackSheet1.Controls.Add(Me.HScroll1)
        Me.BackSheet1.Controls.Add(Me.StyleName15)
        Me.BackSheet1.Controls.Add(Me.StyleName14)
        Me.BackSheet1.Controls.Add(Me.StyleName13)
        Me.BackSheet1.Controls.Add(Me.StyleName12)
        Me.BackSheet1.Controls.Add(Me.StyleName10)
        Me.BackSheet1.Controls.Add(Me.StyleName11)
        Me.BackSheet1.Controls.Add(Me.PicSheet15)
        Me.BackSheet1.Controls.Add(Me.PicSheet14)
        Me.BackSheet1.Controls.Add(Me.PicSheet13)
        Me.BackSheet1.Controls.Add(Me.PicSheet12)
        Me.BackSheet1.Controls.Add(Me.PicSheet11)
        Me.BackSheet1.Controls.Add(Me.PicSheet10)
        Me.BackSheet1.Location = New System.Drawing.Point(0, 0)
        Me.BackSheet1.Name = "BackSheet1"
        Me.BackSheet1.Size = New System.Drawing.Size(625, 537)
        Me.BackSheet1.TabIndex = 104
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 200
        Me.VScroll1.Location = New System.Drawing.Point(573, -2)
        Me.VScroll1.Maximum = 500
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(18, 492)
        Me.VScroll1.TabIndex = 24
        '
        'HScroll1
        '
        Me.HScroll1.Location = New System.Drawing.Point(5, 516)
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(641, 18)
        Me.HScroll1.TabIndex = 22
        '
        'StyleName15
        '
        Me.StyleName15.BackColor = System.Drawing.Color.White
        Me.StyleName15.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName15.Location = New System.Drawing.Point(448, 506)
        Me.StyleName15.Name = "StyleName15"
        Me.StyleName15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName15.Size = New System.Drawing.Size(173, 17)
        Me.StyleName15.TabIndex = 113
        Me.StyleName15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName14
        '
        Me.StyleName14.BackColor = System.Drawing.Color.White
        Me.StyleName14.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName14.Location = New System.Drawing.Point(248, 506)
        Me.StyleName14.Name = "StyleName14"
        Me.StyleName14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName14.Size = New System.Drawing.Size(173, 17)
        Me.StyleName14.TabIndex = 112
        Me.StyleName14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName13
        '
        Me.StyleName13.BackColor = System.Drawing.Color.White
        Me.StyleName13.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName13.Location = New System.Drawing.Point(32, 506)
        Me.StyleName13.Name = "StyleName13"
        Me.StyleName13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName13.Size = New System.Drawing.Size(173, 17)
        Me.StyleName13.TabIndex = 111
        Me.StyleName13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName12
        '
        Me.StyleName12.BackColor = System.Drawing.Color.White
        Me.StyleName12.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName12.Location = New System.Drawing.Point(448, 250)
        Me.StyleName12.Name = "StyleName12"
        Me.StyleName12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName12.Size = New System.Drawing.Size(173, 17)
        Me.StyleName12.TabIndex = 110
        Me.StyleName12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName10
        '
        Me.StyleName10.BackColor = System.Drawing.Color.White
        Me.StyleName10.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName10.Location = New System.Drawing.Point(32, 250)
        Me.StyleName10.Name = "StyleName10"
        Me.StyleName10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName10.Size = New System.Drawing.Size(173, 17)
        Me.StyleName10.TabIndex = 109
        Me.StyleName10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName11
        '
        Me.StyleName11.BackColor = System.Drawing.Color.White
        Me.StyleName11.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName11.Location = New System.Drawing.Point(240, 248)
        Me.StyleName11.Name = "StyleName11"
        Me.StyleName11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName11.Size = New System.Drawing.Size(173, 17)
        Me.StyleName11.TabIndex = 108
        Me.StyleName11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PicSheet15
        '
        Me.PicSheet15.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet15.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet15.Location = New System.Drawing.Point(402, 268)
        Me.PicSheet15.Name = "PicSheet15"
        Me.PicSheet15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet15.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet15.TabIndex = 107
        Me.PicSheet15.TabStop = False
        '
        'PicSheet14
        '
        Me.PicSheet14.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet14.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet14.Location = New System.Drawing.Point(211, 268)
        Me.PicSheet14.Name = "PicSheet14"
        Me.PicSheet14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet14.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet14.TabIndex = 106
        Me.PicSheet14.TabStop = False
        '
        'PicSheet13
        '
        Me.PicSheet13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet13.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet13.Location = New System.Drawing.Point(22, 270)
        Me.PicSheet13.Name = "PicSheet13"
        Me.PicSheet13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet13.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet13.TabIndex = 105
        Me.PicSheet13.TabStop = False
        '
        'PicSheet12
        '
        Me.PicSheet12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet12.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet12.Location = New System.Drawing.Point(402, 14)
        Me.PicSheet12.Name = "PicSheet12"
        Me.PicSheet12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet12.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet12.TabIndex = 104
        Me.PicSheet12.TabStop = False
        '
        'PicSheet11
        '
        Me.PicSheet11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet11.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet11.Location = New System.Drawing.Point(210, 14)
        Me.PicSheet11.Name = "PicSheet11"
        Me.PicSheet11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet11.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet11.TabIndex = 103
        Me.PicSheet11.TabStop = False
        '
        'PicSheet10
        '
        Me.PicSheet10.BackColor = System.Drawing.Color.Silver
        Me.PicSheet10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet10.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet10.Location = New System.Drawing.Point(22, 14)
        Me.PicSheet10.Name = "PicSheet10"
        Me.PicSheet10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet10.Size = New System.Drawing.Size(163, 231)
        Me.PicSheet10.TabIndex = 102
        Me.PicSheet10.TabStop = False
        '
        'LabelStyle1
        '
        Me.LabelStyle1.AutoSize = True
        Me.LabelStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStyle1.Location = New System.Drawing.Point(11, 20)
        Me.LabelStyle1.Name = "LabelStyle1"
        Me.LabelStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelStyle1.Size = New System.Drawing.Size(38, 12)
        Me.LabelStyle1.TabIndex = 105
        Me.LabelStyle1.Text = "Label2"
        '
        'レイアウト編集1
        '
        Me.レイアウト編集1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.レイアウト編集1.BackColor = System.Drawing.Color.White
        Me.レイアウト編集1.Cursor = System.Windows.Forms.Cursors.Default
        Me.レイアウト編集1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.レイアウト編集1.Location = New System.Drawing.Point(514, 10)
        Me.レイアウト編集1.Name = "レイアウト編集1"
        Me.レイアウト編集1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.レイアウト編集1.Size = New System.Drawing.Size(89, 25)
        Me.レイアウト編集1.TabIndex = 19
        Me.レイアウト編集1.Text = "レイアウト編集"
        Me.レイアウト編集1.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.BackPanel2)
        Me.TabPage2.Controls.Add(Me.レイアウト編集2)
        Me.TabPage2.Controls.Add(Me.LabelStyle2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(612, 514)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "基本スタイル2"
        '
        'BackPanel2
        '
        Me.BackPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel2.Controls.Add(Me.HScroll2)
        Me.BackPanel2.Controls.Add(Me.BackSheet2)
        Me.BackPanel2.Location = New System.Drawing.Point(8, 40)
        Me.BackPanel2.Name = "BackPanel2"
        Me.BackPanel2.Size = New System.Drawing.Size(595, 541)
        Me.BackPanel2.TabIndex = 107
        '
        'HScroll2
        '
        Me.HScroll2.Location = New System.Drawing.Point(6, 512)
        Me.HScroll2.Name = "HScroll2"
        Me.HScroll2.Size = New System.Drawing.Size(623, 18)
        Me.HScroll2.TabIndex = 97
        '
        'BackSheet2
        '
        Me.BackSheet2.BackColor = System.Drawing.Color.White
        Me.BackSheet2.Controls.Add(Me.PicSheet22)
        Me.BackSheet2.Controls.Add(Me.VScroll2)
        Me.BackSheet2.Controls.Add(Me.PicSheet20)
        Me.BackSheet2.Controls.Add(Me.PicSheet21)
        Me.BackSheet2.Controls.Add(Me.StyleName25)
        Me.BackSheet2.Controls.Add(Me.StyleName24)
        Me.BackSheet2.Controls.Add(Me.StyleName23)
        Me.BackSheet2.Controls.Add(Me.StyleName22)
        Me.BackSheet2.Controls.Add(Me.StyleName20)
        Me.BackSheet2.Controls.Add(Me.StyleName21)
        Me.BackSheet2.Controls.Add(Me.PicSheet25)
        Me.BackSheet2.Controls.Add(Me.PicSheet24)
        Me.BackSheet2.Controls.Add(Me.PicSheet23)
        Me.BackSheet2.Location = New System.Drawing.Point(0, 0)
        Me.BackSheet2.Name = "BackSheet2"
        Me.BackSheet2.Size = New System.Drawing.Size(625, 537)
        Me.BackSheet2.TabIndex = 98
        '
        'PicSheet22
        '
        Me.PicSheet22.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet22.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet22.Location = New System.Drawing.Point(407, 17)
        Me.PicSheet22.Name = "PicSheet22"
        Me.PicSheet22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet22.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet22.TabIndex = 99
        Me.PicSheet22.TabStop = False
        '
        'VScroll2
        '
        Me.VScroll2.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll2.LargeChange = 200
        Me.VScroll2.Location = New System.Drawing.Point(573, -2)
        Me.VScroll2.Maximum = 500
        Me.VScroll2.Name = "VScroll2"
        Me.VScroll2.Size = New System.Drawing.Size(18, 531)
        Me.VScroll2.TabIndex = 83
        '
        'PicSheet20
        '
        Me.PicSheet20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet20.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet20.Location = New System.Drawing.Point(31, 17)
        Me.PicSheet20.Name = "PicSheet20"
        Me.PicSheet20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet20.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet20.TabIndex = 98
        Me.PicSheet20.TabStop = False
        '
        'PicSheet21
        '
        Me.PicSheet21.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet21.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet21.Location = New System.Drawing.Point(223, 17)
        Me.PicSheet21.Name = "PicSheet21"
        Me.PicSheet21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet21.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet21.TabIndex = 96
        Me.PicSheet21.TabStop = False
        '
        'StyleName25
        '
        Me.StyleName25.BackColor = System.Drawing.Color.White
        Me.StyleName25.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName25.Location = New System.Drawing.Point(448, 503)
        Me.StyleName25.Name = "StyleName25"
        Me.StyleName25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName25.Size = New System.Drawing.Size(173, 17)
        Me.StyleName25.TabIndex = 107
        Me.StyleName25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName24
        '
        Me.StyleName24.BackColor = System.Drawing.Color.White
        Me.StyleName24.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName24.Location = New System.Drawing.Point(248, 503)
        Me.StyleName24.Name = "StyleName24"
        Me.StyleName24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName24.Size = New System.Drawing.Size(173, 17)
        Me.StyleName24.TabIndex = 106
        Me.StyleName24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName23
        '
        Me.StyleName23.BackColor = System.Drawing.Color.White
        Me.StyleName23.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName23.Location = New System.Drawing.Point(32, 503)
        Me.StyleName23.Name = "StyleName23"
        Me.StyleName23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName23.Size = New System.Drawing.Size(173, 17)
        Me.StyleName23.TabIndex = 105
        Me.StyleName23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName22
        '
        Me.StyleName22.BackColor = System.Drawing.Color.White
        Me.StyleName22.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName22.Location = New System.Drawing.Point(448, 247)
        Me.StyleName22.Name = "StyleName22"
        Me.StyleName22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName22.Size = New System.Drawing.Size(173, 17)
        Me.StyleName22.TabIndex = 104
        Me.StyleName22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName20
        '
        Me.StyleName20.BackColor = System.Drawing.Color.White
        Me.StyleName20.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName20.Location = New System.Drawing.Point(32, 247)
        Me.StyleName20.Name = "StyleName20"
        Me.StyleName20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName20.Size = New System.Drawing.Size(173, 17)
        Me.StyleName20.TabIndex = 103
        Me.StyleName20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName21
        '
        Me.StyleName21.BackColor = System.Drawing.Color.White
        Me.StyleName21.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName21.Location = New System.Drawing.Point(256, 247)
        Me.StyleName21.Name = "StyleName21"
        Me.StyleName21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName21.Size = New System.Drawing.Size(173, 17)
        Me.StyleName21.TabIndex = 97
        Me.StyleName21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PicSheet25
        '
        Me.PicSheet25.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet25.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet25.Location = New System.Drawing.Point(407, 271)
        Me.PicSheet25.Name = "PicSheet25"
        Me.PicSheet25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet25.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet25.TabIndex = 102
        Me.PicSheet25.TabStop = False
        '
        'PicSheet24
        '
        Me.PicSheet24.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet24.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet24.Location = New System.Drawing.Point(223, 271)
        Me.PicSheet24.Name = "PicSheet24"
        Me.PicSheet24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet24.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet24.TabIndex = 101
        Me.PicSheet24.TabStop = False
        '
        'PicSheet23
        '
        Me.PicSheet23.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet23.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet23.Location = New System.Drawing.Point(32, 271)
        Me.PicSheet23.Name = "PicSheet23"
        Me.PicSheet23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet23.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet23.TabIndex = 100
        Me.PicSheet23.TabStop = False
        '
        'レイアウト編集2
        '
        Me.レイアウト編集2.BackColor = System.Drawing.Color.White
        Me.レイアウト編集2.Cursor = System.Windows.Forms.Cursors.Default
        Me.レイアウト編集2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.レイアウト編集2.Location = New System.Drawing.Point(568, 10)
        Me.レイアウト編集2.Name = "レイアウト編集2"
        Me.レイアウト編集2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.レイアウト編集2.Size = New System.Drawing.Size(89, 25)
        Me.レイアウト編集2.TabIndex = 43
        Me.レイアウト編集2.Text = "レイアウト編集"
        Me.レイアウト編集2.UseVisualStyleBackColor = False
        '
        'LabelStyle2
        '
        Me.LabelStyle2.AutoSize = True
        Me.LabelStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStyle2.Location = New System.Drawing.Point(12, 20)
        Me.LabelStyle2.Name = "LabelStyle2"
        Me.LabelStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelStyle2.Size = New System.Drawing.Size(38, 12)
        Me.LabelStyle2.TabIndex = 106
        Me.LabelStyle2.Text = "Label2"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.レイアウト編集3)
        Me.TabPage3.Controls.Add(Me.LabelStyle3)
        Me.TabPage3.Controls.Add(Me.BackPanel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(612, 514)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "基本スタイル3"
        '
        'レイアウト編集3
        '
        Me.レイアウト編集3.BackColor = System.Drawing.Color.White
        Me.レイアウト編集3.Cursor = System.Windows.Forms.Cursors.Default
        Me.レイアウト編集3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.レイアウト編集3.Location = New System.Drawing.Point(568, 10)
        Me.レイアウト編集3.Name = "レイアウト編集3"
        Me.レイアウト編集3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.レイアウト編集3.Size = New System.Drawing.Size(89, 25)
        Me.レイアウト編集3.TabIndex = 44
        Me.レイアウト編集3.Text = "レイアウト編集"
        Me.レイアウト編集3.UseVisualStyleBackColor = False
        '
        'LabelStyle3
        '
        Me.LabelStyle3.AutoSize = True
        Me.LabelStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStyle3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStyle3.Location = New System.Drawing.Point(12, 20)
        Me.LabelStyle3.Name = "LabelStyle3"
        Me.LabelStyle3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelStyle3.Size = New System.Drawing.Size(38, 12)
        Me.LabelStyle3.TabIndex = 107
        Me.LabelStyle3.Text = "Label2"
        '
        'BackPanel3
        '
        Me.BackPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackPanel3.BackColor = System.Drawing.SystemColors.Control
        Me.BackPanel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel3.Controls.Add(Me.BackSheet3)
        Me.BackPanel3.Location = New System.Drawing.Point(8, 40)
        Me.BackPanel3.Name = "BackPanel3"
        Me.BackPanel3.Size = New System.Drawing.Size(595, 541)
        Me.BackPanel3.TabIndex = 108
        '
        'BackSheet3
        '
        Me.BackSheet3.BackColor = System.Drawing.Color.White
        Me.BackSheet3.Controls.Add(Me.VScroll3)
        Me.BackSheet3.Controls.Add(Me.HScroll3)
        Me.BackSheet3.Controls.Add(Me.PicSheet33)
        Me.BackSheet3.Controls.Add(Me.PicSheet34)
        Me.BackSheet3.Controls.Add(Me.PicSheet35)
        Me.BackSheet3.Controls.Add(Me.StyleName35)
        Me.BackSheet3.Controls.Add(Me.StyleName34)
        Me.BackSheet3.Controls.Add(Me.StyleName33)
        Me.BackSheet3.Controls.Add(Me.StyleName30)
        Me.BackSheet3.Controls.Add(Me.StyleName31)
        Me.BackSheet3.Controls.Add(Me.StyleName32)
        Me.BackSheet3.Controls.Add(Me.PicSheet32)
        Me.BackSheet3.Controls.Add(Me.PicSheet31)
        Me.BackSheet3.Controls.Add(Me.PicSheet30)
        Me.BackSheet3.Location = New System.Drawing.Point(0, 0)
        Me.BackSheet3.Name = "BackSheet3"
        Me.BackSheet3.Size = New System.Drawing.Size(625, 537)
        Me.BackSheet3.TabIndex = 99
        '
        'VScroll3
        '
        Me.VScroll3.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll3.LargeChange = 200
        Me.VScroll3.Location = New System.Drawing.Point(561, 0)
        Me.VScroll3.Maximum = 500
        Me.VScroll3.Name = "VScroll3"
        Me.VScroll3.Size = New System.Drawing.Size(18, 553)
        Me.VScroll3.TabIndex = 35
        '
        'HScroll3
        '
        Me.HScroll3.Location = New System.Drawing.Point(9, 507)
        Me.HScroll3.Name = "HScroll3"
        Me.HScroll3.Size = New System.Drawing.Size(623, 18)
        Me.HScroll3.TabIndex = 98
        '
        'PicSheet33
        '
        Me.PicSheet33.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet33.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet33.Location = New System.Drawing.Point(19, 275)
        Me.PicSheet33.Name = "PicSheet33"
        Me.PicSheet33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet33.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet33.TabIndex = 99
        Me.PicSheet33.TabStop = False
        '
        'PicSheet34
        '
        Me.PicSheet34.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet34.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet34.Location = New System.Drawing.Point(206, 275)
        Me.PicSheet34.Name = "PicSheet34"
        Me.PicSheet34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet34.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet34.TabIndex = 100
        Me.PicSheet34.TabStop = False
        '
        'PicSheet35
        '
        Me.PicSheet35.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet35.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet35.Location = New System.Drawing.Point(392, 275)
        Me.PicSheet35.Name = "PicSheet35"
        Me.PicSheet35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet35.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet35.TabIndex = 101
        Me.PicSheet35.TabStop = False
        '
        'StyleName35
        '
        Me.StyleName35.BackColor = System.Drawing.Color.White
        Me.StyleName35.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName35.Location = New System.Drawing.Point(448, 503)
        Me.StyleName35.Name = "StyleName35"
        Me.StyleName35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName35.Size = New System.Drawing.Size(173, 17)
        Me.StyleName35.TabIndex = 106
        Me.StyleName35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName34
        '
        Me.StyleName34.BackColor = System.Drawing.Color.White
        Me.StyleName34.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName34.Location = New System.Drawing.Point(248, 503)
        Me.StyleName34.Name = "StyleName34"
        Me.StyleName34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName34.Size = New System.Drawing.Size(173, 17)
        Me.StyleName34.TabIndex = 105
        Me.StyleName34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName33
        '
        Me.StyleName33.BackColor = System.Drawing.Color.White
        Me.StyleName33.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName33.Location = New System.Drawing.Point(32, 503)
        Me.StyleName33.Name = "StyleName33"
        Me.StyleName33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName33.Size = New System.Drawing.Size(173, 17)
        Me.StyleName33.TabIndex = 104
        Me.StyleName33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName30
        '
        Me.StyleName30.BackColor = System.Drawing.Color.White
        Me.StyleName30.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName30.Location = New System.Drawing.Point(32, 247)
        Me.StyleName30.Name = "StyleName30"
        Me.StyleName30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName30.Size = New System.Drawing.Size(173, 17)
        Me.StyleName30.TabIndex = 102
        Me.StyleName30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName31
        '
        Me.StyleName31.BackColor = System.Drawing.Color.White
        Me.StyleName31.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName31.Location = New System.Drawing.Point(256, 247)
        Me.StyleName31.Name = "StyleName31"
        Me.StyleName31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName31.Size = New System.Drawing.Size(173, 17)
        Me.StyleName31.TabIndex = 96
        Me.StyleName31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName32
        '
        Me.StyleName32.BackColor = System.Drawing.Color.White
        Me.StyleName32.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName32.Location = New System.Drawing.Point(448, 247)
        Me.StyleName32.Name = "StyleName32"
        Me.StyleName32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName32.Size = New System.Drawing.Size(173, 17)
        Me.StyleName32.TabIndex = 103
        Me.StyleName32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PicSheet32
        '
        Me.PicSheet32.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet32.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet32.Location = New System.Drawing.Point(392, 14)
        Me.PicSheet32.Name = "PicSheet32"
        Me.PicSheet32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet32.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet32.TabIndex = 98
        Me.PicSheet32.TabStop = False
        '
        'PicSheet31
        '
        Me.PicSheet31.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet31.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet31.Location = New System.Drawing.Point(206, 14)
        Me.PicSheet31.Name = "PicSheet31"
        Me.PicSheet31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet31.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet31.TabIndex = 95
        Me.PicSheet31.TabStop = False
        '
        'PicSheet30
        '
        Me.PicSheet30.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet30.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet30.Location = New System.Drawing.Point(19, 14)
        Me.PicSheet30.Name = "PicSheet30"
        Me.PicSheet30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet30.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet30.TabIndex = 97
        Me.PicSheet30.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.レイアウト編集4)
        Me.TabPage4.Controls.Add(Me.LabelStyle4)
        Me.TabPage4.Controls.Add(Me.BackPanel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(612, 514)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "基本スタイル4"
        '
        'レイアウト編集4
        '
        Me.レイアウト編集4.BackColor = System.Drawing.Color.White
        Me.レイアウト編集4.Cursor = System.Windows.Forms.Cursors.Default
        Me.レイアウト編集4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.レイアウト編集4.Location = New System.Drawing.Point(568, 10)
        Me.レイアウト編集4.Name = "レイアウト編集4"
        Me.レイアウト編集4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.レイアウト編集4.Size = New System.Drawing.Size(89, 25)
        Me.レイアウト編集4.TabIndex = 45
        Me.レイアウト編集4.Text = "レイアウト編集"
        Me.レイアウト編集4.UseVisualStyleBackColor = False
        '
        'LabelStyle4
        '
        Me.LabelStyle4.AutoSize = True
        Me.LabelStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStyle4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStyle4.Location = New System.Drawing.Point(12, 20)
        Me.LabelStyle4.Name = "LabelStyle4"
        Me.LabelStyle4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelStyle4.Size = New System.Drawing.Size(38, 12)
        Me.LabelStyle4.TabIndex = 108
        Me.LabelStyle4.Text = "Label2"
        '
        'BackPanel4
        '
        Me.BackPanel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.BackPanel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel4.Controls.Add(Me.BackSheet4)
        Me.BackPanel4.Location = New System.Drawing.Point(8, 40)
        Me.BackPanel4.Name = "BackPanel4"
        Me.BackPanel4.Size = New System.Drawing.Size(595, 541)
        Me.BackPanel4.TabIndex = 109
        '
        'BackSheet4
        '
        Me.BackSheet4.BackColor = System.Drawing.Color.White
        Me.BackSheet4.Controls.Add(Me.VScroll4)
        Me.BackSheet4.Controls.Add(Me.HScroll4)
        Me.BackSheet4.Controls.Add(Me.StyleName43)
        Me.BackSheet4.Controls.Add(Me.StyleName44)
        Me.BackSheet4.Controls.Add(Me.StyleName45)
        Me.BackSheet4.Controls.Add(Me.PicSheet45)
        Me.BackSheet4.Controls.Add(Me.PicSheet44)
        Me.BackSheet4.Controls.Add(Me.PicSheet43)
        Me.BackSheet4.Controls.Add(Me.StyleName40)
        Me.BackSheet4.Controls.Add(Me.StyleName41)
        Me.BackSheet4.Controls.Add(Me.StyleName42)
        Me.BackSheet4.Controls.Add(Me.PicSheet42)
        Me.BackSheet4.Controls.Add(Me.PicSheet41)
        Me.BackSheet4.Controls.Add(Me.PicSheet40)
        Me.BackSheet4.Location = New System.Drawing.Point(0, 0)
        Me.BackSheet4.Name = "BackSheet4"
        Me.BackSheet4.Size = New System.Drawing.Size(625, 537)
        Me.BackSheet4.TabIndex = 109
        '
        'VScroll4
        '
        Me.VScroll4.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll4.LargeChange = 200
        Me.VScroll4.Location = New System.Drawing.Point(561, 0)
        Me.VScroll4.Maximum = 500
        Me.VScroll4.Name = "VScroll4"
        Me.VScroll4.Size = New System.Drawing.Size(18, 553)
        Me.VScroll4.TabIndex = 107
        '
        'HScroll4
        '
        Me.HScroll4.Location = New System.Drawing.Point(4, 507)
        Me.HScroll4.Name = "HScroll4"
        Me.HScroll4.Size = New System.Drawing.Size(623, 18)
        Me.HScroll4.TabIndex = 108
        '
        'StyleName43
        '
        Me.StyleName43.BackColor = System.Drawing.Color.White
        Me.StyleName43.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName43.Location = New System.Drawing.Point(32, 503)
        Me.StyleName43.Name = "StyleName43"
        Me.StyleName43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName43.Size = New System.Drawing.Size(173, 17)
        Me.StyleName43.TabIndex = 116
        Me.StyleName43.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName44
        '
        Me.StyleName44.BackColor = System.Drawing.Color.White
        Me.StyleName44.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName44.Location = New System.Drawing.Point(248, 503)
        Me.StyleName44.Name = "StyleName44"
        Me.StyleName44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName44.Size = New System.Drawing.Size(173, 17)
        Me.StyleName44.TabIndex = 117
        Me.StyleName44.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName45
        '
        Me.StyleName45.BackColor = System.Drawing.Color.White
        Me.StyleName45.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName45.Location = New System.Drawing.Point(448, 503)
        Me.StyleName45.Name = "StyleName45"
        Me.StyleName45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName45.Size = New System.Drawing.Size(173, 17)
        Me.StyleName45.TabIndex = 118
        Me.StyleName45.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PicSheet45
        '
        Me.PicSheet45.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet45.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet45.Location = New System.Drawing.Point(392, 270)
        Me.PicSheet45.Name = "PicSheet45"
        Me.PicSheet45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet45.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet45.TabIndex = 113
        Me.PicSheet45.TabStop = False
        '
        'PicSheet44
        '
        Me.PicSheet44.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet44.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet44.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet44.Location = New System.Drawing.Point(207, 270)
        Me.PicSheet44.Name = "PicSheet44"
        Me.PicSheet44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet44.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet44.TabIndex = 112
        Me.PicSheet44.TabStop = False
        '
        'PicSheet43
        '
        Me.PicSheet43.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet43.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet43.Location = New System.Drawing.Point(20, 270)
        Me.PicSheet43.Name = "PicSheet43"
        Me.PicSheet43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet43.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet43.TabIndex = 111
        Me.PicSheet43.TabStop = False
        '
        'StyleName40
        '
        Me.StyleName40.BackColor = System.Drawing.Color.White
        Me.StyleName40.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName40.Location = New System.Drawing.Point(32, 247)
        Me.StyleName40.Name = "StyleName40"
        Me.StyleName40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName40.Size = New System.Drawing.Size(173, 17)
        Me.StyleName40.TabIndex = 114
        Me.StyleName40.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName41
        '
        Me.StyleName41.BackColor = System.Drawing.Color.White
        Me.StyleName41.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName41.Location = New System.Drawing.Point(256, 247)
        Me.StyleName41.Name = "StyleName41"
        Me.StyleName41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName41.Size = New System.Drawing.Size(173, 17)
        Me.StyleName41.TabIndex = 108
        Me.StyleName41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StyleName42
        '
        Me.StyleName42.BackColor = System.Drawing.Color.White
        Me.StyleName42.Cursor = System.Windows.Forms.Cursors.Default
        Me.StyleName42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleName42.Location = New System.Drawing.Point(448, 247)
        Me.StyleName42.Name = "StyleName42"
        Me.StyleName42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StyleName42.Size = New System.Drawing.Size(173, 17)
        Me.StyleName42.TabIndex = 115
        Me.StyleName42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PicSheet42
        '
        Me.PicSheet42.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet42.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet42.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet42.Location = New System.Drawing.Point(392, 17)
        Me.PicSheet42.Name = "PicSheet42"
        Me.PicSheet42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet42.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet42.TabIndex = 110
        Me.PicSheet42.TabStop = False
        '
        'PicSheet41
        '
        Me.PicSheet41.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet41.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet41.Location = New System.Drawing.Point(207, 17)
        Me.PicSheet41.Name = "PicSheet41"
        Me.PicSheet41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet41.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet41.TabIndex = 107
        Me.PicSheet41.TabStop = False
        '
        'PicSheet40
        '
        Me.PicSheet40.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSheet40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSheet40.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSheet40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSheet40.Location = New System.Drawing.Point(20, 17)
        Me.PicSheet40.Name = "PicSheet40"
        Me.PicSheet40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSheet40.Size = New System.Drawing.Size(163, 230)
        Me.PicSheet40.TabIndex = 109
        Me.PicSheet40.TabStop = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Option21)
        Me.Frame3.Controls.Add(Me.Option20)
        Me.Frame3.Controls.Add(Me.Image1)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(5, 235)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(178, 63)
        Me.Frame3.TabIndex = 121
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "■写真の配置"
        '
        'Option21
        '
        Me.Option21.AutoSize = True
        Me.Option21.BackColor = System.Drawing.SystemColors.Control
        Me.Option21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option21.Location = New System.Drawing.Point(12, 39)
        Me.Option21.Name = "Option21"
        Me.Option21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option21.Size = New System.Drawing.Size(65, 16)
        Me.Option21.TabIndex = 117
        Me.Option21.Text = "左から右"
        Me.Option21.UseVisualStyleBackColor = False
        '
        'Option20
        '
        Me.Option20.AutoSize = True
        Me.Option20.BackColor = System.Drawing.SystemColors.Control
        Me.Option20.Checked = True
        Me.Option20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option20.Location = New System.Drawing.Point(12, 17)
        Me.Option20.Name = "Option20"
        Me.Option20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option20.Size = New System.Drawing.Size(65, 16)
        Me.Option20.TabIndex = 116
        Me.Option20.TabStop = True
        Me.Option20.Text = "上から下"
        Me.Option20.UseVisualStyleBackColor = False
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(89, 11)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(62, 47)
        Me.Image1.TabIndex = 114
        Me.Image1.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.既定に戻す)
        Me.Frame5.Controls.Add(Me.登録)
        Me.Frame5.Controls.Add(Me.読込)
        Me.Frame5.Controls.Add(Me.LabelFileName)
        Me.Frame5.Controls.Add(Me.Label2)
        Me.Frame5.Controls.Add(Me.保存)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(5, 419)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(178, 135)
        Me.Frame5.TabIndex = 116
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "■設定の保存/読込"
        '
        '既定に戻す
        '
        Me.既定に戻す.BackColor = System.Drawing.Color.White
        Me.既定に戻す.Cursor = System.Windows.Forms.Cursors.Default
        Me.既定に戻す.ForeColor = System.Drawing.SystemColors.ControlText
        Me.既定に戻す.Location = New System.Drawing.Point(93, 107)
        Me.既定に戻す.Name = "既定に戻す"
        Me.既定に戻す.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.既定に戻す.Size = New System.Drawing.Size(76, 24)
        Me.既定に戻す.TabIndex = 111
        Me.既定に戻す.Text = "既定に戻す"
        Me.ToolTip1.SetToolTip(Me.既定に戻す, "現在の設定を破棄し、既定レイアウトに戻す")
        Me.既定に戻す.UseVisualStyleBackColor = False
        '
        '登録
        '
        Me.登録.BackColor = System.Drawing.Color.White
        Me.登録.Cursor = System.Windows.Forms.Cursors.Default
        Me.登録.ForeColor = System.Drawing.SystemColors.ControlText
        Me.登録.Location = New System.Drawing.Point(12, 107)
        Me.登録.Name = "登録"
        Me.登録.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.登録.Size = New System.Drawing.Size(76, 24)
        Me.登録.TabIndex = 101
        Me.登録.Text = "既定に登録"
        Me.ToolTip1.SetToolTip(Me.登録, "現在の設定を既定レイアウトとして保存し、次回以降も使用")
        Me.登録.UseVisualStyleBackColor = False
        '
        '読込
        '
        Me.読込.BackColor = System.Drawing.Color.White
        Me.読込.Cursor = System.Windows.Forms.Cursors.Default
        Me.読込.ForeColor = System.Drawing.SystemColors.ControlText
        Me.読込.Location = New System.Drawing.Point(10, 41)
        Me.読込.Name = "読込"
        Me.読込.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.読込.Size = New System.Drawing.Size(160, 24)
        Me.読込.TabIndex = 102
        Me.読込.Text = "設定を読込(*.rsd)"
        Me.ToolTip1.SetToolTip(Me.読込, "読込によりレイアウト情報の共有が可能")
        Me.読込.UseVisualStyleBackColor = False
        '
        'LabelFileName
        '
        Me.LabelFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFileName.Location = New System.Drawing.Point(12, 84)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFileName.Size = New System.Drawing.Size(157, 18)
        Me.LabelFileName.TabIndex = 104
        Me.LabelFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(91, 12)
        Me.Label2.TabIndex = 109
        Me.Label2.Text = "現在のファイル名："
        '
        '保存
        '
        Me.保存.BackColor = System.Drawing.Color.White
        Me.保存.Cursor = System.Windows.Forms.Cursors.Default
        Me.保存.ForeColor = System.Drawing.SystemColors.ControlText
        Me.保存.Location = New System.Drawing.Point(10, 15)
        Me.保存.Name = "保存"
        Me.保存.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.保存.Size = New System.Drawing.Size(160, 24)
        Me.保存.TabIndex = 2
        Me.保存.Text = "設定を保存(*.rsd)"
        Me.ToolTip1.SetToolTip(Me.保存, "保存によりレイアウト情報の共有が可能")
        Me.保存.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.LabelFooter)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Controls.Add(Me.LabelHeader)
        Me.Frame4.Controls.Add(Me.Label1)
        Me.Frame4.Controls.Add(Me.Label13)
        Me.Frame4.Controls.Add(Me.Label12)
        Me.Frame4.Controls.Add(Me.Label11)
        Me.Frame4.Controls.Add(Me.LabelComment)
        Me.Frame4.Controls.Add(Me.LabelTitle)
        Me.Frame4.Controls.Add(Me.LabelPic)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(190, 555)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(233, 53)
        Me.Frame4.TabIndex = 115
        Me.Frame4.TabStop = False
        '
        'LabelFooter
        '
        Me.LabelFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelFooter.Location = New System.Drawing.Point(157, 32)
        Me.LabelFooter.Name = "LabelFooter"
        Me.LabelFooter.Size = New System.Drawing.Size(27, 13)
        Me.LabelFooter.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(190, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(33, 17)
        Me.Label3.TabIndex = 118
        Me.Label3.Text = "フッタ"
        '
        'LabelHeader
        '
        Me.LabelHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelHeader.Location = New System.Drawing.Point(157, 13)
        Me.LabelHeader.Name = "LabelHeader"
        Me.LabelHeader.Size = New System.Drawing.Size(27, 13)
        Me.LabelHeader.TabIndex = 119
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(190, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 17)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "ヘッダ"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(107, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(41, 17)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "コメント"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(107, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(41, 17)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "タイトル"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(40, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(30, 17)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "写真"
        '
        'LabelComment
        '
        Me.LabelComment.BackColor = System.Drawing.Color.White
        Me.LabelComment.Location = New System.Drawing.Point(74, 32)
        Me.LabelComment.Name = "LabelComment"
        Me.LabelComment.Size = New System.Drawing.Size(27, 13)
        Me.LabelComment.TabIndex = 120
        '
        'LabelTitle
        '
        Me.LabelTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelTitle.Location = New System.Drawing.Point(74, 13)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(27, 13)
        Me.LabelTitle.TabIndex = 121
        '
        'LabelPic
        '
        Me.LabelPic.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LabelPic.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelPic.Location = New System.Drawing.Point(8, 32)
        Me.LabelPic.Name = "LabelPic"
        Me.LabelPic.Size = New System.Drawing.Size(27, 13)
        Me.LabelPic.TabIndex = 122
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.LabelRMargin)
        Me.Frame2.Controls.Add(Me.LabelDMargin)
        Me.Frame2.Controls.Add(Me.LabelUMargin)
        Me.Frame2.Controls.Add(Me.LabelLMargin)
        Me.Frame2.Controls.Add(Me.余白設定)
        Me.Frame2.Controls.Add(Me.CheckPageNumber)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(5, 120)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(176, 108)
        Me.Frame2.TabIndex = 114
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "■ページ設定"
        '
        'LabelRMargin
        '
        Me.LabelRMargin.AutoSize = True
        Me.LabelRMargin.BackColor = System.Drawing.SystemColors.Control
        Me.LabelRMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelRMargin.Location = New System.Drawing.Point(53, 35)
        Me.LabelRMargin.Name = "LabelRMargin"
        Me.LabelRMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRMargin.Size = New System.Drawing.Size(35, 12)
        Me.LabelRMargin.TabIndex = 4
        Me.LabelRMargin.Text = "12mm"
        '
        'LabelDMargin
        '
        Me.LabelDMargin.AutoSize = True
        Me.LabelDMargin.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDMargin.Location = New System.Drawing.Point(135, 35)
        Me.LabelDMargin.Name = "LabelDMargin"
        Me.LabelDMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDMargin.Size = New System.Drawing.Size(35, 12)
        Me.LabelDMargin.TabIndex = 6
        Me.LabelDMargin.Text = "10mm"
        '
        'LabelUMargin
        '
        Me.LabelUMargin.AutoSize = True
        Me.LabelUMargin.BackColor = System.Drawing.SystemColors.Control
        Me.LabelUMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelUMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUMargin.Location = New System.Drawing.Point(135, 15)
        Me.LabelUMargin.Name = "LabelUMargin"
        Me.LabelUMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelUMargin.Size = New System.Drawing.Size(35, 12)
        Me.LabelUMargin.TabIndex = 5
        Me.LabelUMargin.Text = "15mm"
        '
        'LabelLMargin
        '
        Me.LabelLMargin.AutoSize = True
        Me.LabelLMargin.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLMargin.Location = New System.Drawing.Point(53, 15)
        Me.LabelLMargin.Name = "LabelLMargin"
        Me.LabelLMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLMargin.Size = New System.Drawing.Size(35, 12)
        Me.LabelLMargin.TabIndex = 3
        Me.LabelLMargin.Text = "25mm"
        '
        '余白設定
        '
        Me.余白設定.BackColor = System.Drawing.Color.White
        Me.余白設定.Cursor = System.Windows.Forms.Cursors.Default
        Me.余白設定.ForeColor = System.Drawing.SystemColors.ControlText
        Me.余白設定.Location = New System.Drawing.Point(10, 78)
        Me.余白設定.Name = "余白設定"
        Me.余白設定.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.余白設定.Size = New System.Drawing.Size(160, 24)
        Me.余白設定.TabIndex = 99
        Me.余白設定.Text = "余白・ページ番号の設定"
        Me.余白設定.UseVisualStyleBackColor = False
        '
        'CheckPageNumber
        '
        Me.CheckPageNumber.AutoSize = True
        Me.CheckPageNumber.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPageNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPageNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPageNumber.Location = New System.Drawing.Point(10, 56)
        Me.CheckPageNumber.Name = "CheckPageNumber"
        Me.CheckPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPageNumber.Size = New System.Drawing.Size(111, 16)
        Me.CheckPageNumber.TabIndex = 116
        Me.CheckPageNumber.Text = "ページ番号を表示"
        Me.CheckPageNumber.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckPageNumber.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(92, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "下余白："
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(92, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(47, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "上余白："
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(47, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "右余白："
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(47, 12)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "左余白："
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblPaperSize)
        Me.Frame1.Controls.Add(Me.lblPaperName)
        Me.Frame1.Controls.Add(Me.ComboPaper)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.OptTY0)
        Me.Frame1.Controls.Add(Me.OptTY1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(5, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(176, 105)
        Me.Frame1.TabIndex = 113
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "■用紙選択"
        '
        'lblPaperSize
        '
        Me.lblPaperSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPaperSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPaperSize.Location = New System.Drawing.Point(4, 80)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(158, 20)
        Me.lblPaperSize.TabIndex = 120
        Me.lblPaperSize.Text = "横148×縦210"
        Me.lblPaperSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPaperName
        '
        Me.lblPaperName.Location = New System.Drawing.Point(4, 62)
        Me.lblPaperName.Name = "lblPaperName"
        Me.lblPaperName.Size = New System.Drawing.Size(119, 17)
        Me.lblPaperName.TabIndex = 119
        Me.lblPaperName.Text = "【A4縦】"
        '
        'ComboPaper
        '
        Me.ComboPaper.BackColor = System.Drawing.SystemColors.Window
        Me.ComboPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPaper.ForeColor = System.Drawing.Color.Black
        Me.ComboPaper.FormattingEnabled = True
        Me.ComboPaper.Location = New System.Drawing.Point(45, 15)
        Me.ComboPaper.Name = "ComboPaper"
        Me.ComboPaper.ReadOnly = False
        Me.ComboPaper.Size = New System.Drawing.Size(88, 20)
        Me.ComboPaper.TabIndex = 118
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "方向："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 116
        Me.Label4.Text = "用紙："
        '
        'OptTY0
        '
        Me.OptTY0.AutoSize = True
        Me.OptTY0.BackColor = System.Drawing.SystemColors.Control
        Me.OptTY0.Checked = True
        Me.OptTY0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTY0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTY0.Location = New System.Drawing.Point(46, 40)
        Me.OptTY0.Name = "OptTY0"
        Me.OptTY0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTY0.Size = New System.Drawing.Size(50, 16)
        Me.OptTY0.TabIndex = 115
        Me.OptTY0.TabStop = True
        Me.OptTY0.Text = "縦(T)"
        Me.OptTY0.UseVisualStyleBackColor = False
        '
        'OptTY1
        '
        Me.OptTY1.AutoSize = True
        Me.OptTY1.BackColor = System.Drawing.SystemColors.Control
        Me.OptTY1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTY1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTY1.Location = New System.Drawing.Point(102, 40)
        Me.OptTY1.Name = "OptTY1"
        Me.OptTY1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTY1.Size = New System.Drawing.Size(49, 16)
        Me.OptTY1.TabIndex = 114
        Me.OptTY1.Text = "横(L)"
        Me.OptTY1.UseVisualStyleBackColor = False
        '
        'LabelPicSize
        '
        Me.LabelPicSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelPicSize.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPicSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPicSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPicSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPicSize.Location = New System.Drawing.Point(429, 588)
        Me.LabelPicSize.Name = "LabelPicSize"
        Me.LabelPicSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPicSize.Size = New System.Drawing.Size(132, 17)
        Me.LabelPicSize.TabIndex = 120
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(429, 568)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(84, 12)
        Me.Label14.TabIndex = 119
        Me.Label14.Text = "写真サイズ(1枚)"
        '
        'HSheet
        '
        Me.HSheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HSheet.Cursor = System.Windows.Forms.Cursors.Default
        Me.HSheet.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HSheet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HSheet.Location = New System.Drawing.Point(213, -48)
        Me.HSheet.Name = "HSheet"
        Me.HSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HSheet.Size = New System.Drawing.Size(231, 163)
        Me.HSheet.TabIndex = 124
        Me.HSheet.TabStop = False
        Me.HSheet.Visible = False
        '
        'VSheet
        '
        Me.VSheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSheet.Cursor = System.Windows.Forms.Cursors.Default
        Me.VSheet.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VSheet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VSheet.Location = New System.Drawing.Point(488, -1)
        Me.VSheet.Name = "VSheet"
        Me.VSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VSheet.Size = New System.Drawing.Size(163, 231)
        Me.VSheet.TabIndex = 124
        Me.VSheet.TabStop = False
        Me.VSheet.Visible = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.PictureBox2)
        Me.Frame6.Controls.Add(Me.PictureBox1)
        Me.Frame6.Controls.Add(Me.Option30)
        Me.Frame6.Controls.Add(Me.CheckTCAlternated)
        Me.Frame6.Controls.Add(Me.Option31)
        Me.Frame6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(5, 305)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(178, 107)
        Me.Frame6.TabIndex = 125
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "■コメントの配置"
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(101, 37)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(66, 28)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 125
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(18, 37)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(66, 28)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 124
        Me.PictureBox1.TabStop = False
        '
        'Option30
        '
        Me.Option30.AutoSize = True
        Me.Option30.BackColor = System.Drawing.SystemColors.Control
        Me.Option30.Checked = True
        Me.Option30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option30.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option30.Location = New System.Drawing.Point(89, 18)
        Me.Option30.Name = "Option30"
        Me.Option30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option30.Size = New System.Drawing.Size(83, 16)
        Me.Option30.TabIndex = 120
        Me.Option30.TabStop = True
        Me.Option30.Text = "写真の右側"
        Me.Option30.UseVisualStyleBackColor = False
        '
        'CheckTCAlternated
        '
        Me.CheckTCAlternated.BackColor = System.Drawing.SystemColors.Control
        Me.CheckTCAlternated.Checked = True
        Me.CheckTCAlternated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckTCAlternated.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckTCAlternated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckTCAlternated.Location = New System.Drawing.Point(8, 72)
        Me.CheckTCAlternated.Name = "CheckTCAlternated"
        Me.CheckTCAlternated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckTCAlternated.Size = New System.Drawing.Size(154, 28)
        Me.CheckTCAlternated.TabIndex = 122
        Me.CheckTCAlternated.Text = "ページ毎に左右交互表示する(見開き)"
        Me.CheckTCAlternated.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckTCAlternated.UseVisualStyleBackColor = False
        '
        'Option31
        '
        Me.Option31.AutoSize = True
        Me.Option31.BackColor = System.Drawing.SystemColors.Control
        Me.Option31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option31.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option31.Location = New System.Drawing.Point(8, 18)
        Me.Option31.Name = "Option31"
        Me.Option31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option31.Size = New System.Drawing.Size(83, 16)
        Me.Option31.TabIndex = 119
        Me.Option31.TabStop = True
        Me.Option31.Text = "写真の左側"
        Me.Option31.UseVisualStyleBackColor = False
        '
        'btnInitialize
        '
        Me.btnInitialize.BackColor = System.Drawing.Color.White
        Me.btnInitialize.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInitialize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInitialize.Location = New System.Drawing.Point(20, 570)
        Me.btnInitialize.Name = "btnInitialize"
        Me.btnInitialize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInitialize.Size = New System.Drawing.Size(154, 24)
        Me.btnInitialize.TabIndex = 129
        Me.btnInitialize.Text = "全設定を初期値に戻す"
        Me.ToolTip1.SetToolTip(Me.btnInitialize, "全設定を初期値に戻す")
        Me.btnInitialize.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnAdapt)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.CheckOtherGroupApply)
        Me.GroupBox1.Location = New System.Drawing.Point(496, 555)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(314, 53)
        Me.GroupBox1.TabIndex = 127
        Me.GroupBox1.TabStop = False
        '
        'btnAdapt
        '
        Me.btnAdapt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdapt.BackColor = System.Drawing.Color.White
        Me.btnAdapt.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAdapt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAdapt.Location = New System.Drawing.Point(238, 17)
        Me.btnAdapt.Name = "btnAdapt"
        Me.btnAdapt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAdapt.Size = New System.Drawing.Size(70, 30)
        Me.btnAdapt.TabIndex = 128
        Me.btnAdapt.Text = "   適用"
        Me.btnAdapt.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(162, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 127
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'CheckOtherGroupApply
        '
        Me.CheckOtherGroupApply.AutoSize = True
        Me.CheckOtherGroupApply.BackColor = System.Drawing.SystemColors.Control
        Me.CheckOtherGroupApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckOtherGroupApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckOtherGroupApply.Location = New System.Drawing.Point(6, 30)
        Me.CheckOtherGroupApply.Name = "CheckOtherGroupApply"
        Me.CheckOtherGroupApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckOtherGroupApply.Size = New System.Drawing.Size(135, 16)
        Me.CheckOtherGroupApply.TabIndex = 129
        Me.CheckOtherGroupApply.Text = "他グループにも適用する"
        Me.CheckOtherGroupApply.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckOtherGroupApply.UseVisualStyleBackColor = False
        '
        'ComboPicSizeUnit
        '
        Me.ComboPicSizeUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboPicSizeUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPicSizeUnit.FormattingEnabled = True
        Me.ComboPicSizeUnit.Items.AddRange(New Object() {"単位：mm", "単位：pixel"})
        Me.ComboPicSizeUnit.Location = New System.Drawing.Point(516, 564)
        Me.ComboPicSizeUnit.Name = "ComboPicSizeUnit"
        Me.ComboPicSizeUnit.Size = New System.Drawing.Size(78, 20)
        Me.ComboPicSizeUnit.TabIndex = 128
        '
        'LayoutSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(812, 616)
        Me.Controls.Add(Me.btnInitialize)
        Me.Controls.Add(Me.ComboPicSizeUnit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.LabelPicSize)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.VSheet)
        Me.Controls.Add(Me.HSheet)
        Me.Controls.Add(Me.Label14)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(820, 650)
        Me.Name = "LayoutSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "アルバムレイアウト変更(レイアウトを選択して下さい)"
        Me.SSTab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.BackPanel1.ResumeLayout(False)
        Me.BackSheet1.ResumeLayout(False)
        CType(Me.PicSheet15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.BackPanel2.ResumeLayout(False)
        Me.BackSheet2.ResumeLayout(False)
        CType(Me.PicSheet22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.BackPanel3.ResumeLayout(False)
        Me.BackSheet3.ResumeLayout(False)
        CType(Me.PicSheet33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet30, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.BackPanel4.ResumeLayout(False)
        Me.BackSheet4.ResumeLayout(False)
        CType(Me.PicSheet45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSheet40, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.HSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
