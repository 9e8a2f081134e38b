' Lets the user pick a temporary working folder as a parent path plus a folder name, shows the
' combined path and the drive's free space, and on OK moves the shared temp data location there.
' Load takes the parent and name from the shared temp data parent path, or from the default path
' when the current temp data folder is missing. Shown then fills both text boxes. The browse
' button and the name box update the fields TempParentFolderPath, TempFolderName and sRootPath,
' and these fields rebuild the path box. OK reads only that path box. It validates the path,
' creates or empties the folder, copies the old data, then updates the shared paths and the
' per-group folders.
Namespace FreePhotomasterPro.NET
Public Class frmTempFolder
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Ends with the path separator after Load, the default button or a successful browse, so
	''' appending TempFolderName yields a valid path.
	''' </summary>
	Private TempParentFolderPath As String 'タグを変更してもbtnOK.Click時のみ有効にするため
	''' <summary>
	''' Becomes empty when the name box is cleared; the path box then shows only the parent.
	''' </summary>
	Private TempFolderName As String '同上 'btnOK.Click時は未使用
	''' <summary>
	''' Folder the browse dialog opens at; it is replaced by the My Documents path when it no longer
	''' exists.
	''' </summary>
	Private sRootPath As String
    ''' <summary>
    ''' While True, TextTempFolderName_TextChanged returns at once without touching the fields or
    ''' the OK button.
    ''' </summary>
    Private FlagText As Boolean = False

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint 'System.Windows.Forms.PaintEventHandler
        Call cAlbum1.btnOKDrawIcon(CType(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint 'System.Windows.Forms.PaintEventHandler
        Call cAlbum1.btnCancelDrawIcon(CType(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub
    ''' <summary>
    ''' A cancelled dialog changes nothing. The parent is accepted only if its drive is ready and
    ''' the folder exists. The free-space label is refreshed only for non-network drives.
    ''' </summary>
    Private Sub cmdRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRef.Click
        'ダイアログでのキャンセル時は何もしない
        Dim DriveCapa As Single
        Dim DriveName As String
        Dim sFolder As String = String.Empty
        Dim sParentPath As String
        Try
            If My.Computer.FileSystem.DirectoryExists(sRootPath) = False Then
                sRootPath = cPublicVar.m_strMyDocumentsPath
            End If
            ' A trailing separator is removed before the path is handed to the dialog, e.g.
            ' "C:\Temp\" becomes "C:\Temp".
            If sRootPath.Substring(sRootPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                sRootPath = sRootPath.Substring(0, sRootPath.Length - 1)
            End If
            sFolder = mBrowseInfo.GetFolderPathFromBrowseInfo(Me, sRootPath) 'ダイアログは以下のパスを初期表示。
            If sFolder = String.Empty Then Exit Sub '戻り値=空時、キャンセル。
            ' Re-adds the separator so the parent can be joined directly with the folder name.
            If sFolder.Substring(sFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                sParentPath = sFolder & cPublicVar.m_strPathSeparatorChar
            Else
                sParentPath = sFolder
            End If
            ' On this branch the chosen path is only written into the text box and focused;
            ' TempParentFolderPath keeps its earlier value.
            If cAlbum1.IsDriveReady(sParentPath) = False Then
                MessageBox.Show("ディスクを挿入してください", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                With TextTempFolderPath
                    If TempFolderName <> "" Then
                        .Text = sParentPath & TempFolderName & cPublicVar.m_strPathSeparatorChar
                    Else
                        .Text = sParentPath
                    End If
                    .SelectionStart = .Text.Length
                    .SelectionLength = 0
                    .Select()
                End With
                Exit Sub
            End If
            If cAlbum1.DirectoryExists(sParentPath) = False Then
                MessageBox.Show("パスが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Committed only after both checks pass, so later name edits build on this parent.
            TempParentFolderPath = sParentPath
            With TextTempFolderPath
                If TempFolderName <> "" Then
                    .Text = TempParentFolderPath & TempFolderName & cPublicVar.m_strPathSeparatorChar
                Else
                    .Text = TempParentFolderPath
                End If
                .SelectionStart = Len(.Text)
                .SelectionLength = 0
            End With
            If cAlbum1.GetDriveType(sParentPath) <> IO.DriveType.Network Then
                Dim dinfo As New System.IO.DriveInfo(sParentPath)
                DriveName = dinfo.Name
                ' The byte count is divided by 1024 until it is below 1024, up to GB; e.g.
                ' 5,368,709,120 bytes gives 5,242,880 KB, then 5,120 MB, then 5 and "5.0GB", while
                ' 1,023 bytes stays "1023.0B".
                DriveCapa = dinfo.AvailableFreeSpace
                If DriveCapa >= 1024 Then
                    DriveCapa /= 1024
                    If DriveCapa >= 1024 Then
                        DriveCapa /= 1024
                        If DriveCapa >= 1024 Then
                            DriveCapa /= 1024
                            LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "GB"
                        Else
                            LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "MB"
                        End If
                    Else
                        LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "KB"
                    End If
                Else
                    LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "B"
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "一時作業フォルダの設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Works from the text in TextTempFolderPath, not from the fields. Any failed check returns
    ''' with the dialog still open. The shared paths change only after the copy succeeds.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim MSG As String
            Dim cap As String
            Dim sFolderName As String
            Dim myResult As System.Windows.Forms.DialogResult
            '十分な空容量があるか、採否＝cAlbum1.CheckTempFolderPathで調べる。
            cap = "一時フォルダの作成"
            sFolderName = TextTempFolderPath.Text
            If cDrawPicture.CheckTempFolderIsOneDrive(sFolderName, Me) = False Then Exit Sub
            ' Case-insensitive match with the current location closes without changes; this runs
            ' before a separator is appended, so "C:\Temp" does not match a stored "C:\Temp\".
            If sFolderName.ToLower.Equals(cPublicVar.m_AlbumTempDataParentFolderPath.ToLower) = True Then
                Me.Close()
                Exit Sub
            End If
            ' An empty path returns silently.
            If sFolderName <> String.Empty Then
                If sFolderName.Substring(sFolderName.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    sFolderName = sFolderName & cPublicVar.m_strPathSeparatorChar
                End If
                ' Rejects a path equal to another tab's group temp folder (exact, case-sensitive
                ' string match); the current tab is skipped.
                For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    If i <> cAlbumMultiShow.m_AlbumTabIndex Then
                        If sFolderName = cAlbumMultiShow.GetAlbumTempDataFolderPath(i) Then
                            ' Selects the name box so the user can retype the name directly.
                            With TextTempFolderName
                                .SelectAll()
                                .Select()
                            End With
                            MSG = "指定されたフォルダは他のグループの一時フォルダになっています。別のフォルダ名を指定して下さい。"
                            MessageBox.Show(MSG, cap, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                Next i
                ' An existing folder is reused only when the user answers Yes; DoEvents lets the
                ' window repaint after the message box before the longer work that follows.
                If cAlbum1.DirectoryExists(sFolderName) = True Then
                    With TextTempFolderName
                        .SelectAll()
                        .Select()
                    End With
                    MSG = "指定されたフォルダと同名のフォルダは既に存在します。上書きしますか？"
                    myResult = MessageBox.Show(MSG, cap, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If myResult = System.Windows.Forms.DialogResult.No Then Exit Sub
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' Otherwise the folder is created; on failure the error is shown and nothing
                    ' else is changed.
                    Try
                        My.Computer.FileSystem.CreateDirectory(sFolderName)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End Try
                End If
            Else
                Exit Sub
            End If
            '一時保管フォルダに最前の値がある場合、全ファイルを削除する。
            Call cAlbumTempFolderEmpty.DoAlbumTempFolderEmpty(sFolderName)
            ' Runs after the folder has been created and emptied; on False the dialog stays open
            ' with the name selected.
            If cAlbum1.CheckTempFolderPath(sFolderName) = False Then
                With TextTempFolderName
                    .SelectAll()
                    .Select()
                End With
                Exit Sub
            End If
            '採用時、データをコピーする
            cAlbum1.DoOpacity(Me)
            ' Read before the shared parent path is replaced below, so it still names the old
            ' location the data is copied from.
            Dim sTempFolderPath As String = cPublicVar.m_AlbumTempDataParentFolderPath
            ' If the copy fails the form closes and the shared paths keep pointing at the old
            ' location.
            If cAlbum1.FolderCopy(sTempFolderPath, sFolderName, Me, True) = False Then
                Me.Close()
                Exit Sub
            End If
            If sFolderName.Substring(sFolderName.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                sFolderName = sFolderName & cPublicVar.m_strPathSeparatorChar
            End If
            ' Stored first, so the group folders and the current-tab folder path are built and
            ' read only after the new parent is in place.
            cPublicVar.m_AlbumTempDataParentFolderPath = sFolderName
            ' Creates the group folder under the new parent for every tab index from 0 to
            ' m_AlbumTabNum - 1.
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                Call cDrawPicture.MakeGroupFolder(sFolderName, i)
            Next i
            cPublicVar.m_AlbumTempDataFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(cAlbumMultiShow.m_AlbumTabIndex)
            Me.Close()
        Catch ex As Exception
            ' Restores the normal cursor before the error message is shown.
            Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "一時作業フォルダの設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' FormClosing calls DoOpacity again, so on Cancel it runs twice.
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reached from every close route, including OK, Cancel and the title bar.
    ''' </summary>
    Private Sub frmTempFolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cAlbum1.DoOpacity(Me)
    End Sub
    ''' <summary>
    ''' Splits the default path into a parent with a trailing separator and a last-segment name,
    ''' then fills both boxes without touching the shared paths.
    ''' </summary>
    Private Sub btnDefaultFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFolder.Click
        Dim strDefaultFolderPath As String = cPublicVar.m_DefaultAlbumTempDataParentFolderPath
        TempParentFolderPath = cDrawPicture.GetParentFolderPath(strDefaultFolderPath)
        If TempParentFolderPath.Substring(TempParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            TempParentFolderPath = TempParentFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        '例えば、⊂Documents and settings⊃mydocuments⊃temp⊂
        '      ⊂Documents and settings⊃mydocuments⊃temp
        If strDefaultFolderPath.Substring(strDefaultFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            ' The trailing separator is removed so that DirectoryInfo.Name yields the last folder
            ' segment.
            strDefaultFolderPath = strDefaultFolderPath.Substring(0, strDefaultFolderPath.Length - 1)
        End If
        '例えば、Documents and settings⊃mydocuments⊃temp⊂からは、末尾の⊂は外したい。
        Dim myDi As New System.IO.DirectoryInfo(strDefaultFolderPath)
        TempFolderName = myDi.Name
        sRootPath = TempParentFolderPath 'ダイアログは以下のパスを初期表示。
        ' This can fire TextChanged, which rebuilds the path box the same way the next line does.
        TextTempFolderName.Text = TempFolderName
        TextTempFolderPath.Text = TempParentFolderPath & TempFolderName & cPublicVar.m_strPathSeparatorChar
    End Sub
    ''' <summary>
    ''' Opacity accepts 0 to 1, and larger values are treated as fully opaque.
    ''' </summary>
    Private Sub frmTempFolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100.0
        ' Existence is tested on the group data folder path, while the parent and name are taken
        ' from the parent path.
        If cAlbum1.DirectoryExists(cPublicVar.m_AlbumTempDataFolderPath) = True Then
            TempParentFolderPath = cDrawPicture.GetParentFolderPath(cPublicVar.m_AlbumTempDataParentFolderPath)
            Dim myDi As New IO.DirectoryInfo(cPublicVar.m_AlbumTempDataParentFolderPath)
            TempFolderName = myDi.Name
            If TempParentFolderPath.Substring(TempParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                TempParentFolderPath = TempParentFolderPath & cPublicVar.m_strPathSeparatorChar
            End If
        Else 'アプリをクリーンインストールした時に、作業フォルダパス名を初期化するので、念のため≦常に初期値を更新。
            ' Resets the shared parent path to the default as soon as the form loads, even if the
            ' dialog is later cancelled.
            cPublicVar.m_AlbumTempDataParentFolderPath = cPublicVar.m_DefaultAlbumTempDataParentFolderPath
            TempParentFolderPath = cDrawPicture.GetParentFolderPath(cPublicVar.m_AlbumTempDataParentFolderPath)
            Dim myDi As New IO.DirectoryInfo(cPublicVar.m_AlbumTempDataParentFolderPath)
            TempFolderName = myDi.Name
            If TempParentFolderPath.Substring(TempParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                TempParentFolderPath = TempParentFolderPath & cPublicVar.m_strPathSeparatorChar
            End If
        End If
        sRootPath = TempParentFolderPath 'ダイアログの初期表示のパス
    End Sub

    ''' <summary>
    ''' Rebuilds the path box from the current parent and the typed name, e.g. parent "D:\Work\" and
    ''' "Tmp" give "D:\Work\Tmp\"; an empty name disables OK.
    ''' </summary>
    Private Sub TextTempFolderName_TextChanged(sender As Object, e As EventArgs) Handles TextTempFolderName.TextChanged
        If FlagText = True Then Exit Sub
        Dim sBuf As String
        sBuf = TextTempFolderName.Text
        If sBuf <> String.Empty Then
            TempFolderName = sBuf
            TextTempFolderPath.Text = TempParentFolderPath & sBuf & cPublicVar.m_strPathSeparatorChar
            btnOK.Enabled = True
        Else
            TempFolderName = String.Empty
            TextTempFolderPath.Text = TempParentFolderPath
            btnOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Swallows Enter and both slash characters, so a typed name cannot add further path segments.
    ''' </summary>
    Private Sub TextTempFolderName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextTempFolderName.KeyPress
        Select Case e.KeyChar
            Case ControlChars.Cr
                e.Handled = True
            Case "/"c, "\"c
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' FlagText is cleared before the name box is filled, so that assignment fires TextChanged
    ''' normally and sets OK according to whether a name exists.
    ''' </summary>
    Private Sub frmTempFolder_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        FlagText = True
        With TextTempFolderPath
            .Text = TempParentFolderPath & TempFolderName & cPublicVar.m_strPathSeparatorChar
            .SelectionStart = .Text.Length
            .SelectionLength = 0
        End With
        FlagText = False
        With TextTempFolderName
            .Text = TempFolderName
            .SelectionStart = 0
            .SelectionLength = .Text.Length
            .Select()
        End With
        Dim DriveCapa As Single
        Dim DriveName As String
        ' Unlike the browse handler, this checks IsReady before reading free space, so a drive
        ' that is not ready leaves the label unchanged.
        If cAlbum1.GetDriveType(TempParentFolderPath) <> IO.DriveType.Network Then
            Dim dinfo As New System.IO.DriveInfo(TempParentFolderPath)
            DriveName = dinfo.Name
            If dinfo.IsReady = True Then
                DriveCapa = dinfo.AvailableFreeSpace
                If DriveCapa >= 1024 Then
                    DriveCapa /= 1024
                    If DriveCapa >= 1024 Then
                        DriveCapa /= 1024
                        If DriveCapa >= 1024 Then
                            DriveCapa /= 1024
                            LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "GB"
                        Else
                            LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "MB"
                        End If
                    Else
                        LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "KB"
                    End If
                Else
                    LabelDriveCapa.Text = DriveName & "ドライブ空き容量" & DriveCapa.ToString("###0.0") & "B"
                End If
            End If
        End If
    End Sub
End Class
End Namespace
