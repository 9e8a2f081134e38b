Namespace FreePhotomasterPro.NET
Partial Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBKBoardSetting))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnBKAdd = New System.Windows.Forms.Button
        Me.btnPanel1 = New System.Windows.Forms.Panel
        Me.btnForward = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnFirst = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBKStyleName = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextItem26 = New System.Windows.Forms.TextBox
        Me.TextItem25 = New System.Windows.Forms.TextBox
        Me.TextItem24 = New System.Windows.Forms.TextBox
        Me.TextItem23 = New System.Windows.Forms.TextBox
        Me.TextItem22 = New System.Windows.Forms.TextBox
        Me.TextItem21 = New System.Windows.Forms.TextBox
        Me.TextItem20 = New System.Windows.Forms.TextBox
        Me.TextItem16 = New System.Windows.Forms.TextBox
        Me.TextItem15 = New System.Windows.Forms.TextBox
        Me.TextItem14 = New System.Windows.Forms.TextBox
        Me.TextItem13 = New System.Windows.Forms.TextBox
        Me.TextItem12 = New System.Windows.Forms.TextBox
        Me.TextItem11 = New System.Windows.Forms.TextBox
        Me.ComboItem26 = New System.Windows.Forms.ComboBox
        Me.ComboItem25 = New System.Windows.Forms.ComboBox
        Me.ComboItem24 = New System.Windows.Forms.ComboBox
        Me.ComboItem23 = New System.Windows.Forms.ComboBox
        Me.ComboItem22 = New System.Windows.Forms.ComboBox
        Me.ComboItem21 = New System.Windows.Forms.ComboBox
        Me.ComboItem20 = New System.Windows.Forms.ComboBox
        Me.TextItem10 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboItem16 = New System.Windows.Forms.ComboBox
        Me.ComboItem15 = New System.Windows.Forms.ComboBox
        Me.ComboItem14 = New System.Windows.Forms.ComboBox
        Me.ComboItem13 = New System.Windows.Forms.ComboBox
        Me.ComboItem12 = New System.Windows.Forms.ComboBox
        Me.ComboItem11 = New System.Windows.Forms.ComboBox
        Me.ComboItem10 = New System.Windows.Forms.ComboBox
        Me.btnFormerBKCopy = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckAllBKSame = New System.Windows.Forms.CheckBox
        Me.CheckAddShade = New System.Windows.Forms.CheckBox
        Me.Split1 = New System.Windows.Forms.SplitContainer
        Me.PicView = New System.Windows.Forms.PictureBox
        Me.MamezuView = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblMamezuName = New System.Windows.Forms.Label
        Me.lblTitleName = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.ComboBKOffset = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboBKLocation = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.ComboBKWidth = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnBKDelete = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.OptMamezu = New System.Windows.Forms.RadioButton
        Me.OptPic = New System.Windows.Forms.RadioButton
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblBKRefresh = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.FreeText = New FreePhotomasterPro.NET.RichTextBoxEx
        Me.btnDraftDraw = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.左寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.左右中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.右寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.上詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.上下中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.下詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.文字サイズ縮小ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.文字サイズ拡大ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.下線ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.文字太さToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.インデントToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.btnActualSize = New System.Windows.Forms.Button
        Me.PicPreView = New System.Windows.Forms.PictureBox
        Me.btnBKStyleChange = New System.Windows.Forms.Button
        Me.mnuFreeText = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTextCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.btnFreeSectionAllDelete = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.btnNavi = New System.Windows.Forms.Button
        Me.btnPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MamezuView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PicPreView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuFreeText.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(879, 534)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 34)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "    閉じる"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnBKAdd
        '
        Me.btnBKAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBKAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBKAdd.Location = New System.Drawing.Point(780, 534)
        Me.btnBKAdd.Name = "btnBKAdd"
        Me.btnBKAdd.Size = New System.Drawing.Size(93, 34)
        Me.btnBKAdd.TabIndex = 6
        Me.btnBKAdd.Text = "黒板追加/更新"
        Me.btnBKAdd.UseVisualStyleBackColor = False
        '
        'btnPanel1
        '
        Me.btnPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.btnPanel1.Controls.Add(Me.btnForward)
        Me.btnPanel1.Controls.Add(Me.btnBack)
        Me.btnPanel1.Controls.Add(Me.btnLast)
        Me.btnPanel1.Controls.Add(Me.btnFirst)
        Me.btnPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPanel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPanel1.Location = New System.Drawing.Point(386, 543)
        Me.btnPanel1.Name = "btnPanel1"
        Me.btnPanel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPanel1.Size = New System.Drawing.Size(182, 25)
        Me.btnPanel1.TabIndex = 95
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(96, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnForward.Size = New System.Drawing.Size(38, 24)
        Me.btnForward.TabIndex = 5
        Me.btnForward.TabStop = False
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(48, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(38, 24)
        Me.btnBack.TabIndex = 4
        Me.btnBack.TabStop = False
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLast.Image = CType(resources.GetObject("btnLast.Image"), System.Drawing.Image)
        Me.btnLast.Location = New System.Drawing.Point(144, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLast.Size = New System.Drawing.Size(38, 24)
        Me.btnLast.TabIndex = 1
        Me.btnLast.TabStop = False
        Me.btnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFirst.Image = CType(resources.GetObject("btnFirst.Image"), System.Drawing.Image)
        Me.btnFirst.Location = New System.Drawing.Point(0, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFirst.Size = New System.Drawing.Size(38, 24)
        Me.btnFirst.TabIndex = 3
        Me.btnFirst.TabStop = False
        Me.btnFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "■黒板スタイル"
        '
        'lblBKStyleName
        '
        Me.lblBKStyleName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBKStyleName.Location = New System.Drawing.Point(95, 17)
        Me.lblBKStyleName.Name = "lblBKStyleName"
        Me.lblBKStyleName.Size = New System.Drawing.Size(233, 20)
        Me.lblBKStyleName.TabIndex = 97
        Me.lblBKStyleName.Text = "W-6"
        Me.lblBKStyleName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label59)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.btnAllDelete)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextItem26)
        Me.GroupBox1.Controls.Add(Me.TextItem25)
        Me.GroupBox1.Controls.Add(Me.TextItem24)
        Me.GroupBox1.Controls.Add(Me.TextItem23)
        Me.GroupBox1.Controls.Add(Me.TextItem22)
        Me.GroupBox1.Controls.Add(Me.TextItem21)
        Me.GroupBox1.Controls.Add(Me.TextItem20)
        Me.GroupBox1.Controls.Add(Me.TextItem16)
        Me.GroupBox1.Controls.Add(Me.TextItem15)
        Me.GroupBox1.Controls.Add(Me.TextItem14)
        Me.GroupBox1.Controls.Add(Me.TextItem13)
        Me.GroupBox1.Controls.Add(Me.TextItem12)
        Me.GroupBox1.Controls.Add(Me.TextItem11)
        Me.GroupBox1.Controls.Add(Me.ComboItem26)
        Me.GroupBox1.Controls.Add(Me.ComboItem25)
        Me.GroupBox1.Controls.Add(Me.ComboItem24)
        Me.GroupBox1.Controls.Add(Me.ComboItem23)
        Me.GroupBox1.Controls.Add(Me.ComboItem22)
        Me.GroupBox1.Controls.Add(Me.ComboItem21)
        Me.GroupBox1.Controls.Add(Me.ComboItem20)
        Me.GroupBox1.Controls.Add(Me.TextItem10)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboItem16)
        Me.GroupBox1.Controls.Add(Me.ComboItem15)
        Me.GroupBox1.Controls.Add(Me.ComboItem14)
        Me.GroupBox1.Controls.Add(Me.ComboItem13)
        Me.GroupBox1.Controls.Add(Me.ComboItem12)
        Me.GroupBox1.Controls.Add(Me.ComboItem11)
        Me.GroupBox1.Controls.Add(Me.ComboItem10)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(573, 260)
        Me.GroupBox1.TabIndex = 98
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "内容欄 入力/編集"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.SystemColors.Control
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(135, 236)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(328, 12)
        Me.Label59.TabIndex = 133
        Me.Label59.Text = "※各項目欄は、リストからの選択のほか、直接入力も可能です。"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(11, 59)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(115, 12)
        Me.Label23.TabIndex = 130
        Me.Label23.Text = "[Alt]+[Enter]で改行→"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 204)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 12)
        Me.Label13.TabIndex = 128
        Me.Label13.Text = "7"
        '
        'btnAllDelete
        '
        Me.btnAllDelete.BackColor = System.Drawing.Color.White
        Me.btnAllDelete.Location = New System.Drawing.Point(14, 228)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(93, 28)
        Me.btnAllDelete.TabIndex = 129
        Me.btnAllDelete.Text = "内容全消去"
        Me.btnAllDelete.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 12)
        Me.Label12.TabIndex = 127
        Me.Label12.Text = "6"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 154)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 12)
        Me.Label11.TabIndex = 126
        Me.Label11.Text = "5"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 129)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 125
        Me.Label10.Text = "4"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 124
        Me.Label9.Text = "3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 123
        Me.Label8.Text = "2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 122
        Me.Label7.Text = "1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(462, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 121
        Me.Label6.Text = "内容2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(326, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 120
        Me.Label5.Text = "項目2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(193, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 119
        Me.Label4.Text = "内容1"
        '
        'TextItem26
        '
        Me.TextItem26.Location = New System.Drawing.Point(401, 200)
        Me.TextItem26.Name = "TextItem26"
        Me.TextItem26.Size = New System.Drawing.Size(160, 19)
        Me.TextItem26.TabIndex = 118
        '
        'TextItem25
        '
        Me.TextItem25.Location = New System.Drawing.Point(401, 175)
        Me.TextItem25.Name = "TextItem25"
        Me.TextItem25.Size = New System.Drawing.Size(160, 19)
        Me.TextItem25.TabIndex = 117
        '
        'TextItem24
        '
        Me.TextItem24.Location = New System.Drawing.Point(401, 150)
        Me.TextItem24.Name = "TextItem24"
        Me.TextItem24.Size = New System.Drawing.Size(160, 19)
        Me.TextItem24.TabIndex = 116
        '
        'TextItem23
        '
        Me.TextItem23.Location = New System.Drawing.Point(401, 125)
        Me.TextItem23.Name = "TextItem23"
        Me.TextItem23.Size = New System.Drawing.Size(160, 19)
        Me.TextItem23.TabIndex = 115
        '
        'TextItem22
        '
        Me.TextItem22.Location = New System.Drawing.Point(401, 100)
        Me.TextItem22.Name = "TextItem22"
        Me.TextItem22.Size = New System.Drawing.Size(160, 19)
        Me.TextItem22.TabIndex = 114
        '
        'TextItem21
        '
        Me.TextItem21.Location = New System.Drawing.Point(401, 75)
        Me.TextItem21.Name = "TextItem21"
        Me.TextItem21.Size = New System.Drawing.Size(160, 19)
        Me.TextItem21.TabIndex = 113
        '
        'TextItem20
        '
        Me.TextItem20.Location = New System.Drawing.Point(401, 35)
        Me.TextItem20.Multiline = True
        Me.TextItem20.Name = "TextItem20"
        Me.TextItem20.Size = New System.Drawing.Size(160, 34)
        Me.TextItem20.TabIndex = 112
        '
        'TextItem16
        '
        Me.TextItem16.Location = New System.Drawing.Point(131, 200)
        Me.TextItem16.Name = "TextItem16"
        Me.TextItem16.Size = New System.Drawing.Size(160, 19)
        Me.TextItem16.TabIndex = 111
        '
        'TextItem15
        '
        Me.TextItem15.Location = New System.Drawing.Point(131, 175)
        Me.TextItem15.Name = "TextItem15"
        Me.TextItem15.Size = New System.Drawing.Size(160, 19)
        Me.TextItem15.TabIndex = 110
        '
        'TextItem14
        '
        Me.TextItem14.Location = New System.Drawing.Point(131, 150)
        Me.TextItem14.Name = "TextItem14"
        Me.TextItem14.Size = New System.Drawing.Size(160, 19)
        Me.TextItem14.TabIndex = 109
        '
        'TextItem13
        '
        Me.TextItem13.Location = New System.Drawing.Point(131, 125)
        Me.TextItem13.Name = "TextItem13"
        Me.TextItem13.Size = New System.Drawing.Size(160, 19)
        Me.TextItem13.TabIndex = 108
        '
        'TextItem12
        '
        Me.TextItem12.Location = New System.Drawing.Point(131, 100)
        Me.TextItem12.Name = "TextItem12"
        Me.TextItem12.Size = New System.Drawing.Size(160, 19)
        Me.TextItem12.TabIndex = 107
        '
        'TextItem11
        '
        Me.TextItem11.Location = New System.Drawing.Point(131, 75)
        Me.TextItem11.Name = "TextItem11"
        Me.TextItem11.Size = New System.Drawing.Size(160, 19)
        Me.TextItem11.TabIndex = 106
        '
        'ComboItem26
        '
        Me.ComboItem26.FormattingEnabled = True
        Me.ComboItem26.Location = New System.Drawing.Point(301, 200)
        Me.ComboItem26.Name = "ComboItem26"
        Me.ComboItem26.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem26.TabIndex = 105
        '
        'ComboItem25
        '
        Me.ComboItem25.FormattingEnabled = True
        Me.ComboItem25.Location = New System.Drawing.Point(301, 175)
        Me.ComboItem25.Name = "ComboItem25"
        Me.ComboItem25.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem25.TabIndex = 104
        '
        'ComboItem24
        '
        Me.ComboItem24.FormattingEnabled = True
        Me.ComboItem24.Location = New System.Drawing.Point(301, 150)
        Me.ComboItem24.Name = "ComboItem24"
        Me.ComboItem24.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem24.TabIndex = 103
        '
        'ComboItem23
        '
        Me.ComboItem23.FormattingEnabled = True
        Me.ComboItem23.Location = New System.Drawing.Point(301, 125)
        Me.ComboItem23.Name = "ComboItem23"
        Me.ComboItem23.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem23.TabIndex = 102
        '
        'ComboItem22
        '
        Me.ComboItem22.FormattingEnabled = True
        Me.ComboItem22.Location = New System.Drawing.Point(301, 100)
        Me.ComboItem22.Name = "ComboItem22"
        Me.ComboItem22.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem22.TabIndex = 101
        '
        'ComboItem21
        '
        Me.ComboItem21.FormattingEnabled = True
        Me.ComboItem21.Location = New System.Drawing.Point(301, 75)
        Me.ComboItem21.Name = "ComboItem21"
        Me.ComboItem21.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem21.TabIndex = 100
        '
        'ComboItem20
        '
        Me.ComboItem20.FormattingEnabled = True
        Me.ComboItem20.Location = New System.Drawing.Point(301, 35)
        Me.ComboItem20.Name = "ComboItem20"
        Me.ComboItem20.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem20.TabIndex = 99
        '
        'TextItem10
        '
        Me.TextItem10.Location = New System.Drawing.Point(131, 35)
        Me.TextItem10.Multiline = True
        Me.TextItem10.Name = "TextItem10"
        Me.TextItem10.Size = New System.Drawing.Size(160, 34)
        Me.TextItem10.TabIndex = 98
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(57, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 97
        Me.Label3.Text = "項目1"
        '
        'ComboItem16
        '
        Me.ComboItem16.FormattingEnabled = True
        Me.ComboItem16.Location = New System.Drawing.Point(30, 200)
        Me.ComboItem16.Name = "ComboItem16"
        Me.ComboItem16.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem16.TabIndex = 6
        '
        'ComboItem15
        '
        Me.ComboItem15.FormattingEnabled = True
        Me.ComboItem15.Location = New System.Drawing.Point(30, 175)
        Me.ComboItem15.Name = "ComboItem15"
        Me.ComboItem15.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem15.TabIndex = 5
        '
        'ComboItem14
        '
        Me.ComboItem14.FormattingEnabled = True
        Me.ComboItem14.Location = New System.Drawing.Point(30, 150)
        Me.ComboItem14.Name = "ComboItem14"
        Me.ComboItem14.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem14.TabIndex = 4
        '
        'ComboItem13
        '
        Me.ComboItem13.FormattingEnabled = True
        Me.ComboItem13.Location = New System.Drawing.Point(30, 125)
        Me.ComboItem13.Name = "ComboItem13"
        Me.ComboItem13.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem13.TabIndex = 3
        '
        'ComboItem12
        '
        Me.ComboItem12.FormattingEnabled = True
        Me.ComboItem12.Location = New System.Drawing.Point(30, 100)
        Me.ComboItem12.Name = "ComboItem12"
        Me.ComboItem12.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem12.TabIndex = 2
        '
        'ComboItem11
        '
        Me.ComboItem11.FormattingEnabled = True
        Me.ComboItem11.Location = New System.Drawing.Point(30, 75)
        Me.ComboItem11.Name = "ComboItem11"
        Me.ComboItem11.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem11.TabIndex = 1
        '
        'ComboItem10
        '
        Me.ComboItem10.FormattingEnabled = True
        Me.ComboItem10.Location = New System.Drawing.Point(30, 35)
        Me.ComboItem10.Name = "ComboItem10"
        Me.ComboItem10.Size = New System.Drawing.Size(95, 20)
        Me.ComboItem10.TabIndex = 0
        '
        'btnFormerBKCopy
        '
        Me.btnFormerBKCopy.BackColor = System.Drawing.Color.White
        Me.btnFormerBKCopy.Location = New System.Drawing.Point(473, 16)
        Me.btnFormerBKCopy.Name = "btnFormerBKCopy"
        Me.btnFormerBKCopy.Size = New System.Drawing.Size(114, 28)
        Me.btnFormerBKCopy.TabIndex = 128
        Me.btnFormerBKCopy.Text = "前写真の黒板複写"
        Me.btnFormerBKCopy.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.CheckAllBKSame)
        Me.GroupBox2.Controls.Add(Me.CheckAddShade)
        Me.GroupBox2.Controls.Add(Me.Split1)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.ComboBKOffset)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.ComboBKLocation)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.ComboBKWidth)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.btnBKDelete)
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Location = New System.Drawing.Point(597, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(352, 303)
        Me.GroupBox2.TabIndex = 99
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "黒板の表示サイズと表示位置"
        '
        'CheckAllBKSame
        '
        Me.CheckAllBKSame.AutoSize = True
        Me.CheckAllBKSame.Location = New System.Drawing.Point(12, 282)
        Me.CheckAllBKSame.Name = "CheckAllBKSame"
        Me.CheckAllBKSame.Size = New System.Drawing.Size(248, 16)
        Me.CheckAllBKSame.TabIndex = 147
        Me.CheckAllBKSame.Text = "表示サイズと位置の設定は、全黒板共通とする"
        Me.CheckAllBKSame.UseVisualStyleBackColor = True
        '
        'CheckAddShade
        '
        Me.CheckAddShade.AutoSize = True
        Me.CheckAddShade.Location = New System.Drawing.Point(192, 233)
        Me.CheckAddShade.Name = "CheckAddShade"
        Me.CheckAddShade.Size = New System.Drawing.Size(76, 16)
        Me.CheckAddShade.TabIndex = 145
        Me.CheckAddShade.Text = "影を付ける"
        Me.CheckAddShade.UseVisualStyleBackColor = True
        '
        'Split1
        '
        Me.Split1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Split1.IsSplitterFixed = True
        Me.Split1.Location = New System.Drawing.Point(10, 17)
        Me.Split1.Name = "Split1"
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.PicView)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.Controls.Add(Me.MamezuView)
        Me.Split1.Panel2.Controls.Add(Me.lblTitle)
        Me.Split1.Panel2.Controls.Add(Me.lblMamezuName)
        Me.Split1.Panel2.Controls.Add(Me.lblTitleName)
        Me.Split1.Size = New System.Drawing.Size(323, 175)
        Me.Split1.SplitterDistance = 216
        Me.Split1.SplitterWidth = 2
        Me.Split1.TabIndex = 134
        '
        'PicView
        '
        Me.PicView.BackColor = System.Drawing.Color.White
        Me.PicView.Location = New System.Drawing.Point(0, 0)
        Me.PicView.Name = "PicView"
        Me.PicView.Size = New System.Drawing.Size(213, 171)
        Me.PicView.TabIndex = 5
        Me.PicView.TabStop = False
        '
        'MamezuView
        '
        Me.MamezuView.BackColor = System.Drawing.Color.Silver
        Me.MamezuView.Location = New System.Drawing.Point(0, 91)
        Me.MamezuView.Name = "MamezuView"
        Me.MamezuView.Size = New System.Drawing.Size(103, 77)
        Me.MamezuView.TabIndex = 134
        Me.MamezuView.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(1, 19)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(96, 41)
        Me.lblTitle.TabIndex = 133
        Me.lblTitle.Text = "(  1/100)"
        '
        'lblMamezuName
        '
        Me.lblMamezuName.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMamezuName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMamezuName.ForeColor = System.Drawing.Color.White
        Me.lblMamezuName.Location = New System.Drawing.Point(1, 65)
        Me.lblMamezuName.Name = "lblMamezuName"
        Me.lblMamezuName.Size = New System.Drawing.Size(51, 15)
        Me.lblMamezuName.TabIndex = 132
        Me.lblMamezuName.Text = "豆図"
        Me.lblMamezuName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleName
        '
        Me.lblTitleName.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTitleName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitleName.ForeColor = System.Drawing.Color.White
        Me.lblTitleName.Location = New System.Drawing.Point(1, 1)
        Me.lblTitleName.Name = "lblTitleName"
        Me.lblTitleName.Size = New System.Drawing.Size(51, 15)
        Me.lblTitleName.TabIndex = 131
        Me.lblTitleName.Text = "タイトル"
        Me.lblTitleName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(242, 262)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 132
        Me.Label20.Text = "(mm)離す"
        '
        'ComboBKOffset
        '
        Me.ComboBKOffset.BackColor = System.Drawing.Color.White
        Me.ComboBKOffset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBKOffset.FormattingEnabled = True
        Me.ComboBKOffset.Location = New System.Drawing.Point(192, 257)
        Me.ComboBKOffset.Name = "ComboBKOffset"
        Me.ComboBKOffset.Size = New System.Drawing.Size(46, 20)
        Me.ComboBKOffset.TabIndex = 131
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(155, 262)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(35, 12)
        Me.Label18.TabIndex = 130
        Me.Label18.Text = "端から"
        '
        'ComboBKLocation
        '
        Me.ComboBKLocation.BackColor = System.Drawing.Color.White
        Me.ComboBKLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBKLocation.FormattingEnabled = True
        Me.ComboBKLocation.Location = New System.Drawing.Point(72, 257)
        Me.ComboBKLocation.Name = "ComboBKLocation"
        Me.ComboBKLocation.Size = New System.Drawing.Size(77, 20)
        Me.ComboBKLocation.TabIndex = 129
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 262)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(59, 12)
        Me.Label19.TabIndex = 128
        Me.Label19.Text = "黒板位置："
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(155, 236)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 12)
        Me.Label17.TabIndex = 126
        Me.Label17.Text = "(mm)"
        '
        'ComboBKWidth
        '
        Me.ComboBKWidth.BackColor = System.Drawing.Color.White
        Me.ComboBKWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBKWidth.FormattingEnabled = True
        Me.ComboBKWidth.Location = New System.Drawing.Point(85, 231)
        Me.ComboBKWidth.Name = "ComboBKWidth"
        Me.ComboBKWidth.Size = New System.Drawing.Size(64, 20)
        Me.ComboBKWidth.TabIndex = 125
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 236)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 12)
        Me.Label16.TabIndex = 124
        Me.Label16.Text = "黒板表示幅："
        '
        'btnBKDelete
        '
        Me.btnBKDelete.BackColor = System.Drawing.Color.White
        Me.btnBKDelete.Location = New System.Drawing.Point(276, 201)
        Me.btnBKDelete.Name = "btnBKDelete"
        Me.btnBKDelete.Size = New System.Drawing.Size(62, 25)
        Me.btnBKDelete.TabIndex = 123
        Me.btnBKDelete.Text = "黒板削除"
        Me.btnBKDelete.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.OptMamezu)
        Me.GroupBox5.Controls.Add(Me.OptPic)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 194)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(263, 32)
        Me.GroupBox5.TabIndex = 133
        Me.GroupBox5.TabStop = False
        '
        'OptMamezu
        '
        Me.OptMamezu.AutoSize = True
        Me.OptMamezu.Location = New System.Drawing.Point(193, 10)
        Me.OptMamezu.Name = "OptMamezu"
        Me.OptMamezu.Size = New System.Drawing.Size(59, 16)
        Me.OptMamezu.TabIndex = 128
        Me.OptMamezu.Text = "豆図欄"
        Me.OptMamezu.UseVisualStyleBackColor = True
        '
        'OptPic
        '
        Me.OptPic.AutoSize = True
        Me.OptPic.Checked = True
        Me.OptPic.Location = New System.Drawing.Point(130, 10)
        Me.OptPic.Name = "OptPic"
        Me.OptPic.Size = New System.Drawing.Size(59, 16)
        Me.OptPic.TabIndex = 0
        Me.OptPic.TabStop = True
        Me.OptPic.Text = "写真上"
        Me.OptPic.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 12)
        Me.Label15.TabIndex = 127
        Me.Label15.Text = "黒板を表示する場所・・・"
        '
        'lblBKRefresh
        '
        Me.lblBKRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBKRefresh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBKRefresh.ForeColor = System.Drawing.Color.Red
        Me.lblBKRefresh.Location = New System.Drawing.Point(690, 541)
        Me.lblBKRefresh.Name = "lblBKRefresh"
        Me.lblBKRefresh.Size = New System.Drawing.Size(70, 20)
        Me.lblBKRefresh.TabIndex = 134
        Me.lblBKRefresh.Text = DirtyText
        Me.lblBKRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.FreeText)
        Me.GroupBox3.Controls.Add(Me.btnDraftDraw)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.ToolStrip2)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 330)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(508, 196)
        Me.GroupBox3.TabIndex = 100
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "自由記入欄 入力/編集"
        '
        'FreeText
        '
        Me.FreeText.FlagIMECompleted = True
        Me.FreeText.Location = New System.Drawing.Point(137, 66)
        Me.FreeText.Name = "FreeText"
        Me.FreeText.Size = New System.Drawing.Size(219, 122)
        Me.FreeText.TabIndex = 128
        Me.FreeText.Text = My.Resources.Resources.String1
        '
        'btnDraftDraw
        '
        Me.btnDraftDraw.BackColor = System.Drawing.Color.White
        Me.btnDraftDraw.Image = CType(resources.GetObject("btnDraftDraw.Image"), System.Drawing.Image)
        Me.btnDraftDraw.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDraftDraw.Location = New System.Drawing.Point(386, 18)
        Me.btnDraftDraw.Name = "btnDraftDraw"
        Me.btnDraftDraw.Size = New System.Drawing.Size(110, 28)
        Me.btnDraftDraw.TabIndex = 127
        Me.btnDraftDraw.Text = "略図挿入/編集"
        Me.btnDraftDraw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDraftDraw.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 144)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(111, 36)
        Me.Label14.TabIndex = 126
        Me.Label14.Text = "※テキストのフォント、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文字色は「内容1,2」の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定に" & _
            "準拠します。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(135, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "テキスト入力欄"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.左寄せToolStripButton2, Me.左右中央揃えToolStripButton2, Me.右寄せToolStripButton2, Me.ToolStripSeparator1, Me.上詰めToolStripButton2, Me.上下中央揃えToolStripButton2, Me.下詰めToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.文字サイズ縮小ToolStripButton2, Me.文字サイズ拡大ToolStripButton2, Me.ToolStripSeparator3, Me.下線ToolStripButton2, Me.文字太さToolStripButton2, Me.インデントToolStripButton2})
        Me.ToolStrip2.Location = New System.Drawing.Point(8, 19)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.ToolStrip2.Size = New System.Drawing.Size(362, 26)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        '左寄せToolStripButton2
        '
        Me.左寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左寄せToolStripButton2.Image = CType(resources.GetObject("左寄せToolStripButton2.Image"), System.Drawing.Image)
        Me.左寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左寄せToolStripButton2.Name = "左寄せToolStripButton2"
        Me.左寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左寄せToolStripButton2.Text = "左寄せ"
        Me.左寄せToolStripButton2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '左右中央揃えToolStripButton2
        '
        Me.左右中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左右中央揃えToolStripButton2.Image = CType(resources.GetObject("左右中央揃えToolStripButton2.Image"), System.Drawing.Image)
        Me.左右中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左右中央揃えToolStripButton2.Name = "左右中央揃えToolStripButton2"
        Me.左右中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左右中央揃えToolStripButton2.Text = "左右中央揃え"
        '
        '右寄せToolStripButton2
        '
        Me.右寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右寄せToolStripButton2.Image = CType(resources.GetObject("右寄せToolStripButton2.Image"), System.Drawing.Image)
        Me.右寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右寄せToolStripButton2.Name = "右寄せToolStripButton2"
        Me.右寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.右寄せToolStripButton2.Text = "右寄せ"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        '上詰めToolStripButton2
        '
        Me.上詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上詰めToolStripButton2.Image = CType(resources.GetObject("上詰めToolStripButton2.Image"), System.Drawing.Image)
        Me.上詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上詰めToolStripButton2.Name = "上詰めToolStripButton2"
        Me.上詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上詰めToolStripButton2.Text = "上詰め"
        '
        '上下中央揃えToolStripButton2
        '
        Me.上下中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上下中央揃えToolStripButton2.Image = CType(resources.GetObject("上下中央揃えToolStripButton2.Image"), System.Drawing.Image)
        Me.上下中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上下中央揃えToolStripButton2.Name = "上下中央揃えToolStripButton2"
        Me.上下中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上下中央揃えToolStripButton2.Text = "上下中央揃え"
        '
        '下詰めToolStripButton2
        '
        Me.下詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下詰めToolStripButton2.Image = CType(resources.GetObject("下詰めToolStripButton2.Image"), System.Drawing.Image)
        Me.下詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下詰めToolStripButton2.Name = "下詰めToolStripButton2"
        Me.下詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下詰めToolStripButton2.Text = "下詰め"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '下線ToolStripButton2
        '
        Me.下線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下線ToolStripButton2.Image = CType(resources.GetObject("下線ToolStripButton2.Image"), System.Drawing.Image)
        Me.下線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下線ToolStripButton2.Name = "下線ToolStripButton2"
        Me.下線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下線ToolStripButton2.Text = "下線"
        '
        '文字太さToolStripButton2
        '
        Me.文字太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字太さToolStripButton2.Image = CType(resources.GetObject("文字太さToolStripButton2.Image"), System.Drawing.Image)
        Me.文字太さToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字太さToolStripButton2.Name = "文字太さToolStripButton2"
        Me.文字太さToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.文字太さToolStripButton2.Text = "文字太さ"
        '
        'インデントToolStripButton2
        '
        Me.インデントToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.インデントToolStripButton2.Image = CType(resources.GetObject("インデントToolStripButton2.Image"), System.Drawing.Image)
        Me.インデントToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.インデントToolStripButton2.Name = "インデントToolStripButton2"
        Me.インデントToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.インデントToolStripButton2.Text = "インデント"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnActualSize)
        Me.GroupBox4.Controls.Add(Me.PicPreView)
        Me.GroupBox4.Location = New System.Drawing.Point(534, 330)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Size = New System.Drawing.Size(415, 196)
        Me.GroupBox4.TabIndex = 101
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "黒板プレビュー"
        '
        'btnActualSize
        '
        Me.btnActualSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActualSize.BackColor = System.Drawing.Color.White
        Me.btnActualSize.Location = New System.Drawing.Point(342, 164)
        Me.btnActualSize.Name = "btnActualSize"
        Me.btnActualSize.Size = New System.Drawing.Size(70, 28)
        Me.btnActualSize.TabIndex = 6
        Me.btnActualSize.Text = "等倍(100%)"
        Me.btnActualSize.UseVisualStyleBackColor = False
        '
        'PicPreView
        '
        Me.PicPreView.Location = New System.Drawing.Point(101, 15)
        Me.PicPreView.Name = "PicPreView"
        Me.PicPreView.Size = New System.Drawing.Size(193, 97)
        Me.PicPreView.TabIndex = 0
        Me.PicPreView.TabStop = False
        '
        'btnBKStyleChange
        '
        Me.btnBKStyleChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBKStyleChange.Image = CType(resources.GetObject("btnBKStyleChange.Image"), System.Drawing.Image)
        Me.btnBKStyleChange.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBKStyleChange.Location = New System.Drawing.Point(352, 13)
        Me.btnBKStyleChange.Name = "btnBKStyleChange"
        Me.btnBKStyleChange.Size = New System.Drawing.Size(115, 34)
        Me.btnBKStyleChange.TabIndex = 102
        Me.btnBKStyleChange.Text = "黒板スタイル変更"
        Me.btnBKStyleChange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBKStyleChange.UseVisualStyleBackColor = False
        '
        'mnuFreeText
        '
        Me.mnuFreeText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTextCut, Me.mnuTextCopy, Me.mnuTextPaste})
        Me.mnuFreeText.Name = "mnuFreeText"
        Me.mnuFreeText.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuFreeText.Size = New System.Drawing.Size(128, 70)
        '
        'mnuTextCut
        '
        Me.mnuTextCut.Image = CType(resources.GetObject("mnuTextCut.Image"), System.Drawing.Image)
        Me.mnuTextCut.Name = "mnuTextCut"
        Me.mnuTextCut.Size = New System.Drawing.Size(127, 22)
        Me.mnuTextCut.Text = "切り取り(&T)"
        '
        'mnuTextCopy
        '
        Me.mnuTextCopy.Image = CType(resources.GetObject("mnuTextCopy.Image"), System.Drawing.Image)
        Me.mnuTextCopy.Name = "mnuTextCopy"
        Me.mnuTextCopy.Size = New System.Drawing.Size(127, 22)
        Me.mnuTextCopy.Text = "コピー(C)"
        '
        'mnuTextPaste
        '
        Me.mnuTextPaste.Image = CType(resources.GetObject("mnuTextPaste.Image"), System.Drawing.Image)
        Me.mnuTextPaste.Name = "mnuTextPaste"
        Me.mnuTextPaste.Size = New System.Drawing.Size(127, 22)
        Me.mnuTextPaste.Text = "貼り付け(&P)"
        '
        'btnFreeSectionAllDelete
        '
        Me.btnFreeSectionAllDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFreeSectionAllDelete.BackColor = System.Drawing.Color.White
        Me.btnFreeSectionAllDelete.Location = New System.Drawing.Point(28, 543)
        Me.btnFreeSectionAllDelete.Name = "btnFreeSectionAllDelete"
        Me.btnFreeSectionAllDelete.Size = New System.Drawing.Size(114, 28)
        Me.btnFreeSectionAllDelete.TabIndex = 129
        Me.btnFreeSectionAllDelete.Text = "自由記入欄全消去"
        Me.btnFreeSectionAllDelete.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(313, 548)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 12)
        Me.Label22.TabIndex = 130
        Me.Label22.Text = "写真移動・・・"
        '
        'btnNavi
        '
        Me.btnNavi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNavi.BackColor = System.Drawing.Color.White
        Me.btnNavi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNavi.Image = CType(resources.GetObject("btnNavi.Image"), System.Drawing.Image)
        Me.btnNavi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNavi.Location = New System.Drawing.Point(179, 543)
        Me.btnNavi.Name = "btnNavi"
        Me.btnNavi.Size = New System.Drawing.Size(85, 28)
        Me.btnNavi.TabIndex = 135
        Me.btnNavi.Text = "使い方ナビ"
        Me.btnNavi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNavi.UseVisualStyleBackColor = False
        '
        'frmBKBoardSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(962, 578)
        Me.Controls.Add(Me.btnNavi)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnBKStyleChange)
        Me.Controls.Add(Me.btnFreeSectionAllDelete)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblBKRefresh)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnFormerBKCopy)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblBKStyleName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnPanel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBKAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(970, 612)
        Me.Name = "frmBKBoardSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "電子黒板の設定"
        Me.btnPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        Me.Split1.ResumeLayout(False)
        CType(Me.PicView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MamezuView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.PicPreView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuFreeText.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
