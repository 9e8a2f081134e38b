' Asks whether the original thumbnail pictures should be copied to a named folder before they are
' overwritten. It reads the copy flag and the folder name from mAutoLevel when shown and writes
' them back only on OK. The outcome goes through the shared cDrawPicture.m_ReturnDialog instead of
' the form's DialogResult, so callers read that field after the dialog closes.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' サムネイル欄の写真をおまかせ自動レベル補正で上書きする前に、補正前の原画像をフォルダの中の
''' 保存フォルダ（m_AutoLevelCorrectThumbNailMoveFolderName）へコピーするか（m_FlagCopyOrgThumbNailPic）を
''' 決める。結果は cDrawPicture.m_ReturnDialog（OK/Cancel）。
''' </summary>
Friend Class frmAutoLevelCorrectThumbNailSaveFolderSetting
    Inherits System.Windows.Forms.Form

    Private chkCopy As CheckBox
    Private txtFolder As TextBox
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button

    Public Sub New()
        Me.Text = "補正前の写真の保存"
        Dim lbl As New Label()
        lbl.Text = "補正した写真は元のファイルに上書きされます。"
        lbl.SetBounds(12, 12, 360, 18)
        chkCopy = New CheckBox() : chkCopy.Text = "補正前の写真を次のフォルダにコピーしておく" : chkCopy.SetBounds(12, 38, 340, 22)
        Dim l2 As New Label() : l2.Text = "フォルダ名" : l2.SetBounds(30, 68, 70, 18)
        txtFolder = New TextBox() : txtFolder.SetBounds(104, 65, 200, 20)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(196, 100, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(282, 100, 80, 26)
        Me.Controls.AddRange(New Control() {lbl, chkCopy, l2, txtFolder, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(376, 138)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        ' Resetting to Cancel on every show means closing by the title bar counts as Cancel, even
        ' if an earlier dialog left OK in the shared field.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        chkCopy.Checked = mAutoLevel.m_FlagCopyOrgThumbNailPic
        txtFolder.Text = mAutoLevel.m_AutoLevelCorrectThumbNailMoveFolderName
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The name is trimmed once, so the check and the stored value both ignore surrounding
        ' spaces.
        Dim name As String = txtFolder.Text.Trim()
        If chkCopy.Checked Then
            ' The name is checked only when copying is on. An empty name, or one holding any
            ' character invalid in a file name such as a path separator, keeps the dialog open
            ' with focus on the box. For example, "old" passes and "a\b" fails.
            If name = String.Empty OrElse name.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then
                MessageBox.Show("フォルダ名が正しくありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFolder.Select()
                Exit Sub
            End If
            ' When copying is off, the stored folder name is left as it was, whatever the box now
            ' holds.
            mAutoLevel.m_AutoLevelCorrectThumbNailMoveFolderName = name
        End If
        ' The flag is saved in both cases, so unchecking the box and pressing OK turns copying
        ' off.
        mAutoLevel.m_FlagCopyOrgThumbNailPic = chkCopy.Checked
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
