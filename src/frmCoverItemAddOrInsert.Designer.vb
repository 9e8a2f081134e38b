Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoverItemAddOrInsert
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
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnInsert = New System.Windows.Forms.Button
		Me.txtItem = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnAdd = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.White
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(70, 119)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(70, 30)
		Me.btnCancel.TabIndex = 37
		Me.btnCancel.Text = "   Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnInsert
		'
		Me.btnInsert.BackColor = System.Drawing.Color.White
		Me.btnInsert.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnInsert.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnInsert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnInsert.Location = New System.Drawing.Point(224, 119)
		Me.btnInsert.Name = "btnInsert"
		Me.btnInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnInsert.Size = New System.Drawing.Size(70, 30)
		Me.btnInsert.TabIndex = 36
		Me.btnInsert.Text = "   挿入"
		Me.btnInsert.UseVisualStyleBackColor = False
		'
		'txtItem
		'
		Me.txtItem.Location = New System.Drawing.Point(79, 68)
		Me.txtItem.Name = "txtItem"
		Me.txtItem.Size = New System.Drawing.Size(177, 19)
		Me.txtItem.TabIndex = 35
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(26, 71)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(47, 12)
		Me.Label2.TabIndex = 34
		Me.Label2.Text = "項目名："
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(26, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(256, 24)
		Me.Label1.TabIndex = 33
		Me.Label1.Text = "「追加」はリストの最後尾に追加、「挿入」は選択項目" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "の前方に項目を挿入します。"
		'
		'btnAdd
		'
		Me.btnAdd.BackColor = System.Drawing.Color.White
		Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnAdd.Location = New System.Drawing.Point(150, 119)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnAdd.Size = New System.Drawing.Size(70, 30)
		Me.btnAdd.TabIndex = 38
		Me.btnAdd.Text = "   追加"
		Me.btnAdd.UseVisualStyleBackColor = False
		'
		'frmCoverItemAddOrInsert
		'
		Me.AcceptButton = Me.btnAdd
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(306, 163)
		Me.Controls.Add(Me.btnAdd)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnInsert)
		Me.Controls.Add(Me.txtItem)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCoverItemAddOrInsert"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "項目追加/挿入"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnInsert As System.Windows.Forms.Button
	Friend WithEvents txtItem As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents btnAdd As System.Windows.Forms.Button
End Class
End Namespace
