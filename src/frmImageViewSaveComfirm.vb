' Asks whether to save an image that was rotated or flipped in ImageView. The answer goes back
' through ImageView.emSaveOption, not through the form's DialogResult. Load first sets the answer
' to MM_Cancel, and each button overwrites it before closing, so any other way of closing leaves
' Cancel. Save and Save As are only enabled when the matching ImageView menu items are.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画像表示(ImageView)で回転・反転した画像を保存せずに他の画像へ移るとき・閉じるときの確認。
''' 選んだ方法を ImageView.emSaveOption（上書き保存／名前を付けて保存／保存しない／キャンセル）に入れる。
''' </summary>
Friend Class frmImageViewSaveComfirm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents btnNoSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.btnNoSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.Image = System.Drawing.SystemIcons.Question.ToBitmap()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(60, 16)
        Me.lblMessage.Size = New System.Drawing.Size(330, 48)
        Me.lblMessage.Text = "表示している画像は回転・反転されています。" & ControlChars.CrLf & "変更を保存しますか？"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(16, 76)
        Me.btnSave.Size = New System.Drawing.Size(90, 26)
        Me.btnSave.Text = "上書き保存(&S)"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Location = New System.Drawing.Point(112, 76)
        Me.btnSaveAs.Size = New System.Drawing.Size(120, 26)
        Me.btnSaveAs.Text = "名前を付けて保存(&A)"
        '
        'btnNoSave
        '
        Me.btnNoSave.Location = New System.Drawing.Point(238, 76)
        Me.btnNoSave.Size = New System.Drawing.Size(80, 26)
        Me.btnNoSave.Text = "保存しない(&N)"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(324, 76)
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmImageViewSaveComfirm
        '
        Me.AcceptButton = Me.btnSave
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 116)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnNoSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像の保存の確認"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmImageViewSaveComfirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ボタン以外で閉じたときはキャンセル
        ImageView.emSaveOption = EnumSaveOption.MM_Cancel
        ' 上書きできない画像（マルチフレーム・ごみ箱など）は上書き保存を選べない
        btnSave.Enabled = ImageView.mnuSave.Enabled
        btnSaveAs.Enabled = ImageView.mnuSaveAs.Enabled
        ' When overwriting is unavailable, Enter falls to Don't Save, so the default button is
        ' never a disabled one.
        If btnSave.Enabled = False Then Me.AcceptButton = btnNoSave
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ImageView.emSaveOption = EnumSaveOption.MM_Save
        Me.Close()
    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        ImageView.emSaveOption = EnumSaveOption.MM_SaveAs
        Me.Close()
    End Sub

    Private Sub btnNoSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNoSave.Click
        ImageView.emSaveOption = EnumSaveOption.MM_NoSave
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' btnCancel also carries DialogResult.Cancel. Writing MM_Cancel here keeps emSaveOption in
        ' line with that result.
        ImageView.emSaveOption = EnumSaveOption.MM_Cancel
        Me.Close()
    End Sub

End Class
End Namespace
