Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentInfoPicInfoFormat
#Region "Windows フォーム デザイナが生成したコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents PicPreview As System.Windows.Forms.PictureBox
	Public WithEvents btnRefresh As System.Windows.Forms.Button
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Public WithEvents lblNoBrush As System.Windows.Forms.Label
	Public WithEvents PanelBrush As System.Windows.Forms.Panel
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents btnPicInfoSet As System.Windows.Forms.Button
	Public WithEvents btnAllDelete As System.Windows.Forms.Button
	Public WithEvents OptTarget1 As System.Windows.Forms.RadioButton
	Public WithEvents OptTarget0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents TextFormat As System.Windows.Forms.TextBox
	Public WithEvents OptInfo1 As System.Windows.Forms.RadioButton
	Public WithEvents OptInfo0 As System.Windows.Forms.RadioButton
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents chkAlphaBlend As System.Windows.Forms.CheckBox
	Public WithEvents ObjFontName As System.Windows.Forms.ComboBox
	Public WithEvents ObjFontBold As System.Windows.Forms.ComboBox
	Public WithEvents ObjFontSize As System.Windows.Forms.ComboBox
	Public WithEvents ObjSATUEIBIArrange As System.Windows.Forms.ComboBox
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label50 As System.Windows.Forms.Label
	Public WithEvents Frame17 As System.Windows.Forms.GroupBox
	Public WithEvents TextPrefix As System.Windows.Forms.TextBox
	Public WithEvents CheckPrefix As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OptPictureDate1 As System.Windows.Forms.RadioButton
	Public WithEvents OptPictureDate0 As System.Windows.Forms.RadioButton
	Public WithEvents OptPictureDate2 As System.Windows.Forms.RadioButton
	Public WithEvents OptPictureDate3 As System.Windows.Forms.RadioButton
	Public WithEvents OptPictureDate4 As System.Windows.Forms.RadioButton
	Public WithEvents OptPictureDate5 As System.Windows.Forms.RadioButton
	Public WithEvents FramePictureDate As System.Windows.Forms.GroupBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
	Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommentInfoPicInfoFormat))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.PicPreview = New System.Windows.Forms.PictureBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelBrush = New System.Windows.Forms.Panel
        Me.lblNoBrush = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPicInfoSet = New System.Windows.Forms.Button
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.OptTarget1 = New System.Windows.Forms.RadioButton
        Me.OptTarget0 = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TextFormat = New System.Windows.Forms.TextBox
        Me.OptInfo1 = New System.Windows.Forms.RadioButton
        Me.OptInfo0 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Frame17 = New System.Windows.Forms.GroupBox
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.PanelBackColor = New System.Windows.Forms.Panel
        Me.PanelFontColor = New System.Windows.Forms.Panel
        Me.ObjFontColor = New ComboBoxEx
        Me.ObjBackColor = New ComboBoxEx
        Me.chkAlphaBlend = New System.Windows.Forms.CheckBox
        Me.ObjFontName = New System.Windows.Forms.ComboBox
        Me.ObjFontBold = New System.Windows.Forms.ComboBox
        Me.ObjFontSize = New System.Windows.Forms.ComboBox
        Me.ObjSATUEIBIArrange = New System.Windows.Forms.ComboBox
        Me.Line2 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.TextPrefix = New System.Windows.Forms.TextBox
        Me.CheckPrefix = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.FramePictureDate = New System.Windows.Forms.GroupBox
        Me.OptPictureDate1 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate0 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate2 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate3 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate4 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate5 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame4.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelBrush.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame17.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.FramePictureDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.PicPreview)
        Me.Frame4.Controls.Add(Me.btnRefresh)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(16, 355)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(497, 58)
        Me.Frame4.TabIndex = 44
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "プレビュー"
        '
        'PicPreview
        '
        Me.PicPreview.BackColor = System.Drawing.SystemColors.Window
        Me.PicPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicPreview.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicPreview.Location = New System.Drawing.Point(176, 14)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicPreview.Size = New System.Drawing.Size(137, 25)
        Me.PicPreview.TabIndex = 46
        Me.PicPreview.TabStop = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.White
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRefresh.Location = New System.Drawing.Point(443, 24)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRefresh.Size = New System.Drawing.Size(50, 25)
        Me.btnRefresh.TabIndex = 45
        Me.btnRefresh.Text = "更新"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 446)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(683, 22)
        Me.StatusStrip1.TabIndex = 41
        '
        'ProgressBar1
        '
        Me.ProgressBar1.AutoSize = False
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(466, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'PanelBrush
        '
        Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBrush.Controls.Add(Me.lblNoBrush)
        Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelBrush.Location = New System.Drawing.Point(424, 48)
        Me.PanelBrush.Name = "PanelBrush"
        Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
        Me.PanelBrush.TabIndex = 38
        Me.PanelBrush.TabStop = True
        Me.PanelBrush.Visible = False
        '
        'lblNoBrush
        '
        Me.lblNoBrush.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoBrush.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoBrush.Location = New System.Drawing.Point(8, 16)
        Me.lblNoBrush.Name = "lblNoBrush"
        Me.lblNoBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoBrush.Size = New System.Drawing.Size(95, 17)
        Me.lblNoBrush.TabIndex = 39
        Me.lblNoBrush.Text = "塗りつぶしなし"
        Me.lblNoBrush.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(560, 392)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(105, 30)
        Me.btnClose.TabIndex = 35
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnPicInfoSet
        '
        Me.btnPicInfoSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPicInfoSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPicInfoSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPicInfoSet.Location = New System.Drawing.Point(560, 344)
        Me.btnPicInfoSet.Name = "btnPicInfoSet"
        Me.btnPicInfoSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPicInfoSet.Size = New System.Drawing.Size(105, 33)
        Me.btnPicInfoSet.TabIndex = 34
        Me.btnPicInfoSet.Text = "挿入開始"
        Me.btnPicInfoSet.UseVisualStyleBackColor = False
        '
        'btnAllDelete
        '
        Me.btnAllDelete.BackColor = System.Drawing.Color.White
        Me.btnAllDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAllDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAllDelete.Location = New System.Drawing.Point(560, 256)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAllDelete.Size = New System.Drawing.Size(105, 25)
        Me.btnAllDelete.TabIndex = 32
        Me.btnAllDelete.Text = "撮影日全削除"
        Me.btnAllDelete.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptTarget1)
        Me.Frame3.Controls.Add(Me.OptTarget0)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(528, 56)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(145, 81)
        Me.Frame3.TabIndex = 28
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "挿入対象"
        '
        'OptTarget1
        '
        Me.OptTarget1.BackColor = System.Drawing.SystemColors.Control
        Me.OptTarget1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTarget1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTarget1.Location = New System.Drawing.Point(8, 48)
        Me.OptTarget1.Name = "OptTarget1"
        Me.OptTarget1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTarget1.Size = New System.Drawing.Size(69, 15)
        Me.OptTarget1.TabIndex = 30
        Me.OptTarget1.TabStop = True
        Me.OptTarget1.Text = "全写真"
        Me.OptTarget1.UseVisualStyleBackColor = False
        '
        'OptTarget0
        '
        Me.OptTarget0.BackColor = System.Drawing.SystemColors.Control
        Me.OptTarget0.Checked = True
        Me.OptTarget0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTarget0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTarget0.Location = New System.Drawing.Point(8, 24)
        Me.OptTarget0.Name = "OptTarget0"
        Me.OptTarget0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTarget0.Size = New System.Drawing.Size(123, 15)
        Me.OptTarget0.TabIndex = 29
        Me.OptTarget0.TabStop = True
        Me.OptTarget0.Text = "選択中の写真(1枚)"
        Me.OptTarget0.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.TextFormat)
        Me.Frame2.Controls.Add(Me.OptInfo1)
        Me.Frame2.Controls.Add(Me.OptInfo0)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 56)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(497, 81)
        Me.Frame2.TabIndex = 23
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "撮影日情報"
        '
        'TextFormat
        '
        Me.TextFormat.AcceptsReturn = True
        Me.TextFormat.BackColor = System.Drawing.SystemColors.Window
        Me.TextFormat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextFormat.Location = New System.Drawing.Point(152, 48)
        Me.TextFormat.MaxLength = 0
        Me.TextFormat.Name = "TextFormat"
        Me.TextFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextFormat.Size = New System.Drawing.Size(233, 19)
        Me.TextFormat.TabIndex = 26
        Me.TextFormat.Text = "ああああああああああああああああああああ"
        '
        'OptInfo1
        '
        Me.OptInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.OptInfo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInfo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInfo1.Location = New System.Drawing.Point(16, 48)
        Me.OptInfo1.Name = "OptInfo1"
        Me.OptInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInfo1.Size = New System.Drawing.Size(125, 15)
        Me.OptInfo1.TabIndex = 25
        Me.OptInfo1.TabStop = True
        Me.OptInfo1.Text = "日付指定(任意文字)"
        Me.OptInfo1.UseVisualStyleBackColor = False
        '
        'OptInfo0
        '
        Me.OptInfo0.BackColor = System.Drawing.SystemColors.Control
        Me.OptInfo0.Checked = True
        Me.OptInfo0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInfo0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInfo0.Location = New System.Drawing.Point(16, 24)
        Me.OptInfo0.Name = "OptInfo0"
        Me.OptInfo0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInfo0.Size = New System.Drawing.Size(123, 15)
        Me.OptInfo0.TabIndex = 24
        Me.OptInfo0.TabStop = True
        Me.OptInfo0.Text = "自動(Exif情報)"
        Me.OptInfo0.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(392, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "(全角20文字以内)"
        '
        'Frame17
        '
        Me.Frame17.BackColor = System.Drawing.SystemColors.Control
        Me.Frame17.Controls.Add(Me.Label83)
        Me.Frame17.Controls.Add(Me.Label82)
        Me.Frame17.Controls.Add(Me.NumericUpDown1)
        Me.Frame17.Controls.Add(Me.PanelBackColor)
        Me.Frame17.Controls.Add(Me.PanelFontColor)
        Me.Frame17.Controls.Add(Me.ObjFontColor)
        Me.Frame17.Controls.Add(Me.ObjBackColor)
        Me.Frame17.Controls.Add(Me.chkAlphaBlend)
        Me.Frame17.Controls.Add(Me.ObjFontName)
        Me.Frame17.Controls.Add(Me.ObjFontBold)
        Me.Frame17.Controls.Add(Me.ObjFontSize)
        Me.Frame17.Controls.Add(Me.ObjSATUEIBIArrange)
        Me.Frame17.Controls.Add(Me.Line2)
        Me.Frame17.Controls.Add(Me.Line1)
        Me.Frame17.Controls.Add(Me.Label3)
        Me.Frame17.Controls.Add(Me.Label2)
        Me.Frame17.Controls.Add(Me.Label50)
        Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame17.Location = New System.Drawing.Point(336, 152)
        Me.Frame17.Name = "Frame17"
        Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame17.Size = New System.Drawing.Size(191, 197)
        Me.Frame17.TabIndex = 11
        Me.Frame17.TabStop = False
        Me.Frame17.Text = "文字設定"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.SystemColors.Control
        Me.Label83.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label83.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label83.Location = New System.Drawing.Point(56, 151)
        Me.Label83.Name = "Label83"
        Me.Label83.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label83.Size = New System.Drawing.Size(59, 12)
        Me.Label83.TabIndex = 113
        Me.Label83.Text = "透明度・・・"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(168, 151)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(11, 12)
        Me.Label82.TabIndex = 112
        Me.Label82.Text = "%"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(119, 149)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(45, 19)
        Me.NumericUpDown1.TabIndex = 111
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'PanelBackColor
        '
        Me.PanelBackColor.BackColor = System.Drawing.Color.White
        Me.PanelBackColor.Location = New System.Drawing.Point(58, 110)
        Me.PanelBackColor.Name = "PanelBackColor"
        Me.PanelBackColor.Size = New System.Drawing.Size(52, 14)
        Me.PanelBackColor.TabIndex = 47
        '
        'PanelFontColor
        '
        Me.PanelFontColor.BackColor = System.Drawing.Color.White
        Me.PanelFontColor.Location = New System.Drawing.Point(58, 83)
        Me.PanelFontColor.Name = "PanelFontColor"
        Me.PanelFontColor.Size = New System.Drawing.Size(55, 15)
        Me.PanelFontColor.TabIndex = 46
        '
        'ObjFontColor
        '
        Me.ObjFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjFontColor.FormattingEnabled = True
        Me.ObjFontColor.Location = New System.Drawing.Point(56, 77)
        Me.ObjFontColor.Name = "ObjFontColor"
        Me.ObjFontColor.Size = New System.Drawing.Size(88, 20)
        Me.ObjFontColor.TabIndex = 49
        '
        'ObjBackColor
        '
        Me.ObjBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjBackColor.FormattingEnabled = True
        Me.ObjBackColor.Location = New System.Drawing.Point(56, 104)
        Me.ObjBackColor.Name = "ObjBackColor"
        Me.ObjBackColor.Size = New System.Drawing.Size(88, 20)
        Me.ObjBackColor.TabIndex = 48
        '
        'chkAlphaBlend
        '
        Me.chkAlphaBlend.AutoSize = True
        Me.chkAlphaBlend.BackColor = System.Drawing.SystemColors.Control
        Me.chkAlphaBlend.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAlphaBlend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlphaBlend.Location = New System.Drawing.Point(56, 130)
        Me.chkAlphaBlend.Name = "chkAlphaBlend"
        Me.chkAlphaBlend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAlphaBlend.Size = New System.Drawing.Size(88, 16)
        Me.chkAlphaBlend.TabIndex = 43
        Me.chkAlphaBlend.Text = "半透明にする"
        Me.chkAlphaBlend.UseVisualStyleBackColor = False
        '
        'ObjFontName
        '
        Me.ObjFontName.BackColor = System.Drawing.Color.White
        Me.ObjFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjFontName.Location = New System.Drawing.Point(8, 24)
        Me.ObjFontName.Name = "ObjFontName"
        Me.ObjFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjFontName.Size = New System.Drawing.Size(136, 20)
        Me.ObjFontName.TabIndex = 16
        '
        'ObjFontBold
        '
        Me.ObjFontBold.BackColor = System.Drawing.Color.White
        Me.ObjFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjFontBold.Location = New System.Drawing.Point(8, 48)
        Me.ObjFontBold.Name = "ObjFontBold"
        Me.ObjFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjFontBold.Size = New System.Drawing.Size(77, 20)
        Me.ObjFontBold.TabIndex = 15
        '
        'ObjFontSize
        '
        Me.ObjFontSize.BackColor = System.Drawing.Color.White
        Me.ObjFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjFontSize.Location = New System.Drawing.Point(90, 48)
        Me.ObjFontSize.Name = "ObjFontSize"
        Me.ObjFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjFontSize.Size = New System.Drawing.Size(54, 20)
        Me.ObjFontSize.TabIndex = 14
        '
        'ObjSATUEIBIArrange
        '
        Me.ObjSATUEIBIArrange.BackColor = System.Drawing.Color.White
        Me.ObjSATUEIBIArrange.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjSATUEIBIArrange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjSATUEIBIArrange.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ObjSATUEIBIArrange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjSATUEIBIArrange.Location = New System.Drawing.Point(56, 171)
        Me.ObjSATUEIBIArrange.Name = "ObjSATUEIBIArrange"
        Me.ObjSATUEIBIArrange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjSATUEIBIArrange.Size = New System.Drawing.Size(88, 20)
        Me.ObjSATUEIBIArrange.TabIndex = 21
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.Location = New System.Drawing.Point(24, 137)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(26, 1)
        Me.Line2.TabIndex = 44
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(24, 122)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1, 16)
        Me.Line1.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 174)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(47, 12)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "配　 置："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "背景色："
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.SystemColors.Control
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(8, 80)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(47, 12)
        Me.Label50.TabIndex = 17
        Me.Label50.Text = "文字色："
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TextPrefix)
        Me.Frame1.Controls.Add(Me.CheckPrefix)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(168, 152)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(161, 197)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "撮影日の頭に表示する文字"
        '
        'TextPrefix
        '
        Me.TextPrefix.AcceptsReturn = True
        Me.TextPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.TextPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPrefix.Location = New System.Drawing.Point(16, 70)
        Me.TextPrefix.MaxLength = 0
        Me.TextPrefix.Name = "TextPrefix"
        Me.TextPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPrefix.Size = New System.Drawing.Size(97, 19)
        Me.TextPrefix.TabIndex = 9
        '
        'CheckPrefix
        '
        Me.CheckPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPrefix.Checked = True
        Me.CheckPrefix.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPrefix.Location = New System.Drawing.Point(16, 24)
        Me.CheckPrefix.Name = "CheckPrefix"
        Me.CheckPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPrefix.Size = New System.Drawing.Size(113, 17)
        Me.CheckPrefix.TabIndex = 8
        Me.CheckPrefix.Text = "頭に文字を表示"
        Me.CheckPrefix.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "表示文字"
        '
        'FramePictureDate
        '
        Me.FramePictureDate.BackColor = System.Drawing.SystemColors.Control
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate1)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate0)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate2)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate3)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate4)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate5)
        Me.FramePictureDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FramePictureDate.Location = New System.Drawing.Point(16, 152)
        Me.FramePictureDate.Name = "FramePictureDate"
        Me.FramePictureDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FramePictureDate.Size = New System.Drawing.Size(145, 197)
        Me.FramePictureDate.TabIndex = 0
        Me.FramePictureDate.TabStop = False
        Me.FramePictureDate.Text = "撮影日の表示設定"
        '
        'OptPictureDate1
        '
        Me.OptPictureDate1.AutoSize = True
        Me.OptPictureDate1.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate1.Location = New System.Drawing.Point(16, 48)
        Me.OptPictureDate1.Name = "OptPictureDate1"
        Me.OptPictureDate1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate1.Size = New System.Drawing.Size(107, 16)
        Me.OptPictureDate1.TabIndex = 6
        Me.OptPictureDate1.TabStop = True
        Me.OptPictureDate1.Text = "2008年06月16日"
        Me.OptPictureDate1.UseVisualStyleBackColor = False
        '
        'OptPictureDate0
        '
        Me.OptPictureDate0.AutoSize = True
        Me.OptPictureDate0.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate0.Checked = True
        Me.OptPictureDate0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate0.Location = New System.Drawing.Point(16, 24)
        Me.OptPictureDate0.Name = "OptPictureDate0"
        Me.OptPictureDate0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate0.Size = New System.Drawing.Size(113, 16)
        Me.OptPictureDate0.TabIndex = 5
        Me.OptPictureDate0.TabStop = True
        Me.OptPictureDate0.Text = "令和1年06月16日"
        Me.OptPictureDate0.UseVisualStyleBackColor = False
        '
        'OptPictureDate2
        '
        Me.OptPictureDate2.AutoSize = True
        Me.OptPictureDate2.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate2.Location = New System.Drawing.Point(16, 72)
        Me.OptPictureDate2.Name = "OptPictureDate2"
        Me.OptPictureDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate2.Size = New System.Drawing.Size(83, 16)
        Me.OptPictureDate2.TabIndex = 4
        Me.OptPictureDate2.TabStop = True
        Me.OptPictureDate2.Text = "2008/06/16"
        Me.OptPictureDate2.UseVisualStyleBackColor = False
        '
        'OptPictureDate3
        '
        Me.OptPictureDate3.AutoSize = True
        Me.OptPictureDate3.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate3.Location = New System.Drawing.Point(16, 96)
        Me.OptPictureDate3.Name = "OptPictureDate3"
        Me.OptPictureDate3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate3.Size = New System.Drawing.Size(71, 16)
        Me.OptPictureDate3.TabIndex = 3
        Me.OptPictureDate3.TabStop = True
        Me.OptPictureDate3.Text = "06月16日"
        Me.OptPictureDate3.UseVisualStyleBackColor = False
        '
        'OptPictureDate4
        '
        Me.OptPictureDate4.AutoSize = True
        Me.OptPictureDate4.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate4.Location = New System.Drawing.Point(16, 120)
        Me.OptPictureDate4.Name = "OptPictureDate4"
        Me.OptPictureDate4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate4.Size = New System.Drawing.Size(117, 16)
        Me.OptPictureDate4.TabIndex = 2
        Me.OptPictureDate4.TabStop = True
        Me.OptPictureDate4.Text = "2008/06/16  15:30"
        Me.OptPictureDate4.UseVisualStyleBackColor = False
        '
        'OptPictureDate5
        '
        Me.OptPictureDate5.AutoSize = True
        Me.OptPictureDate5.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate5.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate5.Location = New System.Drawing.Point(16, 144)
        Me.OptPictureDate5.Name = "OptPictureDate5"
        Me.OptPictureDate5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate5.Size = New System.Drawing.Size(123, 16)
        Me.OptPictureDate5.TabIndex = 1
        Me.OptPictureDate5.TabStop = True
        Me.OptPictureDate5.Text = "06月16日 15時30分"
        Me.OptPictureDate5.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 424)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(477, 12)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "注)Exif情報に撮影日情報がない場合は、撮影日は挿入されません。また、プレビューはイメージです。"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(560, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(105, 41)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "※写真に挿入済の撮影日情報をすべて消去します。"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(657, 25)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "■写真上に、撮影日を一括挿入することができます。写真上へはテキストボックスにて貼り付けますので、貼り付け後の編集も可能です。本画面で挿入した撮影" & _
            "日情報は、右下の「撮影日削除」ボタンにより一括削除することが可能です。"
        '
        'frmCommentInfoPicInfoFormat
        '
        Me.AcceptButton = Me.btnPicInfoSet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(683, 468)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PanelBrush)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPicInfoSet)
        Me.Controls.Add(Me.btnAllDelete)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame17)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FramePictureDate)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCommentInfoPicInfoFormat"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "撮影日等の挿入/削除"
        Me.Frame4.ResumeLayout(False)
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelBrush.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame17.ResumeLayout(False)
        Me.Frame17.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.FramePictureDate.ResumeLayout(False)
        Me.FramePictureDate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelBackColor As System.Windows.Forms.Panel
    Friend WithEvents PanelFontColor As System.Windows.Forms.Panel
    Friend WithEvents ObjFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents ObjBackColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
#End Region
End Class
End Namespace
