' Tells the user that a save finished and offers to move on to the next picture. Each time it is
' shown, the result resets to OK, so closing the window counts as OK. The next button is visible
' only while the owner's current index has a following entry in its file-name array.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画像の編集画面で保存したあとの知らせ。次の写真があれば「次の写真を編集」（Retry）を選べる。
''' 結果は cDrawPicture.m_ReturnDialog（Retry または OK）。
''' </summary>
Friend Class frmThumbNailPicEditSaved
    Inherits System.Windows.Forms.Form

    Private lblMessage As Label
    Private WithEvents btnNext As Button
    Private WithEvents btnOK As Button

    Public Sub New()
        Me.Text = "保存"
        lblMessage = New Label() : lblMessage.Text = "保存しました。" : lblMessage.SetBounds(16, 18, 280, 36)
        btnNext = New Button() : btnNext.Text = "次の写真を編集" : btnNext.SetBounds(92, 62, 120, 26)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(218, 62, 80, 26)
        Me.Controls.AddRange(New Control() {lblMessage, btnNext, btnOK})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
        Me.ClientSize = New Size(310, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmThumbNailPicEditSaved_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Dim hasNext As Boolean = False
        ' If the owner is missing or is not frmThumbNailPicEdit, the next button stays hidden.
        If Owner IsNot Nothing AndAlso TypeOf Owner Is frmThumbNailPicEdit Then
            Dim frm As frmThumbNailPicEdit = DirectCast(Owner, frmThumbNailPicEdit)
            ' For example, index 3 with an upper bound of 4 gives 4 <= 4, so there is a next
            ' picture; index 4 gives 5 > 4, so there is not.
            hasNext = frm.emTargetThumbNailNum + 1 <= cDrawPicture.GetUbound(frm.emThumbNailFileNameArray, 0)
        End If
        btnNext.Visible = hasNext
        ' Focus goes to OK, which is both the Accept and the Cancel button, so Enter and Esc both
        ' give OK.
        btnOK.Select()
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
