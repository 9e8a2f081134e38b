' Renames image files one at a time in a dialog placed over the Thumbnail form, stepping forward
' and back through the file list. The current zero-based index comes from PicNumStorage(1), and
' each name is read as strMyFile(index + 1) inside folder mstrPath. Every navigation button and OK
' first commits the typed name through RenameThumbnailFile, and only when that succeeds is
' Thumbnail.ThumbnailFileNameChange called and another file loaded. The screen position lives in
' shared fields, so later instances reopen where the last one closed, and m_ReturnDialog records
' OK or Cancel for the caller.
Imports System.IO
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET

Public Class frmRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so it stays set across instances; only the first Load centers the form, and later
    ''' loads reuse the saved position.
    ''' </summary>
    Private Shared FlagfrmRenameOnceLoad As Boolean '最初にとの処理を行うフラグ
    ''' <summary>
    ''' Written when the form closes and on first Load, then read by later Loads.
    ''' </summary>
    Private Shared frmRenameLeft As Integer   'フォームの位置
    Private Shared frmRenameTop As Integer   'フォームの位置

    ''' <summary>
    ''' Set in Load and reused as the title of the message boxes raised during renaming.
    ''' </summary>
    Private strCaption As String
    ''' <summary>
    ''' False while Load runs, set True once Shown has finished selecting the text.
    ''' </summary>
    Private FlagFormLoad As Boolean
    ''' <summary>
    ''' Zero-based index of the file being renamed; its name is strMyFile(PicNum + 1).
    ''' </summary>
    Private PicNum As Integer


    ''' <summary>
    ''' OK is disabled while the box is empty, so the Enter shortcut in KeyPress cannot commit a
    ''' blank name.
    ''' </summary>
    Private Sub FolderNameText_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FolderNameText.TextChanged
        If Me.FolderNameText.Text <> String.Empty Then
            Me.btnOK.Enabled = True
        Else
            Me.btnOK.Enabled = False
        End If
    End Sub

    Private Sub FolderNameText_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FolderNameText.KeyPress
        Select Case e.KeyChar
            ' Enter acts as OK only when OK is enabled; Handled stops the character from reaching
            ' the text box either way.
            Case ChrW(CInt(Keys.Enter))
                If Me.btnOK.Enabled = True Then Me.btnOK.PerformClick()
                e.Handled = True
                'パスに必要な文字を無効にする
            Case "/", "\"
                ' Typed path separators are dropped; text that arrives by other means is still
                ' checked by IsFileNameValid in RenameThumbnailFile.
                e.Handled = True
        End Select

    End Sub
    ''' <summary>
    ''' Runs however the form closes, so the position is saved for the next instance even when the
    ''' window's close box is used.
    ''' </summary>
    Private Sub frmRename_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'キャンセルした時の処理
        cAlbum1.DoOpacity(Me)
        'フォームの位置を保存
        frmRenameLeft = Me.Left
        frmRenameTop = Me.Top
    End Sub
    Private Sub frmRename_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Refresh()
        'テキストボックスにフォーカス
        With Me.FolderNameText
            .SelectionStart = 0
            .SelectionLength = .Text.Length
            .Select()
        End With
        FlagFormLoad = True

    End Sub
    Private Sub frmRename_Load(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Opacity = 100
        If FlagfrmRenameOnceLoad = False Then
            ' Centers the form over Thumbnail, e.g. Thumbnail Left 100 and Width 800 with a form
            ' Width of 400 gives x = 100 + (800 - 400) / 2 = 300.
            Me.Location = New Point((Thumbnail.Left + (Thumbnail.Width - Me.Width) / 2), (Thumbnail.Top + (Thumbnail.Height - Me.Height) / 2))
            frmRenameLeft = Me.Left
            frmRenameTop = Me.Top
            FlagfrmRenameOnceLoad = True
        Else
            'フォームの位置を参照
            Me.Location = New Point(frmRenameLeft, frmRenameTop)
        End If
        FlagFormLoad = False

        ' PicNumStorage(1) is shared with the caller and is updated below whenever the dialog
        ' moves to another file.
        PicNum = PicNumStorage(1)
        strCaption = "名前の変更"
        Me.Text = strCaption

        'ファイル名表示
        LabelMessageChange(strMyFile(PicNum + 1))
        'リターン値の初期化
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Renames the current file first; if that fails the dialog stays on the same file so the user
    ''' can correct the name.
    ''' </summary>
    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        Dim Piccheck As Integer
        Dim strThumbnailjpg As String

        Piccheck = PicNum
        '名前の確定
        If RenameThumbnailFile() = False Then
            Exit Sub
        End If
        '名前の新しいのに変更
        Thumbnail.ThumbnailFileNameChange()

        Piccheck = Piccheck + 1
        ' At the last file nothing new is loaded, e.g. intFileKen 5 and PicNum 4 gives Piccheck 5,
        ' which is past 4, so the handler returns after the rename.
        If Piccheck > Thumbnail.intFileKen - 1 Then
            Piccheck = Thumbnail.intFileKen - 1
            Exit Sub
        Else
            PicNumStorage(1) = Piccheck
            strThumbnailjpg = strMyFile(Piccheck + 1)
            LabelMessageChange(strThumbnailjpg)
            Thumbnail.ThumbnailRefresh(Piccheck, True)
            PicNum = Piccheck
        End If
    End Sub
    ''' <summary>
    ''' Same flow as btnForward_Click, but it steps back one file and stops at index 0.
    ''' </summary>
    Private Sub btnBackWard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackWard.Click
        Dim Piccheck As Integer
        Dim strThumbnailjpg As String

        Piccheck = PicNum
        '名前の確定
        If RenameThumbnailFile() = False Then
            Exit Sub
        End If
        '名前の新しいのに変更
        Thumbnail.ThumbnailFileNameChange()

        Piccheck = Piccheck - 1
        If Piccheck < 0 Then
            Piccheck = 0
            Exit Sub
        Else
            PicNumStorage(1) = Piccheck
            strThumbnailjpg = strMyFile(Piccheck + 1)
            LabelMessageChange(strThumbnailjpg)
            Thumbnail.ThumbnailRefresh(Piccheck, True)
            PicNum = Piccheck
        End If
    End Sub
    ''' <summary>
    ''' Commits the current name, then jumps to index 0 without a bounds check.
    ''' </summary>
    Private Sub btnFirstPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstPic.Click
        Dim Piccheck As Integer
        Dim strThumbnailjpg As String

        Piccheck = PicNum
        '名前の確定
        If RenameThumbnailFile() = False Then
            Exit Sub
        End If
        '名前の新しいのに変更
        Thumbnail.ThumbnailFileNameChange()

        Piccheck = 0
        PicNumStorage(1) = Piccheck
        strThumbnailjpg = strMyFile(Piccheck + 1)
        LabelMessageChange(strThumbnailjpg)
        Thumbnail.ThumbnailRefresh(Piccheck, True)
        PicNum = Piccheck
    End Sub
    ''' <summary>
    ''' Commits the current name, then jumps to the last index, intFileKen - 1.
    ''' </summary>
    Private Sub btnLastPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastPic.Click
        Dim Piccheck As Integer
        Dim strThumbnailjpg As String

        Piccheck = PicNum
        '名前の確定
        If RenameThumbnailFile() = False Then
            Exit Sub
        End If
        '名前の新しいのに変更
        Thumbnail.ThumbnailFileNameChange()

        Piccheck = Thumbnail.intFileKen - 1
        PicNumStorage(1) = Piccheck
        strThumbnailjpg = strMyFile(Piccheck + 1)
        LabelMessageChange(strThumbnailjpg)
        Thumbnail.ThumbnailRefresh(Piccheck, True)
        PicNum = Piccheck
    End Sub
    Private Sub btnInputFormerFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputFormerFileName.Click
        Dim intPicNum As Integer
        Dim strThumbnailjpg As String

        ' Fills in the name of the file before the current one, e.g. PicNumStorage(1) = 3 reads
        ' strMyFile(3), the file at index 2; on the first file nothing changes.
        intPicNum = PicNumStorage(1) - 1
        If intPicNum < 0 Then
            intPicNum = 0
            Return
        End If
        strThumbnailjpg = strMyFile(intPicNum + 1)
        FolderNameText.Text = Path.GetFileNameWithoutExtension(strThumbnailjpg)

        FolderNameText.SelectAll()
        FolderNameText.Select()
    End Sub
    ''' <summary>
    ''' The dialog closes only after a successful rename, so a rejected name keeps it open with the
    ''' text selected.
    ''' </summary>
    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        '名前の確定
        If RenameThumbnailFile() = False Then
            Exit Sub
        End If

        m_ReturnDialog = Windows.Forms.DialogResult.OK

        cAlbum1.DoOpacity(Me)
        Me.Close()

    End Sub
    ''' <summary>
    ''' Splits the name so only the base is editable; lblExt keeps the extension, and
    ''' RenameThumbnailFile joins the two back together.
    ''' </summary>
    Private Sub LabelMessageChange(ByVal strFileName As String)
        Me.LabelMessage.Text = """" & strFileName & """の新しい名前を指定してください。"
        FolderNameText.Text = Path.GetFileNameWithoutExtension(strFileName)
        lblExt.Text = Path.GetExtension(strFileName)
        FolderNameText.SelectAll()
        FolderNameText.Select()
    End Sub

    ''' <summary>
    ''' Returns True when the file was renamed or the name is unchanged. It returns False on bad
    ''' characters, an empty name, a declined extension change, an existing target, a shell error or
    ''' an exception. On success it writes the new name into strMyFile.
    ''' </summary>
    Private Function RenameThumbnailFile() As Boolean
        Dim strExt As String  'ファイルの拡張子
        'Win API 関連

        Dim fileStruct As cAPIFunctions.SHFILEOPSTRUCT
        fileStruct = Nothing

        Dim strExistsMessage As String
        Dim flag As Integer
        Dim strNewFileName As String
        Dim strNewFileNamePath As String
        Dim strFileNamePath As String
        Dim strFileExt As String

        Try
            ' The typed text and the extension label are joined before validation, so the whole
            ' final name is checked.
            strNewFileName = FolderNameText.Text & lblExt.Text
            Dim errMessage As String
            errMessage = String.Empty
            If Not mUtility.IsFileNameValid(strNewFileName, errMessage) Then
                strExistsMessage = "ファイル名に使用できない文字""" & errMessage & """が含まれています。再度設定し直してください。"
                MessageBox.Show(strExistsMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                FolderNameText.SelectAll()
                FolderNameText.Select()
                Return False
            End If


            '旧ファイル名
            strFileNamePath = mstrPath & strMyFile(PicNum + 1)
            ' An empty base name skips the rename and falls through to the prompt asking for a
            ' name.
            If FolderNameText.Text <> String.Empty Then
                strFileExt = System.IO.Path.GetExtension(strFileNamePath)
                '新ファイル名
                strNewFileNamePath = mstrPath & strNewFileName

                ' The joined name is split again, e.g. text "photo.png" with label ".jpg" gives
                ' base "photo.png" and extension ".jpg", which matches the original, so no prompt
                ' appears.
                strNewFileName = System.IO.Path.GetFileNameWithoutExtension(strNewFileNamePath)
                strExt = System.IO.Path.GetExtension(strNewFileNamePath)
                '拡張子の確認
                If strExt = String.Empty Then
                    'ファイル名に拡張子が含まれていない場合の処理
                    strNewFileName = strNewFileName & strFileExt
                    strNewFileNamePath = mstrPath & strNewFileName

                ElseIf strExt.ToUpper = strFileExt.ToUpper Then
                    strNewFileName = strNewFileName & strExt
                    strNewFileNamePath = mstrPath & strNewFileName

                Else
                    strExistsMessage = "拡張子を変更するとファイルが使えなくなる可能性があります。" & vbNewLine & "変更しますか？"
                    Select Case MessageBox.Show(strExistsMessage, strCaption, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

                        Case Windows.Forms.DialogResult.No
                            FolderNameText.SelectAll()
                            FolderNameText.Select()
                            Return False
                        Case Else
                            strNewFileName = strNewFileName & strExt
                            strNewFileNamePath = mstrPath & strNewFileName
                    End Select
                End If

                ' Names equal when case is ignored skip the File.Exists check, because that check
                ' would find the file itself; an exact match returns True without renaming, while
                ' a case-only change goes on to rename.
                If strNewFileName.ToUpper = strMyFile(PicNum + 1).ToUpper Then
                    Dim j As Integer = String.Compare(strNewFileName, strMyFile(PicNum + 1), False)
                    If j = 0 Then
                        Return True
                    End If
                Else
                    If File.Exists(strNewFileNamePath) Then
                        strExistsMessage = "指定されたファイルと同名のファイルは既に存在します。別の名前を指定して下さい。"
                        MessageBox.Show(strExistsMessage, strCaption, _
                                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        FolderNameText.SelectAll()
                        FolderNameText.Select()
                        Return False
                    End If
                End If

                ' The flags add up to 20 and are passed as fFlags below.
                flag = 4      '動作の進捗を示すダイアログボックスは表示しません。
                flag = flag + 16     '[すべて「はい」] 処理を行っている項目がディレクトリだった場合、その中身をすべて含めて同意を求めるフラグが立ち、
                '[すべて「はい」] と [すべて「いいえ」]の選択ボタンが付加された確認画面が一度しか表示されません。

                'オーナーウィンドウの設定
                fileStruct.hwnd = Me.Handle.ToInt32
                '名前の変更
                fileStruct.wFunc = 4
                '変更前のファイル名
                fileStruct.pFrom = strFileNamePath & vbNullChar & vbNullChar
                '変更後のファイル名
                fileStruct.pTo = strNewFileNamePath & vbNullChar & vbNullChar
                'フラグ
                fileStruct.fFlags = flag
                'ファイル名の変更
                Dim intRET As Integer
                ' wFunc 4 asks the shell to rename, and both paths end in two null characters
                ' because SHFileOperation reads them as null-separated lists; any nonzero return
                ' is shown as an error number and counts as failure.
                intRET = cAPIFunctions.SHFileOperation(fileStruct)
                If intRET <> 0 Then
                    MessageBox.Show("ファイル名変更エラー：エラー番号(" & intRET.ToString & ")", strCaption, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' Storing the new name keeps later lookups and Thumbnail.ThumbnailFileNameChange
                ' in step with the file on disk.
                strMyFile(PicNum + 1) = strNewFileName
                Return True
            End If

            strExistsMessage = "ファイル名を入力して下さい。"
            MessageBox.Show(strExistsMessage, strCaption, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False

        Catch exp As Exception
            ' Any exception is reported and treated as a failed rename, so callers stay on the
            ' current file.
            MessageBox.Show(exp.Message, strCaption, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Cancel only sets the result; files already renamed while moving between pictures keep their
    ''' new names.
    ''' </summary>
    Private Sub キャンセル_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        'リターン値の初期化
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel

        'キャンセルした時の処理
        cAlbum1.DoOpacity(Me)

        Me.Close()

    End Sub


    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        ' Draws the shared OK icon onto the button surface on every repaint.
        cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        ' Draws the shared Cancel icon onto the button surface on every repaint.
        cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)
    End Sub
End Class

End Namespace
