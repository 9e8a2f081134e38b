Namespace FreePhotomasterPro.NET
Partial Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoLevelCorrectCompare))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTotalCorrectPicNum = New System.Windows.Forms.Label()
        Me.txtPicNum = New System.Windows.Forms.TextBox()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.lblTotalNum = New System.Windows.Forms.Label()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.PictArrow = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BackPanel3 = New System.Windows.Forms.Panel()
        Me.PictAfter = New System.Windows.Forms.PictureBox()
        Me.BackPanel2 = New System.Windows.Forms.Panel()
        Me.PictBefore = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btn縮小 = New System.Windows.Forms.Button()
        Me.btn拡大 = New System.Windows.Forms.Button()
        Me.btn全体表示 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckShowKinji = New System.Windows.Forms.CheckBox()
        Me.btnAutoLevelCorrect = New System.Windows.Forms.Button()
        Me.NumericUpperLevel = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericLowerLevel = New System.Windows.Forms.NumericUpDown()
        Me.PanelMin = New System.Windows.Forms.Panel()
        Me.PanelMax = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnHistRefresh = New System.Windows.Forms.Button()
        Me.btnSmaller = New System.Windows.Forms.Button()
        Me.btnBigger = New System.Windows.Forms.Button()
        Me.Pict = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnNoCorrect = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblrh = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblCorrectKind = New System.Windows.Forms.Label()
        Me.lblWP = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSP = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblZoomBefore = New System.Windows.Forms.Label()
        Me.lblZoomAfter = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BackPanel1 = New System.Windows.Forms.Panel()
        Me.PictAll = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblTotalPicNum = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblTotalCorrectNum = New System.Windows.Forms.Label()
        Me.lblBothCorrect = New System.Windows.Forms.Label()
        Me.lblWhiteOverExposureCorrect = New System.Windows.Forms.Label()
        Me.lblBlackUnderExposureCorrect = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OptOnlyPicToCorrect = New System.Windows.Forms.RadioButton()
        Me.OptAllPic = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackPanel3.SuspendLayout()
        CType(Me.PictAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackPanel2.SuspendLayout()
        CType(Me.PictBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpperLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericLowerLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.BackPanel1.SuspendLayout()
        CType(Me.PictAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTotalCorrectPicNum)
        Me.Panel1.Controls.Add(Me.txtPicNum)
        Me.Panel1.Controls.Add(Me.btnFirst)
        Me.Panel1.Controls.Add(Me.lblTotalNum)
        Me.Panel1.Controls.Add(Me.btnLast)
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.btnForward)
        Me.Panel1.Location = New System.Drawing.Point(276, 321)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(283, 24)
        Me.Panel1.TabIndex = 61
        '
        'lblTotalCorrectPicNum
        '
        Me.lblTotalCorrectPicNum.AutoSize = True
        Me.lblTotalCorrectPicNum.Location = New System.Drawing.Point(57, 6)
        Me.lblTotalCorrectPicNum.Name = "lblTotalCorrectPicNum"
        Me.lblTotalCorrectPicNum.Size = New System.Drawing.Size(35, 12)
        Me.lblTotalCorrectPicNum.TabIndex = 139
        Me.lblTotalCorrectPicNum.Text = "/19枚"
        '
        'txtPicNum
        '
        Me.txtPicNum.Location = New System.Drawing.Point(0, 3)
        Me.txtPicNum.Name = "txtPicNum"
        Me.txtPicNum.ShortcutsEnabled = False
        Me.txtPicNum.Size = New System.Drawing.Size(51, 19)
        Me.txtPicNum.TabIndex = 138
        Me.txtPicNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFirst.Image = CType(resources.GetObject("btnFirst.Image"), System.Drawing.Image)
        Me.btnFirst.Location = New System.Drawing.Point(115, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFirst.Size = New System.Drawing.Size(38, 24)
        Me.btnFirst.TabIndex = 5
        Me.btnFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'lblTotalNum
        '
        Me.lblTotalNum.AutoSize = True
        Me.lblTotalNum.Location = New System.Drawing.Point(395, 6)
        Me.lblTotalNum.Name = "lblTotalNum"
        Me.lblTotalNum.Size = New System.Drawing.Size(0, 12)
        Me.lblTotalNum.TabIndex = 52
        Me.lblTotalNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLast.Image = CType(resources.GetObject("btnLast.Image"), System.Drawing.Image)
        Me.btnLast.Location = New System.Drawing.Point(244, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLast.Size = New System.Drawing.Size(38, 24)
        Me.btnLast.TabIndex = 4
        Me.btnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(158, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(38, 24)
        Me.btnBack.TabIndex = 3
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(201, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnForward.Size = New System.Drawing.Size(38, 24)
        Me.btnForward.TabIndex = 2
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'PictArrow
        '
        Me.PictArrow.BackColor = System.Drawing.Color.White
        Me.PictArrow.Image = CType(resources.GetObject("PictArrow.Image"), System.Drawing.Image)
        Me.PictArrow.Location = New System.Drawing.Point(468, 417)
        Me.PictArrow.Name = "PictArrow"
        Me.PictArrow.Size = New System.Drawing.Size(34, 32)
        Me.PictArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictArrow.TabIndex = 58
        Me.PictArrow.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(220, 350)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 12)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "(元画像の赤枠内を拡大表示)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(666, 350)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 14)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "■補正後"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(133, 350)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 14)
        Me.Label4.TabIndex = 55
        Me.Label4.Text = "■補正前"
        '
        'BackPanel3
        '
        Me.BackPanel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel3.Controls.Add(Me.PictAfter)
        Me.BackPanel3.Location = New System.Drawing.Point(568, 367)
        Me.BackPanel3.Name = "BackPanel3"
        Me.BackPanel3.Size = New System.Drawing.Size(319, 165)
        Me.BackPanel3.TabIndex = 63
        '
        'PictAfter
        '
        Me.PictAfter.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictAfter.Location = New System.Drawing.Point(0, 0)
        Me.PictAfter.Name = "PictAfter"
        Me.PictAfter.Size = New System.Drawing.Size(271, 135)
        Me.PictAfter.TabIndex = 1
        Me.PictAfter.TabStop = False
        '
        'BackPanel2
        '
        Me.BackPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel2.Controls.Add(Me.PictBefore)
        Me.BackPanel2.Location = New System.Drawing.Point(43, 367)
        Me.BackPanel2.Name = "BackPanel2"
        Me.BackPanel2.Size = New System.Drawing.Size(393, 165)
        Me.BackPanel2.TabIndex = 62
        '
        'PictBefore
        '
        Me.PictBefore.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictBefore.Location = New System.Drawing.Point(0, 0)
        Me.PictBefore.Name = "PictBefore"
        Me.PictBefore.Size = New System.Drawing.Size(329, 177)
        Me.PictBefore.TabIndex = 0
        Me.PictBefore.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.btn縮小)
        Me.Panel3.Controls.Add(Me.btn拡大)
        Me.Panel3.Controls.Add(Me.btn全体表示)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel3.Location = New System.Drawing.Point(407, 573)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel3.Size = New System.Drawing.Size(106, 24)
        Me.Panel3.TabIndex = 66
        Me.Panel3.TabStop = True
        '
        'btn縮小
        '
        Me.btn縮小.BackColor = System.Drawing.Color.White
        Me.btn縮小.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn縮小.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn縮小.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn縮小.Image = CType(resources.GetObject("btn縮小.Image"), System.Drawing.Image)
        Me.btn縮小.Location = New System.Drawing.Point(37, 0)
        Me.btn縮小.Name = "btn縮小"
        Me.btn縮小.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn縮小.Size = New System.Drawing.Size(32, 24)
        Me.btn縮小.TabIndex = 22
        Me.btn縮小.TextAlign = System.Drawing.ContentAlignment.BottomCenter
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
        Me.btn拡大.TabIndex = 21
        Me.btn拡大.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn拡大.UseVisualStyleBackColor = False
        '
        'btn全体表示
        '
        Me.btn全体表示.BackColor = System.Drawing.Color.White
        Me.btn全体表示.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn全体表示.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn全体表示.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn全体表示.Image = CType(resources.GetObject("btn全体表示.Image"), System.Drawing.Image)
        Me.btn全体表示.Location = New System.Drawing.Point(74, 0)
        Me.btn全体表示.Name = "btn全体表示"
        Me.btn全体表示.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn全体表示.Size = New System.Drawing.Size(32, 24)
        Me.btn全体表示.TabIndex = 20
        Me.btn全体表示.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn全体表示.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckShowKinji)
        Me.GroupBox1.Controls.Add(Me.btnAutoLevelCorrect)
        Me.GroupBox1.Controls.Add(Me.NumericUpperLevel)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.NumericLowerLevel)
        Me.GroupBox1.Controls.Add(Me.PanelMin)
        Me.GroupBox1.Controls.Add(Me.PanelMax)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnHistRefresh)
        Me.GroupBox1.Controls.Add(Me.btnSmaller)
        Me.GroupBox1.Controls.Add(Me.btnBigger)
        Me.GroupBox1.Controls.Add(Me.Pict)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(574, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(340, 253)
        Me.GroupBox1.TabIndex = 67
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "レベル補正(RGB) ※補正値は変更できます"
        '
        'CheckShowKinji
        '
        Me.CheckShowKinji.AutoSize = True
        Me.CheckShowKinji.Checked = True
        Me.CheckShowKinji.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckShowKinji.Location = New System.Drawing.Point(218, 233)
        Me.CheckShowKinji.Name = "CheckShowKinji"
        Me.CheckShowKinji.Size = New System.Drawing.Size(96, 16)
        Me.CheckShowKinji.TabIndex = 87
        Me.CheckShowKinji.Text = "近似曲線表示"
        Me.CheckShowKinji.UseVisualStyleBackColor = True
        '
        'btnAutoLevelCorrect
        '
        Me.btnAutoLevelCorrect.BackColor = System.Drawing.Color.White
        Me.btnAutoLevelCorrect.Location = New System.Drawing.Point(91, 204)
        Me.btnAutoLevelCorrect.Name = "btnAutoLevelCorrect"
        Me.btnAutoLevelCorrect.Size = New System.Drawing.Size(120, 23)
        Me.btnAutoLevelCorrect.TabIndex = 85
        Me.btnAutoLevelCorrect.Text = "←自動補正に戻す→"
        Me.btnAutoLevelCorrect.UseVisualStyleBackColor = False
        '
        'NumericUpperLevel
        '
        Me.NumericUpperLevel.Location = New System.Drawing.Point(244, 204)
        Me.NumericUpperLevel.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpperLevel.Name = "NumericUpperLevel"
        Me.NumericUpperLevel.Size = New System.Drawing.Size(42, 19)
        Me.NumericUpperLevel.TabIndex = 84
        Me.NumericUpperLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpperLevel.Value = New Decimal(New Integer() {110, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(220, 206)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 12)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "WP="
        '
        'NumericLowerLevel
        '
        Me.NumericLowerLevel.Location = New System.Drawing.Point(30, 204)
        Me.NumericLowerLevel.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericLowerLevel.Name = "NumericLowerLevel"
        Me.NumericLowerLevel.Size = New System.Drawing.Size(42, 19)
        Me.NumericLowerLevel.TabIndex = 82
        Me.NumericLowerLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericLowerLevel.Value = New Decimal(New Integer() {110, 0, 0, 0})
        '
        'PanelMin
        '
        Me.PanelMin.Location = New System.Drawing.Point(30, 171)
        Me.PanelMin.Name = "PanelMin"
        Me.PanelMin.Size = New System.Drawing.Size(10, 10)
        Me.PanelMin.TabIndex = 59
        '
        'PanelMax
        '
        Me.PanelMax.Location = New System.Drawing.Point(244, 171)
        Me.PanelMax.Name = "PanelMax"
        Me.PanelMax.Size = New System.Drawing.Size(10, 10)
        Me.PanelMax.TabIndex = 60
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 206)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 12)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "SP="
        '
        'btnHistRefresh
        '
        Me.btnHistRefresh.BackColor = System.Drawing.Color.White
        Me.btnHistRefresh.Image = CType(resources.GetObject("btnHistRefresh.Image"), System.Drawing.Image)
        Me.btnHistRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHistRefresh.Location = New System.Drawing.Point(308, 88)
        Me.btnHistRefresh.Name = "btnHistRefresh"
        Me.btnHistRefresh.Size = New System.Drawing.Size(25, 25)
        Me.btnHistRefresh.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.btnHistRefresh, "表示更新")
        Me.btnHistRefresh.UseVisualStyleBackColor = False
        Me.btnHistRefresh.Visible = False
        '
        'btnSmaller
        '
        Me.btnSmaller.BackColor = System.Drawing.Color.White
        Me.btnSmaller.Image = CType(resources.GetObject("btnSmaller.Image"), System.Drawing.Image)
        Me.btnSmaller.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSmaller.Location = New System.Drawing.Point(308, 57)
        Me.btnSmaller.Name = "btnSmaller"
        Me.btnSmaller.Size = New System.Drawing.Size(25, 25)
        Me.btnSmaller.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnSmaller, "縮小")
        Me.btnSmaller.UseVisualStyleBackColor = False
        '
        'btnBigger
        '
        Me.btnBigger.BackColor = System.Drawing.Color.White
        Me.btnBigger.Image = CType(resources.GetObject("btnBigger.Image"), System.Drawing.Image)
        Me.btnBigger.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBigger.Location = New System.Drawing.Point(308, 26)
        Me.btnBigger.Name = "btnBigger"
        Me.btnBigger.Size = New System.Drawing.Size(25, 25)
        Me.btnBigger.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnBigger, "拡大")
        Me.btnBigger.UseVisualStyleBackColor = False
        '
        'Pict
        '
        Me.Pict.BackColor = System.Drawing.SystemColors.Control
        Me.Pict.Location = New System.Drawing.Point(3, 18)
        Me.Pict.Name = "Pict"
        Me.Pict.Size = New System.Drawing.Size(300, 157)
        Me.Pict.TabIndex = 21
        Me.Pict.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnNoCorrect)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.lblrh)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.lblCorrectKind)
        Me.Panel2.Controls.Add(Me.lblWP)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.lblSP)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Location = New System.Drawing.Point(656, 293)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(341, 52)
        Me.Panel2.TabIndex = 68
        '
        'btnNoCorrect
        '
        Me.btnNoCorrect.BackColor = System.Drawing.Color.White
        Me.btnNoCorrect.Location = New System.Drawing.Point(206, 27)
        Me.btnNoCorrect.Name = "btnNoCorrect"
        Me.btnNoCorrect.Size = New System.Drawing.Size(132, 23)
        Me.btnNoCorrect.TabIndex = 141
        Me.btnNoCorrect.Text = "補正しない"
        Me.btnNoCorrect.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 33)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(137, 11)
        Me.Label22.TabIndex = 138
        Me.Label22.Text = "ガンマ補正値（偏心量：0.317)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblrh
        '
        Me.lblrh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblrh.Location = New System.Drawing.Point(173, 30)
        Me.lblrh.Name = "lblrh"
        Me.lblrh.Size = New System.Drawing.Size(32, 17)
        Me.lblrh.TabIndex = 140
        Me.lblrh.Text = "200"
        Me.lblrh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(137, 33)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(37, 12)
        Me.Label21.TabIndex = 139
        Me.Label21.Text = "、γh="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCorrectKind
        '
        Me.lblCorrectKind.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCorrectKind.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCorrectKind.ForeColor = System.Drawing.Color.Red
        Me.lblCorrectKind.Location = New System.Drawing.Point(206, 1)
        Me.lblCorrectKind.Name = "lblCorrectKind"
        Me.lblCorrectKind.Size = New System.Drawing.Size(132, 22)
        Me.lblCorrectKind.TabIndex = 137
        Me.lblCorrectKind.Text = "白とび黒潰れ両補正"
        Me.lblCorrectKind.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWP
        '
        Me.lblWP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWP.Location = New System.Drawing.Point(173, 4)
        Me.lblWP.Name = "lblWP"
        Me.lblWP.Size = New System.Drawing.Size(32, 17)
        Me.lblWP.TabIndex = 136
        Me.lblWP.Text = "200"
        Me.lblWP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(137, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 12)
        Me.Label11.TabIndex = 135
        Me.Label11.Text = "、WP="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSP
        '
        Me.lblSP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP.Location = New System.Drawing.Point(96, 4)
        Me.lblSP.Name = "lblSP"
        Me.lblSP.Size = New System.Drawing.Size(32, 17)
        Me.lblSP.TabIndex = 134
        Me.lblSP.Text = "0"
        Me.lblSP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 12)
        Me.Label7.TabIndex = 133
        Me.Label7.Text = "自動補正値：SP="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(723, 12)
        Me.Label1.TabIndex = 69
        Me.Label1.Text = "解析結果の詳細です。自動設定された補正値は、調整したり、補正を取りやめることができます。また必要に応じて、解析条件を変更することも可能です。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(984, 676)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 130
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(908, 676)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 129
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblZoomBefore
        '
        Me.lblZoomBefore.Location = New System.Drawing.Point(378, 351)
        Me.lblZoomBefore.Name = "lblZoomBefore"
        Me.lblZoomBefore.Size = New System.Drawing.Size(82, 13)
        Me.lblZoomBefore.TabIndex = 131
        Me.lblZoomBefore.Text = "ズーム：3.056"
        Me.lblZoomBefore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblZoomAfter
        '
        Me.lblZoomAfter.Location = New System.Drawing.Point(875, 350)
        Me.lblZoomAfter.Name = "lblZoomAfter"
        Me.lblZoomAfter.Size = New System.Drawing.Size(82, 13)
        Me.lblZoomAfter.TabIndex = 132
        Me.lblZoomAfter.Text = "ズーム：3.056"
        Me.lblZoomAfter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.BackPanel1)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(267, 32)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 253)
        Me.GroupBox2.TabIndex = 133
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "<1/19> 00002.jpg"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(81, 228)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 12)
        Me.Label9.TabIndex = 67
        Me.Label9.Text = "※赤枠はマウスで移動可"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackPanel1
        '
        Me.BackPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel1.Controls.Add(Me.PictAll)
        Me.BackPanel1.Location = New System.Drawing.Point(9, 18)
        Me.BackPanel1.Name = "BackPanel1"
        Me.BackPanel1.Size = New System.Drawing.Size(270, 202)
        Me.BackPanel1.TabIndex = 66
        '
        'PictAll
        '
        Me.PictAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictAll.Location = New System.Drawing.Point(0, 0)
        Me.PictAll.Name = "PictAll"
        Me.PictAll.Size = New System.Drawing.Size(181, 138)
        Me.PictAll.TabIndex = 1
        Me.PictAll.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblTotalPicNum)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.lblTotalCorrectNum)
        Me.GroupBox3.Controls.Add(Me.lblBothCorrect)
        Me.GroupBox3.Controls.Add(Me.lblWhiteOverExposureCorrect)
        Me.GroupBox3.Controls.Add(Me.lblBlackUnderExposureCorrect)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(12, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(242, 165)
        Me.GroupBox3.TabIndex = 134
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "解析結果"
        '
        'lblTotalPicNum
        '
        Me.lblTotalPicNum.AutoSize = True
        Me.lblTotalPicNum.Location = New System.Drawing.Point(175, 114)
        Me.lblTotalPicNum.Name = "lblTotalPicNum"
        Me.lblTotalPicNum.Size = New System.Drawing.Size(59, 12)
        Me.lblTotalPicNum.TabIndex = 143
        Me.lblTotalPicNum.Text = "/全4500枚"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(213, 93)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 12)
        Me.Label18.TabIndex = 142
        Me.Label18.Text = "枚"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(213, 65)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(17, 12)
        Me.Label17.TabIndex = 141
        Me.Label17.Text = "枚"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(213, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 140
        Me.Label16.Text = "枚"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(213, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 139
        Me.Label15.Text = "枚"
        '
        'lblTotalCorrectNum
        '
        Me.lblTotalCorrectNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTotalCorrectNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalCorrectNum.Location = New System.Drawing.Point(160, 91)
        Me.lblTotalCorrectNum.Name = "lblTotalCorrectNum"
        Me.lblTotalCorrectNum.Size = New System.Drawing.Size(50, 17)
        Me.lblTotalCorrectNum.TabIndex = 138
        Me.lblTotalCorrectNum.Text = "19"
        Me.lblTotalCorrectNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBothCorrect
        '
        Me.lblBothCorrect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblBothCorrect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBothCorrect.Location = New System.Drawing.Point(160, 62)
        Me.lblBothCorrect.Name = "lblBothCorrect"
        Me.lblBothCorrect.Size = New System.Drawing.Size(50, 17)
        Me.lblBothCorrect.TabIndex = 137
        Me.lblBothCorrect.Text = "2"
        Me.lblBothCorrect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWhiteOverExposureCorrect
        '
        Me.lblWhiteOverExposureCorrect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWhiteOverExposureCorrect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWhiteOverExposureCorrect.Location = New System.Drawing.Point(160, 41)
        Me.lblWhiteOverExposureCorrect.Name = "lblWhiteOverExposureCorrect"
        Me.lblWhiteOverExposureCorrect.Size = New System.Drawing.Size(50, 17)
        Me.lblWhiteOverExposureCorrect.TabIndex = 136
        Me.lblWhiteOverExposureCorrect.Text = "5"
        Me.lblWhiteOverExposureCorrect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBlackUnderExposureCorrect
        '
        Me.lblBlackUnderExposureCorrect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblBlackUnderExposureCorrect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBlackUnderExposureCorrect.Location = New System.Drawing.Point(160, 20)
        Me.lblBlackUnderExposureCorrect.Name = "lblBlackUnderExposureCorrect"
        Me.lblBlackUnderExposureCorrect.Size = New System.Drawing.Size(50, 17)
        Me.lblBlackUnderExposureCorrect.TabIndex = 135
        Me.lblBlackUnderExposureCorrect.Text = "12"
        Me.lblBlackUnderExposureCorrect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 12)
        Me.Label13.TabIndex = 71
        Me.Label13.Text = "補正が必要な写真合計："
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(137, 12)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "①②の両方が必要な写真："
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 12)
        Me.Label10.TabIndex = 69
        Me.Label10.Text = "②白とび補正が必要な写真："
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 12)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "①黒潰れ補正が必要な写真："
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.OptOnlyPicToCorrect)
        Me.GroupBox4.Controls.Add(Me.OptAllPic)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(14, 207)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(242, 78)
        Me.GroupBox4.TabIndex = 135
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "プレビューする写真"
        '
        'OptOnlyPicToCorrect
        '
        Me.OptOnlyPicToCorrect.AutoSize = True
        Me.OptOnlyPicToCorrect.Checked = True
        Me.OptOnlyPicToCorrect.Location = New System.Drawing.Point(21, 47)
        Me.OptOnlyPicToCorrect.Name = "OptOnlyPicToCorrect"
        Me.OptOnlyPicToCorrect.Size = New System.Drawing.Size(172, 16)
        Me.OptOnlyPicToCorrect.TabIndex = 1
        Me.OptOnlyPicToCorrect.TabStop = True
        Me.OptOnlyPicToCorrect.Text = "補正が必要な写真のみ (19枚)"
        Me.OptOnlyPicToCorrect.UseVisualStyleBackColor = True
        '
        'OptAllPic
        '
        Me.OptAllPic.AutoSize = True
        Me.OptAllPic.Enabled = False
        Me.OptAllPic.Location = New System.Drawing.Point(21, 22)
        Me.OptAllPic.Name = "OptAllPic"
        Me.OptAllPic.Size = New System.Drawing.Size(121, 16)
        Me.OptAllPic.TabIndex = 0
        Me.OptAllPic.Text = "全対象写真(126枚)"
        Me.OptAllPic.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 325)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 12)
        Me.Label14.TabIndex = 136
        Me.Label14.Text = "【補正効果プレビュー】"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 714)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1066, 22)
        Me.StatusStrip1.TabIndex = 137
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
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(170, 17)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(150, 17)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(531, 17)
        Me.ToolStripStatusLabel4.Spring = True
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnVerify
        '
        Me.btnVerify.BackColor = System.Drawing.Color.White
        Me.btnVerify.Location = New System.Drawing.Point(656, 538)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(140, 25)
        Me.btnVerify.TabIndex = 138
        Me.btnVerify.Text = "押し下げで元画像確認"
        Me.btnVerify.UseVisualStyleBackColor = False
        '
        'frmAutoLevelCorrectCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1066, 736)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblZoomAfter)
        Me.Controls.Add(Me.lblZoomBefore)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.BackPanel3)
        Me.Controls.Add(Me.BackPanel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictArrow)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(935, 770)
        Me.Name = "frmAutoLevelCorrectCompare"
        Me.Text = "補正効果比較プレビュー"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackPanel3.ResumeLayout(False)
        CType(Me.PictAfter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackPanel2.ResumeLayout(False)
        CType(Me.PictBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpperLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericLowerLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pict, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.BackPanel1.ResumeLayout(False)
        CType(Me.PictAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
