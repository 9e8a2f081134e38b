' Shows the former version string and reports the answer through the shared
' cDrawPicture.m_ReturnDialog rather than the form's own DialogResult. Load presets Cancel, so any
' close other than OK leaves Cancel, and cAlbum1 paints the icon and button images.
Namespace FreePhotomasterPro.NET
Public Class frmOldVersionSave

#Region "■ｲﾍﾞﾝﾄ:iFrmOldVersionSaveFormの初期設定"
    Private Sub PicIcon_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicIcon.Paint
        'Iconの描画(!_マーク)
        cAlbum1.DrawExclamationIcon(e.Graphics)
    End Sub

    Private Sub frmOldVersionSave_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Opacity is a 0 to 1 fraction, so 100 is clamped to fully opaque.
        Me.Opacity = 100.0#

        ' The version label shows m_FormerVersion from its seventh character on, after one leading
        ' space.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        'バージョンの表示
        lblVersion.Text = Space(1) & mFileSave.m_FormerVersion.Substring(6)

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK

        '透過効果
        cAlbum1.DoOpacity(Me)
        Me.Close()

    End Sub

    Private Sub btnOK_Paint(sender As Object, e As PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnCancel_Paint(sender As Object, e As PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
    End Sub


    Private Sub frmOldVersionSave_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'OKボタンにフォーカス
        btnOK.Select()
    End Sub
#End Region

End Class
End Namespace
