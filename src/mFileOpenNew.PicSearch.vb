' Manages the on-disk side of album opening and picture recovery. It clears the temporary album
' and logo folders, and copies logos saved with an album back out of the temporary root. It also
' writes and reads a plain-text ledger that pairs each album picture name with the full path of
' its original image. The ledger is filled from and read back into cPublicVar.m_AlbumPicInfo,
' indexed from 1, so writer and reader must agree on its line layout. Recovery finds a missing
' picture either in sibling group folders or by a recursive subfolder search, then copies and
' renames it through the Windows shell, with the search state held in emFlagFound and
' emstrSubFolderPath.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Friend Module mFileOpenNew

#Region "テンポラリ保存先にある全てのアルバム一時ファイルを削除する"
    ''' <summary>
    ''' 保存先ルートフォルダ内にある全てのアルバム一時ファイルを削除（OK）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteAllAlbumFile()
        Dim i As Integer
        Dim tmpPathInfoFilePath As String
        Dim tmpAlbumFolderPath As String

        ' Each album tab owns its own temporary folder. With zero tabs the loop is skipped and
        ' only the thumbnail and logo steps below run.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            tmpAlbumFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(i)
            ' The album folder itself is only cleared when present. Unlike the Clip and Mamezu
            ' subfolders, it is not created here when missing.
            tmpPathInfoFilePath = tmpAlbumFolderPath
            '1) テンポラリ保存ファイルからヘッダーロゴ、フッターロゴを削除
            If cAlbum1.DirectoryExists(tmpPathInfoFilePath) = True Then
                DeleteAlbumFolderFile(tmpPathInfoFilePath)
            End If

            '2) Clip（クリップボード）フォルダに通常/TIFF画像が格納されている可能性があるので初期化する
            tmpPathInfoFilePath = tmpAlbumFolderPath & cAlbumObjectDraw.ClipFolder
            ' The subfolder path is built by plain concatenation, so the separator between the tab
            ' folder and the subfolder name has to come from one of the two parts.
            If cAlbum1.DirectoryExists(tmpPathInfoFilePath) = True Then
                DeleteAlbumFolderFile(tmpPathInfoFilePath)
            Else
                '存在しないにもかかわらず保存される可能性が高いため、ファイルフォルダをテンポラリーフォルダ内に作成しておく
                MakeSubFolder(tmpAlbumFolderPath, cAlbumObjectDraw.ClipFolder)
            End If

            '3) Mamezuフォルダに通常/TIFF画像が格納されている可能性があるので初期化する
            tmpPathInfoFilePath = tmpAlbumFolderPath & cAlbumMamezuArray.MamezuFolder
            If cAlbum1.DirectoryExists(tmpPathInfoFilePath) = True Then
                DeleteAlbumFolderFile(tmpPathInfoFilePath)
            Else
                '存在しないにもかかわらず保存される可能性が高いため、ファイルフォルダをテンポラリーフォルダ内に作成しておく
                MakeSubFolder(tmpAlbumFolderPath, cAlbumMamezuArray.MamezuFolder)
            End If
        Next

        '4) アルバムサムネイルファイルを全て削除する（これはどのグループ名を使用しようと、同一）
        cAlbum1.DeleteAllAlbumThumbBitmap()

        '5)　テンポラリーファイル保存先のルートフォルダにフッターロゴとヘッダーロゴが保存されている
        '　　可能性があるので初期化する
        tmpPathInfoFilePath = cPublicVar.m_AlbumTempDataParentFolderPath & cPublicVar.HeaderLogoFolder
        '6) 　ヘッダー/フッターロゴが編集できないようにするためにファイル保存先を初期化する
        If cAlbum1.DirectoryExists(tmpPathInfoFilePath) = True Then
            '存在している場合
            DeleteAlbumFolderFile(tmpPathInfoFilePath)
        Else
            '存在しないにもかかわらず保存される可能性が高いため、ファイルフォルダをテンポラリーフォルダ内に作成しておく
            MakeSubFolder(cPublicVar.m_AlbumTempDataParentFolderPath, cPublicVar.HeaderLogoFolder)
        End If
        ' The footer logo folder gets the same clear-or-create treatment as the header folder,
        ' under the same temporary root.
        tmpPathInfoFilePath = cPublicVar.m_AlbumTempDataParentFolderPath & cPublicVar.FooterLogoFolder
        If cAlbum1.DirectoryExists(tmpPathInfoFilePath) = True Then
            '存在している場合
            DeleteAlbumFolderFile(tmpPathInfoFilePath)
        Else
            '存在しないにもかかわらず保存される可能性が高いため、ファイルフォルダをテンポラリーフォルダ内に作成しておく
            MakeSubFolder(cPublicVar.m_AlbumTempDataParentFolderPath, cPublicVar.FooterLogoFolder)
        End If
        ' Both logo kinds go back to MM_OwnRegLogo because the album-saved logo files were just
        ' removed. CopyLogoPicForOpen switches a kind to MM_AlbumSavedLogo only when it finds the
        ' matching file, so this reset has to run before that copy or it would undo it.
        cPublicVar.m_RegHeaderLogoKind = cPublicVar.EnumRegLogoKind.MM_OwnRegLogo
        cPublicVar.m_RegFooterLogoKind = cPublicVar.EnumRegLogoKind.MM_OwnRegLogo

    End Sub

#End Region

#Region "PrinterNameの有効性チェック"
    ''' <summary>
    ''' PrinterNameの有効性をチェックする
    ''' </summary>
    ''' <param name="PrinterName"></param>
    ''' <returns>有効な場合はTrueを返す。</returns>
    ''' <remarks></remarks>
    Public Function IsPrinterValid(ByVal PrinterName As String) As Boolean
        Dim strName As String

        ' Walks the printer names the system reports as installed and returns True on the first
        ' equal name, False otherwise. The = comparison follows the project's Option Compare
        ' setting.
        For Each strName In Printing.PrinterSettings.InstalledPrinters
            If strName = PrinterName Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region "疑似アルバムに置かれていた画像を検索してコピーする関連関数"

    ''' <summary>
    ''' Looks for strFileName in the album folders that sit beside tmpAlbumFolderPath. It takes that
    ''' folder's parent, appends each group name in tab order, and returns the first existing full
    ''' path, or String.Empty when no group folder holds the file. For example, with parent C:\Temp\
    ''' and groups A and B where only B holds x.jpg, the result is C:\Temp\B\x.jpg.
    ''' </summary>
    Private Function GetPseudAlbumPicFolderPath(ByVal tmpAlbumFolderPath As String, ByVal strFileName As String) As String
        Dim i As Integer
        Dim tmpAlbumParentFolderPath As String

        tmpAlbumParentFolderPath = cDrawPicture.GetParentFolderPath(tmpAlbumFolderPath)
        ' A separator is added only when missing, so the group name never runs into the parent
        ' folder name.
        If tmpAlbumParentFolderPath.Substring(tmpAlbumParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpAlbumParentFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            tmpAlbumFolderPath = tmpAlbumParentFolderPath & cAlbumMultiShow.m_AlbumGroupName(i)
            If cAlbum1.DirectoryExists(tmpAlbumFolderPath) = True Then
                If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    tmpAlbumFolderPath &= cPublicVar.m_strPathSeparatorChar
                End If
                ' Tab order decides the winner when several group folders contain the same file
                ' name.
                If My.Computer.FileSystem.FileExists(tmpAlbumFolderPath & strFileName) = True Then
                    Return tmpAlbumFolderPath & strFileName
                End If
            End If
        Next

        Return String.Empty

    End Function

    ''' <summary>
    ''' Same search as GetPseudAlbumPicFolderPath, but inside each group folder's Clip subfolder,
    ''' which DeleteAllAlbumFile clears or creates for the current album.
    ''' </summary>
    Private Function GetPseudAlbumClipPicFolderPath(ByVal tmpAlbumFolderPath As String, ByVal strFileName As String) As String
        Dim i As Integer
        Dim tmpAlbumParentFolderPath As String

        tmpAlbumParentFolderPath = cDrawPicture.GetParentFolderPath(tmpAlbumFolderPath)
        If tmpAlbumParentFolderPath.Substring(tmpAlbumParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpAlbumParentFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            ' The separator is inserted explicitly between the group name and the Clip subfolder
            ' name. The trailing separator before the file name is added below only if the result
            ' lacks one.
            tmpAlbumFolderPath = tmpAlbumParentFolderPath & cAlbumMultiShow.m_AlbumGroupName(i) & cPublicVar.m_strPathSeparatorChar & cAlbumObjectDraw.ClipFolder
            If cAlbum1.DirectoryExists(tmpAlbumFolderPath) = True Then
                If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    tmpAlbumFolderPath &= cPublicVar.m_strPathSeparatorChar
                End If
                If My.Computer.FileSystem.FileExists(tmpAlbumFolderPath & strFileName) = True Then
                    Return tmpAlbumFolderPath & strFileName
                End If
            End If
        Next

        Return String.Empty

    End Function

    ''' <summary>
    ''' Same search again, targeting each group folder's Mamezu subfolder in tab order.
    ''' </summary>
    Private Function GetPseudAlbumMamezuPicFolderPath(ByVal tmpAlbumFolderPath As String, ByVal strFileName As String) As String
        Dim i As Integer
        Dim tmpAlbumParentFolderPath As String

        tmpAlbumParentFolderPath = cDrawPicture.GetParentFolderPath(tmpAlbumFolderPath)
        If tmpAlbumParentFolderPath.Substring(tmpAlbumParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpAlbumParentFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            tmpAlbumFolderPath = tmpAlbumParentFolderPath & cAlbumMultiShow.m_AlbumGroupName(i) & cPublicVar.m_strPathSeparatorChar & cAlbumMamezuArray.MamezuFolder
            If cAlbum1.DirectoryExists(tmpAlbumFolderPath) = True Then
                If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    tmpAlbumFolderPath &= cPublicVar.m_strPathSeparatorChar
                End If
                If My.Computer.FileSystem.FileExists(tmpAlbumFolderPath & strFileName) = True Then
                    Return tmpAlbumFolderPath & strFileName
                End If
            End If
        Next

        Return String.Empty

    End Function

    ''' <summary>
    ''' Brings one original picture back into strDestFolderPath under the name strDestFileName. It
    ''' picks a source folder, copies strSrcFileName there with the shell, verifies the copy, clears
    ''' its read-only flag and renames it. The result tells which stage failed: mm_FileMissing when
    ''' no source folder holds the file, and mm_CopyFailure or mm_RenameFailure when the expected
    ''' file is absent after that step. It returns mm_Error for any exception and mm_Success
    ''' otherwise.
    ''' </summary>
    Private Function RecoveryCopyAndRename(ByVal strDestFolderPath As String, ByVal strSrcFileName As String, ByVal strDestFileName As String) As EnumRecoveryResult
        Dim FileOpsInfo As cAPIFunctions.SHFILEOPSTRUCT
        Dim WinVer As System.Version
        Dim Res As Integer
        Dim openOp As Integer
        Dim fullPathName As String
        Dim fullPathName2 As String
        Dim FlagRSProperty As Boolean
        Dim tmpSrcFileName As String
        Dim setAttributes2 As System.IO.FileAttributes

        FileOpsInfo = New cAPIFunctions.SHFILEOPSTRUCT
        WinVer = Environment.OSVersion.Version
        ' FlagRSProperty decides below whether the copied file name is trimmed before the rename.
        ' It stays True for OS major version 6 and above and becomes False for 5 and below.
        FlagRSProperty = True
        Try
            'Windows XP or 2000かWindows Vistaかの判断をする
            If WinVer.Major <= 5 Then
                'Windows XPのとき
                FlagRSProperty = False
            End If

            Dim SrcPath As String
            Dim DestPath As String
            Dim SrcPathFile As String
            Dim DestPathFile As String
            ' In manual mode the user-chosen folder is the source. Otherwise the folder of
            ' m_OrgPathInfoFilePath is used.
            If m_RetPicRecoveryOption = EnumPicRecoveryOption.mm_ManualRecovery Then
                'ユーザーが手動で指定した初期フォルダ内をコピー元フォルダとする
                SrcPath = m_PicRecoveryFolderPath
                'サブフォルダを含める場合
                If m_FlagIncludeSubFolder = True Then
                    '上位フォルダpicrecoveryfolderpicpathで該当ファイルが見つからない場合
                    If My.Computer.FileSystem.FileExists(SrcPath & strSrcFileName) = False Then
                        ' Only reached when subfolders are included and the file is not directly
                        ' in the chosen folder. The subfolder remembered from an earlier recovery
                        ' is tried first, then a full recursive search.
                        Dim tmpRecoveryFolderPath As String
                        '下位フォルダsubfolderpicpathで該当ファイルが見つかるか
                        tmpRecoveryFolderPath = m_PicRecoverySubFolderPath
                        '再設定に伴って前のサブフォルダを指していたコピー元のパスを初期化する
                        m_PicRecoverySubFolderPath = String.Empty
                        ' The remembered subfolder was copied and the field cleared just above, so
                        ' it is consumed by this call whether or not it holds the file. A
                        ' separator is appended so the file name can be joined directly.
                        If tmpRecoveryFolderPath <> String.Empty And tmpRecoveryFolderPath.Length >= 1 Then
                            If tmpRecoveryFolderPath.Substring(tmpRecoveryFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                                tmpRecoveryFolderPath &= cPublicVar.m_strPathSeparatorChar
                            End If
                        End If

                        If tmpRecoveryFolderPath <> String.Empty Then
                            If My.Computer.FileSystem.FileExists(tmpRecoveryFolderPath & strSrcFileName) = True Then
                                'サブフォルダを指してコピー元のパスを設定する
                                SrcPath = tmpRecoveryFolderPath
                            Else
                                '下部フォルダからファイルを検索する
                                tmpRecoveryFolderPath = SearchDirectory(SrcPath, strSrcFileName)
                                ' SearchDirectory returns the first subfolder, ending in a
                                ' separator, that directly holds the file. It returns String.Empty
                                ' when none does or the search failed or was cancelled.
                                If tmpRecoveryFolderPath <> String.Empty Then
                                    '見つかったときにコピー元フォルダのパスを設定する
                                    SrcPath = tmpRecoveryFolderPath
                                Else
                                    'サブフォルダからも見つからない場合
                                    Return EnumRecoveryResult.mm_FileMissing
                                End If
                            End If
                        Else
                            '下部フォルダからファイルを検索し最初にみつかったフォルダのパスを設定する
                            tmpRecoveryFolderPath = SearchDirectory(SrcPath, strSrcFileName)
                            If tmpRecoveryFolderPath <> String.Empty Then
                                'サブフォルダを指してコピー元のパスを設定する
                                SrcPath = tmpRecoveryFolderPath
                            Else
                                'サブフォルダからも見つからない場合
                                Return EnumRecoveryResult.mm_FileMissing
                            End If
                        End If
                    End If

                End If

            Else
                'ここは自動的に回復機能が動いた場合
                SrcPath = System.IO.Path.GetDirectoryName(m_OrgPathInfoFilePath)
            End If
            ' 4 and 1024 are the shell's FOF_SILENT and FOF_NOERRORUI flags, so the copy shows no
            ' progress dialog and no error box. Failure is detected afterwards by checking that
            ' the file exists.
            openOp = 4
            openOp += 1024
            ' SrcPath must end in a separator because the file name is appended directly below.
            If SrcPath.Substring(SrcPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                SrcPath &= cPublicVar.m_strPathSeparatorChar
            End If
            ' The destination is handed to the shell as a plain folder path without a trailing
            ' separator.
            If strDestFolderPath.Substring(strDestFolderPath.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
                DestPath = strDestFolderPath.Substring(0, strDestFolderPath.Length - 1)
            Else
                DestPath = strDestFolderPath
            End If
            FileOpsInfo.hwnd = cAlbum1.GetAlbumHandle()
            FileOpsInfo.wFunc = cAPIFunctions.SHFILEOPSTRUCT.FO_COPY
            FileOpsInfo.pTo = DestPath
            'コピー元ファイルとコピー先フォルダの警告ダイアログを非表示とする
            'なるべくユーザーに迷惑をかけない
            FileOpsInfo.fFlags = openOp
            FileOpsInfo.wFunc = cAPIFunctions.SHFILEOPSTRUCT.FO_COPY
            tmpSrcFileName = strSrcFileName
            ' The shell's pFrom and pTo take lists of names, each ended by a null and the whole
            ' list by a second null, hence the two vbNullChar.
            SrcPathFile = SrcPath & tmpSrcFileName & vbNullChar _
                & vbNullChar
            FileOpsInfo.pFrom = SrcPathFile
            'DestFolderPath以下にコピーを行う。
            DestPathFile = DestPath & vbNullChar & vbNullChar
            FileOpsInfo.pTo = DestPathFile
            'コピーを実行する。
            Res = cAPIFunctions.SHFileOperation(FileOpsInfo)
            'コピーに失敗した場合
            If My.Computer.FileSystem.FileExists(DestPath & cPublicVar.m_strPathSeparatorChar & tmpSrcFileName) = False Then
                Return EnumRecoveryResult.mm_CopyFailure
            End If
            'コピーしたファイルをstrDestFileName（リネーム後のファイル）にリネームする
            If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strDestFolderPath &= cPublicVar.m_strPathSeparatorChar
            End If
            ' On OS major version 5 and below the copied name is used as given. On later versions
            ' surrounding spaces are trimmed, e.g. " a.jpg" is looked up as "a.jpg".
            If FlagRSProperty = False Then
                fullPathName2 = strDestFolderPath & strSrcFileName
            Else
                fullPathName2 = strDestFolderPath & strSrcFileName.Trim
            End If
            Try
                ' 読み取り専用を解除
                setAttributes2 = System.IO.File.GetAttributes(fullPathName2)
                ' The read-only flag is cleared on the copied file before it is renamed. Any
                ' failure reading or changing attributes is ignored, and the rename still runs.
                If CBool(setAttributes2 And IO.FileAttributes.ReadOnly) = True Then
                    System.IO.File.SetAttributes(fullPathName2, setAttributes2 And Not IO.FileAttributes.ReadOnly)
                End If
            Catch ex As Exception

            End Try
            ' wFunc 4 is the shell's rename operation. The window handle and silent flags set for
            ' the copy stay in effect.
            FileOpsInfo.wFunc = 4
            fullPathName = strDestFolderPath & strDestFileName
            ' An existing file with the target name is deleted first, so the rename target is
            ' free.
            If System.IO.File.Exists(fullPathName) Then
                My.Computer.FileSystem.DeleteFile(fullPathName)
            End If
            'Destpath以下にデータを移す
            FileOpsInfo.pFrom = fullPathName2 & vbNullChar & vbNullChar
            FileOpsInfo.pTo = fullPathName & vbNullChar & vbNullChar
            Res = cAPIFunctions.SHFileOperation(FileOpsInfo)
            ' Success is judged only by the renamed file existing. Res, the shell's return code,
            ' is not consulted.
            If My.Computer.FileSystem.FileExists(fullPathName) = False Then
                Return EnumRecoveryResult.mm_RenameFailure
            Else
                Return EnumRecoveryResult.mm_Success
            End If

        Catch ex As Exception
            Return EnumRecoveryResult.mm_Error
        End Try

    End Function

    ''' <summary>
    ''' Searches recursively below tmpFolderPath for a subfolder that directly contains PicFileName.
    ''' It returns that subfolder's path with a trailing separator, or String.Empty. A progress form
    ''' is shown for the duration, owned by the error dialog when that is open and otherwise by the
    ''' album form, and closed afterwards. emstrSubFolderPath and emFlagFound are reset first
    ''' because Directory only ever sets them on a hit. An exception stops the search with a message
    ''' box.
    ''' </summary>
    Public Function SearchDirectory(ByVal tmpFolderPath As String, ByVal PicFileName As String) As String
        If cAlbum1.IsFormShown("frmSearchProgressBar") = False Then
            If cAlbum1.IsFormShown("frmErrorDialog") = True Then
                frmSearchProgressBar.Show(frmErrorDialog)
            Else
                frmSearchProgressBar.Show(cAlbum1.m_AlbumForm)
            End If
        End If
        emstrSubFolderPath = String.Empty
        emFlagFound = False
        Try
            Directory(tmpFolderPath, PicFileName)
        Catch
            Dim msg As String
            'ファイル検索中にエラーが発生したため、検索を中止しました。
            msg = "ファイル検索中にエラーが発生したため、検索を中止しました。" & vbCrLf
            msg &= "元画像の保存場所を再設定してください。"
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        If cAlbum1.IsFormShown("frmSearchProgressBar") = True Then
            frmSearchProgressBar.Close()
        End If
        Return emstrSubFolderPath
    End Function
    ''' <summary>
    ''' Appends a separator to strSubFolderPath in place, since it is passed ByRef. The path
    ''' Directory stores in emstrSubFolderPath after a hit is the one this call extended, so it
    ''' always ends in a separator.
    ''' </summary>
    Private Function FileExists(ByRef strSubFolderPath As String, ByVal PicFileName As String) As Boolean
        If strSubFolderPath.Substring(strSubFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strSubFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        If My.Computer.FileSystem.FileExists(strSubFolderPath & PicFileName) = True Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Depth-first walk over strFolderPath, which must end in a separator because *.* is appended
    ''' directly. For each subfolder entry it first checks whether the file sits directly inside it.
    ''' Then, unless the entry is hidden or a system folder, it descends into it before moving to
    ''' the next sibling. The top folder itself is never checked, only its subfolders. The walk
    ''' stops on the first hit, which sets emFlagFound and emstrSubFolderPath, or when
    ''' cPublicVar.m_FlagBreak is set, which also clears m_Flag続行.
    ''' </summary>
    Private Sub Directory(ByVal strFolderPath As String, ByVal PicFileName As String)
        Dim retrun_code As Integer
        Dim nextflag As Integer
        Dim objFolderName As String
        Dim setAttributes As cAPIFunctions.tagWIN32_FIND_DATA
        Dim SubFolderPath As String

        setAttributes = New cAPIFunctions.tagWIN32_FIND_DATA
        SubFolderPath = String.Empty
        'TargetFolderPath内に存在するサブフォルダ、そしてサブフォルダ内のサブフォルダの中を検索
        retrun_code = cAPIFunctions.FindFirstFile(strFolderPath & "*.*", setAttributes)
        ' A positive value is treated as a valid search handle. Otherwise the folder is skipped
        ' silently.
        If retrun_code > 0 Then
            Do
                Application.DoEvents() 'このルーチンが長時間続くおそれのため必要 2009/06/13
                If cPublicVar.m_FlagBreak = True Then
                    m_Flag続行 = False
                    Exit Do
                End If
                ' Plain files are ignored; only directory entries are examined.
                If (setAttributes.dwFileAttributes And cAPIFunctions.FILE_ATTRIBUTE_DIRECTORY) = cAPIFunctions.FILE_ATTRIBUTE_DIRECTORY Then
                    objFolderName = cDrawPicture.GetStrFromBufferA(setAttributes.cFileName)
                    ' The . and .. entries are skipped both for the file check and for the
                    ' descent.
                    If objFolderName <> "." And objFolderName <> ".." Then
                        SubFolderPath = strFolderPath & objFolderName
                        If FileExists(SubFolderPath, PicFileName) = True Then
                            emFlagFound = True
                            emstrSubFolderPath = SubFolderPath
                            Exit Do
                        End If
                    End If
                    ' Hidden and system folders still get the direct file check above but are not
                    ' descended into.
                    If (setAttributes.dwFileAttributes And cAPIFunctions.FILE_ATTRIBUTE_HIDDEN) <> cAPIFunctions.FILE_ATTRIBUTE_HIDDEN _
                        And (setAttributes.dwFileAttributes And cAPIFunctions.FILE_ATTRIBUTE_SYSTEM) <> cAPIFunctions.FILE_ATTRIBUTE_SYSTEM _
                        And objFolderName <> "." And objFolderName <> ".." Then
                        Directory(strFolderPath & objFolderName & cPublicVar.m_strPathSeparatorChar, PicFileName)
                        ' emFlagFound is shared across recursion levels, so a hit deep down
                        ' unwinds every level without further searching.
                        If emFlagFound = True Then
                            Exit Do
                        End If
                    End If
                End If
                nextflag = cAPIFunctions.FindNextFile(retrun_code, setAttributes)
            Loop While nextflag
            ' The search handle is closed on every exit from the loop, including a hit or a
            ' cancel.
            nextflag = cAPIFunctions.FindClose(retrun_code)
        End If

    End Sub

#End Region

#Region "一度検索して該当するファイル名とそれに対応する元画像のパスが見つかった場合のFilePathList配列を設定する関数"
    ''' <summary>
    ''' Reports True when no entry from index 1 upward has both a picture name and an original path.
    ''' Entries with only one of the two count as empty, and slot 0 is never examined.
    ''' </summary>
    Private Function IsAlbumPicInfoEmpty() As Boolean
        Dim i As Integer
        For i = 1 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
            If cPublicVar.m_AlbumPicInfo(i).PicName <> String.Empty And cPublicVar.m_AlbumPicInfo(i).PicOrgFilePath <> String.Empty Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' アルバムの画像情報をセットした後に呼び出す
    ''' </summary>
    ''' <param name="tmpFilePath">保存先パスファイル</param>
    ''' <remarks></remarks>
    Public Sub WritePicOrgFileInfo(ByVal tmpFilePath As String, ByVal GroupName As String)
        ' Writes the ledger that ReadPicOrgFilePathInfo parses. The layout is a title line, the
        ' version m_SaveVersion and the group name, then for each entry from index 1 its name and
        ' original path, every value followed by a line of #. Entries with empty fields are still
        ' written, so each entry keeps its place as the Nth name/path pair.
        Dim objWriter As StreamWriter
        Dim i As Integer

        Dim NewTabNum As Integer
        objWriter = Nothing
        '未作成に等しい場合に保存をすることは無意味なのでReturnする
        NewTabNum = cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
        ' -1 means m_AlbumPicInfo holds no elements, so there is nothing to write and no file is
        ' created.
        If NewTabNum = -1 Then
            Exit Sub
        End If
        ' The write is also skipped when no entry has both fields set, leaving any earlier ledger
        ' at tmpFilePath untouched.
        If IsAlbumPicInfoEmpty() = True Then
            Return
        End If

        Try
            '新しいStreamWriterオブジェクトを生成する
            objWriter = New StreamWriter(tmpFilePath, False, cAlbum1.GetPhotomasEncoding(tmpFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            With objWriter
                .WriteLine("デジカメアルバム台帳")
                .WriteLine("###############")
                .WriteLine(m_SaveVersion)
                .WriteLine("###############")
                .WriteLine(GroupName)
                .WriteLine("###############")
                For i = 1 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
                    .WriteLine(CheckstrText(cPublicVar.m_AlbumPicInfo(i).PicName))
                    .WriteLine("###############")
                    .WriteLine(CheckstrText(cPublicVar.m_AlbumPicInfo(i).PicOrgFilePath))
                    .WriteLine("###############")
                Next
                .Close()
                objWriter = Nothing
            End With

        Catch ex As Exception
            ' Errors are swallowed after closing the writer, so a partly written file can remain
            ' and the caller gets no signal.
            If objWriter Is Nothing = False Then
                objWriter.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' strDataの改行部分がstrData(index)に来た時の対処
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <param name="k">List(i)のi</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     2009年4月28日　　作成
    ''' </history>
    Public Function GetstrData(ByVal strData() As String, ByRef k As Integer) As String
        ' Joins the lines from index k up to, but not including, the next line of # into one value
        ' separated by vbCrLf, then moves k past that separator line. For example, with lines a,
        ' b, #, c, # and k = 0, it returns a CrLf b and sets k to 3. The first line is always
        ' taken without checking it. When the array ends before a separator, the out-of-range read
        ' lands in Catch and String.Empty is returned. k is still moved past the end, which ends
        ' the caller's loop.
        Dim tmpstrData As String
        Dim i As Integer

        tmpstrData = String.Empty
        Try
            i = 0
            Do
                If i >= 1 Then
                    tmpstrData &= vbCrLf & strData(k + i)
                Else
                    tmpstrData = strData(k + i)
                End If
                i += 1
            Loop While strData(k + i) <> "###############"
            k = k + i + 1
            Return tmpstrData
        Catch
            k = k + i + 1
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' アルバムのファイルパスより元画像が保存されているファイルパスを読み込み文字列配列として
    ''' 呼び出し元に出力する
    ''' </summary>
    ''' <param name="tmpFilePath"></param>
    ''' <param name="VerName">バージョン名（3.0.0.0)</param>
    ''' <param name="GroupName">グループ名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadPicOrgFilePathInfo(ByVal tmpFilePath As String, ByVal VerName As String, ByVal GroupName As String) As Boolean
        ' Parses a ledger written by WritePicOrgFileInfo and loads names and original paths into
        ' m_AlbumPicInfo. It returns False without touching the array when the file is missing or
        ' unreadable, or when its first line, version or group name does not match; version and
        ' group are compared case-insensitively. An exception while parsing instead falls back to
        ' filling names from PicArray with empty paths, and still returns False. True means the
        ' pairs were applied.
        Dim strData() As String
        Dim AllFrameCount As Integer
        Dim ArrayUpper As Integer
        Dim j As Integer
        Dim i As Integer
        Dim PathFileData() As String
        Dim strData2 As String
        Dim strVerName As String
        Dim tmpGroupName As String

        '該当ファイルが存在しない場合(実質ありえないが)
        If My.Computer.FileSystem.FileExists(tmpFilePath) = False Then
            Return False
        End If

        Dim objReader As StreamReader
        objReader = Nothing
        j = 0
        Try
            ' The line buffer starts with 1001 slots, indexes 0 to 1000, and grows by one slot per
            ' extra line beyond that. It is trimmed to the count actually read below.
            AllFrameCount = 1000
            ArrayUpper = AllFrameCount
            ReDim strData(0 To ArrayUpper)
            objReader = New StreamReader(tmpFilePath, cAlbum1.GetPhotomasEncoding(tmpFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            With objReader
                Do While .Peek > -1
                    If j > AllFrameCount Then
                        '行数を増やす
                        ArrayUpper += 1
                        ReDim Preserve strData(0 To ArrayUpper)
                    End If
                    strData(j) = .ReadLine()
                    j += 1
                Loop
                .Close()
                objReader = Nothing
            End With

        Catch ex As Exception
            If objReader Is Nothing = False Then
                objReader.Close()
                objReader = Nothing
            End If
            Return False
        End Try

        Try
            '領域を縮小し、余分な部分を切り捨てる
            ReDim Preserve strData(0 To j - 1)
            ' An empty file leaves no line at index 0, so the reads here throw and the fallback in
            ' Catch runs.
            strData2 = String.Empty
            i = 0
            strData2 = strData(i)
            'デジカメアルバム台帳の文字列が含まれていない場合
            If strData2 <> "デジカメアルバム台帳" Then
                Return False
            End If
            '文字列"###############"の行までを読み飛ばす i=i+strDataに達するまでの行数
            i += 2
            'ファイルバージョン数を取得する
            strVerName = strData(i)
            ' The layout is fixed: title at 0, version at 2 and group at 4, with # lines between,
            ' so data starts at index 6. Each step of 2 skips a value and its separator.
            i += 2
            If strVerName.ToLower <> VerName.ToLower Then
                Return False
            End If
            'グループ名を取得する
            tmpGroupName = strData(i)
            i += 2
            If tmpGroupName.ToLower <> GroupName.ToLower Then
                Return False
            End If
            ' From here PathFileData collects every remaining value in file order, so even indexes
            ' hold names and odd indexes the matching paths. A value may span several lines
            ' because of GetstrData. The loop body runs once even with no data lines, adding one
            ' empty value.
            j = 0

            Do
                strData2 = ChangeRichTextFormat(GetstrData(strData, i))
                ReDim Preserve PathFileData(0 To j)
                PathFileData(j) = strData2
                j += 1
            Loop While i <= cDrawPicture.GetUbound(strData, 0)
            '新しい作成された回数分、ファイル名と元の格納パスを取得する
            i = 0
            ' Entry j takes the pair at positions 2(j-1) and 2(j-1)+1, and an entry whose pair is
            ' incomplete keeps its current values. E.g. with three entries and four collected
            ' values, entries 1 and 2 are set and entry 3 is left as it was.
            For j = 1 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
                If cDrawPicture.GetUbound(PathFileData, 0) >= i + 1 Then
                    'ファイル名だけ取得して配列に格納する
                    cPublicVar.m_AlbumPicInfo(j).PicName = PathFileData(i)
                    'ファイル名に対応するフルパスを取得して配列に格納する
                    cPublicVar.m_AlbumPicInfo(j).PicOrgFilePath = PathFileData(i + 1)
                End If
                i += 2
            Next
            Return True
        Catch
            'もしファイルが破損している場合はファイル名のみ設定する
            For j = 1 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
                ' Fallback when parsing throws: each entry that has a matching PicArray index gets
                ' that name and an empty original path. GetPicOrgFilePath then finds no path for
                ' it.
                If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= j Then
                    cPublicVar.m_AlbumPicInfo(j).PicName = cPublicVar.PicArray(j)
                    cPublicVar.m_AlbumPicInfo(j).PicOrgFilePath = String.Empty
                End If
            Next
            Return False
        End Try

    End Function
#End Region

#Region "ファイル名より元の画像のフルパスを返す"

    ''' <summary>
    ''' Finds the first entry whose name matches PicFileName case-insensitively and returns its
    ''' stored original path, but only if a file still exists there. A missing name, an empty path
    ''' or a vanished file all give String.Empty.
    ''' </summary>
    Private Function GetPicOrgFilePath(ByVal PicFileName As String) As String
        Dim strPath As String
        Dim i As Integer

        strPath = String.Empty
        For i = 1 To cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0)
            If cPublicVar.m_AlbumPicInfo(i).PicName.ToLower = PicFileName.ToLower Then
                '配列番号iのファイル名に対応する保存パスを取得する
                strPath = cPublicVar.m_AlbumPicInfo(i).PicOrgFilePath
                Exit For
            End If
        Next

        If strPath = String.Empty Then
            Return String.Empty
        Else
            If My.Computer.FileSystem.FileExists(strPath) = True Then
                Return strPath
            End If
        End If
        Return String.Empty
    End Function

#End Region

#Region "ロゴがファイル保存されている場合にコピーする"
    ''' <summary>
    ''' Copies header and footer logos saved with an album from the temporary root to the paths
    ''' GetHeaderFooterLogoFilePath gives, overwriting any file there. Each copied logo is marked as
    ''' MM_AlbumSavedLogo. A logo whose file is absent is skipped and its kind is left as is, which
    ''' after DeleteAllAlbumFile is MM_OwnRegLogo. It returns True even if neither logo existed.
    ''' False means an exception, possibly after the header was already copied.
    ''' </summary>
    Public Function CopyLogoPicForOpen(ByVal tmpAlbumParentFolderPath As String) As Boolean
        Dim tmpFilePath As String
        Dim strNewPath As String
        Try
            If tmpAlbumParentFolderPath.Substring(tmpAlbumParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                tmpAlbumParentFolderPath &= cPublicVar.m_strPathSeparatorChar
            End If
            'ヘッダーロゴ情報がテンポラリフォルダー内に保存されているはず
            tmpFilePath = tmpAlbumParentFolderPath & cPublicVar.HeaderLogoFolder _
                    & cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName
            ' The source path joins the logo folder name straight onto the file name stored in
            ' m_HeaderFooterLogoInfo, with no separator added between them.
            strNewPath = cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextHeader)
            If My.Computer.FileSystem.FileExists(tmpFilePath) = True Then
                'テンポラリ保存ファイルから該当するファイルパスへコピーする
                My.Computer.FileSystem.CopyFile(tmpFilePath, strNewPath, True)
                'ヘッダーロゴ画像のみアルバム中に存在する場合（アルバムファイルがロゴ画像を保存している）
                cPublicVar.m_RegHeaderLogoKind = cPublicVar.EnumRegLogoKind.MM_AlbumSavedLogo
            End If
            'フッターロゴ情報がテンポラリフォルダー内に保存されているはず
            tmpFilePath = tmpAlbumParentFolderPath & cPublicVar.FooterLogoFolder _
                    & cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName
            strNewPath = cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextFooter)
            If My.Computer.FileSystem.FileExists(tmpFilePath) = True Then
                'テンポラリ保存ファイルから該当するファイルパスへコピーする
                My.Computer.FileSystem.CopyFile(tmpFilePath, strNewPath, True)
                'フッターロゴ画像のみアルバム中に存在する場合（アルバムファイルがロゴ画像を保存している）
                cPublicVar.m_RegFooterLogoKind = cPublicVar.EnumRegLogoKind.MM_AlbumSavedLogo
            End If
            Return True
        Catch
            Return False
        End Try
    End Function
#End Region

End Module
End Namespace
