' Fixed help text about album templates. OK is both the accept and the cancel button, so Enter,
' Esc or a click closes it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータ欄の「？」：アルバムテンプレートの説明（Thumbnail.PicTagMenu.vb btnHelp_Click）。
''' </summary>
Public Class frmWhatsAlbumTemplate
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(420, 150)
        Me.lblMessage.Text = "【アルバムテンプレートとは】" & vbCrLf & vbCrLf & _
            "レイアウト、表紙、ヘッダー・フッター、タイトル・コメントの文字などを登録しておき、" & _
            "新しいアルバムを作るときのひな形として使うアルバムです（拡張子 .almt）。" & vbCrLf & vbCrLf & _
            "・「アルバムテンプレート」を選ぶと、アルバムデータ欄にテンプレートの一覧が表示されます。" & vbCrLf & _
            "・作成中のアルバムを「アルバムテンプレート」として保存すると、次回から読み込んで使えます。" & vbCrLf & _
            "・「アルバムデータ」を選ぶと、通常のアルバムデータ（拡張子 .alm）の一覧に戻ります。"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(356, 174)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'frmWhatsAlbumTemplate
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(452, 212)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWhatsAlbumTemplate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アルバムテンプレートについて"
        Me.ResumeLayout(False)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
End Namespace
