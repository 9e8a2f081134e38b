' Tells the user that analysis found no picture needing black or white correction, and offers
' either to re-analyse under other conditions or to close. The caller reads the answer from
' cDrawPicture.m_ReturnDialog, not from the form's DialogResult.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正: 解析の結果、補正の要る写真がなかったときの知らせ。
''' 「条件を変えて解析し直す」は Retry、「閉じる」は Cancel（cDrawPicture.m_ReturnDialog）。
''' </summary>
Friend Class frmAutoLevelNoCorrect
    Inherits System.Windows.Forms.Form

    Private WithEvents btnRetry As Button
    Private WithEvents btnClose As Button

    Public Sub New()
        Me.Text = "おまかせ自動レベル補正"
        Dim lbl As New Label()
        lbl.Text = "解析完了。解析の結果、黒潰れもしくは白とびの補正が必要と判定される写真はありませんでした。"
        lbl.SetBounds(16, 16, 380, 40)
        btnRetry = New Button() : btnRetry.Text = "条件を変えて解析し直す" : btnRetry.SetBounds(146, 66, 164, 26)
        btnClose = New Button() : btnClose.Text = "閉じる" : btnClose.SetBounds(316, 66, 80, 26)
        Me.Controls.AddRange(New Control() {lbl, btnRetry, btnClose})
        ' Enter and Esc both choose 閉じる, so only a click on the retry button returns Retry.
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
        Me.ClientSize = New Size(410, 104)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Resetting on every show makes a title-bar close report Cancel, even when an earlier
        ' dialog left Retry or OK in the shared field.
        If Me.Visible Then cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnRetry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRetry.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
