' Asks the user to confirm a change of analysis conditions and stores the answer in the shared
' cDrawPicture.m_ReturnDialog instead of the form's own DialogResult. Each time the form is shown,
' that field is first set to Cancel. Only the Yes button changes it to OK, so the caller reads
' m_ReturnDialog after the dialog closes.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正: 解析の条件を変える前の確認。はい（OK）/いいえ（Cancel）を
''' cDrawPicture.m_ReturnDialog に入れる。
''' </summary>
Friend Class frmAutoLevelConditionChangeNotice
    Inherits System.Windows.Forms.Form

    Private WithEvents btnYes As Button
    Private WithEvents btnNo As Button

    Public Sub New()
        Me.Text = "おまかせ自動レベル補正"
        Dim lbl As New Label()
        lbl.Text = "解析の条件を変更すると、これまでの解析結果は破棄され、新しい条件で写真を解析し直します。" & vbCrLf & _
                   "条件を変更してよろしいですか？"
        lbl.SetBounds(16, 16, 360, 48)
        btnYes = New Button() : btnYes.Text = "はい" : btnYes.SetBounds(206, 74, 80, 26)
        btnNo = New Button() : btnNo.Text = "いいえ" : btnNo.SetBounds(292, 74, 80, 26)
        Me.Controls.AddRange(New Control() {lbl, btnYes, btnNo})
        ' Enter and Esc reach the two buttons' Click handlers, so both keys set m_ReturnDialog the
        ' same way as a mouse click.
        Me.AcceptButton = btnYes
        Me.CancelButton = btnNo
        Me.ClientSize = New Size(388, 112)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Because Cancel is preset here, closing the window from the title bar, which runs neither
        ' Click handler, still counts as No.
        If Me.Visible Then cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnYes.Click
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNo.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
