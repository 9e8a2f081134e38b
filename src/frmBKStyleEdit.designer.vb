Namespace FreePhotomasterPro.NET
Partial Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBKStyleEdit))
        Me.ImageListStyle = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.PicPreview = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComboItem26 = New System.Windows.Forms.ComboBox
        Me.ComboItem16 = New System.Windows.Forms.ComboBox
        Me.ComboItem25 = New System.Windows.Forms.ComboBox
        Me.ComboItem15 = New System.Windows.Forms.ComboBox
        Me.ComboItem24 = New System.Windows.Forms.ComboBox
        Me.ComboItem14 = New System.Windows.Forms.ComboBox
        Me.ComboItem23 = New System.Windows.Forms.ComboBox
        Me.ComboItem13 = New System.Windows.Forms.ComboBox
        Me.ComboItem22 = New System.Windows.Forms.ComboBox
        Me.ComboItem12 = New System.Windows.Forms.ComboBox
        Me.ComboItem21 = New System.Windows.Forms.ComboBox
        Me.ComboItem11 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboStyle6 = New System.Windows.Forms.ComboBox
        Me.ComboStyle5 = New System.Windows.Forms.ComboBox
        Me.ComboStyle4 = New System.Windows.Forms.ComboBox
        Me.ComboStyle3 = New System.Windows.Forms.ComboBox
        Me.ComboStyle2 = New System.Windows.Forms.ComboBox
        Me.ComboStyle1 = New System.Windows.Forms.ComboBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboItem2Adjust = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ComboItem1Adjust = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboItem20 = New System.Windows.Forms.ComboBox
        Me.ComboItem10 = New System.Windows.Forms.ComboBox
        Me.ComboStyle0 = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ComboShadeLocation = New System.Windows.Forms.ComboBox
        Me.CheckAddShade = New System.Windows.Forms.CheckBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboInnerLineWeight = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ComboOuterLineWeight = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.PanelBKLineColor = New System.Windows.Forms.Panel
        Me.ComboBKLineColor = New FreePhotomasterPro.NET.ComboBoxEx
        Me.Label19 = New System.Windows.Forms.Label
        Me.PanelBKBackColor = New System.Windows.Forms.Panel
        Me.ComboBKBackColor = New FreePhotomasterPro.NET.ComboBoxEx
        Me.ComboRatio = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.ComboItemFontSizeIndex = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.ComboItemAlignH = New System.Windows.Forms.ComboBox
        Me.Label76 = New System.Windows.Forms.Label
        Me.PanelItemFontColor = New System.Windows.Forms.Panel
        Me.Label71 = New System.Windows.Forms.Label
        Me.ComboItemFontBold = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ComboItemFontName = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.ComboItemFontColor = New FreePhotomasterPro.NET.ComboBoxEx
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.ComboContentFontSizeIndex = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.ComboContentAlignH = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.PanelContentFontColor = New System.Windows.Forms.Panel
        Me.Label26 = New System.Windows.Forms.Label
        Me.ComboContentFontBold = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.ComboContentFontName = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.ComboContentFontColor = New FreePhotomasterPro.NET.ComboBoxEx
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStyleName = New System.Windows.Forms.TextBox
        Me.PanelBrush = New System.Windows.Forms.Panel
        Me.lblNoBrush = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageListLineWeight = New System.Windows.Forms.ImageList(Me.components)
        Me.btnItemList = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.PanelBrush.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListStyle
        '
        Me.ImageListStyle.ImageStream = CType(resources.GetObject("ImageListStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStyle.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStyle.Images.SetKeyName(0, "A-1.ico")
        Me.ImageListStyle.Images.SetKeyName(1, "A-2.ico")
        Me.ImageListStyle.Images.SetKeyName(2, "A-3.ico")
        Me.ImageListStyle.Images.SetKeyName(3, "B-1.ico")
        Me.ImageListStyle.Images.SetKeyName(4, "B-2.ico")
        Me.ImageListStyle.Images.SetKeyName(5, "B-3.ico")
        Me.ImageListStyle.Images.SetKeyName(6, "C-1.ico")
        Me.ImageListStyle.Images.SetKeyName(7, "C-2.ico")
        Me.ImageListStyle.Images.SetKeyName(8, "C-3.ico")
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(616, 536)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 30)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(616, 500)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 30)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.PicPreview)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 377)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 219)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "プレビュー"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(103, 182)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(73, 12)
        Me.Label35.TabIndex = 144
        Me.Label35.Text = "黒板プレビュー"
        '
        'PicPreview
        '
        Me.PicPreview.Location = New System.Drawing.Point(AdjustValue, 18)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(200, 150)
        Me.PicPreview.TabIndex = 0
        Me.PicPreview.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboItem26)
        Me.GroupBox2.Controls.Add(Me.ComboItem16)
        Me.GroupBox2.Controls.Add(Me.ComboItem25)
        Me.GroupBox2.Controls.Add(Me.ComboItem15)
        Me.GroupBox2.Controls.Add(Me.ComboItem24)
        Me.GroupBox2.Controls.Add(Me.ComboItem14)
        Me.GroupBox2.Controls.Add(Me.ComboItem23)
        Me.GroupBox2.Controls.Add(Me.ComboItem13)
        Me.GroupBox2.Controls.Add(Me.ComboItem22)
        Me.GroupBox2.Controls.Add(Me.ComboItem12)
        Me.GroupBox2.Controls.Add(Me.ComboItem21)
        Me.GroupBox2.Controls.Add(Me.ComboItem11)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ComboStyle6)
        Me.GroupBox2.Controls.Add(Me.ComboStyle5)
        Me.GroupBox2.Controls.Add(Me.ComboStyle4)
        Me.GroupBox2.Controls.Add(Me.ComboStyle3)
        Me.GroupBox2.Controls.Add(Me.ComboStyle2)
        Me.GroupBox2.Controls.Add(Me.ComboStyle1)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ComboItem20)
        Me.GroupBox2.Controls.Add(Me.ComboItem10)
        Me.GroupBox2.Controls.Add(Me.ComboStyle0)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 68)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(678, 300)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "スタイル設計"
        '
        'ComboItem26
        '
        Me.ComboItem26.FormattingEnabled = True
        Me.ComboItem26.Location = New System.Drawing.Point(400, 268)
        Me.ComboItem26.Name = "ComboItem26"
        Me.ComboItem26.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem26.TabIndex = 157
        '
        'ComboItem16
        '
        Me.ComboItem16.FormattingEnabled = True
        Me.ComboItem16.Location = New System.Drawing.Point(285, 268)
        Me.ComboItem16.Name = "ComboItem16"
        Me.ComboItem16.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem16.TabIndex = 156
        '
        'ComboItem25
        '
        Me.ComboItem25.FormattingEnabled = True
        Me.ComboItem25.Location = New System.Drawing.Point(400, 229)
        Me.ComboItem25.Name = "ComboItem25"
        Me.ComboItem25.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem25.TabIndex = 155
        '
        'ComboItem15
        '
        Me.ComboItem15.FormattingEnabled = True
        Me.ComboItem15.Location = New System.Drawing.Point(285, 229)
        Me.ComboItem15.Name = "ComboItem15"
        Me.ComboItem15.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem15.TabIndex = 154
        '
        'ComboItem24
        '
        Me.ComboItem24.FormattingEnabled = True
        Me.ComboItem24.Location = New System.Drawing.Point(400, 190)
        Me.ComboItem24.Name = "ComboItem24"
        Me.ComboItem24.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem24.TabIndex = 153
        '
        'ComboItem14
        '
        Me.ComboItem14.FormattingEnabled = True
        Me.ComboItem14.Location = New System.Drawing.Point(285, 190)
        Me.ComboItem14.Name = "ComboItem14"
        Me.ComboItem14.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem14.TabIndex = 152
        '
        'ComboItem23
        '
        Me.ComboItem23.FormattingEnabled = True
        Me.ComboItem23.Location = New System.Drawing.Point(400, 151)
        Me.ComboItem23.Name = "ComboItem23"
        Me.ComboItem23.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem23.TabIndex = 151
        '
        'ComboItem13
        '
        Me.ComboItem13.FormattingEnabled = True
        Me.ComboItem13.Location = New System.Drawing.Point(285, 151)
        Me.ComboItem13.Name = "ComboItem13"
        Me.ComboItem13.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem13.TabIndex = 150
        '
        'ComboItem22
        '
        Me.ComboItem22.FormattingEnabled = True
        Me.ComboItem22.Location = New System.Drawing.Point(400, 112)
        Me.ComboItem22.Name = "ComboItem22"
        Me.ComboItem22.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem22.TabIndex = 149
        '
        'ComboItem12
        '
        Me.ComboItem12.FormattingEnabled = True
        Me.ComboItem12.Location = New System.Drawing.Point(285, 113)
        Me.ComboItem12.Name = "ComboItem12"
        Me.ComboItem12.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem12.TabIndex = 148
        '
        'ComboItem21
        '
        Me.ComboItem21.FormattingEnabled = True
        Me.ComboItem21.Location = New System.Drawing.Point(400, 73)
        Me.ComboItem21.Name = "ComboItem21"
        Me.ComboItem21.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem21.TabIndex = 147
        '
        'ComboItem11
        '
        Me.ComboItem11.FormattingEnabled = True
        Me.ComboItem11.Location = New System.Drawing.Point(285, 73)
        Me.ComboItem11.Name = "ComboItem11"
        Me.ComboItem11.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem11.TabIndex = 146
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 145
        Me.Label2.Text = "スタイル"
        '
        'ComboStyle6
        '
        Me.ComboStyle6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle6.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle6.FormattingEnabled = True
        Me.ComboStyle6.Location = New System.Drawing.Point(49, 262)
        Me.ComboStyle6.Name = "ComboStyle6"
        Me.ComboStyle6.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle6.TabIndex = 144
        '
        'ComboStyle5
        '
        Me.ComboStyle5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle5.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle5.FormattingEnabled = True
        Me.ComboStyle5.Location = New System.Drawing.Point(49, 223)
        Me.ComboStyle5.Name = "ComboStyle5"
        Me.ComboStyle5.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle5.TabIndex = 143
        '
        'ComboStyle4
        '
        Me.ComboStyle4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle4.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle4.FormattingEnabled = True
        Me.ComboStyle4.Location = New System.Drawing.Point(49, 184)
        Me.ComboStyle4.Name = "ComboStyle4"
        Me.ComboStyle4.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle4.TabIndex = 142
        '
        'ComboStyle3
        '
        Me.ComboStyle3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle3.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle3.FormattingEnabled = True
        Me.ComboStyle3.Location = New System.Drawing.Point(49, 145)
        Me.ComboStyle3.Name = "ComboStyle3"
        Me.ComboStyle3.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle3.TabIndex = 141
        '
        'ComboStyle2
        '
        Me.ComboStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle2.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle2.FormattingEnabled = True
        Me.ComboStyle2.Location = New System.Drawing.Point(49, 106)
        Me.ComboStyle2.Name = "ComboStyle2"
        Me.ComboStyle2.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle2.TabIndex = 140
        '
        'ComboStyle1
        '
        Me.ComboStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle1.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle1.FormattingEnabled = True
        Me.ComboStyle1.Location = New System.Drawing.Point(49, 67)
        Me.ComboStyle1.Name = "ComboStyle1"
        Me.ComboStyle1.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle1.TabIndex = 139
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.ComboItem2Adjust)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.ComboItem1Adjust)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(527, 28)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(102, 145)
        Me.GroupBox4.TabIndex = 138
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "欄幅調整"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 115)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 24)
        Me.Label17.TabIndex = 136
        Me.Label17.Text = "(+)・・・拡大" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(-)・・・縮小"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(75, 92)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 12)
        Me.Label15.TabIndex = 135
        Me.Label15.Text = "(%)"
        '
        'ComboItem2Adjust
        '
        Me.ComboItem2Adjust.BackColor = System.Drawing.Color.White
        Me.ComboItem2Adjust.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItem2Adjust.FormattingEnabled = True
        Me.ComboItem2Adjust.Location = New System.Drawing.Point(17, 86)
        Me.ComboItem2Adjust.Name = "ComboItem2Adjust"
        Me.ComboItem2Adjust.Size = New System.Drawing.Size(55, 20)
        Me.ComboItem2Adjust.TabIndex = 134
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 68)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 12)
        Me.Label16.TabIndex = 133
        Me.Label16.Text = "項目2"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(75, 44)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 12)
        Me.Label14.TabIndex = 132
        Me.Label14.Text = "(%)"
        '
        'ComboItem1Adjust
        '
        Me.ComboItem1Adjust.BackColor = System.Drawing.Color.White
        Me.ComboItem1Adjust.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItem1Adjust.FormattingEnabled = True
        Me.ComboItem1Adjust.Location = New System.Drawing.Point(17, 38)
        Me.ComboItem1Adjust.Name = "ComboItem1Adjust"
        Me.ComboItem1Adjust.Size = New System.Drawing.Size(55, 20)
        Me.ComboItem1Adjust.TabIndex = 131
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 130
        Me.Label6.Text = "項目1"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 272)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(35, 12)
        Me.Label13.TabIndex = 137
        Me.Label13.Text = "7行目"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 233)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 12)
        Me.Label12.TabIndex = 136
        Me.Label12.Text = "6行目"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 194)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 12)
        Me.Label11.TabIndex = 135
        Me.Label11.Text = "5行目"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 155)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 12)
        Me.Label10.TabIndex = 134
        Me.Label10.Text = "4行目"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 12)
        Me.Label9.TabIndex = 133
        Me.Label9.Text = "3行目"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 12)
        Me.Label8.TabIndex = 132
        Me.Label8.Text = "2行目"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 12)
        Me.Label7.TabIndex = 131
        Me.Label7.Text = "1行目"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(433, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "項目2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(318, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 129
        Me.Label3.Text = "項目1"
        '
        'ComboItem20
        '
        Me.ComboItem20.FormattingEnabled = True
        Me.ComboItem20.Location = New System.Drawing.Point(400, 34)
        Me.ComboItem20.Name = "ComboItem20"
        Me.ComboItem20.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem20.TabIndex = 14
        '
        'ComboItem10
        '
        Me.ComboItem10.FormattingEnabled = True
        Me.ComboItem10.Location = New System.Drawing.Point(285, 34)
        Me.ComboItem10.Name = "ComboItem10"
        Me.ComboItem10.Size = New System.Drawing.Size(109, 20)
        Me.ComboItem10.TabIndex = 13
        '
        'ComboStyle0
        '
        Me.ComboStyle0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStyle0.Font = New System.Drawing.Font("MS UI Gothic", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboStyle0.FormattingEnabled = True
        Me.ComboStyle0.Location = New System.Drawing.Point(49, 28)
        Me.ComboStyle0.Name = "ComboStyle0"
        Me.ComboStyle0.Size = New System.Drawing.Size(220, 33)
        Me.ComboStyle0.TabIndex = 12
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TabControl1)
        Me.GroupBox3.Location = New System.Drawing.Point(317, 377)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(282, 219)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "書式設定"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ItemSize = New System.Drawing.Size(50, 20)
        Me.TabControl1.Location = New System.Drawing.Point(21, 18)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(220, 195)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.ComboShadeLocation)
        Me.TabPage1.Controls.Add(Me.CheckAddShade)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.ComboInnerLineWeight)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.ComboOuterLineWeight)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.PanelBKLineColor)
        Me.TabPage1.Controls.Add(Me.ComboBKLineColor)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.PanelBKBackColor)
        Me.TabPage1.Controls.Add(Me.ComboBKBackColor)
        Me.TabPage1.Controls.Add(Me.ComboRatio)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(212, 167)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "黒板"
        '
        'ComboShadeLocation
        '
        Me.ComboShadeLocation.BackColor = System.Drawing.Color.White
        Me.ComboShadeLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboShadeLocation.FormattingEnabled = True
        Me.ComboShadeLocation.Location = New System.Drawing.Point(109, 139)
        Me.ComboShadeLocation.Name = "ComboShadeLocation"
        Me.ComboShadeLocation.Size = New System.Drawing.Size(70, 20)
        Me.ComboShadeLocation.TabIndex = 145
        '
        'CheckAddShade
        '
        Me.CheckAddShade.AutoSize = True
        Me.CheckAddShade.Location = New System.Drawing.Point(27, 141)
        Me.CheckAddShade.Name = "CheckAddShade"
        Me.CheckAddShade.Size = New System.Drawing.Size(76, 16)
        Me.CheckAddShade.TabIndex = 144
        Me.CheckAddShade.Text = "影を付ける"
        Me.CheckAddShade.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(25, 117)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 12)
        Me.Label22.TabIndex = 143
        Me.Label22.Text = "線幅(中枠)"
        '
        'ComboInnerLineWeight
        '
        Me.ComboInnerLineWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboInnerLineWeight.FormattingEnabled = True
        Me.ComboInnerLineWeight.Location = New System.Drawing.Point(90, 114)
        Me.ComboInnerLineWeight.Name = "ComboInnerLineWeight"
        Me.ComboInnerLineWeight.Size = New System.Drawing.Size(110, 20)
        Me.ComboInnerLineWeight.TabIndex = 142
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(23, 89)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 12)
        Me.Label21.TabIndex = 141
        Me.Label21.Text = "線幅(外枠)"
        '
        'ComboOuterLineWeight
        '
        Me.ComboOuterLineWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboOuterLineWeight.FormattingEnabled = True
        Me.ComboOuterLineWeight.Location = New System.Drawing.Point(90, 86)
        Me.ComboOuterLineWeight.Name = "ComboOuterLineWeight"
        Me.ComboOuterLineWeight.Size = New System.Drawing.Size(110, 20)
        Me.ComboOuterLineWeight.TabIndex = 140
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(23, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 12)
        Me.Label20.TabIndex = 139
        Me.Label20.Text = "枠線色"
        '
        'PanelBKLineColor
        '
        Me.PanelBKLineColor.BackColor = System.Drawing.Color.White
        Me.PanelBKLineColor.Location = New System.Drawing.Point(70, 61)
        Me.PanelBKLineColor.Name = "PanelBKLineColor"
        Me.PanelBKLineColor.Size = New System.Drawing.Size(78, 17)
        Me.PanelBKLineColor.TabIndex = 138
        '
        'ComboBKLineColor
        '
        Me.ComboBKLineColor.FormattingEnabled = True
        Me.ComboBKLineColor.Location = New System.Drawing.Point(70, 58)
        Me.ComboBKLineColor.Name = "ComboBKLineColor"
        Me.ComboBKLineColor.Size = New System.Drawing.Size(109, 20)
        Me.ComboBKLineColor.TabIndex = 137
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(23, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 12)
        Me.Label19.TabIndex = 136
        Me.Label19.Text = "背景色"
        '
        'PanelBKBackColor
        '
        Me.PanelBKBackColor.BackColor = System.Drawing.Color.White
        Me.PanelBKBackColor.Location = New System.Drawing.Point(70, 35)
        Me.PanelBKBackColor.Name = "PanelBKBackColor"
        Me.PanelBKBackColor.Size = New System.Drawing.Size(78, 17)
        Me.PanelBKBackColor.TabIndex = 135
        '
        'ComboBKBackColor
        '
        Me.ComboBKBackColor.FormattingEnabled = True
        Me.ComboBKBackColor.Location = New System.Drawing.Point(70, 32)
        Me.ComboBKBackColor.Name = "ComboBKBackColor"
        Me.ComboBKBackColor.Size = New System.Drawing.Size(109, 20)
        Me.ComboBKBackColor.TabIndex = 134
        '
        'ComboRatio
        '
        Me.ComboRatio.BackColor = System.Drawing.Color.White
        Me.ComboRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboRatio.FormattingEnabled = True
        Me.ComboRatio.Location = New System.Drawing.Point(70, 6)
        Me.ComboRatio.Name = "ComboRatio"
        Me.ComboRatio.Size = New System.Drawing.Size(109, 20)
        Me.ComboRatio.TabIndex = 133
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(23, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 12)
        Me.Label18.TabIndex = 132
        Me.Label18.Text = "縦横比"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label31)
        Me.TabPage2.Controls.Add(Me.Label30)
        Me.TabPage2.Controls.Add(Me.ComboItemFontSizeIndex)
        Me.TabPage2.Controls.Add(Me.Label29)
        Me.TabPage2.Controls.Add(Me.ComboItemAlignH)
        Me.TabPage2.Controls.Add(Me.Label76)
        Me.TabPage2.Controls.Add(Me.PanelItemFontColor)
        Me.TabPage2.Controls.Add(Me.Label71)
        Me.TabPage2.Controls.Add(Me.ComboItemFontBold)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.ComboItemFontName)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.ComboItemFontColor)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(212, 167)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "項目"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(23, 135)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(162, 24)
        Me.Label31.TabIndex = 146
        Me.Label31.Text = "※但し、欄幅に収まらない場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文字サイズを縮小します。"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(176, 116)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(19, 12)
        Me.Label30.TabIndex = 145
        Me.Label30.Text = "(%)"
        '
        'ComboItemFontSizeIndex
        '
        Me.ComboItemFontSizeIndex.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItemFontSizeIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboItemFontSizeIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItemFontSizeIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboItemFontSizeIndex.Location = New System.Drawing.Point(120, 110)
        Me.ComboItemFontSizeIndex.Name = "ComboItemFontSizeIndex"
        Me.ComboItemFontSizeIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboItemFontSizeIndex.Size = New System.Drawing.Size(50, 20)
        Me.ComboItemFontSizeIndex.TabIndex = 144
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(23, 113)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(98, 12)
        Me.Label29.TabIndex = 143
        Me.Label29.Text = "文字サイズ：欄高の"
        '
        'ComboItemAlignH
        '
        Me.ComboItemAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboItemAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboItemAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItemAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboItemAlignH.Location = New System.Drawing.Point(90, 84)
        Me.ComboItemAlignH.Name = "ComboItemAlignH"
        Me.ComboItemAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboItemAlignH.Size = New System.Drawing.Size(70, 20)
        Me.ComboItemAlignH.TabIndex = 141
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.SystemColors.Control
        Me.Label76.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label76.Location = New System.Drawing.Point(23, 87)
        Me.Label76.Name = "Label76"
        Me.Label76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label76.Size = New System.Drawing.Size(53, 12)
        Me.Label76.TabIndex = 142
        Me.Label76.Text = "文字位置"
        '
        'PanelItemFontColor
        '
        Me.PanelItemFontColor.BackColor = System.Drawing.Color.White
        Me.PanelItemFontColor.Location = New System.Drawing.Point(72, 61)
        Me.PanelItemFontColor.Name = "PanelItemFontColor"
        Me.PanelItemFontColor.Size = New System.Drawing.Size(60, 17)
        Me.PanelItemFontColor.TabIndex = 139
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.SystemColors.Control
        Me.Label71.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label71.Location = New System.Drawing.Point(23, 61)
        Me.Label71.Name = "Label71"
        Me.Label71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label71.Size = New System.Drawing.Size(41, 12)
        Me.Label71.TabIndex = 138
        Me.Label71.Text = "文字色"
        '
        'ComboItemFontBold
        '
        Me.ComboItemFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItemFontBold.FormattingEnabled = True
        Me.ComboItemFontBold.Location = New System.Drawing.Point(70, 32)
        Me.ComboItemFontBold.Name = "ComboItemFontBold"
        Me.ComboItemFontBold.Size = New System.Drawing.Size(90, 20)
        Me.ComboItemFontBold.TabIndex = 137
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(23, 35)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(41, 12)
        Me.Label24.TabIndex = 136
        Me.Label24.Text = "スタイル"
        '
        'ComboItemFontName
        '
        Me.ComboItemFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboItemFontName.FormattingEnabled = True
        Me.ComboItemFontName.Location = New System.Drawing.Point(70, 6)
        Me.ComboItemFontName.Name = "ComboItemFontName"
        Me.ComboItemFontName.Size = New System.Drawing.Size(120, 20)
        Me.ComboItemFontName.TabIndex = 135
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(23, 9)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(38, 12)
        Me.Label23.TabIndex = 134
        Me.Label23.Text = "フォント"
        '
        'ComboItemFontColor
        '
        Me.ComboItemFontColor.FormattingEnabled = True
        Me.ComboItemFontColor.Location = New System.Drawing.Point(70, 58)
        Me.ComboItemFontColor.Name = "ComboItemFontColor"
        Me.ComboItemFontColor.Size = New System.Drawing.Size(90, 20)
        Me.ComboItemFontColor.TabIndex = 140
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.ComboContentFontSizeIndex)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.ComboContentAlignH)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.PanelContentFontColor)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.ComboContentFontBold)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.ComboContentFontName)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.ComboContentFontColor)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(212, 167)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "内容"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(23, 135)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(162, 24)
        Me.Label32.TabIndex = 155
        Me.Label32.Text = "※但し、欄幅に収まらない場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文字サイズを縮小します。"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(176, 116)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(19, 12)
        Me.Label33.TabIndex = 154
        Me.Label33.Text = "(%)"
        '
        'ComboContentFontSizeIndex
        '
        Me.ComboContentFontSizeIndex.BackColor = System.Drawing.SystemColors.Window
        Me.ComboContentFontSizeIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboContentFontSizeIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContentFontSizeIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboContentFontSizeIndex.Location = New System.Drawing.Point(120, 110)
        Me.ComboContentFontSizeIndex.Name = "ComboContentFontSizeIndex"
        Me.ComboContentFontSizeIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboContentFontSizeIndex.Size = New System.Drawing.Size(50, 20)
        Me.ComboContentFontSizeIndex.TabIndex = 153
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(23, 113)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(98, 12)
        Me.Label34.TabIndex = 152
        Me.Label34.Text = "文字サイズ：欄高の"
        '
        'ComboContentAlignH
        '
        Me.ComboContentAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboContentAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboContentAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContentAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboContentAlignH.Location = New System.Drawing.Point(90, 84)
        Me.ComboContentAlignH.Name = "ComboContentAlignH"
        Me.ComboContentAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboContentAlignH.Size = New System.Drawing.Size(70, 20)
        Me.ComboContentAlignH.TabIndex = 150
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(23, 87)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(53, 12)
        Me.Label25.TabIndex = 151
        Me.Label25.Text = "文字位置"
        '
        'PanelContentFontColor
        '
        Me.PanelContentFontColor.BackColor = System.Drawing.Color.White
        Me.PanelContentFontColor.Location = New System.Drawing.Point(72, 61)
        Me.PanelContentFontColor.Name = "PanelContentFontColor"
        Me.PanelContentFontColor.Size = New System.Drawing.Size(60, 17)
        Me.PanelContentFontColor.TabIndex = 148
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(23, 61)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(41, 12)
        Me.Label26.TabIndex = 147
        Me.Label26.Text = "文字色"
        '
        'ComboContentFontBold
        '
        Me.ComboContentFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContentFontBold.FormattingEnabled = True
        Me.ComboContentFontBold.Location = New System.Drawing.Point(70, 32)
        Me.ComboContentFontBold.Name = "ComboContentFontBold"
        Me.ComboContentFontBold.Size = New System.Drawing.Size(90, 20)
        Me.ComboContentFontBold.TabIndex = 146
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(23, 35)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(41, 12)
        Me.Label27.TabIndex = 145
        Me.Label27.Text = "スタイル"
        '
        'ComboContentFontName
        '
        Me.ComboContentFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboContentFontName.FormattingEnabled = True
        Me.ComboContentFontName.Location = New System.Drawing.Point(70, 6)
        Me.ComboContentFontName.Name = "ComboContentFontName"
        Me.ComboContentFontName.Size = New System.Drawing.Size(120, 20)
        Me.ComboContentFontName.TabIndex = 144
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(23, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(38, 12)
        Me.Label28.TabIndex = 143
        Me.Label28.Text = "フォント"
        '
        'ComboContentFontColor
        '
        Me.ComboContentFontColor.FormattingEnabled = True
        Me.ComboContentFontColor.Location = New System.Drawing.Point(70, 58)
        Me.ComboContentFontColor.Name = "ComboContentFontColor"
        Me.ComboContentFontColor.Size = New System.Drawing.Size(90, 20)
        Me.ComboContentFontColor.TabIndex = 149
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(586, 24)
        Me.Label1.TabIndex = 130
        Me.Label1.Text = "下記のプルダウンメニューから各行毎に表スタイルを選択し、組み合わせることで、自由に黒板の構成を変えることが出来ます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "但し、自由記入欄" & _
            "については必ず上端と下端をペアで使用し、欄が閉じるようにして下さい。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 146
        Me.Label4.Text = "スタイル名："
        '
        'txtStyleName
        '
        Me.txtStyleName.Location = New System.Drawing.Point(89, 43)
        Me.txtStyleName.Name = "txtStyleName"
        Me.txtStyleName.Size = New System.Drawing.Size(151, 19)
        Me.txtStyleName.TabIndex = 147
        '
        'PanelBrush
        '
        Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBrush.Controls.Add(Me.lblNoBrush)
        Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelBrush.Location = New System.Drawing.Point(594, 26)
        Me.PanelBrush.Name = "PanelBrush"
        Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
        Me.PanelBrush.TabIndex = 149
        Me.PanelBrush.TabStop = True
        Me.PanelBrush.Visible = False
        '
        'lblNoBrush
        '
        Me.lblNoBrush.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoBrush.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoBrush.Location = New System.Drawing.Point(11, 15)
        Me.lblNoBrush.Name = "lblNoBrush"
        Me.lblNoBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoBrush.Size = New System.Drawing.Size(95, 17)
        Me.lblNoBrush.TabIndex = 52
        Me.lblNoBrush.Text = "塗りつぶしなし"
        Me.lblNoBrush.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImageListLineWeight
        '
        Me.ImageListLineWeight.ImageStream = CType(resources.GetObject("ImageListLineWeight.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLineWeight.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListLineWeight.Images.SetKeyName(0, "line1.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(1, "line2.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(2, "line3.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(3, "line4.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(4, "line5.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(5, "line6.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(6, "line7.bmp")
        '
        'btnItemList
        '
        Me.btnItemList.BackColor = System.Drawing.Color.White
        Me.btnItemList.Image = CType(resources.GetObject("btnItemList.Image"), System.Drawing.Image)
        Me.btnItemList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnItemList.Location = New System.Drawing.Point(620, 377)
        Me.btnItemList.Name = "btnItemList"
        Me.btnItemList.Size = New System.Drawing.Size(80, 30)
        Me.btnItemList.TabIndex = 150
        Me.btnItemList.Text = "項目リスト"
        Me.btnItemList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnItemList.UseVisualStyleBackColor = False
        '
        'frmBKStyleEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(719, 603)
        Me.Controls.Add(Me.btnItemList)
        Me.Controls.Add(Me.PanelBrush)
        Me.Controls.Add(Me.txtStyleName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBKStyleEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "黒板スタイル編集"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.PanelBrush.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
