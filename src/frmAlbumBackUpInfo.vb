' Asks whether to restore the crash backup and reports the choice through shared state, not
' through the form's own DialogResult. Load sets the result to Cancel and adds the backup's last
' write time to the message. Restore switches the boot source and reports OK. Not Restore asks
' again, deletes the backup and reports Cancel. Load and both buttons find the file through
' GetBackUpFilePath, so they all act on the same path.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 起動時、前回フォトマスターが正しく終了せず、一時データ親フォルダに自動バックアップ（backupdata.alm）が
''' 残っているとき（cDrawPicture.InitialSetting.vb）、アルバムデータを復元するか尋ねる。「復元する」は一時データを残して
''' バックアップから開くように cPublicVar.m_FlagBootFromFile を MM_ALBUMBACKUP にし、「復元しない」は
''' バックアップを消す。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmAlbumBackUpInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents btnNotRestore As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.btnNotRestore = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(400, 80)
        '
        'btnRestore
        '
        Me.btnRestore.Location = New System.Drawing.Point(214, 106)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(98, 26)
        Me.btnRestore.Text = "復元する"
        '
        'btnNotRestore
        '
        Me.btnNotRestore.Location = New System.Drawing.Point(318, 106)
        Me.btnNotRestore.Name = "btnNotRestore"
        Me.btnNotRestore.Size = New System.Drawing.Size(98, 26)
        Me.btnNotRestore.Text = "復元しない"
        '
        'frmAlbumBackUpInfo
        '
        Me.AcceptButton = Me.btnRestore
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnNotRestore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumBackUpInfo"
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アルバムデータの復元"
        ' After the caption: on Mono a caption given to a form without a control box takes its height from the client area.
        Me.ClientSize = New System.Drawing.Size(432, 144)
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Joins the parent folder and the file name with no separator, so the parent path has to end
    ''' with one. A null parent gives only the file name, which is then relative to the current
    ''' directory.
    ''' </summary>
    Private Function GetBackUpFilePath() As String
        Dim strParent As String = cPublicVar.m_AlbumTempDataParentFolderPath
        If strParent Is Nothing Then strParent = String.Empty
        Return strParent & cAlbumBackUp.m_BackUpDataFileName
    End Function

    Private Sub frmAlbumBackUpInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTime As String = String.Empty
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Try
            ' If reading the time throws, the message is shown without the time part.
            strTime = "（バックアップ日時：" & System.IO.File.GetLastWriteTime(GetBackUpFilePath()).ToString("yyyy/MM/dd HH:mm") & "）"
        Catch
        End Try
        lblMessage.Text = "前回、フォトマスターII Pro(フリー版)が正しく終了しませんでした。" & vbCrLf & _
                          "自動バックアップされたアルバムデータがあります。" & strTime & vbCrLf & vbCrLf & _
                          "アルバムデータを復元しますか？"
    End Sub

    Private Sub btnRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        ' 一時データフォルダを消さずに、バックアップから開く（ThumbNail_Load / MainFormControlInitialize）。
        cPublicVar.m_FlagBootFromFile = cPublicVar.BootFileType.MM_ALBUMBACKUP
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNotRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNotRestore.Click
        ' Answering No keeps this dialog open, so the user can still choose to restore.
        If MessageBox.Show("バックアップされたアルバムデータを削除します。よろしいですか？", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Try
            ' A failed delete is ignored, and the dialog still closes with Cancel.
            If System.IO.File.Exists(GetBackUpFilePath()) Then System.IO.File.Delete(GetBackUpFilePath())
        Catch
        End Try
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
