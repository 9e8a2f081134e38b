Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPicRatio
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPicRatio))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptRatio2 = New System.Windows.Forms.RadioButton
        Me.OptRatio1 = New System.Windows.Forms.RadioButton
        Me.OptRatio0 = New System.Windows.Forms.RadioButton
        Me.lblRatio = New System.Windows.Forms.Label
        Me.txtRatio = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PicSample = New System.Windows.Forms.Panel
        Me.ImageSample = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.PicSample.SuspendLayout()
        CType(Me.ImageSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(352, 195)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(276, 195)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptRatio2)
        Me.Frame1.Controls.Add(Me.OptRatio1)
        Me.Frame1.Controls.Add(Me.OptRatio0)
        Me.Frame1.Controls.Add(Me.lblRatio)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 86)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(257, 97)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "縦横比の選択"
        '
        'OptRatio2
        '
        Me.OptRatio2.AutoSize = True
        Me.OptRatio2.BackColor = System.Drawing.SystemColors.Control
        Me.OptRatio2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRatio2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRatio2.Location = New System.Drawing.Point(16, 64)
        Me.OptRatio2.Name = "OptRatio2"
        Me.OptRatio2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRatio2.Size = New System.Drawing.Size(119, 16)
        Me.OptRatio2.TabIndex = 7
        Me.OptRatio2.TabStop = True
        Me.OptRatio2.Text = "任意値(n=0.2～6.0)"
        Me.OptRatio2.UseVisualStyleBackColor = False
        '
        'OptRatio1
        '
        Me.OptRatio1.AutoSize = True
        Me.OptRatio1.BackColor = System.Drawing.SystemColors.Control
        Me.OptRatio1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRatio1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRatio1.Location = New System.Drawing.Point(16, 40)
        Me.OptRatio1.Name = "OptRatio1"
        Me.OptRatio1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRatio1.Size = New System.Drawing.Size(91, 16)
        Me.OptRatio1.TabIndex = 6
        Me.OptRatio1.TabStop = True
        Me.OptRatio1.Text = "n=4/3=1.3333"
        Me.OptRatio1.UseVisualStyleBackColor = False
        '
        'OptRatio0
        '
        Me.OptRatio0.AutoSize = True
        Me.OptRatio0.BackColor = System.Drawing.SystemColors.Control
        Me.OptRatio0.Checked = True
        Me.OptRatio0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRatio0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRatio0.Location = New System.Drawing.Point(16, 16)
        Me.OptRatio0.Name = "OptRatio0"
        Me.OptRatio0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRatio0.Size = New System.Drawing.Size(163, 16)
        Me.OptRatio0.TabIndex = 4
        Me.OptRatio0.TabStop = True
        Me.OptRatio0.Text = "現在選択中の写真の縦横比"
        Me.OptRatio0.UseVisualStyleBackColor = False
        '
        'lblRatio
        '
        Me.lblRatio.AutoSize = True
        Me.lblRatio.BackColor = System.Drawing.SystemColors.Control
        Me.lblRatio.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRatio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRatio.Location = New System.Drawing.Point(184, 19)
        Me.lblRatio.Name = "lblRatio"
        Me.lblRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRatio.Size = New System.Drawing.Size(57, 12)
        Me.lblRatio.TabIndex = 5
        Me.lblRatio.Text = "(n=2.4365)"
        '
        'txtRatio
        '
        Me.txtRatio.AcceptsReturn = True
        Me.txtRatio.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRatio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRatio.Location = New System.Drawing.Point(96, 45)
        Me.txtRatio.MaxLength = 0
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRatio.ShortcutsEnabled = False
        Me.txtRatio.Size = New System.Drawing.Size(73, 19)
        Me.txtRatio.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(77, 17)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "縦横比・・・　n="
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(371, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "写真欄の縦横比を以下の値に設定します 。 【現在の縦横比 n=2.365】"
        '
        'PicSample
        '
        Me.PicSample.BackColor = System.Drawing.SystemColors.Window
        Me.PicSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSample.Controls.Add(Me.ImageSample)
        Me.PicSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSample.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicSample.Location = New System.Drawing.Point(323, 102)
        Me.PicSample.Name = "PicSample"
        Me.PicSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSample.Size = New System.Drawing.Size(90, 63)
        Me.PicSample.TabIndex = 24
        Me.PicSample.TabStop = True
        '
        'ImageSample
        '
        Me.ImageSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageSample.Image = CType(resources.GetObject("ImageSample.Image"), System.Drawing.Image)
        Me.ImageSample.Location = New System.Drawing.Point(3, 3)
        Me.ImageSample.Name = "ImageSample"
        Me.ImageSample.Size = New System.Drawing.Size(82, 55)
        Me.ImageSample.TabIndex = 0
        Me.ImageSample.TabStop = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(341, 171)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(53, 15)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "<縦横比>"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmPicRatio
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(434, 232)
        Me.Controls.Add(Me.PicSample)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtRatio)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicRatio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "写真欄の形状(縦横比)変更"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.PicSample.ResumeLayout(False)
        CType(Me.ImageSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OptRatio2 As System.Windows.Forms.RadioButton
    Public WithEvents OptRatio1 As System.Windows.Forms.RadioButton
    Public WithEvents OptRatio0 As System.Windows.Forms.RadioButton
    Public WithEvents lblRatio As System.Windows.Forms.Label
    Public WithEvents txtRatio As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents PicSample As System.Windows.Forms.Panel
    Public WithEvents ImageSample As System.Windows.Forms.PictureBox
    Public WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
