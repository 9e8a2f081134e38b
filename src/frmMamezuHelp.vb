' Shows fixed, read-only help text in a non-resizable dialog centred on its parent.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Help on the inset figure (豆図) of the photo detail editor, opened by its help button.
''' </summary>
Friend Class frmMamezuHelp
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.txtHelp = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtHelp
        '
        Me.txtHelp.BackColor = System.Drawing.SystemColors.Window
        Me.txtHelp.Location = New System.Drawing.Point(12, 12)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.Size = New System.Drawing.Size(456, 230)
        Me.txtHelp.TabStop = False
        Me.txtHelp.Text = _
            "豆図は、写真のコメント欄に添える見取り図などの小さな図です。" & vbCrLf & vbCrLf & _
            "・豆図欄の上で右クリックすると、豆図の切り取り・コピー・貼り付け・削除のメニューが表示されます。" & vbCrLf & _
            "・「開く」ボタン：画像ファイル(BMP、JPEG、PNG、EMF など)を指定して豆図を挿入します。" & vbCrLf & _
            "・「前豆図」ボタン(F4キー)：前の写真の豆図を貼り付けます。" & vbCrLf & _
            "・豆図の上にもオートシェイプ(文字、線、図形)を描くことができます。" & vbCrLf & _
            "・「－」「＋」ボタン：アルバムに表示する豆図の大きさを変えます。" & vbCrLf & _
            "・「_」ボタン：豆図欄を小さくします。「□」ボタン：豆図欄を大きく表示します(再表示)。" & vbCrLf & _
            "・豆図の削除は、右クリックメニューの「削除」から、この豆図のみ・これより後方の豆図全部・全豆図を選べます。"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(388, 252)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmMamezuHelp
        '
        Me.AcceptButton = Me.btnClose
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(480, 290)
        Me.Controls.Add(Me.txtHelp)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMamezuHelp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "豆図について"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Enter and Esc also reach this handler, as the button is both accept and cancel button.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
