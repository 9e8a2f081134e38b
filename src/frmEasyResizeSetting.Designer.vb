Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEasyResizeSetting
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
        Me.CheckResizeOverDisable = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.ComboSaveQuality0 = New System.Windows.Forms.ComboBox
        Me.OptFileSize01 = New System.Windows.Forms.RadioButton
        Me.txtSaveFileSize0 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.OptFileSize02 = New System.Windows.Forms.RadioButton
        Me.OptFileSize00 = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.ComboSizeRatio0 = New System.Windows.Forms.ComboBox
        Me.btnSizeRef0 = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.OptSize010 = New System.Windows.Forms.RadioButton
        Me.OptSize08 = New System.Windows.Forms.RadioButton
        Me.OptSize07 = New System.Windows.Forms.RadioButton
        Me.txtHeight0 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtWidth0 = New System.Windows.Forms.TextBox
        Me.chkLockAspectRatio0 = New System.Windows.Forms.CheckBox
        Me.OptSize09 = New System.Windows.Forms.RadioButton
        Me.OptSize06 = New System.Windows.Forms.RadioButton
        Me.OptSize05 = New System.Windows.Forms.RadioButton
        Me.OptSize04 = New System.Windows.Forms.RadioButton
        Me.OptSize03 = New System.Windows.Forms.RadioButton
        Me.OptSize02 = New System.Windows.Forms.RadioButton
        Me.OptSize01 = New System.Windows.Forms.RadioButton
        Me.OptSize00 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.btnSizeRef1 = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.OptSize12 = New System.Windows.Forms.RadioButton
        Me.OptSize11 = New System.Windows.Forms.RadioButton
        Me.OptSize10 = New System.Windows.Forms.RadioButton
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckResizeOverDisable
        '
        Me.CheckResizeOverDisable.AutoSize = True
        Me.CheckResizeOverDisable.Checked = True
        Me.CheckResizeOverDisable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckResizeOverDisable.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckResizeOverDisable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckResizeOverDisable.Location = New System.Drawing.Point(17, 349)
        Me.CheckResizeOverDisable.Name = "CheckResizeOverDisable"
        Me.CheckResizeOverDisable.Size = New System.Drawing.Size(239, 16)
        Me.CheckResizeOverDisable.TabIndex = 41
        Me.CheckResizeOverDisable.Text = "元画像より容量増となる場合はリサイズしない"
        Me.CheckResizeOverDisable.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ComboSaveQuality0)
        Me.Frame2.Controls.Add(Me.OptFileSize01)
        Me.Frame2.Controls.Add(Me.txtSaveFileSize0)
        Me.Frame2.Controls.Add(Me.Label16)
        Me.Frame2.Controls.Add(Me.Label17)
        Me.Frame2.Controls.Add(Me.OptFileSize02)
        Me.Frame2.Controls.Add(Me.OptFileSize00)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.Color.Green
        Me.Frame2.Location = New System.Drawing.Point(12, 259)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(388, 78)
        Me.Frame2.TabIndex = 40
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "画像圧縮率指定(JPG形式にのみ有効)"
        '
        'ComboSaveQuality0
        '
        Me.ComboSaveQuality0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality0.FormattingEnabled = True
        Me.ComboSaveQuality0.Items.AddRange(New Object() {"先頭"})
        Me.ComboSaveQuality0.Location = New System.Drawing.Point(255, 23)
        Me.ComboSaveQuality0.Name = "ComboSaveQuality0"
        Me.ComboSaveQuality0.Size = New System.Drawing.Size(47, 20)
        Me.ComboSaveQuality0.TabIndex = 32
        '
        'OptFileSize01
        '
        Me.OptFileSize01.AutoSize = True
        Me.OptFileSize01.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize01.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize01.Location = New System.Drawing.Point(121, 24)
        Me.OptFileSize01.Name = "OptFileSize01"
        Me.OptFileSize01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize01.Size = New System.Drawing.Size(137, 16)
        Me.OptFileSize01.TabIndex = 5
        Me.OptFileSize01.TabStop = True
        Me.OptFileSize01.Text = "保存品質・・・・・・・・・・・"
        Me.OptFileSize01.UseVisualStyleBackColor = False
        '
        'txtSaveFileSize0
        '
        Me.txtSaveFileSize0.Location = New System.Drawing.Point(231, 47)
        Me.txtSaveFileSize0.Name = "txtSaveFileSize0"
        Me.txtSaveFileSize0.ShortcutsEnabled = False
        Me.txtSaveFileSize0.Size = New System.Drawing.Size(71, 19)
        Me.txtSaveFileSize0.TabIndex = 24
        Me.txtSaveFileSize0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(304, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 12)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "(KB)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(304, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 12)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "(%)"
        '
        'OptFileSize02
        '
        Me.OptFileSize02.AutoSize = True
        Me.OptFileSize02.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize02.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize02.Location = New System.Drawing.Point(121, 48)
        Me.OptFileSize02.Name = "OptFileSize02"
        Me.OptFileSize02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize02.Size = New System.Drawing.Size(107, 16)
        Me.OptFileSize02.TabIndex = 6
        Me.OptFileSize02.TabStop = True
        Me.OptFileSize02.Text = "保存容量・・・・・・"
        Me.OptFileSize02.UseVisualStyleBackColor = False
        '
        'OptFileSize00
        '
        Me.OptFileSize00.AutoSize = True
        Me.OptFileSize00.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize00.Checked = True
        Me.OptFileSize00.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize00.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize00.Location = New System.Drawing.Point(16, 24)
        Me.OptFileSize00.Name = "OptFileSize00"
        Me.OptFileSize00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize00.Size = New System.Drawing.Size(78, 16)
        Me.OptFileSize00.TabIndex = 4
        Me.OptFileSize00.TabStop = True
        Me.OptFileSize00.Text = "指定しない"
        Me.OptFileSize00.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label27)
        Me.Frame1.Controls.Add(Me.ComboSizeRatio0)
        Me.Frame1.Controls.Add(Me.btnSizeRef0)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Frame1.Controls.Add(Me.OptSize010)
        Me.Frame1.Controls.Add(Me.OptSize08)
        Me.Frame1.Controls.Add(Me.OptSize07)
        Me.Frame1.Controls.Add(Me.txtHeight0)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.txtWidth0)
        Me.Frame1.Controls.Add(Me.chkLockAspectRatio0)
        Me.Frame1.Controls.Add(Me.OptSize09)
        Me.Frame1.Controls.Add(Me.OptSize06)
        Me.Frame1.Controls.Add(Me.OptSize05)
        Me.Frame1.Controls.Add(Me.OptSize04)
        Me.Frame1.Controls.Add(Me.OptSize03)
        Me.Frame1.Controls.Add(Me.OptSize02)
        Me.Frame1.Controls.Add(Me.OptSize01)
        Me.Frame1.Controls.Add(Me.OptSize00)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.Green
        Me.Frame1.Location = New System.Drawing.Point(12, 34)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(388, 210)
        Me.Frame1.TabIndex = 39
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "画像サイズ指定(全画像形式に対して有効)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(112, 158)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 12)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "元サイズの"
        '
        'ComboSizeRatio0
        '
        Me.ComboSizeRatio0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSizeRatio0.FormattingEnabled = True
        Me.ComboSizeRatio0.Items.AddRange(New Object() {"先頭"})
        Me.ComboSizeRatio0.Location = New System.Drawing.Point(170, 153)
        Me.ComboSizeRatio0.Name = "ComboSizeRatio0"
        Me.ComboSizeRatio0.Size = New System.Drawing.Size(47, 20)
        Me.ComboSizeRatio0.TabIndex = 31
        '
        'btnSizeRef0
        '
        Me.btnSizeRef0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSizeRef0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSizeRef0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSizeRef0.Location = New System.Drawing.Point(259, 39)
        Me.btnSizeRef0.Name = "btnSizeRef0"
        Me.btnSizeRef0.Size = New System.Drawing.Size(123, 27)
        Me.btnSizeRef0.TabIndex = 34
        Me.btnSizeRef0.Text = "適正サイズの目安とは?"
        Me.btnSizeRef0.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(175, 187)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(177, 12)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "※サイズはすべて長辺×短辺(pixel)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(220, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 12)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "(%)"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(232, 134)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 12)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "(Pixel)"
        '
        'OptSize010
        '
        Me.OptSize010.AutoSize = True
        Me.OptSize010.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize010.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize010.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize010.Location = New System.Drawing.Point(16, 156)
        Me.OptSize010.Name = "OptSize010"
        Me.OptSize010.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize010.Size = New System.Drawing.Size(94, 16)
        Me.OptSize010.TabIndex = 25
        Me.OptSize010.Text = "フリーサイズ："
        Me.OptSize010.UseVisualStyleBackColor = False
        '
        'OptSize08
        '
        Me.OptSize08.AutoSize = True
        Me.OptSize08.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize08.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize08.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize08.Location = New System.Drawing.Point(157, 109)
        Me.OptSize08.Name = "OptSize08"
        Me.OptSize08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize08.Size = New System.Drawing.Size(75, 16)
        Me.OptSize08.TabIndex = 24
        Me.OptSize08.Text = " 640×480"
        Me.OptSize08.UseVisualStyleBackColor = False
        '
        'OptSize07
        '
        Me.OptSize07.AutoSize = True
        Me.OptSize07.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize07.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize07.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize07.Location = New System.Drawing.Point(157, 87)
        Me.OptSize07.Name = "OptSize07"
        Me.OptSize07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize07.Size = New System.Drawing.Size(75, 16)
        Me.OptSize07.TabIndex = 23
        Me.OptSize07.Text = " 800×600"
        Me.OptSize07.UseVisualStyleBackColor = False
        '
        'txtHeight0
        '
        Me.txtHeight0.Location = New System.Drawing.Point(180, 131)
        Me.txtHeight0.Name = "txtHeight0"
        Me.txtHeight0.ShortcutsEnabled = False
        Me.txtHeight0.Size = New System.Drawing.Size(50, 19)
        Me.txtHeight0.TabIndex = 22
        Me.txtHeight0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(165, 134)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "×"
        '
        'txtWidth0
        '
        Me.txtWidth0.Location = New System.Drawing.Point(114, 131)
        Me.txtWidth0.Name = "txtWidth0"
        Me.txtWidth0.ShortcutsEnabled = False
        Me.txtWidth0.Size = New System.Drawing.Size(50, 19)
        Me.txtWidth0.TabIndex = 20
        Me.txtWidth0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkLockAspectRatio0
        '
        Me.chkLockAspectRatio0.AutoCheck = False
        Me.chkLockAspectRatio0.AutoSize = True
        Me.chkLockAspectRatio0.Checked = True
        Me.chkLockAspectRatio0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLockAspectRatio0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkLockAspectRatio0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.chkLockAspectRatio0.Location = New System.Drawing.Point(16, 187)
        Me.chkLockAspectRatio0.Name = "chkLockAspectRatio0"
        Me.chkLockAspectRatio0.Size = New System.Drawing.Size(93, 16)
        Me.chkLockAspectRatio0.TabIndex = 18
        Me.chkLockAspectRatio0.Text = "縦横比を固定"
        Me.chkLockAspectRatio0.UseVisualStyleBackColor = True
        '
        'OptSize09
        '
        Me.OptSize09.AutoSize = True
        Me.OptSize09.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize09.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize09.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize09.Location = New System.Drawing.Point(16, 131)
        Me.OptSize09.Name = "OptSize09"
        Me.OptSize09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize09.Size = New System.Drawing.Size(94, 16)
        Me.OptSize09.TabIndex = 17
        Me.OptSize09.Text = "フリーサイズ："
        Me.OptSize09.UseVisualStyleBackColor = False
        '
        'OptSize06
        '
        Me.OptSize06.AutoSize = True
        Me.OptSize06.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize06.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize06.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize06.Location = New System.Drawing.Point(157, 66)
        Me.OptSize06.Name = "OptSize06"
        Me.OptSize06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize06.Size = New System.Drawing.Size(77, 16)
        Me.OptSize06.TabIndex = 16
        Me.OptSize06.Text = "1024×768"
        Me.OptSize06.UseVisualStyleBackColor = False
        '
        'OptSize05
        '
        Me.OptSize05.AutoSize = True
        Me.OptSize05.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize05.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize05.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize05.Location = New System.Drawing.Point(157, 45)
        Me.OptSize05.Name = "OptSize05"
        Me.OptSize05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize05.Size = New System.Drawing.Size(77, 16)
        Me.OptSize05.TabIndex = 15
        Me.OptSize05.Text = "1280×960"
        Me.OptSize05.UseVisualStyleBackColor = False
        '
        'OptSize04
        '
        Me.OptSize04.AutoSize = True
        Me.OptSize04.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize04.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize04.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize04.Location = New System.Drawing.Point(16, 108)
        Me.OptSize04.Name = "OptSize04"
        Me.OptSize04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize04.Size = New System.Drawing.Size(83, 16)
        Me.OptSize04.TabIndex = 14
        Me.OptSize04.Text = "1600×1200"
        Me.OptSize04.UseVisualStyleBackColor = False
        '
        'OptSize03
        '
        Me.OptSize03.AutoSize = True
        Me.OptSize03.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize03.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize03.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize03.Location = New System.Drawing.Point(16, 87)
        Me.OptSize03.Name = "OptSize03"
        Me.OptSize03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize03.Size = New System.Drawing.Size(83, 16)
        Me.OptSize03.TabIndex = 13
        Me.OptSize03.Text = "2048×1536"
        Me.OptSize03.UseVisualStyleBackColor = False
        '
        'OptSize02
        '
        Me.OptSize02.AutoSize = True
        Me.OptSize02.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize02.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize02.Location = New System.Drawing.Point(16, 66)
        Me.OptSize02.Name = "OptSize02"
        Me.OptSize02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize02.Size = New System.Drawing.Size(83, 16)
        Me.OptSize02.TabIndex = 6
        Me.OptSize02.Text = "2240×1680"
        Me.OptSize02.UseVisualStyleBackColor = False
        '
        'OptSize01
        '
        Me.OptSize01.AutoSize = True
        Me.OptSize01.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize01.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize01.Location = New System.Drawing.Point(16, 45)
        Me.OptSize01.Name = "OptSize01"
        Me.OptSize01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize01.Size = New System.Drawing.Size(83, 16)
        Me.OptSize01.TabIndex = 5
        Me.OptSize01.Text = "2560×1920"
        Me.OptSize01.UseVisualStyleBackColor = False
        '
        'OptSize00
        '
        Me.OptSize00.AutoSize = True
        Me.OptSize00.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize00.Checked = True
        Me.OptSize00.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize00.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize00.Location = New System.Drawing.Point(16, 24)
        Me.OptSize00.Name = "OptSize00"
        Me.OptSize00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize00.Size = New System.Drawing.Size(121, 16)
        Me.OptSize00.TabIndex = 4
        Me.OptSize00.TabStop = True
        Me.OptSize00.Text = "元サイズ(変更なし)"
        Me.OptSize00.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 12)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "設定を変更し、OKボタンを押してください。"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(335, 385)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(65, 25)
        Me.btnOK.TabIndex = 43
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(264, 385)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 44
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Label19)
        Me.Frame3.Controls.Add(Me.btnSizeRef1)
        Me.Frame3.Controls.Add(Me.Label22)
        Me.Frame3.Controls.Add(Me.CheckBox2)
        Me.Frame3.Controls.Add(Me.OptSize12)
        Me.Frame3.Controls.Add(Me.OptSize11)
        Me.Frame3.Controls.Add(Me.OptSize10)
        Me.Frame3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame3.ForeColor = System.Drawing.Color.Green
        Me.Frame3.Location = New System.Drawing.Point(48, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(388, 210)
        Me.Frame3.TabIndex = 46
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "画像サイズ指定(全画像形式に対して有効)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(14, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(305, 24)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "※デジタル写真管理情報基準(国土交通省)では、写真の有効" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画素数は100万画素程度とされて" & _
            "います。"
        '
        'btnSizeRef1
        '
        Me.btnSizeRef1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSizeRef1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSizeRef1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSizeRef1.Location = New System.Drawing.Point(231, 11)
        Me.btnSizeRef1.Name = "btnSizeRef1"
        Me.btnSizeRef1.Size = New System.Drawing.Size(123, 27)
        Me.btnSizeRef1.TabIndex = 34
        Me.btnSizeRef1.Text = "適正サイズの目安とは?"
        Me.btnSizeRef1.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(175, 160)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(177, 12)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "※サイズはすべて長辺×短辺(pixel)"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoCheck = False
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CheckBox2.Location = New System.Drawing.Point(16, 160)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(93, 16)
        Me.CheckBox2.TabIndex = 18
        Me.CheckBox2.Text = "縦横比を固定"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'OptSize12
        '
        Me.OptSize12.AutoSize = True
        Me.OptSize12.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize12.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize12.Location = New System.Drawing.Point(16, 78)
        Me.OptSize12.Name = "OptSize12"
        Me.OptSize12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize12.Size = New System.Drawing.Size(134, 16)
        Me.OptSize12.TabIndex = 13
        Me.OptSize12.Text = "2048×1536(≒3.1MB)"
        Me.OptSize12.UseVisualStyleBackColor = False
        '
        'OptSize11
        '
        Me.OptSize11.AutoSize = True
        Me.OptSize11.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize11.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize11.Location = New System.Drawing.Point(16, 54)
        Me.OptSize11.Name = "OptSize11"
        Me.OptSize11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize11.Size = New System.Drawing.Size(134, 16)
        Me.OptSize11.TabIndex = 6
        Me.OptSize11.Text = "1600×1200(≒2.0MB)"
        Me.OptSize11.UseVisualStyleBackColor = False
        '
        'OptSize10
        '
        Me.OptSize10.AutoSize = True
        Me.OptSize10.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize10.Checked = True
        Me.OptSize10.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize10.Location = New System.Drawing.Point(16, 30)
        Me.OptSize10.Name = "OptSize10"
        Me.OptSize10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize10.Size = New System.Drawing.Size(128, 16)
        Me.OptSize10.TabIndex = 5
        Me.OptSize10.TabStop = True
        Me.OptSize10.Text = "1280×960(≒1.2MB)"
        Me.OptSize10.UseVisualStyleBackColor = False
        '
        'frmEasyResizeSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 422)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckResizeOverDisable)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEasyResizeSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "リサイズ設定変更【通常写真】"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckResizeOverDisable As System.Windows.Forms.CheckBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents OptFileSize02 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize01 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize00 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents btnSizeRef0 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents OptSize010 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize08 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize07 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkLockAspectRatio0 As System.Windows.Forms.CheckBox
    Public WithEvents OptSize09 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize06 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize05 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize04 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize03 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize02 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize01 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize00 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnSizeRef1 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents OptSize12 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize11 As System.Windows.Forms.RadioButton
    Public WithEvents OptSize10 As System.Windows.Forms.RadioButton
    Public WithEvents txtHeight0 As System.Windows.Forms.TextBox
    Public WithEvents txtWidth0 As System.Windows.Forms.TextBox
    Public WithEvents txtSaveFileSize0 As System.Windows.Forms.TextBox
    Public WithEvents ComboSaveQuality0 As System.Windows.Forms.ComboBox
    Public WithEvents ComboSizeRatio0 As System.Windows.Forms.ComboBox
End Class
End Namespace
