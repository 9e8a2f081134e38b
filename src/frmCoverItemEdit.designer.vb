Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoverItemEdit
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCoverItemEdit))
        Me.ListItem = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdBottom = New System.Windows.Forms.Button
        Me.cmdLower = New System.Windows.Forms.Button
        Me.cmdUpper = New System.Windows.Forms.Button
        Me.cmdTop = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnItemDelete = New System.Windows.Forms.Button
        Me.btnItemAddOrInsert = New System.Windows.Forms.Button
        Me.btnItemChange = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListItem
        '
        Me.ListItem.FormattingEnabled = True
        Me.ListItem.ItemHeight = 12
        Me.ListItem.Location = New System.Drawing.Point(21, 72)
        Me.ListItem.Name = "ListItem"
        Me.ListItem.ScrollAlwaysVisible = True
        Me.ListItem.Size = New System.Drawing.Size(168, 292)
        Me.ListItem.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(318, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "必要に応じて項目リストを編集し、最後にOKボタンを押して下さい。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "項目リスト"
        '
        'cmdBottom
        '
        Me.cmdBottom.BackColor = System.Drawing.Color.White
        Me.cmdBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBottom.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBottom.Image = CType(resources.GetObject("cmdBottom.Image"), System.Drawing.Image)
        Me.cmdBottom.Location = New System.Drawing.Point(198, 248)
        Me.cmdBottom.Name = "cmdBottom"
        Me.cmdBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBottom.Size = New System.Drawing.Size(27, 35)
        Me.cmdBottom.TabIndex = 9
        Me.cmdBottom.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdBottom.UseVisualStyleBackColor = False
        '
        'cmdLower
        '
        Me.cmdLower.BackColor = System.Drawing.Color.White
        Me.cmdLower.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLower.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdLower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLower.Image = CType(resources.GetObject("cmdLower.Image"), System.Drawing.Image)
        Me.cmdLower.Location = New System.Drawing.Point(198, 203)
        Me.cmdLower.Name = "cmdLower"
        Me.cmdLower.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLower.Size = New System.Drawing.Size(27, 35)
        Me.cmdLower.TabIndex = 8
        Me.cmdLower.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdLower.UseVisualStyleBackColor = False
        '
        'cmdUpper
        '
        Me.cmdUpper.BackColor = System.Drawing.Color.White
        Me.cmdUpper.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpper.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdUpper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpper.Image = CType(resources.GetObject("cmdUpper.Image"), System.Drawing.Image)
        Me.cmdUpper.Location = New System.Drawing.Point(198, 158)
        Me.cmdUpper.Name = "cmdUpper"
        Me.cmdUpper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpper.Size = New System.Drawing.Size(27, 35)
        Me.cmdUpper.TabIndex = 7
        Me.cmdUpper.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUpper.UseVisualStyleBackColor = False
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.Color.White
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Image = CType(resources.GetObject("cmdTop.Image"), System.Drawing.Image)
        Me.cmdTop.Location = New System.Drawing.Point(198, 113)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(27, 35)
        Me.cmdTop.TabIndex = 6
        Me.cmdTop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnItemDelete)
        Me.GroupBox1.Controls.Add(Me.btnItemAddOrInsert)
        Me.GroupBox1.Controls.Add(Me.btnItemChange)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(251, 68)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(142, 146)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "リスト編集"
        '
        'btnItemDelete
        '
        Me.btnItemDelete.BackColor = System.Drawing.Color.White
        Me.btnItemDelete.Image = CType(resources.GetObject("btnItemDelete.Image"), System.Drawing.Image)
        Me.btnItemDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnItemDelete.Location = New System.Drawing.Point(15, 96)
        Me.btnItemDelete.Name = "btnItemDelete"
        Me.btnItemDelete.Size = New System.Drawing.Size(115, 30)
        Me.btnItemDelete.TabIndex = 2
        Me.btnItemDelete.Text = "項目削除"
        Me.btnItemDelete.UseVisualStyleBackColor = False
        '
        'btnItemAddOrInsert
        '
        Me.btnItemAddOrInsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnItemAddOrInsert.Image = CType(resources.GetObject("btnItemAddOrInsert.Image"), System.Drawing.Image)
        Me.btnItemAddOrInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnItemAddOrInsert.Location = New System.Drawing.Point(15, 60)
        Me.btnItemAddOrInsert.Name = "btnItemAddOrInsert"
        Me.btnItemAddOrInsert.Size = New System.Drawing.Size(115, 30)
        Me.btnItemAddOrInsert.TabIndex = 1
        Me.btnItemAddOrInsert.Text = "新規追加/挿入"
        Me.btnItemAddOrInsert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnItemAddOrInsert.UseVisualStyleBackColor = False
        '
        'btnItemChange
        '
        Me.btnItemChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnItemChange.Image = CType(resources.GetObject("btnItemChange.Image"), System.Drawing.Image)
        Me.btnItemChange.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnItemChange.Location = New System.Drawing.Point(15, 24)
        Me.btnItemChange.Name = "btnItemChange"
        Me.btnItemChange.Size = New System.Drawing.Size(115, 30)
        Me.btnItemChange.TabIndex = 0
        Me.btnItemChange.Text = "名称変更"
        Me.btnItemChange.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(250, 334)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(323, 334)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 29
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(196, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 24)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "項目" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "移動"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(105, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 12)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "※最大30個まで"
        '
        'frmCoverItemEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(405, 378)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdBottom)
        Me.Controls.Add(Me.cmdLower)
        Me.Controls.Add(Me.cmdUpper)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListItem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCoverItemEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "項目リスト編集"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListItem As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdBottom As System.Windows.Forms.Button
    Public WithEvents cmdLower As System.Windows.Forms.Button
    Public WithEvents cmdUpper As System.Windows.Forms.Button
    Public WithEvents cmdTop As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnItemChange As System.Windows.Forms.Button
    Friend WithEvents btnItemDelete As System.Windows.Forms.Button
    Friend WithEvents btnItemAddOrInsert As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
