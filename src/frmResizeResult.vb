' Shows, when the form loads, the album photos' total size before and after shrinking and how many
' could not be shrunk, all read from cAlbumPicResize fields, which must be filled before the form
' is shown.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>アルバムの写真の縮小の結果：縮小前と後の写真の合計の大きさ（MB）と、縮小できなかった写真の数。</summary>
Friend Class frmResizeResult
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblBefore As System.Windows.Forms.Label
    Friend WithEvents lblAfter As System.Windows.Forms.Label
    Friend WithEvents lblFail As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblBefore = New System.Windows.Forms.Label()
        Me.lblAfter = New System.Windows.Forms.Label()
        Me.lblFail = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblBefore.Location = New System.Drawing.Point(20, 16)
        Me.lblBefore.Size = New System.Drawing.Size(300, 20)
        Me.lblAfter.Location = New System.Drawing.Point(20, 40)
        Me.lblAfter.Size = New System.Drawing.Size(300, 20)
        Me.lblFail.Location = New System.Drawing.Point(20, 64)
        Me.lblFail.Size = New System.Drawing.Size(300, 20)
        Me.btnOK.Location = New System.Drawing.Point(220, 94)
        Me.btnOK.Size = New System.Drawing.Size(100, 26)
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(340, 134)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblBefore, Me.lblAfter, Me.lblFail, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmResizeResult"
        Me.Text = "写真の縮小の結果"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmResizeResult_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblBefore.Text = "縮小前の写真の合計：" & cAlbumPicResize.m_OldTotalAlbumFileSize.ToString("0.0") & " MB"
        lblAfter.Text = "縮小後の写真の合計：" & cAlbumPicResize.m_NewTotalAlbumFileSize.ToString("0.0") & " MB"
        ' A fail count of zero or below shows the all-done message instead of a count.
        If cAlbumPicResize.m_AlbumResizeFailNum > 0 Then
            lblFail.Text = "縮小できなかった写真：" & cAlbumPicResize.m_AlbumResizeFailNum.ToString & " 枚"
        Else
            lblFail.Text = "すべての写真を縮小しました。"
        End If
    End Sub

End Class
End Namespace
