' Load picks the suggested name and parent folder from the mFileSave fields for albums or for
' templates, falling back to the documents path. btnOK_Click validates the input and builds
' Parent\Name\Name plus the album extension. It either confirms an overwrite or creates the
' folder, then calls SetDPIX and FileSave. On success it updates the stored parent folder, album
' path, registration and recent-folder list. On failure it removes the folder only if this call
' created it. Both outcomes close the dialog, while input errors keep it open.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータ（テンプレート）に名前を付けて保存する。保存先フォルダの下にアルバム名のフォルダを作り、
''' その中に「アルバム名＋拡張子」（.alm / .almt）で mFileSave.FileSave が書く。
''' 結果は mFileSave.m_ClosingSaveAsResult（FileSave の戻り値、1 が成功）と cDrawPicture.m_ReturnDialog
''' （成功で OK、それ以外は Cancel）に残す。
''' </summary>
Public Class frmAlbumSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtAlbumName As System.Windows.Forms.TextBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtAlbumName = New System.Windows.Forms.TextBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(14, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(90, 18)
        Me.lblName.Text = "アルバム名："
        '
        'txtAlbumName
        '
        Me.txtAlbumName.Location = New System.Drawing.Point(106, 13)
        Me.txtAlbumName.Name = "txtAlbumName"
        Me.txtAlbumName.Size = New System.Drawing.Size(330, 19)
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(14, 46)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(90, 18)
        Me.lblFolder.Text = "保存先フォルダ："
        '
        'txtFolderPath
        '
        Me.txtFolderPath.Location = New System.Drawing.Point(106, 43)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.Size = New System.Drawing.Size(270, 19)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(380, 41)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnBrowse.Text = "参照..."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(266, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "保存"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(354, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmAlbumSave
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(452, 118)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtAlbumName)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.txtFolderPath)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "名前を付けて保存"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Reads the kind anew on each call, so Load's defaults and the post-save branch follow the
    ''' same cPublicVar setting.
    ''' </summary>
    Private Function IsTemplate() As Boolean
        Return cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate
    End Function

    Private Sub frmAlbumSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strName As String
        Dim strParent As String

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Reset so a close without a completed save reports 0.
        mFileSave.m_ClosingSaveAsResult = 0

        If IsTemplate() Then
            Me.Text = "名前を付けて保存（アルバムテンプレート）"
            strName = mFileSave.m_AlbumFrameName
            strParent = mFileSave.m_AlbumFrameSaveParentFolderPath
        Else
            Me.Text = "名前を付けて保存"
            strName = mFileSave.m_AlbumName
            strParent = mFileSave.m_AlbumSaveParentFolderPath
        End If
        If strName Is Nothing Then strName = String.Empty
        ' 保存先は前回の保存先、それがなければマイドキュメント。
        If strParent Is Nothing OrElse strParent = String.Empty OrElse Not Directory.Exists(strParent) Then
            strParent = cPublicVar.m_strMyDocumentsPath
        End If
        ' Strips folder and extension from the stored name, e.g. "Trip.alm" becomes "Trip".
        txtAlbumName.Text = Path.GetFileNameWithoutExtension(strName)
        txtFolderPath.Text = strParent
    End Sub

    Private Sub frmAlbumSave_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' SelectAll followed by Select gives the box focus with the suggested name highlighted, so
        ' typing replaces it.
        txtAlbumName.SelectAll()
        txtAlbumName.Select()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using dlg As New FolderBrowserDialog
            dlg.Description = "アルバムデータを保存するフォルダを指定してください。"
            ' The browser starts at the typed folder only when that path exists; otherwise it uses
            ' its own default.
            If Directory.Exists(txtFolderPath.Text) Then dlg.SelectedPath = txtFolderPath.Text
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                txtFolderPath.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Trimmed, so a name of only spaces is treated as empty.
        Dim strName As String = txtAlbumName.Text.Trim()
        Dim strParent As String = txtFolderPath.Text.Trim()
        Dim strInvalid As String = String.Empty
        Dim sep As String = cPublicVar.m_strPathSeparatorChar

        If strName = String.Empty Then
            MessageBox.Show("アルバム名を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtAlbumName.Select()
            Exit Sub
        End If
        If mUtility.IsFileNameValid(strName, strInvalid) = False Then
            ' The message shows whatever IsFileNameValid left in strInvalid.
            MessageBox.Show("アルバム名に使用できない文字""" & strInvalid & """が含まれています。再度設定し直してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtAlbumName.SelectAll()
            txtAlbumName.Select()
            Exit Sub
        End If
        If strParent = String.Empty OrElse Directory.Exists(strParent) = False Then
            MessageBox.Show("保存先のフォルダが存在しません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Adds the separator only if missing, e.g. "C:\Docs" with name "Trip" gives folder
        ' "C:\Docs\Trip\" and file "C:\Docs\Trip\Trip" plus GetAlbumExt().
        If strParent.Substring(strParent.Length - 1, 1) <> sep Then strParent = strParent & sep

        Dim strFolderPath As String = strParent & strName & sep
        Dim strFilePath As String = strFolderPath & strName & mFileOpenNew.GetAlbumExt()
        Dim FlagOverWrite As Boolean = False
        Dim FlagFolderMade As Boolean = False

        ' An existing folder is accepted only when it already holds the same-named album file. A
        ' folder without that file is refused rather than reused.
        If Directory.Exists(strFolderPath) Then
            If File.Exists(strFilePath) Then
                ' 同じ名前のアルバムデータがある：上書きしてよいか尋ねる。
                If MessageBox.Show("「" & strName & "」は既に存在します。上書きしますか？", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' 開いている他のアルバムを上書きすることはできない。
                Dim strCurrent As String = mFileSave.m_AlbumPath
                If strCurrent Is Nothing Then strCurrent = String.Empty
                ' Compared case-insensitively with the open album's path. Overwriting the album
                ' that is itself open skips the already-shown check.
                If strFilePath.ToLower() <> strCurrent.ToLower() Then
                    If cRegisterAlbum.IsAlbumDataAlreadyShown(strFilePath, True) Then
                        cRegisterAlbum.ShowAlertMessage(strFilePath, cDrawPicture.AlertMessageType.MM_NotOpen)
                        Exit Sub
                    End If
                End If
                FlagOverWrite = True
            Else
                MessageBox.Show("同じ名前のフォルダが既に存在します。別の名前を指定してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtAlbumName.SelectAll()
                txtAlbumName.Select()
                Exit Sub
            End If
        Else
            Try
                ' FlagFolderMade marks the folder as made here, so the failure branch deletes only
                ' this new folder, never one that already existed.
                Directory.CreateDirectory(strFolderPath)
                FlagFolderMade = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
        End If

        mFileSave.SetDPIX()

        Dim Ret As Integer
        Try
            Me.Cursor = Cursors.WaitCursor
            ' An exception becomes Ret 0, sending it down the same failure path with folder
            ' cleanup as a reported failure.
            Ret = mFileSave.FileSave(strFilePath, strFolderPath, False, FlagOverWrite, False, False)
        Catch ex As Exception
            Ret = 0
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
            If cAlbum1.m_AlbumForm IsNot Nothing Then cAlbum1.m_AlbumForm.Cursor = Cursors.Default
        End Try
        mFileSave.m_ClosingSaveAsResult = Ret

        If Ret = 1 Then
            If Not IsTemplate() Then
                ' The old registration is removed while m_AlbumPath still holds the previous path.
                ' The new path is registered only after SetAlbumPath has replaced it.
                If mFileSave.m_AlbumPath IsNot Nothing AndAlso mFileSave.m_AlbumPath <> String.Empty Then
                    cRegisterAlbum.DeleteRegAlbumDataName()
                End If
                ' Stored with its trailing separator, and next time's Load offers it as the
                ' default folder.
                mFileSave.m_AlbumSaveParentFolderPath = strParent
            Else
                mFileSave.m_AlbumFrameSaveParentFolderPath = strParent
            End If
            mFileOpenNew.SetAlbumPath(strFolderPath, strFilePath, strName)
            mFileOpenNew.SetAlbumSaveAs(True)
            If Not IsTemplate() Then
                cRegisterAlbum.RegAlbumDataName(mFileSave.m_AlbumPath)
                ' The label is updated only when the album form is the thumbnail form.
                If cAlbum1.m_AlbumForm Is My.Forms.m_Thumbnail Then
                    cAlbumLayout.SetLabelAlbumDataText(Thumbnail.LabelAlbumData, strName)
                End If
            End If
            ' Called after SetAlbumPath, so GetAlbumFilePath reflects the newly saved location.
            cDrawPicture.StoreRecentAlbumFolderPath(cDrawPicture.GetAlbumFilePath())
            cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Else
            ' 新しく作ったフォルダは、保存できなかったときに消す。
            If FlagFolderMade AndAlso Directory.Exists(strFolderPath) Then
                Try
                    ' A recursive delete whose errors are ignored, so the dialog still closes.
                    Directory.Delete(strFolderPath, True)
                Catch
                End Try
            End If
            ' Only 0 shows the failure message; any other value besides 1 still cleans up and
            ' returns Cancel silently.
            If Ret = 0 Then
                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
