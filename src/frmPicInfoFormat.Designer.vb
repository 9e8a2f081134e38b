Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPicInfoFormat
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPicInfoFormat))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.FrameFileName = New System.Windows.Forms.GroupBox
        Me.OptExtention0 = New System.Windows.Forms.RadioButton
        Me.OptExtention1 = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.CheckPrefix = New System.Windows.Forms.CheckBox
        Me.TextPrefix = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.FramePictureDate = New System.Windows.Forms.GroupBox
        Me.OptPictureDate5 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate4 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate3 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate2 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate0 = New System.Windows.Forms.RadioButton
        Me.OptPictureDate1 = New System.Windows.Forms.RadioButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtStartNum = New System.Windows.Forms.TextBox
        Me.OptSeriesNum = New System.Windows.Forms.RadioButton
        Me.OptStartNum = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.ComboPicNumUserFormat = New System.Windows.Forms.ComboBox
        Me.OptPicNumFormat1 = New System.Windows.Forms.RadioButton
        Me.OptPicNumFormat0 = New System.Windows.Forms.RadioButton
        Me.OptPicNumFormat2 = New System.Windows.Forms.RadioButton
        Me.OptPicNumFormat3 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.FrameFileName.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.FramePictureDate.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ItemSize = New System.Drawing.Size(80, 20)
        Me.TabControl1.Location = New System.Drawing.Point(24, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(556, 311)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.FrameFileName)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(548, 283)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ファイル名"
        '
        'FrameFileName
        '
        Me.FrameFileName.BackColor = System.Drawing.SystemColors.Control
        Me.FrameFileName.Controls.Add(Me.OptExtention0)
        Me.FrameFileName.Controls.Add(Me.OptExtention1)
        Me.FrameFileName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FrameFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameFileName.Location = New System.Drawing.Point(24, 20)
        Me.FrameFileName.Name = "FrameFileName"
        Me.FrameFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameFileName.Size = New System.Drawing.Size(217, 137)
        Me.FrameFileName.TabIndex = 2
        Me.FrameFileName.TabStop = False
        Me.FrameFileName.Text = "ファイル名の表示設定"
        '
        'OptExtention0
        '
        Me.OptExtention0.AutoSize = True
        Me.OptExtention0.BackColor = System.Drawing.SystemColors.Control
        Me.OptExtention0.Checked = True
        Me.OptExtention0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExtention0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptExtention0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExtention0.Location = New System.Drawing.Point(16, 24)
        Me.OptExtention0.Name = "OptExtention0"
        Me.OptExtention0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExtention0.Size = New System.Drawing.Size(79, 16)
        Me.OptExtention0.TabIndex = 3
        Me.OptExtention0.TabStop = True
        Me.OptExtention0.Text = "拡張子なし"
        Me.OptExtention0.UseVisualStyleBackColor = False
        '
        'OptExtention1
        '
        Me.OptExtention1.AutoSize = True
        Me.OptExtention1.BackColor = System.Drawing.SystemColors.Control
        Me.OptExtention1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExtention1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptExtention1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExtention1.Location = New System.Drawing.Point(16, 48)
        Me.OptExtention1.Name = "OptExtention1"
        Me.OptExtention1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExtention1.Size = New System.Drawing.Size(79, 16)
        Me.OptExtention1.TabIndex = 2
        Me.OptExtention1.TabStop = True
        Me.OptExtention1.Text = "拡張子あり"
        Me.OptExtention1.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.Frame1)
        Me.TabPage2.Controls.Add(Me.FramePictureDate)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(548, 283)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "撮影日"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CheckPrefix)
        Me.Frame1.Controls.Add(Me.TextPrefix)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(288, 20)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(185, 177)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "撮影日の頭に表示する文字"
        '
        'CheckPrefix
        '
        Me.CheckPrefix.AutoSize = True
        Me.CheckPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPrefix.Checked = True
        Me.CheckPrefix.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPrefix.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPrefix.Location = New System.Drawing.Point(16, 24)
        Me.CheckPrefix.Name = "CheckPrefix"
        Me.CheckPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPrefix.Size = New System.Drawing.Size(105, 16)
        Me.CheckPrefix.TabIndex = 6
        Me.CheckPrefix.Text = "頭に文字を表示"
        Me.CheckPrefix.UseVisualStyleBackColor = False
        '
        'TextPrefix
        '
        Me.TextPrefix.AcceptsReturn = True
        Me.TextPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.TextPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPrefix.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPrefix.Location = New System.Drawing.Point(16, 70)
        Me.TextPrefix.MaxLength = 0
        Me.TextPrefix.Name = "TextPrefix"
        Me.TextPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPrefix.Size = New System.Drawing.Size(97, 19)
        Me.TextPrefix.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "表示文字"
        '
        'FramePictureDate
        '
        Me.FramePictureDate.BackColor = System.Drawing.SystemColors.Control
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate5)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate4)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate3)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate2)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate0)
        Me.FramePictureDate.Controls.Add(Me.OptPictureDate1)
        Me.FramePictureDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FramePictureDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FramePictureDate.Location = New System.Drawing.Point(24, 20)
        Me.FramePictureDate.Name = "FramePictureDate"
        Me.FramePictureDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FramePictureDate.Size = New System.Drawing.Size(249, 177)
        Me.FramePictureDate.TabIndex = 10
        Me.FramePictureDate.TabStop = False
        Me.FramePictureDate.Text = "撮影日の表示設定"
        '
        'OptPictureDate5
        '
        Me.OptPictureDate5.AutoSize = True
        Me.OptPictureDate5.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate5.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate5.Location = New System.Drawing.Point(16, 144)
        Me.OptPictureDate5.Name = "OptPictureDate5"
        Me.OptPictureDate5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate5.Size = New System.Drawing.Size(117, 16)
        Me.OptPictureDate5.TabIndex = 14
        Me.OptPictureDate5.TabStop = True
        Me.OptPictureDate5.Text = "6月16日 15時30分"
        Me.OptPictureDate5.UseVisualStyleBackColor = False
        '
        'OptPictureDate4
        '
        Me.OptPictureDate4.AutoSize = True
        Me.OptPictureDate4.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate4.Location = New System.Drawing.Point(16, 120)
        Me.OptPictureDate4.Name = "OptPictureDate4"
        Me.OptPictureDate4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate4.Size = New System.Drawing.Size(111, 16)
        Me.OptPictureDate4.TabIndex = 13
        Me.OptPictureDate4.TabStop = True
        Me.OptPictureDate4.Text = "2008/6/16  15:30"
        Me.OptPictureDate4.UseVisualStyleBackColor = False
        '
        'OptPictureDate3
        '
        Me.OptPictureDate3.AutoSize = True
        Me.OptPictureDate3.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate3.Location = New System.Drawing.Point(16, 96)
        Me.OptPictureDate3.Name = "OptPictureDate3"
        Me.OptPictureDate3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate3.Size = New System.Drawing.Size(65, 16)
        Me.OptPictureDate3.TabIndex = 12
        Me.OptPictureDate3.TabStop = True
        Me.OptPictureDate3.Text = "6月16日"
        Me.OptPictureDate3.UseVisualStyleBackColor = False
        '
        'OptPictureDate2
        '
        Me.OptPictureDate2.AutoSize = True
        Me.OptPictureDate2.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate2.Location = New System.Drawing.Point(16, 72)
        Me.OptPictureDate2.Name = "OptPictureDate2"
        Me.OptPictureDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate2.Size = New System.Drawing.Size(77, 16)
        Me.OptPictureDate2.TabIndex = 11
        Me.OptPictureDate2.TabStop = True
        Me.OptPictureDate2.Text = "2008/6/16"
        Me.OptPictureDate2.UseVisualStyleBackColor = False
        '
        'OptPictureDate0
        '
        Me.OptPictureDate0.AutoSize = True
        Me.OptPictureDate0.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate0.Checked = True
        Me.OptPictureDate0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate0.Location = New System.Drawing.Point(16, 24)
        Me.OptPictureDate0.Name = "OptPictureDate0"
        Me.OptPictureDate0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate0.Size = New System.Drawing.Size(107, 16)
        Me.OptPictureDate0.TabIndex = 10
        Me.OptPictureDate0.TabStop = True
        Me.OptPictureDate0.Text = "令和1年6月16日"
        Me.OptPictureDate0.UseVisualStyleBackColor = False
        '
        'OptPictureDate1
        '
        Me.OptPictureDate1.AutoSize = True
        Me.OptPictureDate1.BackColor = System.Drawing.SystemColors.Control
        Me.OptPictureDate1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPictureDate1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPictureDate1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPictureDate1.Location = New System.Drawing.Point(16, 48)
        Me.OptPictureDate1.Name = "OptPictureDate1"
        Me.OptPictureDate1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPictureDate1.Size = New System.Drawing.Size(101, 16)
        Me.OptPictureDate1.TabIndex = 9
        Me.OptPictureDate1.TabStop = True
        Me.OptPictureDate1.Text = "2008年6月16日"
        Me.OptPictureDate1.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.PictureBox1)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.Frame2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(548, 283)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "写真番号"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(326, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(194, 36)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "※写真番号の前後には、文字の挿入が" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "可能です(挿入しても自動連番機能は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "維持されます)。"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(315, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 144)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 34
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(345, 181)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(155, 12)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "図- 写真番号の書式について"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtStartNum)
        Me.GroupBox1.Controls.Add(Me.OptSeriesNum)
        Me.GroupBox1.Controls.Add(Me.OptStartNum)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(24, 188)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 75)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "開始番号"
        '
        'txtStartNum
        '
        Me.txtStartNum.AcceptsReturn = True
        Me.txtStartNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartNum.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtStartNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartNum.Location = New System.Drawing.Point(136, 24)
        Me.txtStartNum.MaxLength = 0
        Me.txtStartNum.Name = "txtStartNum"
        Me.txtStartNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartNum.Size = New System.Drawing.Size(41, 19)
        Me.txtStartNum.TabIndex = 26
        Me.txtStartNum.Text = "1"
        Me.txtStartNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OptSeriesNum
        '
        Me.OptSeriesNum.AutoSize = True
        Me.OptSeriesNum.BackColor = System.Drawing.SystemColors.Control
        Me.OptSeriesNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSeriesNum.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSeriesNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSeriesNum.Location = New System.Drawing.Point(16, 48)
        Me.OptSeriesNum.Name = "OptSeriesNum"
        Me.OptSeriesNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSeriesNum.Size = New System.Drawing.Size(252, 16)
        Me.OptSeriesNum.TabIndex = 22
        Me.OptSeriesNum.TabStop = True
        Me.OptSeriesNum.Text = "左隣のグループからの連番にする(自動設定)"
        Me.OptSeriesNum.UseVisualStyleBackColor = False
        '
        'OptStartNum
        '
        Me.OptStartNum.AutoSize = True
        Me.OptStartNum.BackColor = System.Drawing.SystemColors.Control
        Me.OptStartNum.Checked = True
        Me.OptStartNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptStartNum.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptStartNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptStartNum.Location = New System.Drawing.Point(16, 24)
        Me.OptStartNum.Name = "OptStartNum"
        Me.OptStartNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptStartNum.Size = New System.Drawing.Size(123, 16)
        Me.OptStartNum.TabIndex = 21
        Me.OptStartNum.TabStop = True
        Me.OptStartNum.Text = "開始番号を指定・・・"
        Me.OptStartNum.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ComboPicNumUserFormat)
        Me.Frame2.Controls.Add(Me.OptPicNumFormat1)
        Me.Frame2.Controls.Add(Me.OptPicNumFormat0)
        Me.Frame2.Controls.Add(Me.OptPicNumFormat2)
        Me.Frame2.Controls.Add(Me.OptPicNumFormat3)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 20)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(276, 158)
        Me.Frame2.TabIndex = 26
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "書式設定"
        '
        'ComboPicNumUserFormat
        '
        Me.ComboPicNumUserFormat.FormattingEnabled = True
        Me.ComboPicNumUserFormat.Location = New System.Drawing.Point(59, 113)
        Me.ComboPicNumUserFormat.Name = "ComboPicNumUserFormat"
        Me.ComboPicNumUserFormat.Size = New System.Drawing.Size(154, 20)
        Me.ComboPicNumUserFormat.TabIndex = 24
        '
        'OptPicNumFormat1
        '
        Me.OptPicNumFormat1.AutoSize = True
        Me.OptPicNumFormat1.BackColor = System.Drawing.SystemColors.Control
        Me.OptPicNumFormat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPicNumFormat1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPicNumFormat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPicNumFormat1.Location = New System.Drawing.Point(16, 48)
        Me.OptPicNumFormat1.Name = "OptPicNumFormat1"
        Me.OptPicNumFormat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPicNumFormat1.Size = New System.Drawing.Size(47, 16)
        Me.OptPicNumFormat1.TabIndex = 21
        Me.OptPicNumFormat1.TabStop = True
        Me.OptPicNumFormat1.Text = "NO.#"
        Me.OptPicNumFormat1.UseVisualStyleBackColor = False
        '
        'OptPicNumFormat0
        '
        Me.OptPicNumFormat0.AutoSize = True
        Me.OptPicNumFormat0.BackColor = System.Drawing.SystemColors.Control
        Me.OptPicNumFormat0.Checked = True
        Me.OptPicNumFormat0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPicNumFormat0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPicNumFormat0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPicNumFormat0.Location = New System.Drawing.Point(16, 24)
        Me.OptPicNumFormat0.Name = "OptPicNumFormat0"
        Me.OptPicNumFormat0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPicNumFormat0.Size = New System.Drawing.Size(85, 16)
        Me.OptPicNumFormat0.TabIndex = 20
        Me.OptPicNumFormat0.TabStop = True
        Me.OptPicNumFormat0.Text = "写真番号(#)"
        Me.OptPicNumFormat0.UseVisualStyleBackColor = False
        '
        'OptPicNumFormat2
        '
        Me.OptPicNumFormat2.AutoSize = True
        Me.OptPicNumFormat2.BackColor = System.Drawing.SystemColors.Control
        Me.OptPicNumFormat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPicNumFormat2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPicNumFormat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPicNumFormat2.Location = New System.Drawing.Point(16, 72)
        Me.OptPicNumFormat2.Name = "OptPicNumFormat2"
        Me.OptPicNumFormat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPicNumFormat2.Size = New System.Drawing.Size(37, 16)
        Me.OptPicNumFormat2.TabIndex = 19
        Me.OptPicNumFormat2.TabStop = True
        Me.OptPicNumFormat2.Text = "(#)"
        Me.OptPicNumFormat2.UseVisualStyleBackColor = False
        '
        'OptPicNumFormat3
        '
        Me.OptPicNumFormat3.AutoSize = True
        Me.OptPicNumFormat3.BackColor = System.Drawing.SystemColors.Control
        Me.OptPicNumFormat3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPicNumFormat3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptPicNumFormat3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPicNumFormat3.Location = New System.Drawing.Point(16, 96)
        Me.OptPicNumFormat3.Name = "OptPicNumFormat3"
        Me.OptPicNumFormat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPicNumFormat3.Size = New System.Drawing.Size(113, 16)
        Me.OptPicNumFormat3.TabIndex = 18
        Me.OptPicNumFormat3.TabStop = True
        Me.OptPicNumFormat3.Text = "ユーザー設定・・・"
        Me.OptPicNumFormat3.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(17, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(153, 17)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "※'#'が番号に置き換わります  "
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(510, 333)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 26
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
        Me.btnCancel.Location = New System.Drawing.Point(434, 333)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 129
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmPicInfoFormat
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 371)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicInfoFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "書式設定"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.FrameFileName.ResumeLayout(False)
        Me.FrameFileName.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.FramePictureDate.ResumeLayout(False)
        Me.FramePictureDate.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents FrameFileName As System.Windows.Forms.GroupBox
    Public WithEvents OptExtention0 As System.Windows.Forms.RadioButton
    Public WithEvents OptExtention1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents CheckPrefix As System.Windows.Forms.CheckBox
    Public WithEvents TextPrefix As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents FramePictureDate As System.Windows.Forms.GroupBox
    Public WithEvents OptPictureDate5 As System.Windows.Forms.RadioButton
    Public WithEvents OptPictureDate4 As System.Windows.Forms.RadioButton
    Public WithEvents OptPictureDate3 As System.Windows.Forms.RadioButton
    Public WithEvents OptPictureDate2 As System.Windows.Forms.RadioButton
    Public WithEvents OptPictureDate0 As System.Windows.Forms.RadioButton
    Public WithEvents OptPictureDate1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OptPicNumFormat1 As System.Windows.Forms.RadioButton
    Public WithEvents OptPicNumFormat0 As System.Windows.Forms.RadioButton
    Public WithEvents OptPicNumFormat2 As System.Windows.Forms.RadioButton
    Public WithEvents OptPicNumFormat3 As System.Windows.Forms.RadioButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtStartNum As System.Windows.Forms.TextBox
    Public WithEvents OptSeriesNum As System.Windows.Forms.RadioButton
    Public WithEvents OptStartNum As System.Windows.Forms.RadioButton
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboPicNumUserFormat As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
