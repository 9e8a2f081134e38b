Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTempFolder
#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents TextTempFolderName As System.Windows.Forms.TextBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnRef As System.Windows.Forms.Button
    Public WithEvents TextTempFolderPath As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents LabelDriveCapa As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents btnDefaultFolder As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextTempFolderName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnRef = New System.Windows.Forms.Button
        Me.TextTempFolderPath = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelDriveCapa = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDefaultFolder = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextTempFolderName
        '
        Me.TextTempFolderName.AcceptsReturn = True
        Me.TextTempFolderName.BackColor = System.Drawing.SystemColors.Window
        Me.TextTempFolderName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTempFolderName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextTempFolderName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTempFolderName.Location = New System.Drawing.Point(24, 48)
        Me.TextTempFolderName.MaxLength = 0
        Me.TextTempFolderName.Name = "TextTempFolderName"
        Me.TextTempFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTempFolderName.Size = New System.Drawing.Size(153, 19)
        Me.TextTempFolderName.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(446, 89)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(446, 123)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnRef
        '
        Me.btnRef.BackColor = System.Drawing.Color.White
        Me.btnRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRef.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRef.Location = New System.Drawing.Point(360, 90)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRef.Size = New System.Drawing.Size(55, 25)
        Me.btnRef.TabIndex = 12
        Me.btnRef.Text = "参照(&R)"
        Me.btnRef.UseVisualStyleBackColor = False
        '
        'TextTempFolderPath
        '
        Me.TextTempFolderPath.AcceptsReturn = True
        Me.TextTempFolderPath.BackColor = System.Drawing.SystemColors.Window
        Me.TextTempFolderPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTempFolderPath.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextTempFolderPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTempFolderPath.Location = New System.Drawing.Point(24, 92)
        Me.TextTempFolderPath.MaxLength = 0
        Me.TextTempFolderPath.Name = "TextTempFolderPath"
        Me.TextTempFolderPath.ReadOnly = True
        Me.TextTempFolderPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTempFolderPath.Size = New System.Drawing.Size(329, 19)
        Me.TextTempFolderPath.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(60, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "フォルダ名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "フォルダのパス"
        '
        'LabelDriveCapa
        '
        Me.LabelDriveCapa.AutoSize = True
        Me.LabelDriveCapa.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDriveCapa.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDriveCapa.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelDriveCapa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDriveCapa.Location = New System.Drawing.Point(24, 120)
        Me.LabelDriveCapa.Name = "LabelDriveCapa"
        Me.LabelDriveCapa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDriveCapa.Size = New System.Drawing.Size(137, 12)
        Me.LabelDriveCapa.TabIndex = 11
        Me.LabelDriveCapa.Text = "ドライブ空容量　152.36MB"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(356, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "画像ファイルを、作業用に一時保存するフォルダ名を設定して下さい。."
        '
        'btnDefaultFolder
        '
        Me.btnDefaultFolder.BackColor = System.Drawing.Color.White
        Me.btnDefaultFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDefaultFolder.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDefaultFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDefaultFolder.Location = New System.Drawing.Point(252, 45)
        Me.btnDefaultFolder.Name = "btnDefaultFolder"
        Me.btnDefaultFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDefaultFolder.Size = New System.Drawing.Size(137, 25)
        Me.btnDefaultFolder.TabIndex = 19
        Me.btnDefaultFolder.Text = "初期設定に戻す(&D)"
        Me.btnDefaultFolder.UseVisualStyleBackColor = False
        '
        'frmTempFolder
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(523, 160)
        Me.Controls.Add(Me.btnDefaultFolder)
        Me.Controls.Add(Me.TextTempFolderName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.TextTempFolderPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelDriveCapa)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTempFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "一時作業フォルダの設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
End Namespace
