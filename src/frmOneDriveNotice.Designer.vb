Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOneDriveNotice
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PicIcon = New System.Windows.Forms.PictureBox()
        Me.btnReTry = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicIcon
        '
        Me.PicIcon.BackColor = System.Drawing.SystemColors.Control
        Me.PicIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicIcon.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PicIcon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicIcon.Location = New System.Drawing.Point(21, 31)
        Me.PicIcon.Name = "PicIcon"
        Me.PicIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicIcon.Size = New System.Drawing.Size(40, 40)
        Me.PicIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicIcon.TabIndex = 13
        Me.PicIcon.TabStop = False
        '
        'btnReTry
        '
        Me.btnReTry.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnReTry.Location = New System.Drawing.Point(88, 127)
        Me.btnReTry.Name = "btnReTry"
        Me.btnReTry.Size = New System.Drawing.Size(217, 35)
        Me.btnReTry.TabIndex = 14
        Me.btnReTry.Text = "一時作業フォルダを再設定する(推奨)"
        Me.btnReTry.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(343, 127)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(166, 35)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "現在の設定を継続する"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(86, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(412, 24)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "現在、アルバム作成時に一時的に使用する「一時作業フォルダ」が、オンラインストレージ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「One Drive」内に設" & _
    "定されています。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(86, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(401, 48)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "一時作業フォルダを「One Drive」内に設定すると、稀にExcel保存ができなくなったり、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存に時間がかかる可能性があります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "もし、そのような状況が生じた場合は、一時作業" & _
    "フォルダを「One Drive」以外に設定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "し直して頂きますようお願い致します。"
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Location = New System.Drawing.Point(88, 182)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(160, 16)
        Me.Check1.TabIndex = 18
        Me.Check1.Text = "今後、この画面を表示しない"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'frmOneDriveNotice
        '
        Me.AcceptButton = Me.btnReTry
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(572, 216)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnReTry)
        Me.Controls.Add(Me.PicIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOneDriveNotice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "【注意】　一時作業フォルダが「One Drive」に設定されています"
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents PicIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnReTry As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
End Class
End Namespace
