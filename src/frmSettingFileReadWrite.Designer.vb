Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingFileReadWrite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingFileReadWrite))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAllSelect = New System.Windows.Forms.Button
        Me.btnAllReset = New System.Windows.Forms.Button
        Me.btnReadWrite = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBKBoard = New System.Windows.Forms.CheckBox
        Me.CheckRegWord = New System.Windows.Forms.CheckBox
        Me.CheckCover = New System.Windows.Forms.CheckBox
        Me.CheckLayout = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckShortCut = New System.Windows.Forms.CheckBox
        Me.CheckOption = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(446, 296)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnAllSelect
        '
        Me.btnAllSelect.BackColor = System.Drawing.Color.White
        Me.btnAllSelect.Location = New System.Drawing.Point(446, 85)
        Me.btnAllSelect.Name = "btnAllSelect"
        Me.btnAllSelect.Size = New System.Drawing.Size(70, 30)
        Me.btnAllSelect.TabIndex = 1
        Me.btnAllSelect.Text = "全選択"
        Me.btnAllSelect.UseVisualStyleBackColor = False
        '
        'btnAllReset
        '
        Me.btnAllReset.BackColor = System.Drawing.Color.White
        Me.btnAllReset.Location = New System.Drawing.Point(446, 120)
        Me.btnAllReset.Name = "btnAllReset"
        Me.btnAllReset.Size = New System.Drawing.Size(70, 30)
        Me.btnAllReset.TabIndex = 2
        Me.btnAllReset.Text = "全解除"
        Me.btnAllReset.UseVisualStyleBackColor = False
        '
        'btnReadWrite
        '
        Me.btnReadWrite.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnReadWrite.Location = New System.Drawing.Point(446, 261)
        Me.btnReadWrite.Name = "btnReadWrite"
        Me.btnReadWrite.Size = New System.Drawing.Size(70, 30)
        Me.btnReadWrite.TabIndex = 3
        Me.btnReadWrite.Text = "一括読込"
        Me.btnReadWrite.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 54)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "photomastersetting.opeに保存されている設定値を読込みます。必要に応じて読み込む項目を下欄よ" & _
            "り選択し、「一括読込」ボタンを押して下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "なお下欄のうち、photomastersetting.ope" & _
            "に保存されていない項目は選択できないようになっています。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBKBoard)
        Me.GroupBox1.Controls.Add(Me.CheckRegWord)
        Me.GroupBox1.Controls.Add(Me.CheckCover)
        Me.GroupBox1.Controls.Add(Me.CheckLayout)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CheckShortCut)
        Me.GroupBox1.Controls.Add(Me.CheckOption)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(14, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(401, 245)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "保存する設定値"
        '
        'CheckBKBoard
        '
        Me.CheckBKBoard.AutoSize = True
        Me.CheckBKBoard.Checked = True
        Me.CheckBKBoard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBKBoard.Location = New System.Drawing.Point(34, 183)
        Me.CheckBKBoard.Name = "CheckBKBoard"
        Me.CheckBKBoard.Size = New System.Drawing.Size(108, 16)
        Me.CheckBKBoard.TabIndex = 7
        Me.CheckBKBoard.Text = "電子黒板スタイル"
        Me.CheckBKBoard.UseVisualStyleBackColor = True
        '
        'CheckRegWord
        '
        Me.CheckRegWord.AutoSize = True
        Me.CheckRegWord.Checked = True
        Me.CheckRegWord.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckRegWord.Location = New System.Drawing.Point(34, 161)
        Me.CheckRegWord.Name = "CheckRegWord"
        Me.CheckRegWord.Size = New System.Drawing.Size(96, 16)
        Me.CheckRegWord.TabIndex = 6
        Me.CheckRegWord.Text = "単語登録リスト"
        Me.CheckRegWord.UseVisualStyleBackColor = True
        '
        'CheckCover
        '
        Me.CheckCover.AutoSize = True
        Me.CheckCover.Checked = True
        Me.CheckCover.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCover.Location = New System.Drawing.Point(34, 139)
        Me.CheckCover.Name = "CheckCover"
        Me.CheckCover.Size = New System.Drawing.Size(72, 16)
        Me.CheckCover.TabIndex = 5
        Me.CheckCover.Text = "表紙設定"
        Me.CheckCover.UseVisualStyleBackColor = True
        '
        'CheckLayout
        '
        Me.CheckLayout.AutoSize = True
        Me.CheckLayout.Checked = True
        Me.CheckLayout.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckLayout.Location = New System.Drawing.Point(34, 117)
        Me.CheckLayout.Name = "CheckLayout"
        Me.CheckLayout.Size = New System.Drawing.Size(92, 16)
        Me.CheckLayout.TabIndex = 4
        Me.CheckLayout.Text = "レイアウト設定"
        Me.CheckLayout.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "・アルバム関連"
        '
        'CheckShortCut
        '
        Me.CheckShortCut.AutoSize = True
        Me.CheckShortCut.Checked = True
        Me.CheckShortCut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckShortCut.Location = New System.Drawing.Point(34, 66)
        Me.CheckShortCut.Name = "CheckShortCut"
        Me.CheckShortCut.Size = New System.Drawing.Size(136, 16)
        Me.CheckShortCut.TabIndex = 2
        Me.CheckShortCut.Text = "ショートカットキーの設定"
        Me.CheckShortCut.UseVisualStyleBackColor = True
        '
        'CheckOption
        '
        Me.CheckOption.AutoSize = True
        Me.CheckOption.Checked = True
        Me.CheckOption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckOption.Location = New System.Drawing.Point(34, 44)
        Me.CheckOption.Name = "CheckOption"
        Me.CheckOption.Size = New System.Drawing.Size(211, 16)
        Me.CheckOption.TabIndex = 1
        Me.CheckOption.Text = "動作設定(パス等のローカル設定は除く)"
        Me.CheckOption.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "・オプション関連"
        '
        'frmSettingFileReadWrite
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 341)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnReadWrite)
        Me.Controls.Add(Me.btnAllReset)
        Me.Controls.Add(Me.btnAllSelect)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettingFileReadWrite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "各種設定値の一括読込(photomaster.ops)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAllSelect As System.Windows.Forms.Button
    Friend WithEvents btnAllReset As System.Windows.Forms.Button
    Friend WithEvents btnReadWrite As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckCover As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLayout As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckShortCut As System.Windows.Forms.CheckBox
    Friend WithEvents CheckOption As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRegWord As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBKBoard As System.Windows.Forms.CheckBox
End Class
End Namespace
