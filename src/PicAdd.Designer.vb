Namespace FreePhotomasterPro.NET
Partial Class PicAdd
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkLayoutChange = New System.Windows.Forms.CheckBox()
        Me.CheckTitleShowSelect = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Option15 = New System.Windows.Forms.RadioButton()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option13 = New System.Windows.Forms.RadioButton()
        Me.Option14 = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckResize = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboResizeChange = New System.Windows.Forms.ComboBox()
        Me.lblStore = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckDirection = New System.Windows.Forms.CheckBox()
        Me.CheckIDOKEIDO = New System.Windows.Forms.CheckBox()
        Me.CheckPicNum = New System.Windows.Forms.CheckBox()
        Me.CheckSATUEIBI = New System.Windows.Forms.CheckBox()
        Me.CheckFileName = New System.Windows.Forms.CheckBox()
        Me.CheckExcludePicNum = New System.Windows.Forms.CheckBox()
        Me.CheckUserInput = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkLayoutChange
        '
        Me.chkLayoutChange.AutoSize = True
        Me.chkLayoutChange.BackColor = System.Drawing.SystemColors.Control
        Me.chkLayoutChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLayoutChange.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkLayoutChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLayoutChange.Location = New System.Drawing.Point(290, 18)
        Me.chkLayoutChange.Name = "chkLayoutChange"
        Me.chkLayoutChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLayoutChange.Size = New System.Drawing.Size(174, 16)
        Me.chkLayoutChange.TabIndex = 14
        Me.chkLayoutChange.Text = "レイアウトを変更して追加する"
        Me.chkLayoutChange.UseVisualStyleBackColor = False
        '
        'CheckTitleShowSelect
        '
        Me.CheckTitleShowSelect.AutoCheck = False
        Me.CheckTitleShowSelect.AutoSize = True
        Me.CheckTitleShowSelect.BackColor = System.Drawing.SystemColors.Control
        Me.CheckTitleShowSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckTitleShowSelect.Enabled = False
        Me.CheckTitleShowSelect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckTitleShowSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckTitleShowSelect.Location = New System.Drawing.Point(74, 176)
        Me.CheckTitleShowSelect.Name = "CheckTitleShowSelect"
        Me.CheckTitleShowSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckTitleShowSelect.Size = New System.Drawing.Size(108, 16)
        Me.CheckTitleShowSelect.TabIndex = 10
        Me.CheckTitleShowSelect.Text = "ユーザー記入欄"
        Me.CheckTitleShowSelect.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Option15)
        Me.Frame2.Controls.Add(Me.Option10)
        Me.Frame2.Controls.Add(Me.Option11)
        Me.Frame2.Controls.Add(Me.Option12)
        Me.Frame2.Controls.Add(Me.Option13)
        Me.Frame2.Controls.Add(Me.Option14)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 6)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(233, 160)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Option15
        '
        Me.Option15.AutoSize = True
        Me.Option15.BackColor = System.Drawing.SystemColors.Control
        Me.Option15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option15.Location = New System.Drawing.Point(6, 110)
        Me.Option15.Name = "Option15"
        Me.Option15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option15.Size = New System.Drawing.Size(171, 16)
        Me.Option15.TabIndex = 15
        Me.Option15.TabStop = True
        Me.Option15.Text = "ドロップした写真と入れ替える"
        Me.Option15.UseVisualStyleBackColor = False
        '
        'Option10
        '
        Me.Option10.AutoSize = True
        Me.Option10.BackColor = System.Drawing.SystemColors.Control
        Me.Option10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option10.Location = New System.Drawing.Point(6, 38)
        Me.Option10.Name = "Option10"
        Me.Option10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option10.Size = New System.Drawing.Size(82, 16)
        Me.Option10.TabIndex = 14
        Me.Option10.TabStop = True
        Me.Option10.Text = "最後に追加"
        Me.Option10.UseVisualStyleBackColor = False
        '
        'Option11
        '
        Me.Option11.AutoSize = True
        Me.Option11.BackColor = System.Drawing.SystemColors.Control
        Me.Option11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option11.Location = New System.Drawing.Point(6, 14)
        Me.Option11.Name = "Option11"
        Me.Option11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option11.Size = New System.Drawing.Size(82, 16)
        Me.Option11.TabIndex = 13
        Me.Option11.TabStop = True
        Me.Option11.Text = "最初に追加"
        Me.Option11.UseVisualStyleBackColor = False
        '
        'Option12
        '
        Me.Option12.AutoSize = True
        Me.Option12.BackColor = System.Drawing.SystemColors.Control
        Me.Option12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option12.Location = New System.Drawing.Point(6, 86)
        Me.Option12.Name = "Option12"
        Me.Option12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option12.Size = New System.Drawing.Size(164, 16)
        Me.Option12.TabIndex = 12
        Me.Option12.TabStop = True
        Me.Option12.Text = "ドロップした写真の後に追加"
        Me.Option12.UseVisualStyleBackColor = False
        '
        'Option13
        '
        Me.Option13.AutoSize = True
        Me.Option13.BackColor = System.Drawing.SystemColors.Control
        Me.Option13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option13.Location = New System.Drawing.Point(6, 62)
        Me.Option13.Name = "Option13"
        Me.Option13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option13.Size = New System.Drawing.Size(164, 16)
        Me.Option13.TabIndex = 11
        Me.Option13.TabStop = True
        Me.Option13.Text = "ドロップした写真の前に追加"
        Me.Option13.UseVisualStyleBackColor = False
        '
        'Option14
        '
        Me.Option14.AutoSize = True
        Me.Option14.BackColor = System.Drawing.SystemColors.Control
        Me.Option14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option14.Location = New System.Drawing.Point(6, 134)
        Me.Option14.Name = "Option14"
        Me.Option14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option14.Size = New System.Drawing.Size(140, 16)
        Me.Option14.TabIndex = 10
        Me.Option14.TabStop = True
        Me.Option14.Text = "ドロップした空欄に追加"
        Me.Option14.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(389, 221)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(85, 30)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.White
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAdd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAdd.Location = New System.Drawing.Point(389, 256)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAdd.Size = New System.Drawing.Size(85, 30)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = strAdd
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 197)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(42, 12)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "コメント"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 177)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(44, 12)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "タイトル"
        '
        'CheckResize
        '
        Me.CheckResize.AutoSize = True
        Me.CheckResize.BackColor = System.Drawing.SystemColors.Control
        Me.CheckResize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckResize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckResize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckResize.Location = New System.Drawing.Point(74, 227)
        Me.CheckResize.Name = "CheckResize"
        Me.CheckResize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckResize.Size = New System.Drawing.Size(154, 16)
        Me.CheckResize.TabIndex = 15
        Me.CheckResize.Text = "追加時にリサイズする・・・"
        Me.CheckResize.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 227)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(48, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "リサイズ"
        '
        'btnVerify
        '
        Me.btnVerify.BackColor = System.Drawing.Color.White
        Me.btnVerify.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnVerify.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnVerify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnVerify.Location = New System.Drawing.Point(225, 221)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnVerify.Size = New System.Drawing.Size(93, 25)
        Me.btnVerify.TabIndex = 19
        Me.btnVerify.Text = "設定確認/変更"
        Me.btnVerify.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(170, 254)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "・・・"
        '
        'ComboResizeChange
        '
        Me.ComboResizeChange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboResizeChange.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboResizeChange.FormattingEnabled = True
        Me.ComboResizeChange.Location = New System.Drawing.Point(235, 184)
        Me.ComboResizeChange.Name = "ComboResizeChange"
        Me.ComboResizeChange.Size = New System.Drawing.Size(90, 20)
        Me.ComboResizeChange.TabIndex = 39
        Me.ComboResizeChange.Visible = False
        '
        'lblStore
        '
        Me.lblStore.AutoSize = True
        Me.lblStore.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStore.Location = New System.Drawing.Point(262, 273)
        Me.lblStore.Name = "lblStore"
        Me.lblStore.Size = New System.Drawing.Size(60, 12)
        Me.lblStore.TabIndex = 38
        Me.lblStore.Text = "指定しない"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSize.Location = New System.Drawing.Point(262, 254)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(85, 12)
        Me.lblSize.TabIndex = 37
        Me.lblSize.Text = "元サイズのまま"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(193, 273)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 12)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "保存・容量"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(193, 254)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 12)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "写真サイズ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(91, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "【現在の設定】"
        '
        'CheckDirection
        '
        Me.CheckDirection.AutoCheck = False
        Me.CheckDirection.AutoSize = True
        Me.CheckDirection.BackColor = System.Drawing.SystemColors.Control
        Me.CheckDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckDirection.Enabled = False
        Me.CheckDirection.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckDirection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDirection.Location = New System.Drawing.Point(379, 196)
        Me.CheckDirection.Name = "CheckDirection"
        Me.CheckDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckDirection.Size = New System.Drawing.Size(72, 16)
        Me.CheckDirection.TabIndex = 45
        Me.CheckDirection.Text = "撮影方向"
        Me.CheckDirection.UseVisualStyleBackColor = False
        Me.CheckDirection.Visible = False
        '
        'CheckIDOKEIDO
        '
        Me.CheckIDOKEIDO.AutoCheck = False
        Me.CheckIDOKEIDO.AutoSize = True
        Me.CheckIDOKEIDO.BackColor = System.Drawing.SystemColors.Control
        Me.CheckIDOKEIDO.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckIDOKEIDO.Enabled = False
        Me.CheckIDOKEIDO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckIDOKEIDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckIDOKEIDO.Location = New System.Drawing.Point(301, 196)
        Me.CheckIDOKEIDO.Name = "CheckIDOKEIDO"
        Me.CheckIDOKEIDO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckIDOKEIDO.Size = New System.Drawing.Size(72, 16)
        Me.CheckIDOKEIDO.TabIndex = 44
        Me.CheckIDOKEIDO.Text = "撮影位置"
        Me.CheckIDOKEIDO.UseVisualStyleBackColor = False
        Me.CheckIDOKEIDO.Visible = False
        '
        'CheckPicNum
        '
        Me.CheckPicNum.AutoCheck = False
        Me.CheckPicNum.AutoSize = True
        Me.CheckPicNum.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPicNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPicNum.Enabled = False
        Me.CheckPicNum.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckPicNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPicNum.Location = New System.Drawing.Point(223, 196)
        Me.CheckPicNum.Name = "CheckPicNum"
        Me.CheckPicNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPicNum.Size = New System.Drawing.Size(72, 16)
        Me.CheckPicNum.TabIndex = 43
        Me.CheckPicNum.Text = "写真番号"
        Me.CheckPicNum.UseVisualStyleBackColor = False
        Me.CheckPicNum.Visible = False
        '
        'CheckSATUEIBI
        '
        Me.CheckSATUEIBI.AutoCheck = False
        Me.CheckSATUEIBI.AutoSize = True
        Me.CheckSATUEIBI.BackColor = System.Drawing.SystemColors.Control
        Me.CheckSATUEIBI.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckSATUEIBI.Enabled = False
        Me.CheckSATUEIBI.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckSATUEIBI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckSATUEIBI.Location = New System.Drawing.Point(157, 196)
        Me.CheckSATUEIBI.Name = "CheckSATUEIBI"
        Me.CheckSATUEIBI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckSATUEIBI.Size = New System.Drawing.Size(60, 16)
        Me.CheckSATUEIBI.TabIndex = 42
        Me.CheckSATUEIBI.Text = "撮影日"
        Me.CheckSATUEIBI.UseVisualStyleBackColor = False
        Me.CheckSATUEIBI.Visible = False
        '
        'CheckFileName
        '
        Me.CheckFileName.AutoCheck = False
        Me.CheckFileName.AutoSize = True
        Me.CheckFileName.BackColor = System.Drawing.SystemColors.Control
        Me.CheckFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckFileName.Enabled = False
        Me.CheckFileName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckFileName.Location = New System.Drawing.Point(74, 196)
        Me.CheckFileName.Name = "CheckFileName"
        Me.CheckFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckFileName.Size = New System.Drawing.Size(77, 16)
        Me.CheckFileName.TabIndex = 41
        Me.CheckFileName.Text = "ファイル名"
        Me.CheckFileName.UseVisualStyleBackColor = False
        Me.CheckFileName.Visible = False
        '
        'CheckExcludePicNum
        '
        Me.CheckExcludePicNum.AutoSize = True
        Me.CheckExcludePicNum.BackColor = System.Drawing.SystemColors.Control
        Me.CheckExcludePicNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckExcludePicNum.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckExcludePicNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckExcludePicNum.Location = New System.Drawing.Point(290, 39)
        Me.CheckExcludePicNum.Name = "CheckExcludePicNum"
        Me.CheckExcludePicNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckExcludePicNum.Size = New System.Drawing.Size(186, 28)
        Me.CheckExcludePicNum.TabIndex = 46
        Me.CheckExcludePicNum.Text = "追加写真を写真番号(連番入力)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "の対象外にする"
        Me.CheckExcludePicNum.UseVisualStyleBackColor = False
        '
        'CheckUserInput
        '
        Me.CheckUserInput.AutoCheck = False
        Me.CheckUserInput.AutoSize = True
        Me.CheckUserInput.BackColor = System.Drawing.SystemColors.Control
        Me.CheckUserInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckUserInput.Enabled = False
        Me.CheckUserInput.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckUserInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckUserInput.Location = New System.Drawing.Point(74, 196)
        Me.CheckUserInput.Name = "CheckUserInput"
        Me.CheckUserInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckUserInput.Size = New System.Drawing.Size(108, 16)
        Me.CheckUserInput.TabIndex = 47
        Me.CheckUserInput.Text = "ユーザー記入欄"
        Me.CheckUserInput.UseVisualStyleBackColor = False
        '
        'PicAdd
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(481, 298)
        Me.Controls.Add(Me.CheckExcludePicNum)
        Me.Controls.Add(Me.CheckDirection)
        Me.Controls.Add(Me.CheckIDOKEIDO)
        Me.Controls.Add(Me.CheckPicNum)
        Me.Controls.Add(Me.CheckSATUEIBI)
        Me.Controls.Add(Me.CheckFileName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboResizeChange)
        Me.Controls.Add(Me.lblStore)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.CheckResize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkLayoutChange)
        Me.Controls.Add(Me.CheckTitleShowSelect)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckUserInput)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PicAdd"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "写真の追加"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
