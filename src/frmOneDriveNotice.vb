' Notice dialog whose answer goes to cDrawPicture.m_ReturnDialog: Retry by default, OK or Retry
' from the buttons. Both buttons copy the checkbox state into
' cPublicVar.m_FlagOneDriveNoticeNotShow. Closing the window any other way keeps Retry and leaves
' that flag unchanged.
Namespace FreePhotomasterPro.NET
Public Class frmOneDriveNotice


#Region "■ｲﾍﾞﾝﾄ:iFrmOneDriveNoticeFormの初期設定"
    Private Sub frmOneDriveNotice_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry

        Me.Check1.Checked = cPublicVar.m_FlagOneDriveNoticeNotShow
        ' Owner must be set when this form is shown, because its Name is read here. When opened
        ' from frmTempFolder, the retry button reads 戻る (back) instead of offering to reset the
        ' temporary work folder.
        If Me.Owner.Name = "frmTempFolder" Then
            btnReTry.Text = "戻る"
        Else
            btnReTry.Text = "一時作業フォルダを再設定する(推奨)"
        End If

    End Sub

    Private Sub PicIcon_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicIcon.Paint
        'Iconの描画(!_マーク)
        cAlbum1.DrawExclamationIcon(e.Graphics)
    End Sub

    Private Sub frmOneDriveNotice_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        btnReTry.Select()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        cPublicVar.m_FlagOneDriveNoticeNotShow = Check1.Checked
        Me.Close()
    End Sub

    Private Sub btnReTry_Click(sender As Object, e As EventArgs) Handles btnReTry.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry
        cPublicVar.m_FlagOneDriveNoticeNotShow = Check1.Checked
        Me.Close()
    End Sub

#End Region


End Class
End Namespace
