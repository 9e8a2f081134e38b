Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムフォルダの検索中の表示。検索結果の画面（frmSearchResult）が、アルバムデータへ移るときに閉じる。
''' </summary>
Public Class frmAlbumFolderSearchInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Text = "アルバムフォルダを検索しています。しばらくお待ちください。"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAlbumFolderSearchInfo
        '
        Me.ClientSize = New System.Drawing.Size(340, 70)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAlbumFolderSearchInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アルバムフォルダの検索"
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
