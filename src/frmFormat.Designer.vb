Namespace FreePhotomasterPro.NET
Partial Class frmFormat
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormat))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.元に戻す = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label26 = New System.Windows.Forms.Label
        Me.btnOptimizeF = New System.Windows.Forms.Button
        Me.ComboFHeight = New System.Windows.Forms.ComboBox
        Me.Label72 = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.PicFooterLogo = New System.Windows.Forms.PictureBox
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.ComboFooterLogoHeight = New System.Windows.Forms.ComboBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.ComboFooterLogoAlignV = New System.Windows.Forms.ComboBox
        Me.Label76 = New System.Windows.Forms.Label
        Me.ComboFooterLogoAlignH = New System.Windows.Forms.ComboBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.OptFooterLogoNotShow = New System.Windows.Forms.RadioButton
        Me.OptFooterLogoShow = New System.Windows.Forms.RadioButton
        Me.btnFooterLogoReg = New System.Windows.Forms.Button
        Me.lblFooterLogoRegged = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.FLabel = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Frame12 = New System.Windows.Forms.GroupBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Picture4 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkFooterAutoSize = New System.Windows.Forms.CheckBox
        Me.Frame20 = New System.Windows.Forms.GroupBox
        Me.FULine = New System.Windows.Forms.ComboBox
        Me.Frame15 = New System.Windows.Forms.GroupBox
        Me.PanelFFontColor = New System.Windows.Forms.Panel
        Me.FFontName = New System.Windows.Forms.ComboBox
        Me.FFontBold = New System.Windows.Forms.ComboBox
        Me.FFontSize = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.FFontColor = New ComboBoxEx
        Me.Frame14 = New System.Windows.Forms.GroupBox
        Me.FAlignV = New System.Windows.Forms.ComboBox
        Me.FAlignH = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Frame13 = New System.Windows.Forms.GroupBox
        Me.PanelFStyleColor = New System.Windows.Forms.Panel
        Me.FStyle2 = New System.Windows.Forms.ComboBox
        Me.FStyle1 = New System.Windows.Forms.ComboBox
        Me.FStyleColor = New ComboBoxEx
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnOptimizeH = New System.Windows.Forms.Button
        Me.ComboHHeight = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.PicHeaderLogo = New System.Windows.Forms.PictureBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.ComboHeaderLogoHeight = New System.Windows.Forms.ComboBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.ComboHeaderLogoAlignV = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboHeaderLogoAlignH = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.OptHeaderLogoNotShow = New System.Windows.Forms.RadioButton
        Me.OptHeaderLogoShow = New System.Windows.Forms.RadioButton
        Me.btnHeaderLogoReg = New System.Windows.Forms.Button
        Me.lblHeaderLogoRegged = New System.Windows.Forms.Label
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.HLabel = New System.Windows.Forms.Label
        Me.Hmm = New System.Windows.Forms.Label
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Picture3 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkHeaderAutoSize = New System.Windows.Forms.CheckBox
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.PanelHStyleColor = New System.Windows.Forms.Panel
        Me.HStyle1 = New System.Windows.Forms.ComboBox
        Me.HStyle2 = New System.Windows.Forms.ComboBox
        Me.HStyleColor = New ComboBoxEx
        Me.Frame8 = New System.Windows.Forms.GroupBox
        Me.HAlignH = New System.Windows.Forms.ComboBox
        Me.HAlignV = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Frame9 = New System.Windows.Forms.GroupBox
        Me.PanelHFontColor = New System.Windows.Forms.Panel
        Me.HFontSize = New System.Windows.Forms.ComboBox
        Me.HFontColor = New ComboBoxEx
        Me.HFontBold = New System.Windows.Forms.ComboBox
        Me.HFontName = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Frame10 = New System.Windows.Forms.GroupBox
        Me.HULine = New System.Windows.Forms.ComboBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Picture2 = New System.Windows.Forms.Panel
        Me.Frame11 = New System.Windows.Forms.GroupBox
        Me.PanelMStyleColor = New System.Windows.Forms.Panel
        Me.MStyle2 = New System.Windows.Forms.ComboBox
        Me.MStyleColor = New ComboBoxEx
        Me.MStyle1 = New System.Windows.Forms.ComboBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.KStyle2 = New System.Windows.Forms.ComboBox
        Me.PanelCStyleColor = New System.Windows.Forms.Panel
        Me.CStyle2 = New System.Windows.Forms.ComboBox
        Me.CStyleColor = New ComboBoxEx
        Me.OptGyokan1 = New System.Windows.Forms.RadioButton
        Me.OptGyokan0 = New System.Windows.Forms.RadioButton
        Me.chkKeisen = New System.Windows.Forms.CheckBox
        Me.CStyle1 = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.CAlignH = New System.Windows.Forms.ComboBox
        Me.CAlignV = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.PanelCFontColor = New System.Windows.Forms.Panel
        Me.CFontSize = New System.Windows.Forms.ComboBox
        Me.CFontColor = New ComboBoxEx
        Me.CFontBold = New System.Windows.Forms.ComboBox
        Me.CFontName = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.CULine = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Frame16 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.Frame21 = New System.Windows.Forms.GroupBox
        Me.TULine = New System.Windows.Forms.ComboBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.chkTitleAutoSize = New System.Windows.Forms.CheckBox
        Me.Frame17 = New System.Windows.Forms.GroupBox
        Me.PanelTFontColor = New System.Windows.Forms.Panel
        Me.TFontSize = New System.Windows.Forms.ComboBox
        Me.TFontColor = New ComboBoxEx
        Me.TFontName = New System.Windows.Forms.ComboBox
        Me.TFontBold = New System.Windows.Forms.ComboBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Frame18 = New System.Windows.Forms.GroupBox
        Me.TAlignV = New System.Windows.Forms.ComboBox
        Me.TAlignH = New System.Windows.Forms.ComboBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Frame19 = New System.Windows.Forms.GroupBox
        Me.PanelTStyleColor = New System.Windows.Forms.Panel
        Me.TStyle2 = New System.Windows.Forms.ComboBox
        Me.TStyleColor = New ComboBoxEx
        Me.TStyle1 = New System.Windows.Forms.ComboBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame37 = New System.Windows.Forms.GroupBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.Picture5 = New System.Windows.Forms.Panel
        Me.PanelColor = New System.Windows.Forms.Panel
        Me.Frame40 = New System.Windows.Forms.GroupBox
        Me.PFontSize = New System.Windows.Forms.ComboBox
        Me.PFontName = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Frame36 = New System.Windows.Forms.GroupBox
        Me.PanelPStyleColor = New System.Windows.Forms.Panel
        Me.PStyle2 = New System.Windows.Forms.ComboBox
        Me.PStyleColor = New ComboBoxEx
        Me.PStyle1 = New System.Windows.Forms.ComboBox
        Me.chkYohaku = New System.Windows.Forms.CheckBox
        Me.SSTab3 = New System.Windows.Forms.TabControl
        Me.TabPage5.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.PicFooterLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame12.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame20.SuspendLayout()
        Me.Frame15.SuspendLayout()
        Me.Frame14.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PicHeaderLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture2.SuspendLayout()
        Me.Frame11.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Frame16.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame21.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Frame17.SuspendLayout()
        Me.Frame18.SuspendLayout()
        Me.Frame19.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame37.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture5.SuspendLayout()
        Me.Frame40.SuspendLayout()
        Me.Frame36.SuspendLayout()
        Me.SSTab3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(693, 320)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(693, 356)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        '元に戻す
        '
        Me.元に戻す.BackColor = System.Drawing.Color.White
        Me.元に戻す.Cursor = System.Windows.Forms.Cursors.Default
        Me.元に戻す.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.元に戻す.ForeColor = System.Drawing.SystemColors.ControlText
        Me.元に戻す.Location = New System.Drawing.Point(693, 284)
        Me.元に戻す.Name = "元に戻す"
        Me.元に戻す.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.元に戻す.Size = New System.Drawing.Size(70, 30)
        Me.元に戻す.TabIndex = 8
        Me.元に戻す.Text = "元に戻す"
        Me.元に戻す.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 393)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(766, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.btnOptimizeF)
        Me.TabPage5.Controls.Add(Me.ComboFHeight)
        Me.TabPage5.Controls.Add(Me.Label72)
        Me.TabPage5.Controls.Add(Me.GroupBox13)
        Me.TabPage5.Controls.Add(Me.FLabel)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.Frame12)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(667, 344)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "■フッタ欄"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(217, 19)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(23, 12)
        Me.Label26.TabIndex = 149
        Me.Label26.Text = "・・・"
        '
        'btnOptimizeF
        '
        Me.btnOptimizeF.BackColor = System.Drawing.Color.White
        Me.btnOptimizeF.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOptimizeF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOptimizeF.Location = New System.Drawing.Point(241, 13)
        Me.btnOptimizeF.Name = "btnOptimizeF"
        Me.btnOptimizeF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOptimizeF.Size = New System.Drawing.Size(127, 25)
        Me.btnOptimizeF.TabIndex = 148
        Me.btnOptimizeF.Text = "フッタ高を自動調整する"
        Me.btnOptimizeF.UseVisualStyleBackColor = False
        '
        'ComboFHeight
        '
        Me.ComboFHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFHeight.Location = New System.Drawing.Point(132, 16)
        Me.ComboFHeight.Name = "ComboFHeight"
        Me.ComboFHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboFHeight.TabIndex = 136
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.SystemColors.Control
        Me.Label72.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label72.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label72.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label72.Location = New System.Drawing.Point(570, 261)
        Me.Label72.Name = "Label72"
        Me.Label72.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label72.Size = New System.Drawing.Size(89, 73)
        Me.Label72.TabIndex = 107
        Me.Label72.Text = "※ロゴの高さが欄高を超えた場合は、欄高をロゴ高に合わせて拡大します。"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.PicFooterLogo)
        Me.GroupBox13.Controls.Add(Me.Label73)
        Me.GroupBox13.Controls.Add(Me.Label74)
        Me.GroupBox13.Controls.Add(Me.ComboFooterLogoHeight)
        Me.GroupBox13.Controls.Add(Me.Label75)
        Me.GroupBox13.Controls.Add(Me.GroupBox14)
        Me.GroupBox13.Controls.Add(Me.GroupBox15)
        Me.GroupBox13.Controls.Add(Me.btnFooterLogoReg)
        Me.GroupBox13.Controls.Add(Me.lblFooterLogoRegged)
        Me.GroupBox13.Controls.Add(Me.PictureBox6)
        Me.GroupBox13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox13.Location = New System.Drawing.Point(33, 198)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(531, 130)
        Me.GroupBox13.TabIndex = 106
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "     ロゴマーク"
        '
        'PicFooterLogo
        '
        Me.PicFooterLogo.BackColor = System.Drawing.Color.White
        Me.PicFooterLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicFooterLogo.Location = New System.Drawing.Point(322, 64)
        Me.PicFooterLogo.Name = "PicFooterLogo"
        Me.PicFooterLogo.Size = New System.Drawing.Size(170, 60)
        Me.PicFooterLogo.TabIndex = 90
        Me.PicFooterLogo.TabStop = False
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.SystemColors.Control
        Me.Label73.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label73.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label73.Location = New System.Drawing.Point(322, 49)
        Me.Label73.Name = "Label73"
        Me.Label73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label73.Size = New System.Drawing.Size(58, 12)
        Me.Label73.TabIndex = 89
        Me.Label73.Text = "プレビュー"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label74.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(492, 38)
        Me.Label74.Name = "Label74"
        Me.Label74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label74.Size = New System.Drawing.Size(31, 12)
        Me.Label74.TabIndex = 88
        Me.Label74.Text = "(mm)"
        '
        'ComboFooterLogoHeight
        '
        Me.ComboFooterLogoHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoHeight.Location = New System.Drawing.Point(428, 33)
        Me.ComboFooterLogoHeight.Name = "ComboFooterLogoHeight"
        Me.ComboFooterLogoHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboFooterLogoHeight.TabIndex = 87
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.SystemColors.Control
        Me.Label75.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label75.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label75.Location = New System.Drawing.Point(428, 18)
        Me.Label75.Name = "Label75"
        Me.Label75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label75.Size = New System.Drawing.Size(59, 12)
        Me.Label75.TabIndex = 86
        Me.Label75.Text = "ロゴの高さ"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ComboFooterLogoAlignV)
        Me.GroupBox14.Controls.Add(Me.Label76)
        Me.GroupBox14.Controls.Add(Me.ComboFooterLogoAlignH)
        Me.GroupBox14.Controls.Add(Me.Label77)
        Me.GroupBox14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox14.Location = New System.Drawing.Point(144, 57)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(163, 67)
        Me.GroupBox14.TabIndex = 85
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "表示位置(フッタ欄)"
        '
        'ComboFooterLogoAlignV
        '
        Me.ComboFooterLogoAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoAlignV.Location = New System.Drawing.Point(60, 40)
        Me.ComboFooterLogoAlignV.Name = "ComboFooterLogoAlignV"
        Me.ComboFooterLogoAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoAlignV.Size = New System.Drawing.Size(73, 20)
        Me.ComboFooterLogoAlignV.TabIndex = 67
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.SystemColors.Control
        Me.Label76.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label76.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label76.Location = New System.Drawing.Point(11, 44)
        Me.Label76.Name = "Label76"
        Me.Label76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label76.Size = New System.Drawing.Size(41, 12)
        Me.Label76.TabIndex = 66
        Me.Label76.Text = "縦位置"
        '
        'ComboFooterLogoAlignH
        '
        Me.ComboFooterLogoAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoAlignH.Location = New System.Drawing.Point(60, 16)
        Me.ComboFooterLogoAlignH.Name = "ComboFooterLogoAlignH"
        Me.ComboFooterLogoAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoAlignH.Size = New System.Drawing.Size(73, 20)
        Me.ComboFooterLogoAlignH.TabIndex = 65
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.SystemColors.Control
        Me.Label77.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label77.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label77.Location = New System.Drawing.Point(11, 20)
        Me.Label77.Name = "Label77"
        Me.Label77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label77.Size = New System.Drawing.Size(41, 12)
        Me.Label77.TabIndex = 3
        Me.Label77.Text = "横位置"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.OptFooterLogoNotShow)
        Me.GroupBox15.Controls.Add(Me.OptFooterLogoShow)
        Me.GroupBox15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox15.Location = New System.Drawing.Point(18, 57)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(114, 67)
        Me.GroupBox15.TabIndex = 84
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "表示設定"
        '
        'OptFooterLogoNotShow
        '
        Me.OptFooterLogoNotShow.AutoSize = True
        Me.OptFooterLogoNotShow.Checked = True
        Me.OptFooterLogoNotShow.Location = New System.Drawing.Point(11, 44)
        Me.OptFooterLogoNotShow.Name = "OptFooterLogoNotShow"
        Me.OptFooterLogoNotShow.Size = New System.Drawing.Size(76, 16)
        Me.OptFooterLogoNotShow.TabIndex = 87
        Me.OptFooterLogoNotShow.TabStop = True
        Me.OptFooterLogoNotShow.Text = "表示しない"
        Me.OptFooterLogoNotShow.UseVisualStyleBackColor = True
        '
        'OptFooterLogoShow
        '
        Me.OptFooterLogoShow.AutoSize = True
        Me.OptFooterLogoShow.Location = New System.Drawing.Point(11, 20)
        Me.OptFooterLogoShow.Name = "OptFooterLogoShow"
        Me.OptFooterLogoShow.Size = New System.Drawing.Size(66, 16)
        Me.OptFooterLogoShow.TabIndex = 86
        Me.OptFooterLogoShow.Text = "表示する"
        Me.OptFooterLogoShow.UseVisualStyleBackColor = True
        '
        'btnFooterLogoReg
        '
        Me.btnFooterLogoReg.BackColor = System.Drawing.Color.White
        Me.btnFooterLogoReg.Location = New System.Drawing.Point(144, 17)
        Me.btnFooterLogoReg.Name = "btnFooterLogoReg"
        Me.btnFooterLogoReg.Size = New System.Drawing.Size(120, 28)
        Me.btnFooterLogoReg.TabIndex = 82
        Me.btnFooterLogoReg.Text = "ロゴの登録/変更"
        Me.btnFooterLogoReg.UseVisualStyleBackColor = False
        '
        'lblFooterLogoRegged
        '
        Me.lblFooterLogoRegged.AutoSize = True
        Me.lblFooterLogoRegged.BackColor = System.Drawing.SystemColors.Control
        Me.lblFooterLogoRegged.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFooterLogoRegged.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFooterLogoRegged.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFooterLogoRegged.Location = New System.Drawing.Point(18, 25)
        Me.lblFooterLogoRegged.Name = "lblFooterLogoRegged"
        Me.lblFooterLogoRegged.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFooterLogoRegged.Size = New System.Drawing.Size(99, 12)
        Me.lblFooterLogoRegged.TabIndex = 81
        Me.lblFooterLogoRegged.Text = "登録状況： 登録済"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 80
        Me.PictureBox6.TabStop = False
        '
        'FLabel
        '
        Me.FLabel.AutoSize = True
        Me.FLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.FLabel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FLabel.Location = New System.Drawing.Point(41, 19)
        Me.FLabel.Name = "FLabel"
        Me.FLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FLabel.Size = New System.Drawing.Size(88, 12)
        Me.FLabel.TabIndex = 102
        Me.FLabel.Text = "フッタの高さ  H="
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(193, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(23, 12)
        Me.Label21.TabIndex = 103
        Me.Label21.Text = "mm"
        '
        'Frame12
        '
        Me.Frame12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame12.Controls.Add(Me.PictureBox4)
        Me.Frame12.Controls.Add(Me.Picture4)
        Me.Frame12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame12.Location = New System.Drawing.Point(33, 43)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame12.Size = New System.Drawing.Size(626, 145)
        Me.Frame12.TabIndex = 101
        Me.Frame12.TabStop = False
        Me.Frame12.Text = "     フッタ欄の書式設定"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 83
        Me.PictureBox4.TabStop = False
        '
        'Picture4
        '
        Me.Picture4.BackColor = System.Drawing.SystemColors.Control
        Me.Picture4.Controls.Add(Me.GroupBox2)
        Me.Picture4.Controls.Add(Me.Frame20)
        Me.Picture4.Controls.Add(Me.Frame15)
        Me.Picture4.Controls.Add(Me.Frame14)
        Me.Picture4.Controls.Add(Me.Frame13)
        Me.Picture4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture4.Location = New System.Drawing.Point(14, 20)
        Me.Picture4.Name = "Picture4"
        Me.Picture4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture4.Size = New System.Drawing.Size(606, 121)
        Me.Picture4.TabIndex = 77
        Me.Picture4.TabStop = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkFooterAutoSize)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox2.TabIndex = 98
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "文字の制御"
        '
        'chkFooterAutoSize
        '
        Me.chkFooterAutoSize.Checked = True
        Me.chkFooterAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFooterAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkFooterAutoSize.Name = "chkFooterAutoSize"
        Me.chkFooterAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkFooterAutoSize.TabIndex = 0
        Me.chkFooterAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkFooterAutoSize.UseVisualStyleBackColor = True
        '
        'Frame20
        '
        Me.Frame20.BackColor = System.Drawing.SystemColors.Control
        Me.Frame20.Controls.Add(Me.FULine)
        Me.Frame20.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame20.Location = New System.Drawing.Point(211, 72)
        Me.Frame20.Name = "Frame20"
        Me.Frame20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame20.Size = New System.Drawing.Size(147, 41)
        Me.Frame20.TabIndex = 96
        Me.Frame20.TabStop = False
        Me.Frame20.Text = "下線"
        '
        'FULine
        '
        Me.FULine.BackColor = System.Drawing.SystemColors.Window
        Me.FULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.FULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FULine.Location = New System.Drawing.Point(60, 14)
        Me.FULine.Name = "FULine"
        Me.FULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FULine.Size = New System.Drawing.Size(73, 20)
        Me.FULine.TabIndex = 97
        '
        'Frame15
        '
        Me.Frame15.BackColor = System.Drawing.SystemColors.Control
        Me.Frame15.Controls.Add(Me.PanelFFontColor)
        Me.Frame15.Controls.Add(Me.FFontName)
        Me.Frame15.Controls.Add(Me.FFontBold)
        Me.Frame15.Controls.Add(Me.FFontSize)
        Me.Frame15.Controls.Add(Me.Label19)
        Me.Frame15.Controls.Add(Me.Label18)
        Me.Frame15.Controls.Add(Me.Label17)
        Me.Frame15.Controls.Add(Me.Label16)
        Me.Frame15.Controls.Add(Me.FFontColor)
        Me.Frame15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame15.Location = New System.Drawing.Point(0, 0)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame15.Size = New System.Drawing.Size(199, 113)
        Me.Frame15.TabIndex = 87
        Me.Frame15.TabStop = False
        Me.Frame15.Text = "フォント"
        '
        'PanelFFontColor
        '
        Me.PanelFFontColor.BackColor = System.Drawing.Color.White
        Me.PanelFFontColor.Location = New System.Drawing.Point(67, 89)
        Me.PanelFFontColor.Name = "PanelFFontColor"
        Me.PanelFFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelFFontColor.TabIndex = 137
        '
        'FFontName
        '
        Me.FFontName.BackColor = System.Drawing.SystemColors.Window
        Me.FFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontName.Location = New System.Drawing.Point(67, 16)
        Me.FFontName.Name = "FFontName"
        Me.FFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontName.Size = New System.Drawing.Size(120, 20)
        Me.FFontName.TabIndex = 90
        '
        'FFontBold
        '
        Me.FFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.FFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontBold.Location = New System.Drawing.Point(67, 40)
        Me.FFontBold.Name = "FFontBold"
        Me.FFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontBold.Size = New System.Drawing.Size(73, 20)
        Me.FFontBold.TabIndex = 89
        '
        'FFontSize
        '
        Me.FFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.FFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontSize.Location = New System.Drawing.Point(67, 64)
        Me.FFontSize.Name = "FFontSize"
        Me.FFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontSize.Size = New System.Drawing.Size(73, 20)
        Me.FFontSize.TabIndex = 88
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(6, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(55, 12)
        Me.Label19.TabIndex = 95
        Me.Label19.Text = "フォント名"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(6, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(47, 12)
        Me.Label18.TabIndex = 94
        Me.Label18.Text = "スタイル"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(6, 68)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(63, 12)
        Me.Label17.TabIndex = 93
        Me.Label17.Text = "文字サイズ"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(6, 91)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(41, 12)
        Me.Label16.TabIndex = 92
        Me.Label16.Text = "文字色"
        '
        'FFontColor
        '
        Me.FFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontColor.FormattingEnabled = True
        Me.FFontColor.Location = New System.Drawing.Point(67, 88)
        Me.FFontColor.Name = "FFontColor"
        Me.FFontColor.Size = New System.Drawing.Size(73, 20)
        Me.FFontColor.TabIndex = 133
        '
        'Frame14
        '
        Me.Frame14.BackColor = System.Drawing.SystemColors.Control
        Me.Frame14.Controls.Add(Me.FAlignV)
        Me.Frame14.Controls.Add(Me.FAlignH)
        Me.Frame14.Controls.Add(Me.Label15)
        Me.Frame14.Controls.Add(Me.Label13)
        Me.Frame14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame14.Location = New System.Drawing.Point(211, 0)
        Me.Frame14.Name = "Frame14"
        Me.Frame14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame14.Size = New System.Drawing.Size(147, 70)
        Me.Frame14.TabIndex = 82
        Me.Frame14.TabStop = False
        Me.Frame14.Text = "文字の配置"
        '
        'FAlignV
        '
        Me.FAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.FAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.FAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FAlignV.Location = New System.Drawing.Point(60, 40)
        Me.FAlignV.Name = "FAlignV"
        Me.FAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FAlignV.Size = New System.Drawing.Size(73, 20)
        Me.FAlignV.TabIndex = 84
        '
        'FAlignH
        '
        Me.FAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.FAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.FAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FAlignH.Location = New System.Drawing.Point(60, 16)
        Me.FAlignH.Name = "FAlignH"
        Me.FAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FAlignH.Size = New System.Drawing.Size(73, 20)
        Me.FAlignH.TabIndex = 83
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(8, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(53, 14)
        Me.Label15.TabIndex = 86
        Me.Label15.Text = "縦位置"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(8, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(54, 14)
        Me.Label13.TabIndex = 85
        Me.Label13.Text = "横位置"
        '
        'Frame13
        '
        Me.Frame13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame13.Controls.Add(Me.PanelFStyleColor)
        Me.Frame13.Controls.Add(Me.FStyle2)
        Me.Frame13.Controls.Add(Me.FStyle1)
        Me.Frame13.Controls.Add(Me.FStyleColor)
        Me.Frame13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame13.Location = New System.Drawing.Point(370, 0)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame13.Size = New System.Drawing.Size(109, 113)
        Me.Frame13.TabIndex = 78
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "欄のスタイル"
        '
        'PanelFStyleColor
        '
        Me.PanelFStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelFStyleColor.Location = New System.Drawing.Point(17, 68)
        Me.PanelFStyleColor.Name = "PanelFStyleColor"
        Me.PanelFStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelFStyleColor.TabIndex = 137
        '
        'FStyle2
        '
        Me.FStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.FStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.FStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FStyle2.Location = New System.Drawing.Point(17, 40)
        Me.FStyle2.Name = "FStyle2"
        Me.FStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FStyle2.Size = New System.Drawing.Size(73, 20)
        Me.FStyle2.TabIndex = 80
        '
        'FStyle1
        '
        Me.FStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.FStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FStyle1.Location = New System.Drawing.Point(17, 16)
        Me.FStyle1.Name = "FStyle1"
        Me.FStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FStyle1.Size = New System.Drawing.Size(73, 20)
        Me.FStyle1.TabIndex = 79
        '
        'FStyleColor
        '
        Me.FStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyleColor.FormattingEnabled = True
        Me.FStyleColor.Location = New System.Drawing.Point(17, 65)
        Me.FStyleColor.Name = "FStyleColor"
        Me.FStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.FStyleColor.TabIndex = 133
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.btnOptimizeH)
        Me.TabPage4.Controls.Add(Me.ComboHHeight)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.HLabel)
        Me.TabPage4.Controls.Add(Me.Hmm)
        Me.TabPage4.Controls.Add(Me.Frame6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(667, 344)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "■ヘッダ欄"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(217, 19)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(23, 12)
        Me.Label25.TabIndex = 149
        Me.Label25.Text = "・・・"
        '
        'btnOptimizeH
        '
        Me.btnOptimizeH.BackColor = System.Drawing.Color.White
        Me.btnOptimizeH.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOptimizeH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOptimizeH.Location = New System.Drawing.Point(241, 13)
        Me.btnOptimizeH.Name = "btnOptimizeH"
        Me.btnOptimizeH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOptimizeH.Size = New System.Drawing.Size(127, 25)
        Me.btnOptimizeH.TabIndex = 148
        Me.btnOptimizeH.Text = "ヘッダ高を自動調整する"
        Me.btnOptimizeH.UseVisualStyleBackColor = False
        '
        'ComboHHeight
        '
        Me.ComboHHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHHeight.Location = New System.Drawing.Point(132, 16)
        Me.ComboHHeight.Name = "ComboHHeight"
        Me.ComboHHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboHHeight.TabIndex = 136
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(570, 261)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(89, 73)
        Me.Label24.TabIndex = 106
        Me.Label24.Text = "※ロゴの高さが欄高を超えた場合は、欄高をロゴ高に合わせて拡大します。"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PicHeaderLogo)
        Me.GroupBox9.Controls.Add(Me.Label69)
        Me.GroupBox9.Controls.Add(Me.Label67)
        Me.GroupBox9.Controls.Add(Me.ComboHeaderLogoHeight)
        Me.GroupBox9.Controls.Add(Me.Label59)
        Me.GroupBox9.Controls.Add(Me.GroupBox12)
        Me.GroupBox9.Controls.Add(Me.GroupBox11)
        Me.GroupBox9.Controls.Add(Me.btnHeaderLogoReg)
        Me.GroupBox9.Controls.Add(Me.lblHeaderLogoRegged)
        Me.GroupBox9.Controls.Add(Me.PictureBox9)
        Me.GroupBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox9.Location = New System.Drawing.Point(33, 198)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(531, 130)
        Me.GroupBox9.TabIndex = 90
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "     ロゴマーク"
        '
        'PicHeaderLogo
        '
        Me.PicHeaderLogo.BackColor = System.Drawing.Color.White
        Me.PicHeaderLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicHeaderLogo.Location = New System.Drawing.Point(322, 64)
        Me.PicHeaderLogo.Name = "PicHeaderLogo"
        Me.PicHeaderLogo.Size = New System.Drawing.Size(170, 60)
        Me.PicHeaderLogo.TabIndex = 90
        Me.PicHeaderLogo.TabStop = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.SystemColors.Control
        Me.Label69.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label69.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Location = New System.Drawing.Point(322, 49)
        Me.Label69.Name = "Label69"
        Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label69.Size = New System.Drawing.Size(58, 12)
        Me.Label69.TabIndex = 89
        Me.Label69.Text = "プレビュー"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.SystemColors.Control
        Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label67.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Location = New System.Drawing.Point(492, 38)
        Me.Label67.Name = "Label67"
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label67.Size = New System.Drawing.Size(31, 12)
        Me.Label67.TabIndex = 88
        Me.Label67.Text = "(mm)"
        '
        'ComboHeaderLogoHeight
        '
        Me.ComboHeaderLogoHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoHeight.Location = New System.Drawing.Point(428, 33)
        Me.ComboHeaderLogoHeight.Name = "ComboHeaderLogoHeight"
        Me.ComboHeaderLogoHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboHeaderLogoHeight.TabIndex = 87
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.SystemColors.Control
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(428, 18)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(59, 12)
        Me.Label59.TabIndex = 86
        Me.Label59.Text = "ロゴの高さ"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.ComboHeaderLogoAlignV)
        Me.GroupBox12.Controls.Add(Me.Label22)
        Me.GroupBox12.Controls.Add(Me.ComboHeaderLogoAlignH)
        Me.GroupBox12.Controls.Add(Me.Label23)
        Me.GroupBox12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox12.Location = New System.Drawing.Point(144, 57)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(163, 67)
        Me.GroupBox12.TabIndex = 85
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "表示位置(ヘッダ欄)"
        '
        'ComboHeaderLogoAlignV
        '
        Me.ComboHeaderLogoAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHeaderLogoAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoAlignV.Location = New System.Drawing.Point(60, 40)
        Me.ComboHeaderLogoAlignV.Name = "ComboHeaderLogoAlignV"
        Me.ComboHeaderLogoAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoAlignV.Size = New System.Drawing.Size(73, 20)
        Me.ComboHeaderLogoAlignV.TabIndex = 67
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(11, 44)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(41, 12)
        Me.Label22.TabIndex = 66
        Me.Label22.Text = "縦位置"
        '
        'ComboHeaderLogoAlignH
        '
        Me.ComboHeaderLogoAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHeaderLogoAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoAlignH.Location = New System.Drawing.Point(60, 16)
        Me.ComboHeaderLogoAlignH.Name = "ComboHeaderLogoAlignH"
        Me.ComboHeaderLogoAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoAlignH.Size = New System.Drawing.Size(73, 20)
        Me.ComboHeaderLogoAlignH.TabIndex = 65
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(11, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(41, 12)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "横位置"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.OptHeaderLogoNotShow)
        Me.GroupBox11.Controls.Add(Me.OptHeaderLogoShow)
        Me.GroupBox11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox11.Location = New System.Drawing.Point(18, 57)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(114, 67)
        Me.GroupBox11.TabIndex = 84
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "表示設定"
        '
        'OptHeaderLogoNotShow
        '
        Me.OptHeaderLogoNotShow.AutoSize = True
        Me.OptHeaderLogoNotShow.Checked = True
        Me.OptHeaderLogoNotShow.Location = New System.Drawing.Point(11, 44)
        Me.OptHeaderLogoNotShow.Name = "OptHeaderLogoNotShow"
        Me.OptHeaderLogoNotShow.Size = New System.Drawing.Size(76, 16)
        Me.OptHeaderLogoNotShow.TabIndex = 87
        Me.OptHeaderLogoNotShow.TabStop = True
        Me.OptHeaderLogoNotShow.Text = "表示しない"
        Me.OptHeaderLogoNotShow.UseVisualStyleBackColor = True
        '
        'OptHeaderLogoShow
        '
        Me.OptHeaderLogoShow.AutoSize = True
        Me.OptHeaderLogoShow.Location = New System.Drawing.Point(11, 20)
        Me.OptHeaderLogoShow.Name = "OptHeaderLogoShow"
        Me.OptHeaderLogoShow.Size = New System.Drawing.Size(66, 16)
        Me.OptHeaderLogoShow.TabIndex = 86
        Me.OptHeaderLogoShow.Text = "表示する"
        Me.OptHeaderLogoShow.UseVisualStyleBackColor = True
        '
        'btnHeaderLogoReg
        '
        Me.btnHeaderLogoReg.BackColor = System.Drawing.Color.White
        Me.btnHeaderLogoReg.Location = New System.Drawing.Point(144, 17)
        Me.btnHeaderLogoReg.Name = "btnHeaderLogoReg"
        Me.btnHeaderLogoReg.Size = New System.Drawing.Size(120, 28)
        Me.btnHeaderLogoReg.TabIndex = 82
        Me.btnHeaderLogoReg.Text = "ロゴの登録/変更"
        Me.btnHeaderLogoReg.UseVisualStyleBackColor = False
        '
        'lblHeaderLogoRegged
        '
        Me.lblHeaderLogoRegged.AutoSize = True
        Me.lblHeaderLogoRegged.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeaderLogoRegged.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeaderLogoRegged.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeaderLogoRegged.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeaderLogoRegged.Location = New System.Drawing.Point(18, 25)
        Me.lblHeaderLogoRegged.Name = "lblHeaderLogoRegged"
        Me.lblHeaderLogoRegged.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHeaderLogoRegged.Size = New System.Drawing.Size(99, 12)
        Me.lblHeaderLogoRegged.TabIndex = 81
        Me.lblHeaderLogoRegged.Text = "登録状況： 登録済"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabIndex = 80
        Me.PictureBox9.TabStop = False
        '
        'HLabel
        '
        Me.HLabel.AutoSize = True
        Me.HLabel.BackColor = System.Drawing.SystemColors.Control
        Me.HLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.HLabel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HLabel.Location = New System.Drawing.Point(41, 19)
        Me.HLabel.Name = "HLabel"
        Me.HLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HLabel.Size = New System.Drawing.Size(91, 12)
        Me.HLabel.TabIndex = 76
        Me.HLabel.Text = "ヘッダの高さ  H="
        '
        'Hmm
        '
        Me.Hmm.AutoSize = True
        Me.Hmm.BackColor = System.Drawing.SystemColors.Control
        Me.Hmm.Cursor = System.Windows.Forms.Cursors.Default
        Me.Hmm.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Hmm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Hmm.Location = New System.Drawing.Point(193, 24)
        Me.Hmm.Name = "Hmm"
        Me.Hmm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Hmm.Size = New System.Drawing.Size(23, 12)
        Me.Hmm.TabIndex = 77
        Me.Hmm.Text = "mm"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.PictureBox3)
        Me.Frame6.Controls.Add(Me.Picture3)
        Me.Frame6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(33, 43)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(626, 145)
        Me.Frame6.TabIndex = 74
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "     ヘッダ欄の書式設定"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 83
        Me.PictureBox3.TabStop = False
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.SystemColors.Control
        Me.Picture3.Controls.Add(Me.GroupBox1)
        Me.Picture3.Controls.Add(Me.Frame7)
        Me.Picture3.Controls.Add(Me.Frame8)
        Me.Picture3.Controls.Add(Me.Frame9)
        Me.Picture3.Controls.Add(Me.Frame10)
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture3.Location = New System.Drawing.Point(14, 20)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(606, 121)
        Me.Picture3.TabIndex = 50
        Me.Picture3.TabStop = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkHeaderAutoSize)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox1.TabIndex = 85
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文字の制御"
        '
        'chkHeaderAutoSize
        '
        Me.chkHeaderAutoSize.Checked = True
        Me.chkHeaderAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeaderAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkHeaderAutoSize.Name = "chkHeaderAutoSize"
        Me.chkHeaderAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkHeaderAutoSize.TabIndex = 0
        Me.chkHeaderAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkHeaderAutoSize.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.PanelHStyleColor)
        Me.Frame7.Controls.Add(Me.HStyle1)
        Me.Frame7.Controls.Add(Me.HStyle2)
        Me.Frame7.Controls.Add(Me.HStyleColor)
        Me.Frame7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(370, 0)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(109, 113)
        Me.Frame7.TabIndex = 67
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "欄のスタイル"
        '
        'PanelHStyleColor
        '
        Me.PanelHStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelHStyleColor.Location = New System.Drawing.Point(21, 86)
        Me.PanelHStyleColor.Name = "PanelHStyleColor"
        Me.PanelHStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelHStyleColor.TabIndex = 135
        '
        'HStyle1
        '
        Me.HStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.HStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HStyle1.Location = New System.Drawing.Point(17, 16)
        Me.HStyle1.Name = "HStyle1"
        Me.HStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HStyle1.Size = New System.Drawing.Size(73, 20)
        Me.HStyle1.TabIndex = 69
        '
        'HStyle2
        '
        Me.HStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.HStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.HStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HStyle2.Location = New System.Drawing.Point(17, 40)
        Me.HStyle2.Name = "HStyle2"
        Me.HStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HStyle2.Size = New System.Drawing.Size(73, 20)
        Me.HStyle2.TabIndex = 68
        '
        'HStyleColor
        '
        Me.HStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyleColor.FormattingEnabled = True
        Me.HStyleColor.Location = New System.Drawing.Point(17, 65)
        Me.HStyleColor.Name = "HStyleColor"
        Me.HStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.HStyleColor.TabIndex = 132
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.HAlignH)
        Me.Frame8.Controls.Add(Me.HAlignV)
        Me.Frame8.Controls.Add(Me.Label7)
        Me.Frame8.Controls.Add(Me.Label8)
        Me.Frame8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(211, 0)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(147, 70)
        Me.Frame8.TabIndex = 62
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "文字の配置"
        '
        'HAlignH
        '
        Me.HAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.HAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.HAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HAlignH.Location = New System.Drawing.Point(60, 16)
        Me.HAlignH.Name = "HAlignH"
        Me.HAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HAlignH.Size = New System.Drawing.Size(73, 20)
        Me.HAlignH.TabIndex = 64
        '
        'HAlignV
        '
        Me.HAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.HAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.HAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HAlignV.Location = New System.Drawing.Point(60, 40)
        Me.HAlignV.Name = "HAlignV"
        Me.HAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HAlignV.Size = New System.Drawing.Size(73, 20)
        Me.HAlignV.TabIndex = 63
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(54, 14)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "横位置"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(53, 14)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "縦位置"
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.PanelHFontColor)
        Me.Frame9.Controls.Add(Me.HFontSize)
        Me.Frame9.Controls.Add(Me.HFontColor)
        Me.Frame9.Controls.Add(Me.HFontBold)
        Me.Frame9.Controls.Add(Me.HFontName)
        Me.Frame9.Controls.Add(Me.Label9)
        Me.Frame9.Controls.Add(Me.Label10)
        Me.Frame9.Controls.Add(Me.Label11)
        Me.Frame9.Controls.Add(Me.Label12)
        Me.Frame9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(0, 0)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(199, 113)
        Me.Frame9.TabIndex = 53
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "フォント"
        '
        'PanelHFontColor
        '
        Me.PanelHFontColor.BackColor = System.Drawing.Color.White
        Me.PanelHFontColor.Location = New System.Drawing.Point(71, 89)
        Me.PanelHFontColor.Name = "PanelHFontColor"
        Me.PanelHFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelHFontColor.TabIndex = 134
        '
        'HFontSize
        '
        Me.HFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.HFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontSize.Location = New System.Drawing.Point(67, 64)
        Me.HFontSize.Name = "HFontSize"
        Me.HFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontSize.Size = New System.Drawing.Size(73, 20)
        Me.HFontSize.TabIndex = 133
        '
        'HFontColor
        '
        Me.HFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontColor.FormattingEnabled = True
        Me.HFontColor.Location = New System.Drawing.Point(67, 88)
        Me.HFontColor.Name = "HFontColor"
        Me.HFontColor.Size = New System.Drawing.Size(73, 20)
        Me.HFontColor.TabIndex = 132
        '
        'HFontBold
        '
        Me.HFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.HFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontBold.Location = New System.Drawing.Point(67, 40)
        Me.HFontBold.Name = "HFontBold"
        Me.HFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontBold.Size = New System.Drawing.Size(73, 20)
        Me.HFontBold.TabIndex = 55
        '
        'HFontName
        '
        Me.HFontName.BackColor = System.Drawing.SystemColors.Window
        Me.HFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontName.Location = New System.Drawing.Point(67, 16)
        Me.HFontName.Name = "HFontName"
        Me.HFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontName.Size = New System.Drawing.Size(120, 20)
        Me.HFontName.TabIndex = 54
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 61
        Me.Label9.Text = "文字色"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(63, 12)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "文字サイズ"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(6, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(47, 12)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "スタイル"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(6, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(55, 12)
        Me.Label12.TabIndex = 58
        Me.Label12.Text = "フォント名"
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Controls.Add(Me.HULine)
        Me.Frame10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(211, 72)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(147, 41)
        Me.Frame10.TabIndex = 51
        Me.Frame10.TabStop = False
        Me.Frame10.Text = "下線"
        '
        'HULine
        '
        Me.HULine.BackColor = System.Drawing.SystemColors.Window
        Me.HULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.HULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HULine.Location = New System.Drawing.Point(60, 14)
        Me.HULine.Name = "HULine"
        Me.HULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HULine.Size = New System.Drawing.Size(73, 20)
        Me.HULine.TabIndex = 52
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Frame1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(667, 344)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "■コメント欄"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.PictureBox2)
        Me.Frame1.Controls.Add(Me.Picture2)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(13, 43)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(650, 210)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "     コメント欄の書式設定"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 83
        Me.PictureBox2.TabStop = False
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Controls.Add(Me.Frame11)
        Me.Picture2.Controls.Add(Me.Frame2)
        Me.Picture2.Controls.Add(Me.Frame3)
        Me.Picture2.Controls.Add(Me.Frame4)
        Me.Picture2.Controls.Add(Me.Frame5)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Location = New System.Drawing.Point(14, 20)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(630, 185)
        Me.Picture2.TabIndex = 29
        Me.Picture2.TabStop = True
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.PanelMStyleColor)
        Me.Frame11.Controls.Add(Me.MStyle2)
        Me.Frame11.Controls.Add(Me.MStyleColor)
        Me.Frame11.Controls.Add(Me.MStyle1)
        Me.Frame11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(515, 0)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(109, 113)
        Me.Frame11.TabIndex = 127
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "豆図"
        '
        'PanelMStyleColor
        '
        Me.PanelMStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelMStyleColor.Location = New System.Drawing.Point(17, 66)
        Me.PanelMStyleColor.Name = "PanelMStyleColor"
        Me.PanelMStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelMStyleColor.TabIndex = 133
        '
        'MStyle2
        '
        Me.MStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.MStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.MStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MStyle2.Location = New System.Drawing.Point(17, 40)
        Me.MStyle2.Name = "MStyle2"
        Me.MStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MStyle2.Size = New System.Drawing.Size(73, 20)
        Me.MStyle2.TabIndex = 132
        '
        'MStyleColor
        '
        Me.MStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyleColor.FormattingEnabled = True
        Me.MStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.MStyleColor.Name = "MStyleColor"
        Me.MStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.MStyleColor.TabIndex = 131
        '
        'MStyle1
        '
        Me.MStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.MStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.MStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MStyle1.Location = New System.Drawing.Point(17, 16)
        Me.MStyle1.Name = "MStyle1"
        Me.MStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MStyle1.Size = New System.Drawing.Size(73, 20)
        Me.MStyle1.TabIndex = 129
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Label14)
        Me.Frame2.Controls.Add(Me.KStyle2)
        Me.Frame2.Controls.Add(Me.PanelCStyleColor)
        Me.Frame2.Controls.Add(Me.CStyle2)
        Me.Frame2.Controls.Add(Me.CStyleColor)
        Me.Frame2.Controls.Add(Me.OptGyokan1)
        Me.Frame2.Controls.Add(Me.OptGyokan0)
        Me.Frame2.Controls.Add(Me.chkKeisen)
        Me.Frame2.Controls.Add(Me.CStyle1)
        Me.Frame2.Controls.Add(Me.Label20)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(370, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(133, 180)
        Me.Frame2.TabIndex = 46
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "欄のスタイル"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(50, 113)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(71, 12)
        Me.Label14.TabIndex = 133
        Me.Label14.Text = "罫線スタイル"
        '
        'KStyle2
        '
        Me.KStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.KStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.KStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.KStyle2.Location = New System.Drawing.Point(47, 129)
        Me.KStyle2.Name = "KStyle2"
        Me.KStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.KStyle2.Size = New System.Drawing.Size(73, 20)
        Me.KStyle2.TabIndex = 132
        '
        'PanelCStyleColor
        '
        Me.PanelCStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelCStyleColor.Location = New System.Drawing.Point(21, 66)
        Me.PanelCStyleColor.Name = "PanelCStyleColor"
        Me.PanelCStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelCStyleColor.TabIndex = 129
        '
        'CStyle2
        '
        Me.CStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.CStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CStyle2.Location = New System.Drawing.Point(17, 40)
        Me.CStyle2.Name = "CStyle2"
        Me.CStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CStyle2.Size = New System.Drawing.Size(73, 20)
        Me.CStyle2.TabIndex = 128
        '
        'CStyleColor
        '
        Me.CStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyleColor.FormattingEnabled = True
        Me.CStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.CStyleColor.Name = "CStyleColor"
        Me.CStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.CStyleColor.TabIndex = 127
        '
        'OptGyokan1
        '
        Me.OptGyokan1.AutoSize = True
        Me.OptGyokan1.BackColor = System.Drawing.SystemColors.Control
        Me.OptGyokan1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptGyokan1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptGyokan1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGyokan1.Location = New System.Drawing.Point(86, 157)
        Me.OptGyokan1.Name = "OptGyokan1"
        Me.OptGyokan1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptGyokan1.Size = New System.Drawing.Size(41, 16)
        Me.OptGyokan1.TabIndex = 125
        Me.OptGyokan1.TabStop = True
        Me.OptGyokan1.Text = "2行"
        Me.OptGyokan1.UseVisualStyleBackColor = False
        '
        'OptGyokan0
        '
        Me.OptGyokan0.AutoSize = True
        Me.OptGyokan0.BackColor = System.Drawing.SystemColors.Control
        Me.OptGyokan0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptGyokan0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptGyokan0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGyokan0.Location = New System.Drawing.Point(47, 157)
        Me.OptGyokan0.Name = "OptGyokan0"
        Me.OptGyokan0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptGyokan0.Size = New System.Drawing.Size(41, 16)
        Me.OptGyokan0.TabIndex = 124
        Me.OptGyokan0.TabStop = True
        Me.OptGyokan0.Text = "1行"
        Me.OptGyokan0.UseVisualStyleBackColor = False
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.BackColor = System.Drawing.SystemColors.Control
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeisen.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkKeisen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeisen.Location = New System.Drawing.Point(17, 94)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeisen.Size = New System.Drawing.Size(112, 16)
        Me.chkKeisen.TabIndex = 100
        Me.chkKeisen.Text = "行間に罫線を引く"
        Me.chkKeisen.UseVisualStyleBackColor = False
        '
        'CStyle1
        '
        Me.CStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.CStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CStyle1.Location = New System.Drawing.Point(17, 16)
        Me.CStyle1.Name = "CStyle1"
        Me.CStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CStyle1.Size = New System.Drawing.Size(73, 20)
        Me.CStyle1.TabIndex = 48
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(7, 159)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(40, 13)
        Me.Label20.TabIndex = 126
        Me.Label20.Text = "行間 ："
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.CAlignH)
        Me.Frame3.Controls.Add(Me.CAlignV)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(211, 0)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(147, 70)
        Me.Frame3.TabIndex = 41
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "文字の配置"
        '
        'CAlignH
        '
        Me.CAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.CAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.CAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CAlignH.Location = New System.Drawing.Point(60, 16)
        Me.CAlignH.Name = "CAlignH"
        Me.CAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CAlignH.Size = New System.Drawing.Size(73, 20)
        Me.CAlignH.TabIndex = 43
        '
        'CAlignV
        '
        Me.CAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.CAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.CAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CAlignV.Location = New System.Drawing.Point(60, 40)
        Me.CAlignV.Name = "CAlignV"
        Me.CAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CAlignV.Size = New System.Drawing.Size(73, 20)
        Me.CAlignV.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(54, 14)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "横位置"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(53, 14)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "縦位置"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.PanelCFontColor)
        Me.Frame4.Controls.Add(Me.CFontSize)
        Me.Frame4.Controls.Add(Me.CFontColor)
        Me.Frame4.Controls.Add(Me.CFontBold)
        Me.Frame4.Controls.Add(Me.CFontName)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Controls.Add(Me.Label4)
        Me.Frame4.Controls.Add(Me.Label5)
        Me.Frame4.Controls.Add(Me.Label6)
        Me.Frame4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(0, 0)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(199, 113)
        Me.Frame4.TabIndex = 32
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "フォント"
        '
        'PanelCFontColor
        '
        Me.PanelCFontColor.BackColor = System.Drawing.Color.White
        Me.PanelCFontColor.Location = New System.Drawing.Point(71, 91)
        Me.PanelCFontColor.Name = "PanelCFontColor"
        Me.PanelCFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelCFontColor.TabIndex = 119
        '
        'CFontSize
        '
        Me.CFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.CFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontSize.Location = New System.Drawing.Point(67, 64)
        Me.CFontSize.Name = "CFontSize"
        Me.CFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontSize.Size = New System.Drawing.Size(73, 20)
        Me.CFontSize.TabIndex = 118
        '
        'CFontColor
        '
        Me.CFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontColor.FormattingEnabled = True
        Me.CFontColor.Location = New System.Drawing.Point(67, 88)
        Me.CFontColor.Name = "CFontColor"
        Me.CFontColor.Size = New System.Drawing.Size(73, 20)
        Me.CFontColor.TabIndex = 117
        '
        'CFontBold
        '
        Me.CFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.CFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontBold.Location = New System.Drawing.Point(67, 40)
        Me.CFontBold.Name = "CFontBold"
        Me.CFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontBold.Size = New System.Drawing.Size(73, 20)
        Me.CFontBold.TabIndex = 34
        '
        'CFontName
        '
        Me.CFontName.BackColor = System.Drawing.SystemColors.Window
        Me.CFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontName.Location = New System.Drawing.Point(67, 16)
        Me.CFontName.Name = "CFontName"
        Me.CFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontName.Size = New System.Drawing.Size(120, 20)
        Me.CFontName.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "文字色"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "文字サイズ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(47, 12)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "スタイル"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(55, 12)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "フォント名"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.CULine)
        Me.Frame5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(211, 72)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(147, 41)
        Me.Frame5.TabIndex = 30
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "下線"
        '
        'CULine
        '
        Me.CULine.BackColor = System.Drawing.SystemColors.Window
        Me.CULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.CULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CULine.Location = New System.Drawing.Point(60, 14)
        Me.CULine.Name = "CULine"
        Me.CULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CULine.Size = New System.Drawing.Size(73, 20)
        Me.CULine.TabIndex = 31
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Frame16)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(667, 344)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "■タイトル欄"
        '
        'Frame16
        '
        Me.Frame16.BackColor = System.Drawing.SystemColors.Control
        Me.Frame16.Controls.Add(Me.PictureBox1)
        Me.Frame16.Controls.Add(Me.Picture1)
        Me.Frame16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame16.Location = New System.Drawing.Point(33, 43)
        Me.Frame16.Name = "Frame16"
        Me.Frame16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame16.Size = New System.Drawing.Size(626, 145)
        Me.Frame16.TabIndex = 2
        Me.Frame16.TabStop = False
        Me.Frame16.Text = "     タイトル欄の書式設定"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 83
        Me.PictureBox1.TabStop = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Controls.Add(Me.Frame21)
        Me.Picture1.Controls.Add(Me.GroupBox10)
        Me.Picture1.Controls.Add(Me.Frame17)
        Me.Picture1.Controls.Add(Me.Frame18)
        Me.Picture1.Controls.Add(Me.Frame19)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Location = New System.Drawing.Point(14, 20)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(606, 121)
        Me.Picture1.TabIndex = 8
        Me.Picture1.TabStop = True
        '
        'Frame21
        '
        Me.Frame21.BackColor = System.Drawing.SystemColors.Control
        Me.Frame21.Controls.Add(Me.TULine)
        Me.Frame21.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame21.Location = New System.Drawing.Point(211, 72)
        Me.Frame21.Name = "Frame21"
        Me.Frame21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame21.Size = New System.Drawing.Size(147, 41)
        Me.Frame21.TabIndex = 27
        Me.Frame21.TabStop = False
        Me.Frame21.Text = "下線"
        '
        'TULine
        '
        Me.TULine.BackColor = System.Drawing.SystemColors.Window
        Me.TULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.TULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TULine.Location = New System.Drawing.Point(60, 14)
        Me.TULine.Name = "TULine"
        Me.TULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TULine.Size = New System.Drawing.Size(73, 20)
        Me.TULine.TabIndex = 28
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkTitleAutoSize)
        Me.GroupBox10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox10.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox10.TabIndex = 12
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "文字の制御"
        '
        'chkTitleAutoSize
        '
        Me.chkTitleAutoSize.Checked = True
        Me.chkTitleAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTitleAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkTitleAutoSize.Name = "chkTitleAutoSize"
        Me.chkTitleAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkTitleAutoSize.TabIndex = 0
        Me.chkTitleAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkTitleAutoSize.UseVisualStyleBackColor = True
        '
        'Frame17
        '
        Me.Frame17.BackColor = System.Drawing.SystemColors.Control
        Me.Frame17.Controls.Add(Me.PanelTFontColor)
        Me.Frame17.Controls.Add(Me.TFontSize)
        Me.Frame17.Controls.Add(Me.TFontColor)
        Me.Frame17.Controls.Add(Me.TFontName)
        Me.Frame17.Controls.Add(Me.TFontBold)
        Me.Frame17.Controls.Add(Me.Label47)
        Me.Frame17.Controls.Add(Me.Label48)
        Me.Frame17.Controls.Add(Me.Label49)
        Me.Frame17.Controls.Add(Me.Label50)
        Me.Frame17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame17.Location = New System.Drawing.Point(0, 0)
        Me.Frame17.Name = "Frame17"
        Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame17.Size = New System.Drawing.Size(199, 113)
        Me.Frame17.TabIndex = 18
        Me.Frame17.TabStop = False
        Me.Frame17.Text = "フォント"
        '
        'PanelTFontColor
        '
        Me.PanelTFontColor.BackColor = System.Drawing.Color.White
        Me.PanelTFontColor.Location = New System.Drawing.Point(67, 89)
        Me.PanelTFontColor.Name = "PanelTFontColor"
        Me.PanelTFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelTFontColor.TabIndex = 117
        '
        'TFontSize
        '
        Me.TFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.TFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontSize.Location = New System.Drawing.Point(67, 64)
        Me.TFontSize.Name = "TFontSize"
        Me.TFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontSize.Size = New System.Drawing.Size(73, 20)
        Me.TFontSize.TabIndex = 116
        '
        'TFontColor
        '
        Me.TFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontColor.FormattingEnabled = True
        Me.TFontColor.Location = New System.Drawing.Point(67, 88)
        Me.TFontColor.Name = "TFontColor"
        Me.TFontColor.Size = New System.Drawing.Size(73, 20)
        Me.TFontColor.TabIndex = 115
        '
        'TFontName
        '
        Me.TFontName.BackColor = System.Drawing.SystemColors.Window
        Me.TFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontName.Location = New System.Drawing.Point(67, 16)
        Me.TFontName.Name = "TFontName"
        Me.TFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontName.Size = New System.Drawing.Size(120, 20)
        Me.TFontName.TabIndex = 21
        '
        'TFontBold
        '
        Me.TFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.TFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontBold.Location = New System.Drawing.Point(67, 40)
        Me.TFontBold.Name = "TFontBold"
        Me.TFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontBold.Size = New System.Drawing.Size(73, 20)
        Me.TFontBold.TabIndex = 20
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(6, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(55, 12)
        Me.Label47.TabIndex = 26
        Me.Label47.Text = "フォント名"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(6, 44)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(47, 12)
        Me.Label48.TabIndex = 25
        Me.Label48.Text = "スタイル"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(6, 68)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(63, 12)
        Me.Label49.TabIndex = 24
        Me.Label49.Text = "文字サイズ"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.SystemColors.Control
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(6, 91)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(41, 12)
        Me.Label50.TabIndex = 23
        Me.Label50.Text = "文字色"
        '
        'Frame18
        '
        Me.Frame18.BackColor = System.Drawing.SystemColors.Control
        Me.Frame18.Controls.Add(Me.TAlignV)
        Me.Frame18.Controls.Add(Me.TAlignH)
        Me.Frame18.Controls.Add(Me.Label51)
        Me.Frame18.Controls.Add(Me.Label52)
        Me.Frame18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame18.Location = New System.Drawing.Point(211, 0)
        Me.Frame18.Name = "Frame18"
        Me.Frame18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame18.Size = New System.Drawing.Size(147, 70)
        Me.Frame18.TabIndex = 13
        Me.Frame18.TabStop = False
        Me.Frame18.Text = "文字の配置"
        '
        'TAlignV
        '
        Me.TAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.TAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.TAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TAlignV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TAlignV.Location = New System.Drawing.Point(60, 40)
        Me.TAlignV.Name = "TAlignV"
        Me.TAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TAlignV.Size = New System.Drawing.Size(73, 23)
        Me.TAlignV.TabIndex = 15
        '
        'TAlignH
        '
        Me.TAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.TAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.TAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TAlignH.Location = New System.Drawing.Point(60, 16)
        Me.TAlignH.Name = "TAlignH"
        Me.TAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TAlignH.Size = New System.Drawing.Size(73, 20)
        Me.TAlignH.TabIndex = 14
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.SystemColors.Control
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(8, 44)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(53, 14)
        Me.Label51.TabIndex = 17
        Me.Label51.Text = "縦位置"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(8, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(54, 14)
        Me.Label52.TabIndex = 16
        Me.Label52.Text = "横位置"
        '
        'Frame19
        '
        Me.Frame19.BackColor = System.Drawing.SystemColors.Control
        Me.Frame19.Controls.Add(Me.PanelTStyleColor)
        Me.Frame19.Controls.Add(Me.TStyle2)
        Me.Frame19.Controls.Add(Me.TStyleColor)
        Me.Frame19.Controls.Add(Me.TStyle1)
        Me.Frame19.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame19.Location = New System.Drawing.Point(370, 0)
        Me.Frame19.Name = "Frame19"
        Me.Frame19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame19.Size = New System.Drawing.Size(109, 113)
        Me.Frame19.TabIndex = 9
        Me.Frame19.TabStop = False
        Me.Frame19.Text = "欄のスタイル"
        '
        'PanelTStyleColor
        '
        Me.PanelTStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelTStyleColor.Location = New System.Drawing.Point(17, 68)
        Me.PanelTStyleColor.Name = "PanelTStyleColor"
        Me.PanelTStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelTStyleColor.TabIndex = 118
        '
        'TStyle2
        '
        Me.TStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.TStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TStyle2.Location = New System.Drawing.Point(17, 40)
        Me.TStyle2.Name = "TStyle2"
        Me.TStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TStyle2.Size = New System.Drawing.Size(73, 20)
        Me.TStyle2.TabIndex = 117
        '
        'TStyleColor
        '
        Me.TStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyleColor.FormattingEnabled = True
        Me.TStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.TStyleColor.Name = "TStyleColor"
        Me.TStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.TStyleColor.TabIndex = 116
        '
        'TStyle1
        '
        Me.TStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.TStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TStyle1.Location = New System.Drawing.Point(17, 16)
        Me.TStyle1.Name = "TStyle1"
        Me.TStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TStyle1.Size = New System.Drawing.Size(73, 20)
        Me.TStyle1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Frame37)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(667, 344)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "■写真欄"
        '
        'Frame37
        '
        Me.Frame37.BackColor = System.Drawing.SystemColors.Control
        Me.Frame37.Controls.Add(Me.PictureBox5)
        Me.Frame37.Controls.Add(Me.Picture5)
        Me.Frame37.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame37.Location = New System.Drawing.Point(33, 43)
        Me.Frame37.Name = "Frame37"
        Me.Frame37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame37.Size = New System.Drawing.Size(487, 145)
        Me.Frame37.TabIndex = 124
        Me.Frame37.TabStop = False
        Me.Frame37.Text = "     写真欄の書式設定"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 103
        Me.PictureBox5.TabStop = False
        '
        'Picture5
        '
        Me.Picture5.BackColor = System.Drawing.SystemColors.Control
        Me.Picture5.Controls.Add(Me.PanelColor)
        Me.Picture5.Controls.Add(Me.Frame40)
        Me.Picture5.Controls.Add(Me.Frame36)
        Me.Picture5.Controls.Add(Me.chkYohaku)
        Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture5.Location = New System.Drawing.Point(14, 16)
        Me.Picture5.Name = "Picture5"
        Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture5.Size = New System.Drawing.Size(437, 121)
        Me.Picture5.TabIndex = 102
        Me.Picture5.TabStop = True
        '
        'PanelColor
        '
        Me.PanelColor.BackColor = System.Drawing.SystemColors.Control
        Me.PanelColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelColor.Location = New System.Drawing.Point(302, 3)
        Me.PanelColor.Name = "PanelColor"
        Me.PanelColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelColor.Size = New System.Drawing.Size(165, 105)
        Me.PanelColor.TabIndex = 124
        Me.PanelColor.TabStop = True
        Me.PanelColor.Visible = False
        '
        'Frame40
        '
        Me.Frame40.BackColor = System.Drawing.SystemColors.Control
        Me.Frame40.Controls.Add(Me.PFontSize)
        Me.Frame40.Controls.Add(Me.PFontName)
        Me.Frame40.Controls.Add(Me.Label68)
        Me.Frame40.Controls.Add(Me.Label70)
        Me.Frame40.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame40.Location = New System.Drawing.Point(0, 39)
        Me.Frame40.Name = "Frame40"
        Me.Frame40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame40.Size = New System.Drawing.Size(199, 73)
        Me.Frame40.TabIndex = 108
        Me.Frame40.TabStop = False
        Me.Frame40.Text = "余白文字のフォント"
        '
        'PFontSize
        '
        Me.PFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.PFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.PFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PFontSize.Location = New System.Drawing.Point(67, 40)
        Me.PFontSize.Name = "PFontSize"
        Me.PFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PFontSize.Size = New System.Drawing.Size(73, 20)
        Me.PFontSize.TabIndex = 110
        '
        'PFontName
        '
        Me.PFontName.BackColor = System.Drawing.SystemColors.Window
        Me.PFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.PFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PFontName.Location = New System.Drawing.Point(67, 16)
        Me.PFontName.Name = "PFontName"
        Me.PFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PFontName.Size = New System.Drawing.Size(120, 20)
        Me.PFontName.TabIndex = 109
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.SystemColors.Control
        Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label68.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Location = New System.Drawing.Point(6, 44)
        Me.Label68.Name = "Label68"
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label68.Size = New System.Drawing.Size(63, 12)
        Me.Label68.TabIndex = 112
        Me.Label68.Text = "文字サイズ"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.SystemColors.Control
        Me.Label70.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label70.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label70.Location = New System.Drawing.Point(6, 20)
        Me.Label70.Name = "Label70"
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label70.Size = New System.Drawing.Size(55, 12)
        Me.Label70.TabIndex = 111
        Me.Label70.Text = "フォント名"
        '
        'Frame36
        '
        Me.Frame36.BackColor = System.Drawing.SystemColors.Control
        Me.Frame36.Controls.Add(Me.PanelPStyleColor)
        Me.Frame36.Controls.Add(Me.PStyle2)
        Me.Frame36.Controls.Add(Me.PStyleColor)
        Me.Frame36.Controls.Add(Me.PStyle1)
        Me.Frame36.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame36.Location = New System.Drawing.Point(211, 0)
        Me.Frame36.Name = "Frame36"
        Me.Frame36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame36.Size = New System.Drawing.Size(106, 113)
        Me.Frame36.TabIndex = 104
        Me.Frame36.TabStop = False
        Me.Frame36.Text = "欄のスタイル"
        '
        'PanelPStyleColor
        '
        Me.PanelPStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelPStyleColor.Location = New System.Drawing.Point(16, 66)
        Me.PanelPStyleColor.Name = "PanelPStyleColor"
        Me.PanelPStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelPStyleColor.TabIndex = 116
        '
        'PStyle2
        '
        Me.PStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.PStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PStyle2.Location = New System.Drawing.Point(16, 40)
        Me.PStyle2.Name = "PStyle2"
        Me.PStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PStyle2.Size = New System.Drawing.Size(73, 20)
        Me.PStyle2.TabIndex = 115
        '
        'PStyleColor
        '
        Me.PStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyleColor.FormattingEnabled = True
        Me.PStyleColor.Location = New System.Drawing.Point(16, 63)
        Me.PStyleColor.Name = "PStyleColor"
        Me.PStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.PStyleColor.TabIndex = 114
        '
        'PStyle1
        '
        Me.PStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.PStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PStyle1.Location = New System.Drawing.Point(16, 16)
        Me.PStyle1.Name = "PStyle1"
        Me.PStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PStyle1.Size = New System.Drawing.Size(73, 20)
        Me.PStyle1.TabIndex = 105
        '
        'chkYohaku
        '
        Me.chkYohaku.BackColor = System.Drawing.SystemColors.Control
        Me.chkYohaku.Checked = True
        Me.chkYohaku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkYohaku.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkYohaku.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkYohaku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkYohaku.Location = New System.Drawing.Point(0, 10)
        Me.chkYohaku.Name = "chkYohaku"
        Me.chkYohaku.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkYohaku.Size = New System.Drawing.Size(193, 17)
        Me.chkYohaku.TabIndex = 103
        Me.chkYohaku.Text = "空白欄に「余白」文字を表示する"
        Me.chkYohaku.UseVisualStyleBackColor = False
        '
        'SSTab3
        '
        Me.SSTab3.Controls.Add(Me.TabPage1)
        Me.SSTab3.Controls.Add(Me.TabPage2)
        Me.SSTab3.Controls.Add(Me.TabPage3)
        Me.SSTab3.Controls.Add(Me.TabPage4)
        Me.SSTab3.Controls.Add(Me.TabPage5)
        Me.SSTab3.ItemSize = New System.Drawing.Size(80, 20)
        Me.SSTab3.Location = New System.Drawing.Point(12, 14)
        Me.SSTab3.Name = "SSTab3"
        Me.SSTab3.SelectedIndex = 0
        Me.SSTab3.Size = New System.Drawing.Size(675, 372)
        Me.SSTab3.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab3.TabIndex = 0
        '
        'frmFormat
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(766, 415)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.元に戻す)
        Me.Controls.Add(Me.SSTab3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFormat"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "部分書式設定"
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        CType(Me.PicFooterLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame12.ResumeLayout(False)
        Me.Frame12.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame20.ResumeLayout(False)
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.Frame14.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.PicHeaderLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        Me.Frame10.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture2.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Frame16.ResumeLayout(False)
        Me.Frame16.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Frame21.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.Frame17.ResumeLayout(False)
        Me.Frame17.PerformLayout()
        Me.Frame18.ResumeLayout(False)
        Me.Frame19.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Frame37.ResumeLayout(False)
        Me.Frame37.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture5.ResumeLayout(False)
        Me.Frame40.ResumeLayout(False)
        Me.Frame40.PerformLayout()
        Me.Frame36.ResumeLayout(False)
        Me.SSTab3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
