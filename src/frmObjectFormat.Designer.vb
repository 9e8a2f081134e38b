Namespace FreePhotomasterPro.NET
Partial Class frmObjectFormat
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナによって生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjectFormat))
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.chkSameWidthHeight = New System.Windows.Forms.CheckBox
		Me.lblDo = New System.Windows.Forms.Label
		Me.txtAngle = New System.Windows.Forms.TextBox
		Me.lblRotate = New System.Windows.Forms.Label
		Me.txtBi0 = New System.Windows.Forms.TextBox
		Me.txtBi1 = New System.Windows.Forms.TextBox
		Me.txtPos3 = New System.Windows.Forms.TextBox
		Me.txtPos2 = New System.Windows.Forms.TextBox
		Me.txtPos1 = New System.Windows.Forms.TextBox
		Me.txtPos0 = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label31 = New System.Windows.Forms.Label
		Me.Label32 = New System.Windows.Forms.Label
		Me.Label33 = New System.Windows.Forms.Label
		Me.Label34 = New System.Windows.Forms.Label
		Me.Label35 = New System.Windows.Forms.Label
		Me.Label36 = New System.Windows.Forms.Label
		Me.Label37 = New System.Windows.Forms.Label
		Me.Label38 = New System.Windows.Forms.Label
		Me.lblOrgWidth = New System.Windows.Forms.Label
		Me.lblOrgHeight = New System.Windows.Forms.Label
		Me.Label41 = New System.Windows.Forms.Label
		Me.Label42 = New System.Windows.Forms.Label
		Me.Label43 = New System.Windows.Forms.Label
		Me.Label44 = New System.Windows.Forms.Label
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.TrackBar1 = New System.Windows.Forms.TrackBar
		Me.Label83 = New System.Windows.Forms.Label
		Me.Label82 = New System.Windows.Forms.Label
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
		Me.PanelBrush = New System.Windows.Forms.Panel
		Me.lblNoBrush = New System.Windows.Forms.Label
		Me.CheckAlpha = New System.Windows.Forms.CheckBox
		Me.PanelLineColor = New System.Windows.Forms.Panel
		Me.ObjLineColor = New ComboBoxEx
		Me.PanelBackColor = New System.Windows.Forms.Panel
		Me.ObjBackColor = New ComboBoxEx
		Me.ObjPenStyle = New System.Windows.Forms.ComboBox
		Me.ObjLineWeight = New System.Windows.Forms.ComboBox
		Me.Label58 = New System.Windows.Forms.Label
		Me.Label59 = New System.Windows.Forms.Label
		Me.Label60 = New System.Windows.Forms.Label
		Me.Label61 = New System.Windows.Forms.Label
		Me.Label62 = New System.Windows.Forms.Label
		Me.Label63 = New System.Windows.Forms.Label
		Me.Label64 = New System.Windows.Forms.Label
		Me.Label65 = New System.Windows.Forms.Label
		Me.Label66 = New System.Windows.Forms.Label
		Me.Label67 = New System.Windows.Forms.Label
		Me.Label68 = New System.Windows.Forms.Label
		Me.Label69 = New System.Windows.Forms.Label
		Me.Label70 = New System.Windows.Forms.Label
		Me.ObjBeginArrowHeadSize = New System.Windows.Forms.ComboBox
		Me.ObjBeginArrowHeadStyle = New System.Windows.Forms.ComboBox
		Me.ObjEndArrowHeadStyle = New System.Windows.Forms.ComboBox
		Me.ObjEndArrowHeadSize = New System.Windows.Forms.ComboBox
		Me.TabPage3 = New System.Windows.Forms.TabPage
		Me.FrameOrientation = New System.Windows.Forms.GroupBox
		Me.PicDownward = New System.Windows.Forms.PictureBox
		Me.PicUpward = New System.Windows.Forms.PictureBox
		Me.PicVert = New System.Windows.Forms.PictureBox
		Me.PicHorz = New System.Windows.Forms.PictureBox
		Me.chkAutoSize = New System.Windows.Forms.CheckBox
		Me.Frame21 = New System.Windows.Forms.GroupBox
		Me.ObjULine = New System.Windows.Forms.ComboBox
		Me.Frame17 = New System.Windows.Forms.GroupBox
		Me.PanelFontColor = New System.Windows.Forms.Panel
		Me.ObjFontColor = New ComboBoxEx
		Me.ObjFontSize = New System.Windows.Forms.ComboBox
		Me.ObjFontBold = New System.Windows.Forms.ComboBox
		Me.ObjFontName = New System.Windows.Forms.ComboBox
		Me.Label71 = New System.Windows.Forms.Label
		Me.Label72 = New System.Windows.Forms.Label
		Me.Label73 = New System.Windows.Forms.Label
		Me.Label74 = New System.Windows.Forms.Label
		Me.Frame18 = New System.Windows.Forms.GroupBox
		Me.ObjAlignV = New System.Windows.Forms.ComboBox
		Me.ObjAlignH = New System.Windows.Forms.ComboBox
		Me.Label75 = New System.Windows.Forms.Label
		Me.Label76 = New System.Windows.Forms.Label
		Me.TabPage4 = New System.Windows.Forms.TabPage
		Me.ObjPoleInterval = New System.Windows.Forms.ComboBox
		Me.Label79 = New System.Windows.Forms.Label
		Me.Label40 = New System.Windows.Forms.Label
		Me.ObjPoleWidth = New System.Windows.Forms.ComboBox
		Me.Label39 = New System.Windows.Forms.Label
		Me.PanelPoleLineColor = New System.Windows.Forms.Panel
		Me.FramePole = New System.Windows.Forms.GroupBox
		Me.PanelPoleForeColor = New System.Windows.Forms.Panel
		Me.PanelPoleBackColor = New System.Windows.Forms.Panel
		Me.Label77 = New System.Windows.Forms.Label
		Me.Label78 = New System.Windows.Forms.Label
		Me.ObjPoleForeColor = New ComboBoxEx
		Me.ObjPoleBackColor = New ComboBoxEx
		Me.ObjPoleLineWeight = New System.Windows.Forms.ComboBox
		Me.Label80 = New System.Windows.Forms.Label
		Me.Label81 = New System.Windows.Forms.Label
		Me.ObjPoleLineColor = New ComboBoxEx
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.Line4 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.Line5 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Label22 = New System.Windows.Forms.Label
		Me.Label23 = New System.Windows.Forms.Label
		Me.Line6 = New System.Windows.Forms.Label
		Me.Label24 = New System.Windows.Forms.Label
		Me.Label25 = New System.Windows.Forms.Label
		Me.Label26 = New System.Windows.Forms.Label
		Me.Label27 = New System.Windows.Forms.Label
		Me.Label28 = New System.Windows.Forms.Label
		Me.Label29 = New System.Windows.Forms.Label
		Me.Label30 = New System.Windows.Forms.Label
		Me.chkLockAspectRatio = New System.Windows.Forms.CheckBox
		Me.Line1 = New System.Windows.Forms.Label
		Me.Label45 = New System.Windows.Forms.Label
		Me.Label46 = New System.Windows.Forms.Label
		Me.Line2 = New System.Windows.Forms.Label
		Me.Label47 = New System.Windows.Forms.Label
		Me.Label48 = New System.Windows.Forms.Label
		Me.Label49 = New System.Windows.Forms.Label
		Me.Label50 = New System.Windows.Forms.Label
		Me.Line3 = New System.Windows.Forms.Label
		Me.Label51 = New System.Windows.Forms.Label
		Me.Label52 = New System.Windows.Forms.Label
		Me.Label53 = New System.Windows.Forms.Label
		Me.Label54 = New System.Windows.Forms.Label
		Me.Label55 = New System.Windows.Forms.Label
		Me.Label56 = New System.Windows.Forms.Label
		Me.Label57 = New System.Windows.Forms.Label
		Me.ImageListLineWeight = New System.Windows.Forms.ImageList(Me.components)
		Me.ImageListPenStyle = New System.Windows.Forms.ImageList(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ImageListArrowHeaderStyle = New System.Windows.Forms.ImageList(Me.components)
		Me.ImageListPoleWidth = New System.Windows.Forms.ImageList(Me.components)
		Me.SSTab1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelBrush.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.FrameOrientation.SuspendLayout()
		CType(Me.PicDownward, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PicUpward, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PicVert, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PicHorz, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame21.SuspendLayout()
		Me.Frame17.SuspendLayout()
		Me.Frame18.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.FramePole.SuspendLayout()
		Me.SuspendLayout()
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.TabPage1)
		Me.SSTab1.Controls.Add(Me.TabPage2)
		Me.SSTab1.Controls.Add(Me.TabPage3)
		Me.SSTab1.Controls.Add(Me.TabPage4)
		Me.SSTab1.ItemSize = New System.Drawing.Size(96, 20)
		Me.SSTab1.Location = New System.Drawing.Point(16, 14)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(457, 281)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.SSTab1.TabIndex = 0
		'
		'TabPage1
		'
		Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage1.Controls.Add(Me.chkSameWidthHeight)
		Me.TabPage1.Controls.Add(Me.lblDo)
		Me.TabPage1.Controls.Add(Me.txtAngle)
		Me.TabPage1.Controls.Add(Me.lblRotate)
		Me.TabPage1.Controls.Add(Me.txtBi0)
		Me.TabPage1.Controls.Add(Me.txtBi1)
		Me.TabPage1.Controls.Add(Me.txtPos3)
		Me.TabPage1.Controls.Add(Me.txtPos2)
		Me.TabPage1.Controls.Add(Me.txtPos1)
		Me.TabPage1.Controls.Add(Me.txtPos0)
		Me.TabPage1.Controls.Add(Me.Label7)
		Me.TabPage1.Controls.Add(Me.Label8)
		Me.TabPage1.Controls.Add(Me.Label9)
		Me.TabPage1.Controls.Add(Me.Label10)
		Me.TabPage1.Controls.Add(Me.Label11)
		Me.TabPage1.Controls.Add(Me.Label12)
		Me.TabPage1.Controls.Add(Me.Label17)
		Me.TabPage1.Controls.Add(Me.Label18)
		Me.TabPage1.Controls.Add(Me.Label19)
		Me.TabPage1.Controls.Add(Me.Label31)
		Me.TabPage1.Controls.Add(Me.Label32)
		Me.TabPage1.Controls.Add(Me.Label33)
		Me.TabPage1.Controls.Add(Me.Label34)
		Me.TabPage1.Controls.Add(Me.Label35)
		Me.TabPage1.Controls.Add(Me.Label36)
		Me.TabPage1.Controls.Add(Me.Label37)
		Me.TabPage1.Controls.Add(Me.Label38)
		Me.TabPage1.Controls.Add(Me.lblOrgWidth)
		Me.TabPage1.Controls.Add(Me.lblOrgHeight)
		Me.TabPage1.Controls.Add(Me.Label41)
		Me.TabPage1.Controls.Add(Me.Label42)
		Me.TabPage1.Controls.Add(Me.Label43)
		Me.TabPage1.Controls.Add(Me.Label44)
		Me.TabPage1.Controls.Add(Me.CheckBox1)
		Me.TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(449, 253)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "位置・サイズ"
		'
		'chkSameWidthHeight
		'
		Me.chkSameWidthHeight.AutoSize = True
		Me.chkSameWidthHeight.BackColor = System.Drawing.SystemColors.Control
		Me.chkSameWidthHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSameWidthHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSameWidthHeight.Location = New System.Drawing.Point(350, 47)
		Me.chkSameWidthHeight.Name = "chkSameWidthHeight"
		Me.chkSameWidthHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSameWidthHeight.Size = New System.Drawing.Size(76, 28)
		Me.chkSameWidthHeight.TabIndex = 107
		Me.chkSameWidthHeight.Text = "幅と高さを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "同値にする"
		Me.chkSameWidthHeight.UseVisualStyleBackColor = False
		'
		'lblDo
		'
		Me.lblDo.AutoSize = True
		Me.lblDo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDo.Location = New System.Drawing.Point(171, 227)
		Me.lblDo.Name = "lblDo"
		Me.lblDo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDo.Size = New System.Drawing.Size(17, 12)
		Me.lblDo.TabIndex = 106
		Me.lblDo.Text = "度"
		'
		'txtAngle
		'
		Me.txtAngle.AcceptsReturn = True
		Me.txtAngle.BackColor = System.Drawing.SystemColors.Window
		Me.txtAngle.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAngle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAngle.Location = New System.Drawing.Point(107, 222)
		Me.txtAngle.MaxLength = 0
		Me.txtAngle.Name = "txtAngle"
		Me.txtAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAngle.ShortcutsEnabled = False
		Me.txtAngle.Size = New System.Drawing.Size(60, 19)
		Me.txtAngle.TabIndex = 105
		Me.txtAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblRotate
		'
		Me.lblRotate.AutoSize = True
		Me.lblRotate.BackColor = System.Drawing.SystemColors.Control
		Me.lblRotate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRotate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRotate.Location = New System.Drawing.Point(35, 225)
		Me.lblRotate.Name = "lblRotate"
		Me.lblRotate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRotate.Size = New System.Drawing.Size(59, 12)
		Me.lblRotate.TabIndex = 104
		Me.lblRotate.Text = "回転角度："
		'
		'txtBi0
		'
		Me.txtBi0.AcceptsReturn = True
		Me.txtBi0.BackColor = System.Drawing.SystemColors.Window
		Me.txtBi0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBi0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBi0.Location = New System.Drawing.Point(107, 123)
		Me.txtBi0.MaxLength = 0
		Me.txtBi0.Name = "txtBi0"
		Me.txtBi0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBi0.ShortcutsEnabled = False
		Me.txtBi0.Size = New System.Drawing.Size(60, 19)
		Me.txtBi0.TabIndex = 88
		Me.txtBi0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtBi1
		'
		Me.txtBi1.AcceptsReturn = True
		Me.txtBi1.BackColor = System.Drawing.SystemColors.Window
		Me.txtBi1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBi1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBi1.Location = New System.Drawing.Point(248, 123)
		Me.txtBi1.MaxLength = 0
		Me.txtBi1.Name = "txtBi1"
		Me.txtBi1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBi1.ShortcutsEnabled = False
		Me.txtBi1.Size = New System.Drawing.Size(60, 19)
		Me.txtBi1.TabIndex = 87
		Me.txtBi1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtPos3
		'
		Me.txtPos3.AcceptsReturn = True
		Me.txtPos3.BackColor = System.Drawing.SystemColors.Window
		Me.txtPos3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPos3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPos3.Location = New System.Drawing.Point(248, 74)
		Me.txtPos3.MaxLength = 0
		Me.txtPos3.Name = "txtPos3"
		Me.txtPos3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPos3.ShortcutsEnabled = False
		Me.txtPos3.Size = New System.Drawing.Size(60, 19)
		Me.txtPos3.TabIndex = 79
		Me.txtPos3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtPos2
		'
		Me.txtPos2.AcceptsReturn = True
		Me.txtPos2.BackColor = System.Drawing.SystemColors.Window
		Me.txtPos2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPos2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPos2.Location = New System.Drawing.Point(248, 51)
		Me.txtPos2.MaxLength = 0
		Me.txtPos2.Name = "txtPos2"
		Me.txtPos2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPos2.ShortcutsEnabled = False
		Me.txtPos2.Size = New System.Drawing.Size(60, 19)
		Me.txtPos2.TabIndex = 77
		Me.txtPos2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtPos1
		'
		Me.txtPos1.AcceptsReturn = True
		Me.txtPos1.BackColor = System.Drawing.SystemColors.Window
		Me.txtPos1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPos1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPos1.Location = New System.Drawing.Point(107, 75)
		Me.txtPos1.MaxLength = 0
		Me.txtPos1.Name = "txtPos1"
		Me.txtPos1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPos1.ShortcutsEnabled = False
		Me.txtPos1.Size = New System.Drawing.Size(60, 19)
		Me.txtPos1.TabIndex = 74
		Me.txtPos1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtPos0
		'
		Me.txtPos0.AcceptsReturn = True
		Me.txtPos0.BackColor = System.Drawing.SystemColors.Window
		Me.txtPos0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPos0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPos0.Location = New System.Drawing.Point(107, 51)
		Me.txtPos0.MaxLength = 0
		Me.txtPos0.Name = "txtPos0"
		Me.txtPos0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPos0.ShortcutsEnabled = False
		Me.txtPos0.Size = New System.Drawing.Size(60, 19)
		Me.txtPos0.TabIndex = 72
		Me.txtPos0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(51, 33)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(81, 12)
		Me.Label7.TabIndex = 71
		Me.Label7.Text = "左上隅の座標："
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(67, 53)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(42, 12)
		Me.Label8.TabIndex = 73
		Me.Label8.Text = "X座標："
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(67, 77)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(42, 12)
		Me.Label9.TabIndex = 75
		Me.Label9.Text = "Y座標："
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(211, 33)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(40, 12)
		Me.Label10.TabIndex = 76
		Me.Label10.Text = "サイズ："
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(215, 53)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(23, 12)
		Me.Label11.TabIndex = 78
		Me.Label11.Text = "幅："
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(215, 77)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(31, 12)
		Me.Label12.TabIndex = 80
		Me.Label12.Text = "高さ："
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(171, 56)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(20, 12)
		Me.Label17.TabIndex = 81
		Me.Label17.Text = "cm"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(171, 80)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(20, 12)
		Me.Label18.TabIndex = 82
		Me.Label18.Text = "cm"
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(312, 56)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(20, 12)
		Me.Label19.TabIndex = 83
		Me.Label19.Text = "cm"
		'
		'Label31
		'
		Me.Label31.AutoSize = True
		Me.Label31.BackColor = System.Drawing.SystemColors.Control
		Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label31.Location = New System.Drawing.Point(312, 80)
		Me.Label31.Name = "Label31"
		Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label31.Size = New System.Drawing.Size(20, 12)
		Me.Label31.TabIndex = 84
		Me.Label31.Text = "cm"
		'
		'Label32
		'
		Me.Label32.AutoSize = True
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(35, 14)
		Me.Label32.Name = "Label32"
		Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label32.Size = New System.Drawing.Size(64, 12)
		Me.Label32.TabIndex = 85
		Me.Label32.Text = "位置・サイズ"
		'
		'Label33
		'
		Me.Label33.AutoSize = True
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label33.Location = New System.Drawing.Point(35, 107)
		Me.Label33.Name = "Label33"
		Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label33.Size = New System.Drawing.Size(29, 12)
		Me.Label33.TabIndex = 86
		Me.Label33.Text = "倍率"
		'
		'Label34
		'
		Me.Label34.AutoSize = True
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label34.Location = New System.Drawing.Point(215, 128)
		Me.Label34.Name = "Label34"
		Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label34.Size = New System.Drawing.Size(31, 12)
		Me.Label34.TabIndex = 89
		Me.Label34.Text = "高さ："
		'
		'Label35
		'
		Me.Label35.AutoSize = True
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label35.Location = New System.Drawing.Point(67, 125)
		Me.Label35.Name = "Label35"
		Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label35.Size = New System.Drawing.Size(23, 12)
		Me.Label35.TabIndex = 90
		Me.Label35.Text = "幅："
		'
		'Label36
		'
		Me.Label36.AutoSize = True
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label36.Location = New System.Drawing.Point(35, 179)
		Me.Label36.Name = "Label36"
		Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label36.Size = New System.Drawing.Size(68, 12)
		Me.Label36.TabIndex = 91
		Me.Label36.Text = "原型のサイズ"
		'
		'Label37
		'
		Me.Label37.AutoSize = True
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(219, 197)
		Me.Label37.Name = "Label37"
		Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label37.Size = New System.Drawing.Size(31, 12)
		Me.Label37.TabIndex = 92
		Me.Label37.Text = "高さ："
		'
		'Label38
		'
		Me.Label38.AutoSize = True
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(67, 197)
		Me.Label38.Name = "Label38"
		Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label38.Size = New System.Drawing.Size(23, 12)
		Me.Label38.TabIndex = 93
		Me.Label38.Text = "幅："
		'
		'lblOrgWidth
		'
		Me.lblOrgWidth.BackColor = System.Drawing.SystemColors.Control
		Me.lblOrgWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrgWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOrgWidth.Location = New System.Drawing.Point(105, 197)
		Me.lblOrgWidth.Name = "lblOrgWidth"
		Me.lblOrgWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrgWidth.Size = New System.Drawing.Size(60, 17)
		Me.lblOrgWidth.TabIndex = 94
		Me.lblOrgWidth.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblOrgHeight
		'
		Me.lblOrgHeight.BackColor = System.Drawing.SystemColors.Control
		Me.lblOrgHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrgHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOrgHeight.Location = New System.Drawing.Point(267, 197)
		Me.lblOrgHeight.Name = "lblOrgHeight"
		Me.lblOrgHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrgHeight.Size = New System.Drawing.Size(60, 17)
		Me.lblOrgHeight.TabIndex = 95
		Me.lblOrgHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label41
		'
		Me.Label41.AutoSize = True
		Me.Label41.BackColor = System.Drawing.SystemColors.Control
		Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label41.Location = New System.Drawing.Point(171, 128)
		Me.Label41.Name = "Label41"
		Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label41.Size = New System.Drawing.Size(11, 12)
		Me.Label41.TabIndex = 97
		Me.Label41.Text = "%"
		'
		'Label42
		'
		Me.Label42.AutoSize = True
		Me.Label42.BackColor = System.Drawing.SystemColors.Control
		Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label42.Location = New System.Drawing.Point(312, 128)
		Me.Label42.Name = "Label42"
		Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label42.Size = New System.Drawing.Size(11, 12)
		Me.Label42.TabIndex = 98
		Me.Label42.Text = "%"
		'
		'Label43
		'
		Me.Label43.AutoSize = True
		Me.Label43.BackColor = System.Drawing.SystemColors.Control
		Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label43.Location = New System.Drawing.Point(171, 199)
		Me.Label43.Name = "Label43"
		Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label43.Size = New System.Drawing.Size(20, 12)
		Me.Label43.TabIndex = 99
		Me.Label43.Text = "cm"
		'
		'Label44
		'
		Me.Label44.AutoSize = True
		Me.Label44.BackColor = System.Drawing.SystemColors.Control
		Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label44.Location = New System.Drawing.Point(331, 199)
		Me.Label44.Name = "Label44"
		Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label44.Size = New System.Drawing.Size(20, 12)
		Me.Label44.TabIndex = 100
		Me.Label44.Text = "cm"
		'
		'CheckBox1
		'
		Me.CheckBox1.AutoSize = True
		Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox1.Checked = True
		Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox1.Location = New System.Drawing.Point(350, 125)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox1.Size = New System.Drawing.Size(93, 16)
		Me.CheckBox1.TabIndex = 96
		Me.CheckBox1.Text = "縦横比を固定"
		Me.CheckBox1.UseVisualStyleBackColor = False
		'
		'TabPage2
		'
		Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage2.Controls.Add(Me.TrackBar1)
		Me.TabPage2.Controls.Add(Me.Label83)
		Me.TabPage2.Controls.Add(Me.Label82)
		Me.TabPage2.Controls.Add(Me.NumericUpDown1)
		Me.TabPage2.Controls.Add(Me.PanelBrush)
		Me.TabPage2.Controls.Add(Me.CheckAlpha)
		Me.TabPage2.Controls.Add(Me.PanelLineColor)
		Me.TabPage2.Controls.Add(Me.ObjLineColor)
		Me.TabPage2.Controls.Add(Me.PanelBackColor)
		Me.TabPage2.Controls.Add(Me.ObjBackColor)
		Me.TabPage2.Controls.Add(Me.ObjPenStyle)
		Me.TabPage2.Controls.Add(Me.ObjLineWeight)
		Me.TabPage2.Controls.Add(Me.Label58)
		Me.TabPage2.Controls.Add(Me.Label59)
		Me.TabPage2.Controls.Add(Me.Label60)
		Me.TabPage2.Controls.Add(Me.Label61)
		Me.TabPage2.Controls.Add(Me.Label62)
		Me.TabPage2.Controls.Add(Me.Label63)
		Me.TabPage2.Controls.Add(Me.Label64)
		Me.TabPage2.Controls.Add(Me.Label65)
		Me.TabPage2.Controls.Add(Me.Label66)
		Me.TabPage2.Controls.Add(Me.Label67)
		Me.TabPage2.Controls.Add(Me.Label68)
		Me.TabPage2.Controls.Add(Me.Label69)
		Me.TabPage2.Controls.Add(Me.Label70)
		Me.TabPage2.Controls.Add(Me.ObjBeginArrowHeadSize)
		Me.TabPage2.Controls.Add(Me.ObjBeginArrowHeadStyle)
		Me.TabPage2.Controls.Add(Me.ObjEndArrowHeadStyle)
		Me.TabPage2.Controls.Add(Me.ObjEndArrowHeadSize)
		Me.TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(449, 253)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = " 色と線 　"
		'
		'TrackBar1
		'
		Me.TrackBar1.AutoSize = False
		Me.TrackBar1.Location = New System.Drawing.Point(299, 36)
		Me.TrackBar1.Maximum = 100
		Me.TrackBar1.Name = "TrackBar1"
		Me.TrackBar1.Size = New System.Drawing.Size(85, 30)
		Me.TrackBar1.TabIndex = 111
		Me.TrackBar1.TickFrequency = 20
		Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.TopLeft
		'
		'Label83
		'
		Me.Label83.AutoSize = True
		Me.Label83.BackColor = System.Drawing.SystemColors.Control
		Me.Label83.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label83.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label83.Location = New System.Drawing.Point(246, 45)
		Me.Label83.Name = "Label83"
		Me.Label83.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label83.Size = New System.Drawing.Size(59, 12)
		Me.Label83.TabIndex = 110
		Me.Label83.Text = "透明度・・・"
		'
		'Label82
		'
		Me.Label82.AutoSize = True
		Me.Label82.Location = New System.Drawing.Point(436, 45)
		Me.Label82.Name = "Label82"
		Me.Label82.Size = New System.Drawing.Size(11, 12)
		Me.Label82.TabIndex = 109
		Me.Label82.Text = "%"
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.Location = New System.Drawing.Point(387, 43)
		Me.NumericUpDown1.Name = "NumericUpDown1"
		Me.NumericUpDown1.Size = New System.Drawing.Size(45, 19)
		Me.NumericUpDown1.TabIndex = 108
		Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.NumericUpDown1.Value = New Decimal(New Integer() {50, 0, 0, 0})
		'
		'PanelBrush
		'
		Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
		Me.PanelBrush.Controls.Add(Me.lblNoBrush)
		Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
		Me.PanelBrush.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PanelBrush.Location = New System.Drawing.Point(299, 142)
		Me.PanelBrush.Name = "PanelBrush"
		Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
		Me.PanelBrush.TabIndex = 50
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
		Me.lblNoBrush.TabIndex = 51
		Me.lblNoBrush.Text = "塗りつぶしなし"
		Me.lblNoBrush.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'CheckAlpha
		'
		Me.CheckAlpha.AutoSize = True
		Me.CheckAlpha.Location = New System.Drawing.Point(246, 20)
		Me.CheckAlpha.Name = "CheckAlpha"
		Me.CheckAlpha.Size = New System.Drawing.Size(88, 16)
		Me.CheckAlpha.TabIndex = 104
		Me.CheckAlpha.Text = "半透明にする"
		Me.CheckAlpha.UseVisualStyleBackColor = True
		'
		'PanelLineColor
		'
		Me.PanelLineColor.BackColor = System.Drawing.Color.White
		Me.PanelLineColor.Location = New System.Drawing.Point(116, 81)
		Me.PanelLineColor.Name = "PanelLineColor"
		Me.PanelLineColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelLineColor.TabIndex = 101
		'
		'ObjLineColor
		'
		Me.ObjLineColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjLineColor.FormattingEnabled = True
		Me.ObjLineColor.Location = New System.Drawing.Point(116, 78)
		Me.ObjLineColor.Name = "ObjLineColor"
		Me.ObjLineColor.Size = New System.Drawing.Size(113, 20)
		Me.ObjLineColor.TabIndex = 103
		'
		'PanelBackColor
		'
		Me.PanelBackColor.BackColor = System.Drawing.Color.White
		Me.PanelBackColor.Location = New System.Drawing.Point(116, 33)
		Me.PanelBackColor.Name = "PanelBackColor"
		Me.PanelBackColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelBackColor.TabIndex = 100
		'
		'ObjBackColor
		'
		Me.ObjBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjBackColor.FormattingEnabled = True
		Me.ObjBackColor.Location = New System.Drawing.Point(116, 30)
		Me.ObjBackColor.Name = "ObjBackColor"
		Me.ObjBackColor.Size = New System.Drawing.Size(113, 20)
		Me.ObjBackColor.TabIndex = 102
		'
		'ObjPenStyle
		'
		Me.ObjPenStyle.BackColor = System.Drawing.SystemColors.Window
		Me.ObjPenStyle.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjPenStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.ObjPenStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjPenStyle.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.ObjPenStyle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjPenStyle.Location = New System.Drawing.Point(116, 142)
		Me.ObjPenStyle.Name = "ObjPenStyle"
		Me.ObjPenStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjPenStyle.Size = New System.Drawing.Size(153, 20)
		Me.ObjPenStyle.TabIndex = 99
		'
		'ObjLineWeight
		'
		Me.ObjLineWeight.BackColor = System.Drawing.SystemColors.Window
		Me.ObjLineWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjLineWeight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.ObjLineWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjLineWeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.ObjLineWeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjLineWeight.Location = New System.Drawing.Point(116, 110)
		Me.ObjLineWeight.Name = "ObjLineWeight"
		Me.ObjLineWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjLineWeight.Size = New System.Drawing.Size(153, 20)
		Me.ObjLineWeight.TabIndex = 98
		'
		'Label58
		'
		Me.Label58.AutoSize = True
		Me.Label58.BackColor = System.Drawing.SystemColors.Control
		Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label58.Location = New System.Drawing.Point(25, 9)
		Me.Label58.Name = "Label58"
		Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label58.Size = New System.Drawing.Size(53, 12)
		Me.Label58.TabIndex = 79
		Me.Label58.Text = "塗りつぶし"
		'
		'Label59
		'
		Me.Label59.AutoSize = True
		Me.Label59.BackColor = System.Drawing.SystemColors.Control
		Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label59.Location = New System.Drawing.Point(25, 62)
		Me.Label59.Name = "Label59"
		Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label59.Size = New System.Drawing.Size(17, 12)
		Me.Label59.TabIndex = 80
		Me.Label59.Text = "線"
		'
		'Label60
		'
		Me.Label60.AutoSize = True
		Me.Label60.BackColor = System.Drawing.SystemColors.Control
		Me.Label60.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label60.Location = New System.Drawing.Point(53, 81)
		Me.Label60.Name = "Label60"
		Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label60.Size = New System.Drawing.Size(17, 12)
		Me.Label60.TabIndex = 81
		Me.Label60.Text = "色"
		'
		'Label61
		'
		Me.Label61.AutoSize = True
		Me.Label61.BackColor = System.Drawing.SystemColors.Control
		Me.Label61.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label61.Location = New System.Drawing.Point(53, 145)
		Me.Label61.Name = "Label61"
		Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label61.Size = New System.Drawing.Size(59, 12)
		Me.Label61.TabIndex = 82
		Me.Label61.Text = "実線/点線"
		'
		'Label62
		'
		Me.Label62.AutoSize = True
		Me.Label62.BackColor = System.Drawing.SystemColors.Control
		Me.Label62.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label62.Location = New System.Drawing.Point(53, 113)
		Me.Label62.Name = "Label62"
		Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label62.Size = New System.Drawing.Size(47, 12)
		Me.Label62.TabIndex = 83
		Me.Label62.Text = "線の太さ"
		'
		'Label63
		'
		Me.Label63.AutoSize = True
		Me.Label63.BackColor = System.Drawing.SystemColors.Control
		Me.Label63.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label63.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label63.Location = New System.Drawing.Point(53, 33)
		Me.Label63.Name = "Label63"
		Me.Label63.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label63.Size = New System.Drawing.Size(17, 12)
		Me.Label63.TabIndex = 84
		Me.Label63.Text = "色"
		'
		'Label64
		'
		Me.Label64.AutoSize = True
		Me.Label64.BackColor = System.Drawing.SystemColors.Control
		Me.Label64.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label64.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label64.Location = New System.Drawing.Point(25, 174)
		Me.Label64.Name = "Label64"
		Me.Label64.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label64.Size = New System.Drawing.Size(29, 12)
		Me.Label64.TabIndex = 85
		Me.Label64.Text = "矢印"
		'
		'Label65
		'
		Me.Label65.AutoSize = True
		Me.Label65.BackColor = System.Drawing.SystemColors.Control
		Me.Label65.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label65.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label65.Location = New System.Drawing.Point(74, 212)
		Me.Label65.Name = "Label65"
		Me.Label65.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label65.Size = New System.Drawing.Size(34, 12)
		Me.Label65.TabIndex = 88
		Me.Label65.Text = "サイズ"
		'
		'Label66
		'
		Me.Label66.AutoSize = True
		Me.Label66.BackColor = System.Drawing.SystemColors.Control
		Me.Label66.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label66.Location = New System.Drawing.Point(74, 194)
		Me.Label66.Name = "Label66"
		Me.Label66.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label66.Size = New System.Drawing.Size(41, 12)
		Me.Label66.TabIndex = 89
		Me.Label66.Text = "スタイル"
		'
		'Label67
		'
		Me.Label67.AutoSize = True
		Me.Label67.BackColor = System.Drawing.SystemColors.Control
		Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label67.Location = New System.Drawing.Point(34, 194)
		Me.Label67.Name = "Label67"
		Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label67.Size = New System.Drawing.Size(41, 12)
		Me.Label67.TabIndex = 92
		Me.Label67.Text = "【始点】"
		'
		'Label68
		'
		Me.Label68.AutoSize = True
		Me.Label68.BackColor = System.Drawing.SystemColors.Control
		Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label68.Location = New System.Drawing.Point(292, 194)
		Me.Label68.Name = "Label68"
		Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label68.Size = New System.Drawing.Size(41, 12)
		Me.Label68.TabIndex = 95
		Me.Label68.Text = "スタイル"
		'
		'Label69
		'
		Me.Label69.AutoSize = True
		Me.Label69.BackColor = System.Drawing.SystemColors.Control
		Me.Label69.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label69.Location = New System.Drawing.Point(292, 220)
		Me.Label69.Name = "Label69"
		Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label69.Size = New System.Drawing.Size(34, 12)
		Me.Label69.TabIndex = 96
		Me.Label69.Text = "サイズ"
		'
		'Label70
		'
		Me.Label70.AutoSize = True
		Me.Label70.BackColor = System.Drawing.SystemColors.Control
		Me.Label70.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label70.Location = New System.Drawing.Point(252, 194)
		Me.Label70.Name = "Label70"
		Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label70.Size = New System.Drawing.Size(41, 12)
		Me.Label70.TabIndex = 97
		Me.Label70.Text = "【終点】"
		Me.Label70.UseMnemonic = False
		'
		'ObjBeginArrowHeadSize
		'
		Me.ObjBeginArrowHeadSize.BackColor = System.Drawing.SystemColors.Window
		Me.ObjBeginArrowHeadSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjBeginArrowHeadSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjBeginArrowHeadSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjBeginArrowHeadSize.Location = New System.Drawing.Point(116, 217)
		Me.ObjBeginArrowHeadSize.Name = "ObjBeginArrowHeadSize"
		Me.ObjBeginArrowHeadSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjBeginArrowHeadSize.Size = New System.Drawing.Size(97, 20)
		Me.ObjBeginArrowHeadSize.TabIndex = 86
		'
		'ObjBeginArrowHeadStyle
		'
		Me.ObjBeginArrowHeadStyle.BackColor = System.Drawing.SystemColors.Window
		Me.ObjBeginArrowHeadStyle.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjBeginArrowHeadStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjBeginArrowHeadStyle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjBeginArrowHeadStyle.Location = New System.Drawing.Point(116, 190)
		Me.ObjBeginArrowHeadStyle.Name = "ObjBeginArrowHeadStyle"
		Me.ObjBeginArrowHeadStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjBeginArrowHeadStyle.Size = New System.Drawing.Size(97, 20)
		Me.ObjBeginArrowHeadStyle.TabIndex = 87
		'
		'ObjEndArrowHeadStyle
		'
		Me.ObjEndArrowHeadStyle.BackColor = System.Drawing.SystemColors.Window
		Me.ObjEndArrowHeadStyle.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjEndArrowHeadStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjEndArrowHeadStyle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjEndArrowHeadStyle.Location = New System.Drawing.Point(339, 190)
		Me.ObjEndArrowHeadStyle.Name = "ObjEndArrowHeadStyle"
		Me.ObjEndArrowHeadStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjEndArrowHeadStyle.Size = New System.Drawing.Size(97, 20)
		Me.ObjEndArrowHeadStyle.TabIndex = 93
		'
		'ObjEndArrowHeadSize
		'
		Me.ObjEndArrowHeadSize.BackColor = System.Drawing.SystemColors.Window
		Me.ObjEndArrowHeadSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjEndArrowHeadSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjEndArrowHeadSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjEndArrowHeadSize.Location = New System.Drawing.Point(339, 217)
		Me.ObjEndArrowHeadSize.Name = "ObjEndArrowHeadSize"
		Me.ObjEndArrowHeadSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjEndArrowHeadSize.Size = New System.Drawing.Size(97, 20)
		Me.ObjEndArrowHeadSize.TabIndex = 94
		'
		'TabPage3
		'
		Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage3.Controls.Add(Me.FrameOrientation)
		Me.TabPage3.Controls.Add(Me.chkAutoSize)
		Me.TabPage3.Controls.Add(Me.Frame21)
		Me.TabPage3.Controls.Add(Me.Frame17)
		Me.TabPage3.Controls.Add(Me.Frame18)
		Me.TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Size = New System.Drawing.Size(449, 253)
		Me.TabPage3.TabIndex = 2
		Me.TabPage3.Text = " フォント・配置 "
		'
		'FrameOrientation
		'
		Me.FrameOrientation.BackColor = System.Drawing.SystemColors.Control
		Me.FrameOrientation.Controls.Add(Me.PicDownward)
		Me.FrameOrientation.Controls.Add(Me.PicUpward)
		Me.FrameOrientation.Controls.Add(Me.PicVert)
		Me.FrameOrientation.Controls.Add(Me.PicHorz)
		Me.FrameOrientation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameOrientation.Location = New System.Drawing.Point(230, 139)
		Me.FrameOrientation.Name = "FrameOrientation"
		Me.FrameOrientation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameOrientation.Size = New System.Drawing.Size(100, 105)
		Me.FrameOrientation.TabIndex = 47
		Me.FrameOrientation.TabStop = False
		Me.FrameOrientation.Text = "方向"
		'
		'PicDownward
		'
		Me.PicDownward.BackColor = System.Drawing.Color.White
		Me.PicDownward.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicDownward.Location = New System.Drawing.Point(68, 40)
		Me.PicDownward.Name = "PicDownward"
		Me.PicDownward.Size = New System.Drawing.Size(23, 60)
		Me.PicDownward.TabIndex = 3
		Me.PicDownward.TabStop = False
		'
		'PicUpward
		'
		Me.PicUpward.BackColor = System.Drawing.Color.White
		Me.PicUpward.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicUpward.Location = New System.Drawing.Point(39, 40)
		Me.PicUpward.Name = "PicUpward"
		Me.PicUpward.Size = New System.Drawing.Size(23, 60)
		Me.PicUpward.TabIndex = 2
		Me.PicUpward.TabStop = False
		'
		'PicVert
		'
		Me.PicVert.BackColor = System.Drawing.Color.White
		Me.PicVert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicVert.Location = New System.Drawing.Point(10, 40)
		Me.PicVert.Name = "PicVert"
		Me.PicVert.Size = New System.Drawing.Size(23, 60)
		Me.PicVert.TabIndex = 1
		Me.PicVert.TabStop = False
		'
		'PicHorz
		'
		Me.PicHorz.BackColor = System.Drawing.Color.White
		Me.PicHorz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicHorz.Location = New System.Drawing.Point(10, 15)
		Me.PicHorz.Name = "PicHorz"
		Me.PicHorz.Size = New System.Drawing.Size(81, 21)
		Me.PicHorz.TabIndex = 0
		Me.PicHorz.TabStop = False
		'
		'chkAutoSize
		'
		Me.chkAutoSize.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoSize.Location = New System.Drawing.Point(34, 155)
		Me.chkAutoSize.Name = "chkAutoSize"
		Me.chkAutoSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoSize.Size = New System.Drawing.Size(113, 17)
		Me.chkAutoSize.TabIndex = 45
		Me.chkAutoSize.Text = "自動サイズ調整"
		Me.chkAutoSize.UseVisualStyleBackColor = False
		'
		'Frame21
		'
		Me.Frame21.BackColor = System.Drawing.SystemColors.Control
		Me.Frame21.Controls.Add(Me.ObjULine)
		Me.Frame21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame21.Location = New System.Drawing.Point(230, 91)
		Me.Frame21.Name = "Frame21"
		Me.Frame21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame21.Size = New System.Drawing.Size(147, 41)
		Me.Frame21.TabIndex = 44
		Me.Frame21.TabStop = False
		Me.Frame21.Text = "下線"
		'
		'ObjULine
		'
		Me.ObjULine.BackColor = System.Drawing.SystemColors.Window
		Me.ObjULine.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjULine.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjULine.Location = New System.Drawing.Point(60, 14)
		Me.ObjULine.Name = "ObjULine"
		Me.ObjULine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjULine.Size = New System.Drawing.Size(73, 20)
		Me.ObjULine.TabIndex = 35
		'
		'Frame17
		'
		Me.Frame17.BackColor = System.Drawing.SystemColors.Control
		Me.Frame17.Controls.Add(Me.PanelFontColor)
		Me.Frame17.Controls.Add(Me.ObjFontColor)
		Me.Frame17.Controls.Add(Me.ObjFontSize)
		Me.Frame17.Controls.Add(Me.ObjFontBold)
		Me.Frame17.Controls.Add(Me.ObjFontName)
		Me.Frame17.Controls.Add(Me.Label71)
		Me.Frame17.Controls.Add(Me.Label72)
		Me.Frame17.Controls.Add(Me.Label73)
		Me.Frame17.Controls.Add(Me.Label74)
		Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame17.Location = New System.Drawing.Point(34, 10)
		Me.Frame17.Name = "Frame17"
		Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame17.Size = New System.Drawing.Size(179, 128)
		Me.Frame17.TabIndex = 43
		Me.Frame17.TabStop = False
		Me.Frame17.Text = "フォント"
		'
		'PanelFontColor
		'
		Me.PanelFontColor.BackColor = System.Drawing.Color.White
		Me.PanelFontColor.Location = New System.Drawing.Point(68, 101)
		Me.PanelFontColor.Name = "PanelFontColor"
		Me.PanelFontColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelFontColor.TabIndex = 102
		'
		'ObjFontColor
		'
		Me.ObjFontColor.FormattingEnabled = True
		Me.ObjFontColor.Location = New System.Drawing.Point(67, 98)
		Me.ObjFontColor.Name = "ObjFontColor"
		Me.ObjFontColor.Size = New System.Drawing.Size(99, 20)
		Me.ObjFontColor.TabIndex = 103
		'
		'ObjFontSize
		'
		Me.ObjFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.ObjFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjFontSize.Location = New System.Drawing.Point(67, 71)
		Me.ObjFontSize.Name = "ObjFontSize"
		Me.ObjFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjFontSize.Size = New System.Drawing.Size(73, 20)
		Me.ObjFontSize.TabIndex = 28
		'
		'ObjFontBold
		'
		Me.ObjFontBold.BackColor = System.Drawing.SystemColors.Window
		Me.ObjFontBold.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjFontBold.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjFontBold.Location = New System.Drawing.Point(67, 44)
		Me.ObjFontBold.Name = "ObjFontBold"
		Me.ObjFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjFontBold.Size = New System.Drawing.Size(73, 20)
		Me.ObjFontBold.TabIndex = 27
		'
		'ObjFontName
		'
		Me.ObjFontName.BackColor = System.Drawing.SystemColors.Window
		Me.ObjFontName.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjFontName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjFontName.Location = New System.Drawing.Point(67, 16)
		Me.ObjFontName.Name = "ObjFontName"
		Me.ObjFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjFontName.Size = New System.Drawing.Size(99, 20)
		Me.ObjFontName.TabIndex = 26
		'
		'Label71
		'
		Me.Label71.AutoSize = True
		Me.Label71.BackColor = System.Drawing.SystemColors.Control
		Me.Label71.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label71.Location = New System.Drawing.Point(8, 101)
		Me.Label71.Name = "Label71"
		Me.Label71.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label71.Size = New System.Drawing.Size(41, 12)
		Me.Label71.TabIndex = 32
		Me.Label71.Text = "文字色"
		'
		'Label72
		'
		Me.Label72.AutoSize = True
		Me.Label72.BackColor = System.Drawing.SystemColors.Control
		Me.Label72.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label72.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label72.Location = New System.Drawing.Point(8, 75)
		Me.Label72.Name = "Label72"
		Me.Label72.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label72.Size = New System.Drawing.Size(58, 12)
		Me.Label72.TabIndex = 31
		Me.Label72.Text = "文字サイズ"
		'
		'Label73
		'
		Me.Label73.AutoSize = True
		Me.Label73.BackColor = System.Drawing.SystemColors.Control
		Me.Label73.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label73.Location = New System.Drawing.Point(8, 47)
		Me.Label73.Name = "Label73"
		Me.Label73.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label73.Size = New System.Drawing.Size(41, 12)
		Me.Label73.TabIndex = 30
		Me.Label73.Text = "スタイル"
		'
		'Label74
		'
		Me.Label74.AutoSize = True
		Me.Label74.BackColor = System.Drawing.SystemColors.Control
		Me.Label74.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label74.Location = New System.Drawing.Point(8, 20)
		Me.Label74.Name = "Label74"
		Me.Label74.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label74.Size = New System.Drawing.Size(50, 12)
		Me.Label74.TabIndex = 29
		Me.Label74.Text = "フォント名"
		'
		'Frame18
		'
		Me.Frame18.BackColor = System.Drawing.SystemColors.Control
		Me.Frame18.Controls.Add(Me.ObjAlignV)
		Me.Frame18.Controls.Add(Me.ObjAlignH)
		Me.Frame18.Controls.Add(Me.Label75)
		Me.Frame18.Controls.Add(Me.Label76)
		Me.Frame18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame18.Location = New System.Drawing.Point(230, 10)
		Me.Frame18.Name = "Frame18"
		Me.Frame18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame18.Size = New System.Drawing.Size(147, 74)
		Me.Frame18.TabIndex = 42
		Me.Frame18.TabStop = False
		Me.Frame18.Text = "文字の配置"
		'
		'ObjAlignV
		'
		Me.ObjAlignV.BackColor = System.Drawing.SystemColors.Window
		Me.ObjAlignV.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjAlignV.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjAlignV.Location = New System.Drawing.Point(60, 44)
		Me.ObjAlignV.Name = "ObjAlignV"
		Me.ObjAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjAlignV.Size = New System.Drawing.Size(73, 20)
		Me.ObjAlignV.TabIndex = 22
		'
		'ObjAlignH
		'
		Me.ObjAlignH.BackColor = System.Drawing.SystemColors.Window
		Me.ObjAlignH.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjAlignH.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjAlignH.Location = New System.Drawing.Point(60, 16)
		Me.ObjAlignH.Name = "ObjAlignH"
		Me.ObjAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjAlignH.Size = New System.Drawing.Size(73, 20)
		Me.ObjAlignH.TabIndex = 21
		'
		'Label75
		'
		Me.Label75.AutoSize = True
		Me.Label75.BackColor = System.Drawing.SystemColors.Control
		Me.Label75.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label75.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label75.Location = New System.Drawing.Point(8, 47)
		Me.Label75.Name = "Label75"
		Me.Label75.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label75.Size = New System.Drawing.Size(41, 12)
		Me.Label75.TabIndex = 24
		Me.Label75.Text = "縦位置"
		'
		'Label76
		'
		Me.Label76.AutoSize = True
		Me.Label76.BackColor = System.Drawing.SystemColors.Control
		Me.Label76.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label76.Location = New System.Drawing.Point(8, 20)
		Me.Label76.Name = "Label76"
		Me.Label76.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label76.Size = New System.Drawing.Size(41, 12)
		Me.Label76.TabIndex = 23
		Me.Label76.Text = "横位置"
		'
		'TabPage4
		'
		Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage4.Controls.Add(Me.ObjPoleInterval)
		Me.TabPage4.Controls.Add(Me.Label79)
		Me.TabPage4.Controls.Add(Me.Label40)
		Me.TabPage4.Controls.Add(Me.ObjPoleWidth)
		Me.TabPage4.Controls.Add(Me.Label39)
		Me.TabPage4.Controls.Add(Me.PanelPoleLineColor)
		Me.TabPage4.Controls.Add(Me.FramePole)
		Me.TabPage4.Controls.Add(Me.ObjPoleLineWeight)
		Me.TabPage4.Controls.Add(Me.Label80)
		Me.TabPage4.Controls.Add(Me.Label81)
		Me.TabPage4.Controls.Add(Me.ObjPoleLineColor)
		Me.TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(449, 253)
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Text = "支柱"
		'
		'ObjPoleInterval
		'
		Me.ObjPoleInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjPoleInterval.FormattingEnabled = True
		Me.ObjPoleInterval.Location = New System.Drawing.Point(102, 201)
		Me.ObjPoleInterval.Name = "ObjPoleInterval"
		Me.ObjPoleInterval.Size = New System.Drawing.Size(67, 20)
		Me.ObjPoleInterval.TabIndex = 140
		'
		'Label79
		'
		Me.Label79.AutoSize = True
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(175, 209)
		Me.Label79.Name = "Label79"
		Me.Label79.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label79.Size = New System.Drawing.Size(22, 12)
		Me.Label79.TabIndex = 138
		Me.Label79.Text = "(m)"
		'
		'Label40
		'
		Me.Label40.AutoSize = True
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(39, 182)
		Me.Label40.Name = "Label40"
		Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label40.Size = New System.Drawing.Size(95, 12)
		Me.Label40.TabIndex = 136
		Me.Label40.Text = "前景と背景の間隔"
		'
		'ObjPoleWidth
		'
		Me.ObjPoleWidth.BackColor = System.Drawing.SystemColors.Window
		Me.ObjPoleWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjPoleWidth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.ObjPoleWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjPoleWidth.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.ObjPoleWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjPoleWidth.Location = New System.Drawing.Point(102, 62)
		Me.ObjPoleWidth.Name = "ObjPoleWidth"
		Me.ObjPoleWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjPoleWidth.Size = New System.Drawing.Size(153, 20)
		Me.ObjPoleWidth.TabIndex = 135
		'
		'Label39
		'
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(39, 65)
		Me.Label39.Name = "Label39"
		Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label39.Size = New System.Drawing.Size(57, 17)
		Me.Label39.TabIndex = 134
		Me.Label39.Text = "支柱の幅"
		'
		'PanelPoleLineColor
		'
		Me.PanelPoleLineColor.BackColor = System.Drawing.Color.White
		Me.PanelPoleLineColor.Location = New System.Drawing.Point(102, 115)
		Me.PanelPoleLineColor.Name = "PanelPoleLineColor"
		Me.PanelPoleLineColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelPoleLineColor.TabIndex = 133
		'
		'FramePole
		'
		Me.FramePole.Controls.Add(Me.PanelPoleForeColor)
		Me.FramePole.Controls.Add(Me.PanelPoleBackColor)
		Me.FramePole.Controls.Add(Me.Label77)
		Me.FramePole.Controls.Add(Me.Label78)
		Me.FramePole.Controls.Add(Me.ObjPoleForeColor)
		Me.FramePole.Controls.Add(Me.ObjPoleBackColor)
		Me.FramePole.Location = New System.Drawing.Point(285, 62)
		Me.FramePole.Name = "FramePole"
		Me.FramePole.Size = New System.Drawing.Size(139, 122)
		Me.FramePole.TabIndex = 132
		Me.FramePole.TabStop = False
		Me.FramePole.Text = "支柱の帯色"
		'
		'PanelPoleForeColor
		'
		Me.PanelPoleForeColor.BackColor = System.Drawing.Color.White
		Me.PanelPoleForeColor.Location = New System.Drawing.Point(12, 33)
		Me.PanelPoleForeColor.Name = "PanelPoleForeColor"
		Me.PanelPoleForeColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelPoleForeColor.TabIndex = 110
		'
		'PanelPoleBackColor
		'
		Me.PanelPoleBackColor.BackColor = System.Drawing.Color.White
		Me.PanelPoleBackColor.Location = New System.Drawing.Point(12, 82)
		Me.PanelPoleBackColor.Name = "PanelPoleBackColor"
		Me.PanelPoleBackColor.Size = New System.Drawing.Size(78, 17)
		Me.PanelPoleBackColor.TabIndex = 108
		'
		'Label77
		'
		Me.Label77.AutoSize = True
		Me.Label77.BackColor = System.Drawing.SystemColors.Control
		Me.Label77.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label77.Location = New System.Drawing.Point(12, 67)
		Me.Label77.Name = "Label77"
		Me.Label77.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label77.Size = New System.Drawing.Size(67, 12)
		Me.Label77.TabIndex = 107
		Me.Label77.Text = "帯色(第2色)"
		'
		'Label78
		'
		Me.Label78.AutoSize = True
		Me.Label78.BackColor = System.Drawing.SystemColors.Control
		Me.Label78.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label78.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label78.Location = New System.Drawing.Point(10, 18)
		Me.Label78.Name = "Label78"
		Me.Label78.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label78.Size = New System.Drawing.Size(67, 12)
		Me.Label78.TabIndex = 104
		Me.Label78.Text = "帯色(第1色)"
		'
		'ObjPoleForeColor
		'
		Me.ObjPoleForeColor.FormattingEnabled = True
		Me.ObjPoleForeColor.Location = New System.Drawing.Point(12, 33)
		Me.ObjPoleForeColor.Name = "ObjPoleForeColor"
		Me.ObjPoleForeColor.Size = New System.Drawing.Size(113, 20)
		Me.ObjPoleForeColor.TabIndex = 140
		'
		'ObjPoleBackColor
		'
		Me.ObjPoleBackColor.FormattingEnabled = True
		Me.ObjPoleBackColor.Location = New System.Drawing.Point(12, 82)
		Me.ObjPoleBackColor.Name = "ObjPoleBackColor"
		Me.ObjPoleBackColor.Size = New System.Drawing.Size(113, 20)
		Me.ObjPoleBackColor.TabIndex = 141
		'
		'ObjPoleLineWeight
		'
		Me.ObjPoleLineWeight.BackColor = System.Drawing.SystemColors.Window
		Me.ObjPoleLineWeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.ObjPoleLineWeight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.ObjPoleLineWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ObjPoleLineWeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.ObjPoleLineWeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjPoleLineWeight.Location = New System.Drawing.Point(102, 144)
		Me.ObjPoleLineWeight.Name = "ObjPoleLineWeight"
		Me.ObjPoleLineWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjPoleLineWeight.Size = New System.Drawing.Size(153, 20)
		Me.ObjPoleLineWeight.TabIndex = 131
		'
		'Label80
		'
		Me.Label80.AutoSize = True
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(39, 115)
		Me.Label80.Name = "Label80"
		Me.Label80.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label80.Size = New System.Drawing.Size(51, 12)
		Me.Label80.TabIndex = 129
		Me.Label80.Text = "枠線の色"
		'
		'Label81
		'
		Me.Label81.AutoSize = True
		Me.Label81.BackColor = System.Drawing.SystemColors.Control
		Me.Label81.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label81.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label81.Location = New System.Drawing.Point(39, 149)
		Me.Label81.Name = "Label81"
		Me.Label81.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label81.Size = New System.Drawing.Size(59, 12)
		Me.Label81.TabIndex = 130
		Me.Label81.Text = "枠線の太さ"
		'
		'ObjPoleLineColor
		'
		Me.ObjPoleLineColor.FormattingEnabled = True
		Me.ObjPoleLineColor.Location = New System.Drawing.Point(102, 112)
		Me.ObjPoleLineColor.Name = "ObjPoleLineColor"
		Me.ObjPoleLineColor.Size = New System.Drawing.Size(113, 20)
		Me.ObjPoleLineColor.TabIndex = 139
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.Color.White
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(404, 302)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(65, 25)
		Me.btnOK.TabIndex = 6
		Me.btnOK.Text = "   OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.White
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(332, 302)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(65, 25)
		Me.btnCancel.TabIndex = 5
		Me.btnCancel.Text = "    Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(48, 54)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(81, 17)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "左上隅の座標："
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(64, 74)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(37, 17)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "X座標："
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(64, 98)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(37, 17)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Y座標："
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(208, 54)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(41, 17)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "サイズ："
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(231, 74)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(27, 17)
		Me.Label5.TabIndex = 10
		Me.Label5.Text = "幅："
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(231, 98)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(27, 17)
		Me.Label6.TabIndex = 12
		Me.Label6.Text = "高さ："
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(168, 77)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(21, 13)
		Me.Label13.TabIndex = 36
		Me.Label13.Text = "cm"
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(168, 101)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(21, 13)
		Me.Label14.TabIndex = 37
		Me.Label14.Text = "cm"
		'
		'Label15
		'
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(328, 77)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(21, 13)
		Me.Label15.TabIndex = 38
		Me.Label15.Text = "cm"
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(328, 101)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(21, 13)
		Me.Label16.TabIndex = 39
		Me.Label16.Text = "cm"
		'
		'Line4
		'
		Me.Line4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line4.Location = New System.Drawing.Point(100, 40)
		Me.Line4.Name = "Line4"
		Me.Line4.Size = New System.Drawing.Size(332, 1)
		Me.Line4.TabIndex = 40
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(32, 35)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(65, 17)
		Me.Label20.TabIndex = 55
		Me.Label20.Text = "位置・サイズ"
		'
		'Line5
		'
		Me.Line5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line5.Location = New System.Drawing.Point(64, 133)
		Me.Line5.Name = "Line5"
		Me.Line5.Size = New System.Drawing.Size(368, 1)
		Me.Line5.TabIndex = 56
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(32, 128)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(33, 17)
		Me.Label21.TabIndex = 56
		Me.Label21.Text = "倍率"
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.SystemColors.Control
		Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(216, 146)
		Me.Label22.Name = "Label22"
		Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label22.Size = New System.Drawing.Size(27, 17)
		Me.Label22.TabIndex = 59
		Me.Label22.Text = "高さ："
		'
		'Label23
		'
		Me.Label23.BackColor = System.Drawing.SystemColors.Control
		Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label23.Location = New System.Drawing.Point(64, 146)
		Me.Label23.Name = "Label23"
		Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label23.Size = New System.Drawing.Size(27, 17)
		Me.Label23.TabIndex = 60
		Me.Label23.Text = "幅："
		'
		'Line6
		'
		Me.Line6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line6.Location = New System.Drawing.Point(107, 205)
		Me.Line6.Name = "Line6"
		Me.Line6.Size = New System.Drawing.Size(326, 1)
		Me.Line6.TabIndex = 61
		'
		'Label24
		'
		Me.Label24.BackColor = System.Drawing.SystemColors.Control
		Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(32, 200)
		Me.Label24.Name = "Label24"
		Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label24.Size = New System.Drawing.Size(73, 17)
		Me.Label24.TabIndex = 61
		Me.Label24.Text = "原型のサイズ"
		'
		'Label25
		'
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label25.Location = New System.Drawing.Point(216, 218)
		Me.Label25.Name = "Label25"
		Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label25.Size = New System.Drawing.Size(27, 17)
		Me.Label25.TabIndex = 62
		Me.Label25.Text = "高さ："
		'
		'Label26
		'
		Me.Label26.BackColor = System.Drawing.SystemColors.Control
		Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label26.Location = New System.Drawing.Point(64, 218)
		Me.Label26.Name = "Label26"
		Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label26.Size = New System.Drawing.Size(27, 17)
		Me.Label26.TabIndex = 63
		Me.Label26.Text = "幅："
		'
		'Label27
		'
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(168, 149)
		Me.Label27.Name = "Label27"
		Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label27.Size = New System.Drawing.Size(21, 13)
		Me.Label27.TabIndex = 67
		Me.Label27.Text = "%"
		'
		'Label28
		'
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(328, 149)
		Me.Label28.Name = "Label28"
		Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label28.Size = New System.Drawing.Size(21, 13)
		Me.Label28.TabIndex = 68
		Me.Label28.Text = "%"
		'
		'Label29
		'
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label29.Location = New System.Drawing.Point(168, 220)
		Me.Label29.Name = "Label29"
		Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label29.Size = New System.Drawing.Size(21, 13)
		Me.Label29.TabIndex = 69
		Me.Label29.Text = "cm"
		'
		'Label30
		'
		Me.Label30.BackColor = System.Drawing.SystemColors.Control
		Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label30.Location = New System.Drawing.Point(328, 220)
		Me.Label30.Name = "Label30"
		Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label30.Size = New System.Drawing.Size(21, 13)
		Me.Label30.TabIndex = 70
		Me.Label30.Text = "cm"
		'
		'chkLockAspectRatio
		'
		Me.chkLockAspectRatio.BackColor = System.Drawing.SystemColors.Control
		Me.chkLockAspectRatio.Checked = True
		Me.chkLockAspectRatio.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkLockAspectRatio.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLockAspectRatio.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkLockAspectRatio.Location = New System.Drawing.Point(64, 170)
		Me.chkLockAspectRatio.Name = "chkLockAspectRatio"
		Me.chkLockAspectRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkLockAspectRatio.Size = New System.Drawing.Size(145, 17)
		Me.chkLockAspectRatio.TabIndex = 66
		Me.chkLockAspectRatio.Text = "縦横比を固定する"
		Me.chkLockAspectRatio.UseVisualStyleBackColor = False
		'
		'Line1
		'
		Me.Line1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line1.Location = New System.Drawing.Point(88, 40)
		Me.Line1.Name = "Line1"
		Me.Line1.Size = New System.Drawing.Size(344, 1)
		Me.Line1.TabIndex = 0
		'
		'Label45
		'
		Me.Label45.BackColor = System.Drawing.SystemColors.Control
		Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label45.Location = New System.Drawing.Point(32, 35)
		Me.Label45.Name = "Label45"
		Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label45.Size = New System.Drawing.Size(57, 17)
		Me.Label45.TabIndex = 15
		Me.Label45.Text = "塗りつぶし"
		'
		'Label46
		'
		Me.Label46.BackColor = System.Drawing.SystemColors.Control
		Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label46.Location = New System.Drawing.Point(32, 83)
		Me.Label46.Name = "Label46"
		Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label46.Size = New System.Drawing.Size(17, 17)
		Me.Label46.TabIndex = 16
		Me.Label46.Text = "線"
		'
		'Line2
		'
		Me.Line2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line2.Location = New System.Drawing.Point(48, 88)
		Me.Line2.Name = "Line2"
		Me.Line2.Size = New System.Drawing.Size(384, 1)
		Me.Line2.TabIndex = 17
		'
		'Label47
		'
		Me.Label47.BackColor = System.Drawing.SystemColors.Control
		Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label47.Location = New System.Drawing.Point(64, 107)
		Me.Label47.Name = "Label47"
		Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label47.Size = New System.Drawing.Size(17, 17)
		Me.Label47.TabIndex = 17
		Me.Label47.Text = "色"
		'
		'Label48
		'
		Me.Label48.BackColor = System.Drawing.SystemColors.Control
		Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label48.Location = New System.Drawing.Point(64, 171)
		Me.Label48.Name = "Label48"
		Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label48.Size = New System.Drawing.Size(57, 17)
		Me.Label48.TabIndex = 18
		Me.Label48.Text = "実線/点線"
		'
		'Label49
		'
		Me.Label49.BackColor = System.Drawing.SystemColors.Control
		Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label49.Location = New System.Drawing.Point(64, 139)
		Me.Label49.Name = "Label49"
		Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label49.Size = New System.Drawing.Size(57, 17)
		Me.Label49.TabIndex = 19
		Me.Label49.Text = "線の太さ"
		'
		'Label50
		'
		Me.Label50.BackColor = System.Drawing.SystemColors.Control
		Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label50.Location = New System.Drawing.Point(64, 59)
		Me.Label50.Name = "Label50"
		Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label50.Size = New System.Drawing.Size(17, 17)
		Me.Label50.TabIndex = 33
		Me.Label50.Text = "色"
		'
		'Line3
		'
		Me.Line3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line3.Location = New System.Drawing.Point(64, 205)
		Me.Line3.Name = "Line3"
		Me.Line3.Size = New System.Drawing.Size(368, 1)
		Me.Line3.TabIndex = 34
		'
		'Label51
		'
		Me.Label51.BackColor = System.Drawing.SystemColors.Control
		Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label51.Location = New System.Drawing.Point(32, 200)
		Me.Label51.Name = "Label51"
		Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label51.Size = New System.Drawing.Size(27, 17)
		Me.Label51.TabIndex = 40
		Me.Label51.Text = "矢印"
		'
		'Label52
		'
		Me.Label52.BackColor = System.Drawing.SystemColors.Control
		Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label52.Location = New System.Drawing.Point(72, 246)
		Me.Label52.Name = "Label52"
		Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label52.Size = New System.Drawing.Size(53, 13)
		Me.Label52.TabIndex = 44
		Me.Label52.Text = "サイズ"
		'
		'Label53
		'
		Me.Label53.BackColor = System.Drawing.SystemColors.Control
		Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label53.Location = New System.Drawing.Point(72, 220)
		Me.Label53.Name = "Label53"
		Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label53.Size = New System.Drawing.Size(45, 13)
		Me.Label53.TabIndex = 45
		Me.Label53.Text = "スタイル"
		'
		'Label54
		'
		Me.Label54.AutoSize = True
		Me.Label54.BackColor = System.Drawing.SystemColors.Control
		Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label54.Location = New System.Drawing.Point(32, 220)
		Me.Label54.Name = "Label54"
		Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label54.Size = New System.Drawing.Size(41, 12)
		Me.Label54.TabIndex = 71
		Me.Label54.Text = "【始点】"
		'
		'Label55
		'
		Me.Label55.BackColor = System.Drawing.SystemColors.Control
		Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label55.Location = New System.Drawing.Point(280, 220)
		Me.Label55.Name = "Label55"
		Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label55.Size = New System.Drawing.Size(45, 13)
		Me.Label55.TabIndex = 74
		Me.Label55.Text = "スタイル"
		'
		'Label56
		'
		Me.Label56.BackColor = System.Drawing.SystemColors.Control
		Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label56.Location = New System.Drawing.Point(280, 246)
		Me.Label56.Name = "Label56"
		Me.Label56.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label56.Size = New System.Drawing.Size(53, 13)
		Me.Label56.TabIndex = 75
		Me.Label56.Text = "サイズ"
		'
		'Label57
		'
		Me.Label57.AutoSize = True
		Me.Label57.BackColor = System.Drawing.SystemColors.Control
		Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label57.Location = New System.Drawing.Point(240, 220)
		Me.Label57.Name = "Label57"
		Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label57.Size = New System.Drawing.Size(41, 12)
		Me.Label57.TabIndex = 76
		Me.Label57.Text = "【終点】"
		Me.Label57.UseMnemonic = False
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
		'ImageListPenStyle
		'
		Me.ImageListPenStyle.ImageStream = CType(resources.GetObject("ImageListPenStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageListPenStyle.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageListPenStyle.Images.SetKeyName(0, "実線.bmp")
		Me.ImageListPenStyle.Images.SetKeyName(1, "角丸点線.bmp")
		Me.ImageListPenStyle.Images.SetKeyName(2, "点線.bmp")
		Me.ImageListPenStyle.Images.SetKeyName(3, "破線.bmp")
		Me.ImageListPenStyle.Images.SetKeyName(4, "一点鎖線.bmp")
		'
		'ImageListArrowHeaderStyle
		'
		Me.ImageListArrowHeaderStyle.ImageStream = CType(resources.GetObject("ImageListArrowHeaderStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageListArrowHeaderStyle.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(0, "開矢印.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(1, "塗潰し矢印.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(2, "黒丸.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(3, "なし.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(4, "開矢印disabled.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(5, "塗潰し矢印disabled.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(6, "黒丸disabled.ico")
		Me.ImageListArrowHeaderStyle.Images.SetKeyName(7, "なしdisabled.ico")
		'
		'ImageListPoleWidth
		'
		Me.ImageListPoleWidth.ImageStream = CType(resources.GetObject("ImageListPoleWidth.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageListPoleWidth.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageListPoleWidth.Images.SetKeyName(0, "支柱幅0.5mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(1, "支柱幅1mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(2, "支柱幅1.5mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(3, "支柱幅2mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(4, "支柱幅2.5mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(5, "支柱幅3mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(6, "支柱幅5mm3.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(7, "支柱幅0.5mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(8, "支柱幅1mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(9, "支柱幅1.5mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(10, "支柱幅2mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(11, "支柱幅2.5mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(12, "支柱幅3mmEnableFalse.ico")
		Me.ImageListPoleWidth.Images.SetKeyName(13, "支柱幅5mmEnableFalse.ico")
		'
		'frmObjectFormat
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(488, 339)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.SSTab1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmObjectFormat"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "オブジェクトの書式設定"
		Me.SSTab1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage2.PerformLayout()
		CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelBrush.ResumeLayout(False)
		Me.TabPage3.ResumeLayout(False)
		Me.FrameOrientation.ResumeLayout(False)
		CType(Me.PicDownward, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PicUpward, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PicVert, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PicHorz, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame21.ResumeLayout(False)
		Me.Frame17.ResumeLayout(False)
		Me.Frame17.PerformLayout()
		Me.Frame18.ResumeLayout(False)
		Me.Frame18.PerformLayout()
		Me.TabPage4.ResumeLayout(False)
		Me.TabPage4.PerformLayout()
		Me.FramePole.ResumeLayout(False)
		Me.FramePole.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
End Namespace
