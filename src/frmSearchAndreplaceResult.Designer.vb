Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchAndreplaceResult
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnNextSearch = New System.Windows.Forms.Button
        Me.lblSearch = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.lblReplace = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(370, 92)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "閉じる(中止)(&E)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnNextSearch
        '
        Me.btnNextSearch.BackColor = System.Drawing.Color.White
        Me.btnNextSearch.Location = New System.Drawing.Point(370, 53)
        Me.btnNextSearch.Name = "btnNextSearch"
        Me.btnNextSearch.Size = New System.Drawing.Size(90, 30)
        Me.btnNextSearch.TabIndex = 7
        Me.btnNextSearch.Text = "次を検索(&F)"
        Me.btnNextSearch.UseVisualStyleBackColor = False
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(35, 18)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(117, 12)
        Me.lblSearch.TabIndex = 8
        Me.lblSearch.Text = "【検索文字列】 鳥取市"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(35, 62)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(232, 12)
        Me.lblResult.TabIndex = 9
        Me.lblResult.Text = "検索文字を、アルバムの5ページに発見しました。"
        '
        'lblReplace
        '
        Me.lblReplace.AutoSize = True
        Me.lblReplace.Location = New System.Drawing.Point(35, 35)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(117, 12)
        Me.lblReplace.TabIndex = 10
        Me.lblReplace.Text = "【置換文字列】 倉吉市"
        '
        'frmSearchAndreplaceResult
        '
        Me.AcceptButton = Me.btnNextSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(471, 134)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.btnNextSearch)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchAndreplaceResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索結果"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnNextSearch As System.Windows.Forms.Button
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents lblReplace As System.Windows.Forms.Label
End Class
End Namespace
