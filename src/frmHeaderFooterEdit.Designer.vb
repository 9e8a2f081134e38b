Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeaderFooterEdit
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHeaderFooterEdit))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelButton3 = New System.Windows.Forms.Panel
        Me.btnLastPage = New System.Windows.Forms.Button
        Me.btnForward = New System.Windows.Forms.Button
        Me.btnBackWard = New System.Windows.Forms.Button
        Me.btnFirstPage = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.ComboHFHeight = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnForBeforeText = New System.Windows.Forms.Button
        Me.btnAllPictureForPresentText = New System.Windows.Forms.Button
        Me.lblPage = New System.Windows.Forms.Label
        Me.ComboText = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClear = New System.Windows.Forms.Button
        Me.mnuTextEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTextCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.btnHeaderFooterRefresh = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnInputGroupName = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnOptimizeHF = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        Me.PanelButton3.SuspendLayout()
        Me.mnuTextEdit.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(559, 169)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 130
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(483, 169)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 129
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 206)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(636, 22)
        Me.StatusStrip1.TabIndex = 131
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(621, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = " 注)ページ番号は、レイアウト設定画面にて設定して下さい。"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelButton3
        '
        Me.PanelButton3.Controls.Add(Me.btnLastPage)
        Me.PanelButton3.Controls.Add(Me.btnForward)
        Me.PanelButton3.Controls.Add(Me.btnBackWard)
        Me.PanelButton3.Controls.Add(Me.btnFirstPage)
        Me.PanelButton3.Location = New System.Drawing.Point(252, 173)
        Me.PanelButton3.Name = "PanelButton3"
        Me.PanelButton3.Size = New System.Drawing.Size(164, 23)
        Me.PanelButton3.TabIndex = 132
        '
        'btnLastPage
        '
        Me.btnLastPage.BackColor = System.Drawing.Color.White
        Me.btnLastPage.Image = CType(resources.GetObject("btnLastPage.Image"), System.Drawing.Image)
        Me.btnLastPage.Location = New System.Drawing.Point(126, 0)
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(38, 23)
        Me.btnLastPage.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.btnLastPage, "最後の頁を表示")
        Me.btnLastPage.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(84, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(38, 23)
        Me.btnForward.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.btnForward, "次の頁を表示")
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnBackWard
        '
        Me.btnBackWard.BackColor = System.Drawing.Color.White
        Me.btnBackWard.Image = CType(resources.GetObject("btnBackWard.Image"), System.Drawing.Image)
        Me.btnBackWard.Location = New System.Drawing.Point(42, 0)
        Me.btnBackWard.Name = "btnBackWard"
        Me.btnBackWard.Size = New System.Drawing.Size(38, 23)
        Me.btnBackWard.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.btnBackWard, "前の頁を表示")
        Me.btnBackWard.UseVisualStyleBackColor = False
        '
        'btnFirstPage
        '
        Me.btnFirstPage.BackColor = System.Drawing.Color.White
        Me.btnFirstPage.Image = CType(resources.GetObject("btnFirstPage.Image"), System.Drawing.Image)
        Me.btnFirstPage.Location = New System.Drawing.Point(0, 0)
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(38, 23)
        Me.btnFirstPage.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.btnFirstPage, "最初の頁を表示")
        Me.btnFirstPage.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 12)
        Me.Label1.TabIndex = 133
        Me.Label1.Text = "■ヘッダ欄高："
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.SystemColors.Control
        Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label67.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Location = New System.Drawing.Point(147, 18)
        Me.Label67.Name = "Label67"
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label67.Size = New System.Drawing.Size(31, 12)
        Me.Label67.TabIndex = 135
        Me.Label67.Text = "(mm)"
        '
        'ComboHFHeight
        '
        Me.ComboHFHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHFHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHFHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHFHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHFHeight.Location = New System.Drawing.Point(84, 11)
        Me.ComboHFHeight.Name = "ComboHFHeight"
        Me.ComboHFHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHFHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboHFHeight.TabIndex = 134
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(285, 12)
        Me.Label2.TabIndex = 136
        Me.Label2.Text = "■ヘッダ情報(既入力リストから選択可。但し最大20個まで)"
        '
        'btnForBeforeText
        '
        Me.btnForBeforeText.BackColor = System.Drawing.Color.White
        Me.btnForBeforeText.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnForBeforeText.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForBeforeText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnForBeforeText.Image = CType(resources.GetObject("btnForBeforeText.Image"), System.Drawing.Image)
        Me.btnForBeforeText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnForBeforeText.Location = New System.Drawing.Point(17, 20)
        Me.btnForBeforeText.Name = "btnForBeforeText"
        Me.btnForBeforeText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnForBeforeText.Size = New System.Drawing.Size(132, 28)
        Me.btnForBeforeText.TabIndex = 137
        Me.btnForBeforeText.TabStop = False
        Me.btnForBeforeText.Text = "      前頁のヘッダ情報"
        Me.btnForBeforeText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnForBeforeText.UseVisualStyleBackColor = False
        '
        'btnAllPictureForPresentText
        '
        Me.btnAllPictureForPresentText.BackColor = System.Drawing.Color.White
        Me.btnAllPictureForPresentText.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAllPictureForPresentText.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAllPictureForPresentText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAllPictureForPresentText.Image = CType(resources.GetObject("btnAllPictureForPresentText.Image"), System.Drawing.Image)
        Me.btnAllPictureForPresentText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllPictureForPresentText.Location = New System.Drawing.Point(203, 100)
        Me.btnAllPictureForPresentText.Name = "btnAllPictureForPresentText"
        Me.btnAllPictureForPresentText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAllPictureForPresentText.Size = New System.Drawing.Size(213, 30)
        Me.btnAllPictureForPresentText.TabIndex = 138
        Me.btnAllPictureForPresentText.TabStop = False
        Me.btnAllPictureForPresentText.Text = "      現頁のヘッダ情報を全頁に入力"
        Me.btnAllPictureForPresentText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllPictureForPresentText.UseVisualStyleBackColor = False
        '
        'lblPage
        '
        Me.lblPage.BackColor = System.Drawing.Color.Silver
        Me.lblPage.Location = New System.Drawing.Point(272, 150)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(120, 20)
        Me.lblPage.TabIndex = 139
        Me.lblPage.Text = "ページ移動( 1/25)"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboText
        '
        Me.ComboText.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboText.FormattingEnabled = True
        Me.ComboText.ItemHeight = 13
        Me.ComboText.Location = New System.Drawing.Point(14, 59)
        Me.ComboText.Name = "ComboText"
        Me.ComboText.Size = New System.Drawing.Size(615, 21)
        Me.ComboText.TabIndex = 140
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClear.Location = New System.Drawing.Point(564, 28)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClear.Size = New System.Drawing.Size(65, 25)
        Me.btnClear.TabIndex = 141
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'mnuTextEdit
        '
        Me.mnuTextEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTextCut, Me.mnuTextCopy, Me.mnuTextPaste, Me.mnuTextDelete})
        Me.mnuTextEdit.Name = "mnuTextEdit"
        Me.mnuTextEdit.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTextEdit.Size = New System.Drawing.Size(166, 92)
        '
        'mnuTextCut
        '
        Me.mnuTextCut.Image = CType(resources.GetObject("mnuTextCut.Image"), System.Drawing.Image)
        Me.mnuTextCut.Name = "mnuTextCut"
        Me.mnuTextCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuTextCut.Size = New System.Drawing.Size(165, 22)
        Me.mnuTextCut.Text = "切り取り(&T)"
        '
        'mnuTextCopy
        '
        Me.mnuTextCopy.Image = CType(resources.GetObject("mnuTextCopy.Image"), System.Drawing.Image)
        Me.mnuTextCopy.Name = "mnuTextCopy"
        Me.mnuTextCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuTextCopy.Size = New System.Drawing.Size(165, 22)
        Me.mnuTextCopy.Text = "コピー(&C)"
        '
        'mnuTextPaste
        '
        Me.mnuTextPaste.Image = CType(resources.GetObject("mnuTextPaste.Image"), System.Drawing.Image)
        Me.mnuTextPaste.Name = "mnuTextPaste"
        Me.mnuTextPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuTextPaste.Size = New System.Drawing.Size(165, 22)
        Me.mnuTextPaste.Text = "貼り付け(&P)"
        '
        'mnuTextDelete
        '
        Me.mnuTextDelete.Image = CType(resources.GetObject("mnuTextDelete.Image"), System.Drawing.Image)
        Me.mnuTextDelete.Name = "mnuTextDelete"
        Me.mnuTextDelete.Size = New System.Drawing.Size(165, 22)
        Me.mnuTextDelete.Text = "削除(&D)"
        '
        'btnHeaderFooterRefresh
        '
        Me.btnHeaderFooterRefresh.BackColor = System.Drawing.Color.White
        Me.btnHeaderFooterRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHeaderFooterRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHeaderFooterRefresh.Location = New System.Drawing.Point(493, 28)
        Me.btnHeaderFooterRefresh.Name = "btnHeaderFooterRefresh"
        Me.btnHeaderFooterRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHeaderFooterRefresh.Size = New System.Drawing.Size(65, 25)
        Me.btnHeaderFooterRefresh.TabIndex = 143
        Me.btnHeaderFooterRefresh.Text = "表示更新"
        Me.btnHeaderFooterRefresh.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnInputGroupName)
        Me.GroupBox1.Controls.Add(Me.btnForBeforeText)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 92)
        Me.GroupBox1.TabIndex = 144
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ヘッダ情報の入力"
        '
        'btnInputGroupName
        '
        Me.btnInputGroupName.BackColor = System.Drawing.Color.White
        Me.btnInputGroupName.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInputGroupName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnInputGroupName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInputGroupName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInputGroupName.Location = New System.Drawing.Point(17, 54)
        Me.btnInputGroupName.Name = "btnInputGroupName"
        Me.btnInputGroupName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInputGroupName.Size = New System.Drawing.Size(132, 28)
        Me.btnInputGroupName.TabIndex = 139
        Me.btnInputGroupName.TabStop = False
        Me.btnInputGroupName.Text = "グループ名"
        Me.btnInputGroupName.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(181, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(23, 12)
        Me.Label3.TabIndex = 147
        Me.Label3.Text = "・・・"
        '
        'btnOptimizeHF
        '
        Me.btnOptimizeHF.BackColor = System.Drawing.Color.White
        Me.btnOptimizeHF.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOptimizeHF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOptimizeHF.Location = New System.Drawing.Point(205, 10)
        Me.btnOptimizeHF.Name = "btnOptimizeHF"
        Me.btnOptimizeHF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOptimizeHF.Size = New System.Drawing.Size(127, 25)
        Me.btnOptimizeHF.TabIndex = 146
        Me.btnOptimizeHF.Text = "ヘッダ高を自動調整する"
        Me.btnOptimizeHF.UseVisualStyleBackColor = False
        '
        'frmHeaderFooterEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(636, 228)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOptimizeHF)
        Me.Controls.Add(Me.btnHeaderFooterRefresh)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.ComboText)
        Me.Controls.Add(Me.lblPage)
        Me.Controls.Add(Me.btnAllPictureForPresentText)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label67)
        Me.Controls.Add(Me.ComboHFHeight)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelButton3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHeaderFooterEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ヘッダ情報の入力/編集"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelButton3.ResumeLayout(False)
        Me.mnuTextEdit.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PanelButton3 As System.Windows.Forms.Panel
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnForward As System.Windows.Forms.Button
    Friend WithEvents btnBackWard As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label67 As System.Windows.Forms.Label
    Public WithEvents ComboHFHeight As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents btnForBeforeText As System.Windows.Forms.Button
    Public WithEvents btnAllPictureForPresentText As System.Windows.Forms.Button
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents ComboText As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents mnuTextEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTextCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnHeaderFooterRefresh As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents btnInputGroupName As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnOptimizeHF As System.Windows.Forms.Button
End Class
End Namespace
