Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBKStyle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBKStyle))
        Me.BackPanel = New System.Windows.Forms.Panel
        Me.PanelSheet = New System.Windows.Forms.Panel
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStyleEdit = New System.Windows.Forms.Button
        Me.btnRegged = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnRead = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnAdapt = New System.Windows.Forms.Button
        Me.btnRegularStyle = New System.Windows.Forms.Button
        Me.BackPanel.SuspendLayout()
        Me.PanelSheet.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackPanel
        '
        Me.BackPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackPanel.BackColor = System.Drawing.Color.White
        Me.BackPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel.Controls.Add(Me.PanelSheet)
        Me.BackPanel.Location = New System.Drawing.Point(24, 37)
        Me.BackPanel.Name = "BackPanel"
        Me.BackPanel.Size = New System.Drawing.Size(480, 360)
        Me.BackPanel.TabIndex = 0
        '
        'PanelSheet
        '
        Me.PanelSheet.Controls.Add(Me.VScroll1)
        Me.PanelSheet.Location = New System.Drawing.Point(3, 3)
        Me.PanelSheet.Name = "PanelSheet"
        Me.PanelSheet.Size = New System.Drawing.Size(470, 544)
        Me.PanelSheet.TabIndex = 0
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 100
        Me.VScroll1.Location = New System.Drawing.Point(451, -3)
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(19, 358)
        Me.VScroll1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "適用する黒板スタイルを選択し、OKボタンを押して下さい"
        '
        'btnStyleEdit
        '
        Me.btnStyleEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStyleEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnStyleEdit.Location = New System.Drawing.Point(535, 37)
        Me.btnStyleEdit.Name = "btnStyleEdit"
        Me.btnStyleEdit.Size = New System.Drawing.Size(97, 30)
        Me.btnStyleEdit.TabIndex = 2
        Me.btnStyleEdit.Text = "スタイル編集"
        Me.btnStyleEdit.UseVisualStyleBackColor = False
        '
        'btnRegged
        '
        Me.btnRegged.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegged.BackColor = System.Drawing.Color.White
        Me.btnRegged.Location = New System.Drawing.Point(535, 77)
        Me.btnRegged.Name = "btnRegged"
        Me.btnRegged.Size = New System.Drawing.Size(97, 36)
        Me.btnRegged.TabIndex = 3
        Me.btnRegged.Text = "現在の選択スタ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "イルを既定にする"
        Me.btnRegged.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnRead)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Location = New System.Drawing.Point(518, 190)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(130, 99)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "黒板スタイル(:.sty)"
        '
        'btnRead
        '
        Me.btnRead.BackColor = System.Drawing.Color.White
        Me.btnRead.Location = New System.Drawing.Point(17, 54)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(97, 30)
        Me.btnRead.TabIndex = 5
        Me.btnRead.Text = "読込"
        Me.btnRead.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(17, 18)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(97, 30)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "保存"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(535, 329)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 30)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAdapt
        '
        Me.btnAdapt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdapt.BackColor = System.Drawing.Color.White
        Me.btnAdapt.Location = New System.Drawing.Point(535, 367)
        Me.btnAdapt.Name = "btnAdapt"
        Me.btnAdapt.Size = New System.Drawing.Size(97, 30)
        Me.btnAdapt.TabIndex = 7
        Me.btnAdapt.Text = "適用"
        Me.btnAdapt.UseVisualStyleBackColor = False
        '
        'btnRegularStyle
        '
        Me.btnRegularStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegularStyle.BackColor = System.Drawing.Color.White
        Me.btnRegularStyle.Location = New System.Drawing.Point(535, 123)
        Me.btnRegularStyle.Name = "btnRegularStyle"
        Me.btnRegularStyle.Size = New System.Drawing.Size(97, 30)
        Me.btnRegularStyle.TabIndex = 8
        Me.btnRegularStyle.Text = "初期設定に戻す"
        Me.btnRegularStyle.UseVisualStyleBackColor = False
        '
        'frmBKStyle
        '
        Me.AcceptButton = Me.btnAdapt
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(666, 413)
        Me.Controls.Add(Me.btnRegularStyle)
        Me.Controls.Add(Me.btnAdapt)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnRegged)
        Me.Controls.Add(Me.btnStyleEdit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BackPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(672, 445)
        Me.Name = "frmBKStyle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "黒板スタイル"
        Me.BackPanel.ResumeLayout(False)
        Me.PanelSheet.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackPanel As System.Windows.Forms.Panel
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Friend WithEvents PanelSheet As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStyleEdit As System.Windows.Forms.Button
    Friend WithEvents btnRegged As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAdapt As System.Windows.Forms.Button
    Friend WithEvents btnRegularStyle As System.Windows.Forms.Button
End Class
End Namespace
