Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRename
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents FolderNameText As System.Windows.Forms.TextBox
    Public WithEvents LabelMessage As System.Windows.Forms.Label
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRename))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnLastPic = New System.Windows.Forms.Button
        Me.btnForward = New System.Windows.Forms.Button
        Me.btnBackWard = New System.Windows.Forms.Button
        Me.btnFirstPic = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.FolderNameText = New System.Windows.Forms.TextBox
        Me.LabelMessage = New System.Windows.Forms.Label
        Me.PanelButton1 = New System.Windows.Forms.Panel
        Me.btnInputFormerFileName = New System.Windows.Forms.Button
        Me.lblExt = New System.Windows.Forms.Label
        Me.PanelButton1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLastPic
        '
        Me.btnLastPic.BackColor = System.Drawing.Color.White
        Me.btnLastPic.Image = CType(resources.GetObject("btnLastPic.Image"), System.Drawing.Image)
        Me.btnLastPic.Location = New System.Drawing.Point(126, 0)
        Me.btnLastPic.Name = "btnLastPic"
        Me.btnLastPic.Size = New System.Drawing.Size(38, 23)
        Me.btnLastPic.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.btnLastPic, "最後のページを表示")
        Me.btnLastPic.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(84, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(38, 23)
        Me.btnForward.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.btnForward, "次のページを表示")
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnBackWard
        '
        Me.btnBackWard.BackColor = System.Drawing.Color.White
        Me.btnBackWard.Image = CType(resources.GetObject("btnBackWard.Image"), System.Drawing.Image)
        Me.btnBackWard.Location = New System.Drawing.Point(42, 0)
        Me.btnBackWard.Name = "btnBackWard"
        Me.btnBackWard.Size = New System.Drawing.Size(38, 23)
        Me.btnBackWard.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.btnBackWard, "前のページを表示")
        Me.btnBackWard.UseVisualStyleBackColor = False
        '
        'btnFirstPic
        '
        Me.btnFirstPic.BackColor = System.Drawing.Color.White
        Me.btnFirstPic.Image = CType(resources.GetObject("btnFirstPic.Image"), System.Drawing.Image)
        Me.btnFirstPic.Location = New System.Drawing.Point(0, 0)
        Me.btnFirstPic.Name = "btnFirstPic"
        Me.btnFirstPic.Size = New System.Drawing.Size(38, 23)
        Me.btnFirstPic.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.btnFirstPic, "最初のページを表示")
        Me.btnFirstPic.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(315, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(391, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'FolderNameText
        '
        Me.FolderNameText.AcceptsReturn = True
        Me.FolderNameText.BackColor = System.Drawing.SystemColors.Window
        Me.FolderNameText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FolderNameText.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FolderNameText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FolderNameText.Location = New System.Drawing.Point(32, 48)
        Me.FolderNameText.MaxLength = 0
        Me.FolderNameText.Name = "FolderNameText"
        Me.FolderNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FolderNameText.Size = New System.Drawing.Size(405, 20)
        Me.FolderNameText.TabIndex = 1
        '
        'LabelMessage
        '
        Me.LabelMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMessage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMessage.Location = New System.Drawing.Point(32, 8)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMessage.Size = New System.Drawing.Size(315, 36)
        Me.LabelMessage.TabIndex = 0
        Me.LabelMessage.Text = "Label1"
        '
        'PanelButton1
        '
        Me.PanelButton1.Controls.Add(Me.btnLastPic)
        Me.PanelButton1.Controls.Add(Me.btnForward)
        Me.PanelButton1.Controls.Add(Me.btnBackWard)
        Me.PanelButton1.Controls.Add(Me.btnFirstPic)
        Me.PanelButton1.Location = New System.Drawing.Point(34, 80)
        Me.PanelButton1.Name = "PanelButton1"
        Me.PanelButton1.Size = New System.Drawing.Size(166, 23)
        Me.PanelButton1.TabIndex = 22
        '
        'btnInputFormerFileName
        '
        Me.btnInputFormerFileName.BackColor = System.Drawing.Color.White
        Me.btnInputFormerFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInputFormerFileName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnInputFormerFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInputFormerFileName.Location = New System.Drawing.Point(353, 8)
        Me.btnInputFormerFileName.Name = "btnInputFormerFileName"
        Me.btnInputFormerFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInputFormerFileName.Size = New System.Drawing.Size(129, 25)
        Me.btnInputFormerFileName.TabIndex = 23
        Me.btnInputFormerFileName.Text = "1つ前の画像名を入力"
        Me.btnInputFormerFileName.UseVisualStyleBackColor = False
        '
        'lblExt
        '
        Me.lblExt.AutoSize = True
        Me.lblExt.Location = New System.Drawing.Point(442, 52)
        Me.lblExt.Name = "lblExt"
        Me.lblExt.Size = New System.Drawing.Size(38, 12)
        Me.lblExt.TabIndex = 24
        Me.lblExt.Text = "Label1"
        '
        'frmRename
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(494, 119)
        Me.Controls.Add(Me.lblExt)
        Me.Controls.Add(Me.btnInputFormerFileName)
        Me.Controls.Add(Me.PanelButton1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.FolderNameText)
        Me.Controls.Add(Me.LabelMessage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRename"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ファイル名の変更"
        Me.PanelButton1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelButton1 As System.Windows.Forms.Panel
    Friend WithEvents btnLastPic As System.Windows.Forms.Button
    Friend WithEvents btnForward As System.Windows.Forms.Button
    Friend WithEvents btnBackWard As System.Windows.Forms.Button
    Friend WithEvents btnFirstPic As System.Windows.Forms.Button
	Public WithEvents btnInputFormerFileName As System.Windows.Forms.Button
    Friend WithEvents lblExt As System.Windows.Forms.Label
#End Region 
End Class
End Namespace
