Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCatalogInfo
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Windows フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents cmd閉じる As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdPanel As System.Windows.Forms.Panel
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblThumbnailInfo As System.Windows.Forms.Label
    Public WithEvents lblFileSize As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents lblRegNum As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblFolderName As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblCatalogFileName As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdPanel = New System.Windows.Forms.Panel
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmd閉じる = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblThumbnailInfo = New System.Windows.Forms.Label
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRegNum = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblFolderName = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCatalogFileName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPanel
        '
        Me.cmdPanel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanel.Controls.Add(Me.cmdRefresh)
        Me.cmdPanel.Controls.Add(Me.cmd閉じる)
        Me.cmdPanel.Controls.Add(Me.cmdDelete)
        Me.cmdPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPanel.Location = New System.Drawing.Point(352, 480)
        Me.cmdPanel.Name = "cmdPanel"
        Me.cmdPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanel.Size = New System.Drawing.Size(289, 33)
        Me.cmdPanel.TabIndex = 11
        Me.cmdPanel.TabStop = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.Color.White
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(120, 0)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(81, 25)
        Me.cmdRefresh.TabIndex = 14
        Me.cmdRefresh.Text = "情報更新"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmd閉じる
        '
        Me.cmd閉じる.BackColor = System.Drawing.Color.White
        Me.cmd閉じる.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd閉じる.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd閉じる.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd閉じる.Location = New System.Drawing.Point(216, 0)
        Me.cmd閉じる.Name = "cmd閉じる"
        Me.cmd閉じる.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd閉じる.Size = New System.Drawing.Size(65, 25)
        Me.cmd閉じる.TabIndex = 13
        Me.cmd閉じる.Text = "閉じる"
        Me.cmd閉じる.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.White
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(0, 0)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(105, 25)
        Me.cmdDelete.TabIndex = 12
        Me.cmdDelete.Text = "選択項目の削除"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.CausesValidation = False
        Me.ListView1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 120)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(625, 345)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(264, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "縮小画像情報"
        '
        'lblThumbnailInfo
        '
        Me.lblThumbnailInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblThumbnailInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThumbnailInfo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblThumbnailInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThumbnailInfo.Location = New System.Drawing.Point(368, 96)
        Me.lblThumbnailInfo.Name = "lblThumbnailInfo"
        Me.lblThumbnailInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThumbnailInfo.Size = New System.Drawing.Size(113, 13)
        Me.lblThumbnailInfo.TabIndex = 9
        '
        'lblFileSize
        '
        Me.lblFileSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileSize.Location = New System.Drawing.Point(368, 72)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileSize.Size = New System.Drawing.Size(113, 13)
        Me.lblFileSize.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(264, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "全体サイズ"
        '
        'lblRegNum
        '
        Me.lblRegNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRegNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRegNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegNum.Location = New System.Drawing.Point(120, 72)
        Me.lblRegNum.Name = "lblRegNum"
        Me.lblRegNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRegNum.Size = New System.Drawing.Size(113, 13)
        Me.lblRegNum.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "登録枚数"
        '
        'lblFolderName
        '
        Me.lblFolderName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFolderName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolderName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFolderName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolderName.Location = New System.Drawing.Point(120, 48)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolderName.Size = New System.Drawing.Size(521, 13)
        Me.lblFolderName.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "フォルダ"
        '
        'lblCatalogFileName
        '
        Me.lblCatalogFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCatalogFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCatalogFileName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCatalogFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatalogFileName.Location = New System.Drawing.Point(112, 16)
        Me.lblCatalogFileName.Name = "lblCatalogFileName"
        Me.lblCatalogFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCatalogFileName.Size = New System.Drawing.Size(529, 26)
        Me.lblCatalogFileName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(89, 26)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "サムネイル一時　　　　ファイル名"
        '
        'frmCatalogInfo
        '
        Me.AcceptButton = Me.cmd閉じる
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(656, 535)
        Me.Controls.Add(Me.cmdPanel)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblThumbnailInfo)
        Me.Controls.Add(Me.lblFileSize)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblRegNum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblFolderName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblCatalogFileName)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MinimizeBox = False
        Me.Name = "frmCatalogInfo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "サムネイル一時ファイル情報"
        Me.cmdPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
End Namespace
