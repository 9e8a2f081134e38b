' Saves the open album to disk as one data file per non-blank group tab, plus a group-info file,
' copies the photo, clip and Mamezu pictures beside each data file, and mirrors the result into a
' backup folder. The flags choose the mode: an interactive save, a background save of only the
' current tab, a full backup, a compression copy, an overwrite, or an album template, which is
' picked by the .almt extension. An overwrite first renames the existing album folder aside and
' then writes a fresh folder. If that fails, the FinishNG label copies moved files back, deletes
' the new folder and renames the old one into place. The function returns 1 on success, and 0 or 2
' when the save is cancelled or fails.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

    ''' <summary>
    ''' tmpAlbumPath is the group-info file that SaveAlbumGroupInfo writes and IsALMFileValid
    ''' checks, and tmpAlbumFolderPath is the album folder. Both are reassigned inside the group
    ''' loop to each group's own data file and folder. The values passed in are therefore kept in
    ''' strAlbumInfoBackUpPath, strOrgAlbumPath and strOrgAlbumFolderPath. The optional flags can be
    ''' combined, and most steps below test combinations such as FlagBackground = False And
    ''' FlagFullBackUp = False And FlagCompress = False to decide which dialogs, backups and checks
    ''' apply.
    ''' </summary>
    Function FileSave(ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, Optional ByVal FlagBackground As Boolean = False, Optional ByVal FlagOverWrite As Boolean = False, Optional ByVal FlagFullBackUp As Boolean = False, Optional ByVal FlagCompress As Boolean = False) As Integer
        Dim strMessage As String
        Dim ans As DialogResult
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim intKosu As Integer
        Dim intErrorNum As Integer
        Dim strPhotomasterFolderPath As String
        Dim strTmp, strSrcReadLine, strAlbumTmpL, strAlbumTmpR, strSrcFolderPath As String
        Dim objAlbumInfoFile As StreamWriter
        Dim strCurrentTabName As String
        Dim strPicOrgFilePath As String = String.Empty
        strSrcReadLine = String.Empty
        strAlbumTmpL = String.Empty

        'Email 2011.09.12
        strSrcFolderPath = String.Empty

        ' FlagSaveOK becomes False only when the old album folder cannot be renamed aside, and
        ' that path returns at once. FlagSaveNG decides whether FinishNG shows its numbered error
        ' message. Jumps to FinishNG that leave it False, such as the user declining an autoshape
        ' warning or the final missing-photo check, end the save without that message.
        Dim FlagSaveOK As Boolean
        FlagSaveOK = True        'True:OK / False:NG
        Dim FlagSaveNG As Boolean
        FlagSaveOK = True
        FlagSaveNG = False

        Dim FlagAlbumTemplate As Boolean
        FlagAlbumTemplate = False

        Dim strBackUpPicInfoPath As String
        strBackUpPicInfoPath = String.Empty

        Dim strAlbumInfoBackUpPath As String
        objAlbumInfoFile = Nothing

        Dim strOldAlbumName As String
        strOldAlbumName = String.Empty

        Dim strOrgAlbumFolderPath As String
        ' tmpAlbumPath is overwritten per group later, so these copies keep the caller's
        ' group-info path for the window title, the final existence check, the backup path record
        ' and the snapshot update.
        strAlbumInfoBackUpPath = tmpAlbumPath
        strOrgAlbumFolderPath = tmpAlbumFolderPath

        'Email2011.12.30
        strPhotomasterFolderPath = GetPhotomasterBackUpFolderPath()
        Dim strPhotomasterBackUpTmpAlbumPath As String
        Dim strPhotomasterBackUpTmpFolderPath As String
        Dim strPhotomasterBackUpTmpMZUPath As String
        strPhotomasterBackUpTmpFolderPath = String.Empty
        strPhotomasterBackUpTmpAlbumPath = String.Empty
        strPhotomasterBackUpTmpMZUPath = String.Empty

        '2013.08.18 for Multi-Show
        Dim strAlbumTmpPathArray() As String
        ' These arrays hold one slot per album tab. ReDim with m_AlbumTabNum - 1 gives indexes 0
        ' to m_AlbumTabNum - 1. Each non-blank tab that gets written stores its folder in
        ' strAlbumTmpPathArray. In an interactive save it also stores its data file path in
        ' strAlbumTmpDataFolderForMultiTabs. FinalCheckPicFileMissing and FinalALBFileCheck read
        ' these arrays after the loop. Entries for skipped tabs stay Nothing.
        ReDim strAlbumTmpPathArray(m_AlbumTabNum - 1)
        Dim FlagPicFileMissing As Boolean
        Dim FlagShowOverwriteFolder As Boolean
        FlagPicFileMissing = False
        FlagShowOverwriteFolder = False

        Dim strAlbumTmpDataFolderForMultiTabs() As String
        strAlbumTmpDataFolderForMultiTabs = Nothing

        Dim strOrgAlbumPath As String
        strOrgAlbumPath = tmpAlbumPath

        ' In an interactive save the album thumbnail window is closed before anything is written.
        If FlagBackground = False Then
            If frmAlbumThumbNailShown() = True Then
                frmAlbumThumbnail.Close()
            End If
        End If

        ' Only a plain interactive save resets the backup folder. It deletes the whole previous
        ' backup folder and recreates it empty. If the delete throws, the alternative path from
        ' GetAlternativePhotomasterBackUpFolderPath is used instead. A failure to create the
        ' folder is ignored here.
        If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then
            If DirectoryExists(strPhotomasterFolderPath) = True Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(strPhotomasterFolderPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    strPhotomasterFolderPath = GetAlternativePhotomasterBackUpFolderPath()
                End Try

            End If
            Try
                My.Computer.FileSystem.CreateDirectory(strPhotomasterFolderPath)
            Catch
            End Try
            ' A trailing separator is added so that later concatenations, such as
            ' strPhotomasterFolderPath & strAlbumTmpR or & strCurrentTabName, produce paths inside
            ' the folder rather than sibling names.
            If strPhotomasterFolderPath.Substring(strPhotomasterFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                strPhotomasterFolderPath = strPhotomasterFolderPath & m_strPathSeparatorChar
            End If
        End If
        ' This counter is reset for every call. FinishNG replays emMoveFilePathArrayList only when
        ' the counter is at least 1, so files are copied back only when some were moved during
        ' this save.
        emMovedOverWritePicFileNum = 0
        Dim FlagMovedoverwrite As Boolean
        Dim lngFolderhWnd As Integer
        Dim r As RECTEx
        Dim MOVEDOVERWRITE_FILESAVE As Integer
        FlagMovedoverwrite = False
        ' An overwrite whose target equals the currently open album path is a moved overwrite,
        ' compared case-insensitively, so C:\A\X.alm matches c:\a\x.ALM. In a plain interactive
        ' overwrite, ExploreOpenWithOverWriteFolderPath fills lngFolderhWnd and r. Its result is
        ' later passed with r to OpenExplore.
        If FlagOverWrite = True Then    '上書き
            If tmpAlbumPath.ToLower() = m_AlbumPath.ToLower() Then
                FlagMovedoverwrite = True
            End If

            If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then
                FlagShowOverwriteFolder = ExploreOpenWithOverWriteFolderPath(strOrgAlbumFolderPath, lngFolderhWnd, r, True)
            End If
        End If
        ' The mode passed to every MoveOrCopyUserFolder and MoveOrCopyUserFile call is 1 for a
        ' moved overwrite and 2 for any other overwrite. It stays at the Integer default of 0 for
        ' save-as.
        If FlagMovedoverwrite = True Then
            MOVEDOVERWRITE_FILESAVE = 1
        Else
            If FlagOverWrite = True Then
                MOVEDOVERWRITE_FILESAVE = 2
            End If
        End If

        ' m_FlagDraw is set True for the duration of the save and is set back to False on each
        ' exit path below, including the early returns, the success path, the Catch and FinishNG.
        m_FlagBreak = False
        m_FlagDraw = True
        If FlagBackground = False Then
            If FlagCompress = False And FlagFullBackUp = False Then
                ' The extension check is case-insensitive because both sides are upper-cased, so
                ' Trip.ALMT and trip.almt both select template mode. Template mode is offered only
                ' for interactive saves that are neither compression nor full backup.
                If System.IO.Path.GetExtension(tmpAlbumPath).ToUpper = ".almt".ToUpper Then
                    strMessage = "アルバムテンプレートとして保存します。よろしいですか？"
                    ans = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

                    '200903
                    m_FlagDraw = False

                    If ans = Windows.Forms.DialogResult.No Then
                        ' When the user declines the template save, the function returns 2 before
                        ' any file or folder has been touched.
                        Return 2
                    End If

                    System.Windows.Forms.Application.DoEvents()
                    FlagAlbumTemplate = True
                End If
            End If

            ' The progress window is opened only for non-template, non-full-backup interactive
            ' saves. Its owner is whichever album form is active. A moved overwrite disables its
            ' abort button, because the old folder has been renamed aside and aborting midway
            ' would leave no album in place.
            If FlagFullBackUp = False Then
                If FlagAlbumTemplate = False Then
                    If IsFormShown("frmPicStatus") = False Then
                        empicStatusFrom = picStatusFrom.MM_FileSave
                        If m_AlbumForm Is My.Forms.m_Thumbnail Then
                            frmPicStatus.Show(Thumbnail)
                        Else
                            frmPicStatus.Show(frmAlbum)
                        End If
                        If FlagMovedoverwrite = True Then
                            If IsFormShown("frmPicStatus") = True Then
                                frmPicStatus.cmdAbort.Enabled = False
                            End If
                        End If
                        If FlagCompress = True Then
                            frmPicStatus.Text = "データ圧縮準備中(データコピー)"
                        End If
                        frmPicStatus.Refresh()
                        frmPicStatus.lblGroupNum.Visible = True
                        frmPicStatus.lblGroupNum.Text = String.Empty
                    End If
                End If
            End If

            '保存中のデータを上書きしないように先に復元する
            AlbumMultiShowRestoreData(m_AlbumTabIndex, True)

            '200903
            If FlagCompress = False Then
                UpdateStatus(frmPicStatus.PicStatus, 0.02)
                ' CheckAlbumPic runs before any folder is renamed or written. When it fails, the
                ' function returns 0 with the album untouched and clears the exclusion flags
                ' through ResetExcludeSaveFlag.
                If CheckAlbumPic(FlagOverWrite, FlagFullBackUp) = False Then
                    If IsFormShown("frmPicStatus") = True Then
                        frmPicStatus.Close()
                    End If
                    m_FlagDraw = False
                    ResetExcludeSaveFlag()
                    m_AlbumForm.Refresh()
                    Return 0
                End If
            End If
        End If

        Try
            'Backの場合、動作に関連する変数をセットしない
            If FlagBackground = False Then
                If FlagCompress = False Then
                    If FlagFullBackUp = False Then
                        ' The wait cursor is shown only for a normal interactive save. Each
                        ' interactive failure path resets it to the default cursor.
                        m_AlbumForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    End If
                End If

                If FlagAlbumTemplate = False Then
                    ' MakeAlbumCatalogFile is attempted for every non-template interactive save.
                    ' Only when it fails outside a full backup is the user asked whether to
                    ' continue. Answering No returns 0 before any folder is renamed. In a full
                    ' backup the failure is ignored and saving goes on.
                    If MakeAlbumCatalogFile() = False Then  'Fix 2012/12/30
                        If FlagFullBackUp = False Then
                            ans = MessageBox.Show("サムネイル一時ファイルの保存に失敗しました。保存を続行しますか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                            Application.DoEvents()

                            If ans = Windows.Forms.DialogResult.No Then
                                m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                                SetAlbumSaveAs(False)
                                If IsFormShown("frmPicStatus") = True Then
                                    frmPicStatus.Close()
                                End If
                                m_FlagDraw = False
                                ResetExcludeSaveFlag()
                                m_AlbumForm.Refresh()
                                Return 0
                            End If
                        End If
                    End If
                End If
                ' This busy flag is raised only in interactive saves and is cleared on every
                ' interactive exit. A background save never sets or clears it.
                m_FlagAlbumSaveOrOpenBusy = True

                If FlagOverWrite = True Then    '上書き
                    ' The old folder is moved aside only when the target folder already exists.
                    ' Otherwise strSrcReadLine and strAlbumTmpL keep their empty initial values,
                    ' and nothing is renamed.
                    If DirectoryExists(tmpAlbumFolderPath) = True Then
                        'ファイル保存開始実行
                        strTmp = GetParentFolderPath(tmpAlbumFolderPath)
                        If strTmp.Substring(strTmp.Length - 1, 1) = m_strPathSeparatorChar Then
                            strTmp = strTmp.Substring(0, strTmp.Length - 1)
                        End If
                        Dim di As New System.IO.DirectoryInfo(tmpAlbumFolderPath)
                        Dim strFolderName As String
                        strFolderName = di.Name
                        ' The temporary folder is a sibling of the album folder whose name is
                        ' m_TempPhotomasterFolderName followed by the album folder name. For
                        ' example, with \ as the separator and D:\Albums\Trip\ as the target, the
                        ' parent is trimmed to D:\Albums and the temporary folder becomes
                        ' D:\Albums\ & m_TempPhotomasterFolderName & Trip.
                        m_TempOverWriteSaveFolderPath = strTmp & m_strPathSeparatorChar & m_TempPhotomasterFolderName & strFolderName
                        Dim strTmpFolderPath As String
                        ' The alternative location from GetTempFolderPath is computed in advance.
                        ' It is used only if a leftover temporary folder at the sibling path
                        ' cannot be deleted.
                        strTmpFolderPath = GetTempFolderPath(m_TempOverWriteSaveFolderPath)

                        '2011.09.12

                        If FlagMovedoverwrite = True Then
                            ' The source of user folders and files to carry over is chosen here. A
                            ' moved overwrite reads from the renamed old folder. Any other
                            ' overwrite reads from the currently open album's folder, with its
                            ' trailing separator trimmed, when that album's file exists. Otherwise
                            ' the source is empty, and the later DirectoryExists checks skip the
                            ' carry-over.
                            strSrcFolderPath = m_TempOverWriteSaveFolderPath
                        Else
                            If My.Computer.FileSystem.FileExists(m_AlbumPath) = True Then
                                strSrcFolderPath = m_AlbumFolderPath
                                If strSrcFolderPath.Substring(strSrcFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
                                    strSrcFolderPath = strSrcFolderPath.Substring(0, strSrcFolderPath.Length - 1)
                                End If
                            Else
                                strSrcFolderPath = String.Empty
                            End If
                        End If

                        ' Both paths are trimmed of a trailing separator before RenameAlbumFolder
                        ' uses them. FinishNG reuses exactly these two variables to delete the new
                        ' folder and rename the old one back, so they must not be changed after
                        ' this point.
                        strSrcReadLine = tmpAlbumFolderPath
                        strAlbumTmpL = m_TempOverWriteSaveFolderPath
                        If strSrcReadLine.Substring(strSrcReadLine.Length - 1, 1) = m_strPathSeparatorChar Then
                            strSrcReadLine = strSrcReadLine.Substring(0, strSrcReadLine.Length - 1)
                        End If
                        If strAlbumTmpL.Substring(strAlbumTmpL.Length - 1, 1) = m_strPathSeparatorChar Then
                            strAlbumTmpL = strAlbumTmpL.Substring(0, strAlbumTmpL.Length - 1)
                        End If
                        Dim BackupFolderInfo As DirectoryInfo

                        ' A temporary folder left from an earlier save is removed before the
                        ' rename, with read-only attributes cleared first so its files can be
                        ' deleted.
                        If DirectoryExists(strAlbumTmpL) = True Then
                            Try
                                BackupFolderInfo = New DirectoryInfo(strAlbumTmpL)
                                RemoveReadonlyAttribute(BackupFolderInfo)

                                My.Computer.FileSystem.DeleteDirectory(strAlbumTmpL, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                            Catch ex As Exception
                                ' If the leftover cannot be deleted, the rename target switches to
                                ' the precomputed alternative folder. A moved overwrite then also
                                ' reads its source from that new location, because that is where
                                ' the old folder will be.
                                m_TempOverWriteSaveFolderPath = strTmpFolderPath
                                strAlbumTmpL = m_TempOverWriteSaveFolderPath
                                If strAlbumTmpL.Substring(strAlbumTmpL.Length - 1, 1) = m_strPathSeparatorChar Then
                                    strAlbumTmpL = strAlbumTmpL.Substring(0, strAlbumTmpL.Length - 1)
                                End If
                                If FlagMovedoverwrite = True Then
                                    strSrcFolderPath = m_TempOverWriteSaveFolderPath
                                End If
                            End Try

                        End If
                        ' If the old folder cannot be renamed aside, the save stops and returns 0
                        ' with the existing album left where it was. On success, an empty album
                        ' folder is recreated at the original path for the new data.
                        If RenameAlbumFolder(strSrcReadLine, strAlbumTmpL) = False Then
                            FlagSaveOK = False
                            FlagMovedoverwrite = False
                            strMessage = "上書き対象のフォルダをリネームして一時的に退避することができません。上書き保存を中止します。別のプロセス(ソフト)の影響を受けている可能性がありますので、一度、現在開いている他の全ソフトをすべて閉じたうえで再試行してみて下さい。"
                            MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Application.DoEvents()
                            If IsFormShown("frmPicStatus") = True Then
                                frmPicStatus.Close()
                            End If
                            SetAlbumSaveAs(False)
                            m_FlagDraw = False
                            m_FlagAlbumSaveOrOpenBusy = False
                            ResetExcludeSaveFlag()
                            m_AlbumForm.Refresh()
                            Return 0
                        Else
                            My.Computer.FileSystem.CreateDirectory(tmpAlbumFolderPath)
                        End If
                    End If

                Else    '名前を付けて保存
                    ' A save-as does not rename anything. It calls DeleteAlbumFolderFile on the
                    ' target folder before the new files are written.
                    DeleteAlbumFolderFile(tmpAlbumFolderPath)

                End If
            End If

            '200903
            Dim intAlbumGroupNumSaved As Integer
            ' Counts the groups to save and marks which tabs are skipped. For example, with 4 tabs
            ' where tabs 1 and 3 are blank, the count is 2 and FlagTabBlank is False, True, False,
            ' True. Template mode saves every tab regardless of content.
            intAlbumGroupNumSaved = 0

            Dim FlagTabBlank() As Boolean
            ReDim FlagTabBlank(m_AlbumTabNum - 1)
            Dim NextTabIndex As Integer

            strTmp = tmpAlbumFolderPath

            If strTmp.Substring(strTmp.Length - 1, 1) <> m_strPathSeparatorChar Then
                strTmp = strTmp & m_strPathSeparatorChar
            End If

            If FlagAlbumTemplate = False Then
                For NextTabIndex = 0 To m_AlbumTabNum - 1
                    If IsAlbumGroupBlank(NextTabIndex) = False Then
                        intAlbumGroupNumSaved = intAlbumGroupNumSaved + 1
                        FlagTabBlank(NextTabIndex) = False
                    Else
                        FlagTabBlank(NextTabIndex) = True
                    End If
                Next
            Else
                For NextTabIndex = 0 To m_AlbumTabNum - 1
                    FlagTabBlank(NextTabIndex) = False
                    intAlbumGroupNumSaved = intAlbumGroupNumSaved + 1
                Next
            End If
            ' An album whose tabs are all blank is still saved as one group, tab 0, so the
            ' group-info file never lists zero groups.
            If intAlbumGroupNumSaved = 0 Then
                intAlbumGroupNumSaved = 1
                FlagTabBlank(0) = False
            End If

            ' A background save writes only the current tab. The group count keeps its earlier
            ' value, but the later branches that use it run only in interactive saves.
            If FlagBackground = True Then
                For NextTabIndex = 0 To m_AlbumTabNum - 1
                    If NextTabIndex = m_AlbumTabIndex Then
                        FlagTabBlank(NextTabIndex) = False
                    Else
                        FlagTabBlank(NextTabIndex) = True
                    End If
                Next
            End If

            Dim strAlbumTabName() As String
            ReDim strAlbumTabName(m_AlbumTabNum - 1)
            Dim strTabNameListForTABGroupOrder() As String
            For NextTabIndex = 0 To m_AlbumTabNum - 1
                ' Tab names are the two-digit group number plus the group name. For example,
                ' GetAlbumIndex returning 2 with group name Trip gives 03Trip. Later code takes
                ' the first two characters of this name, here 03, for the path.dat file name.
                strAlbumTabName(NextTabIndex) = CheckstrText((GetAlbumIndex(NextTabIndex) + 1).ToString("00") & m_AlbumGroupName(GetAlbumIndex(NextTabIndex)))

                If FlagTabBlank(NextTabIndex) = False Then
                    ' The order list grows by one element for each non-blank tab, so it lists only
                    ' the saved tabs' names in tab order. strAlbumTabName, by contrast, holds a
                    ' name for every tab.
                    ReDim Preserve strTabNameListForTABGroupOrder(GetUbound(strTabNameListForTABGroupOrder, 0) + 1)
                    strTabNameListForTABGroupOrder(GetUbound(strTabNameListForTABGroupOrder, 0)) = strAlbumTabName(NextTabIndex)
                End If
            Next
            'アルバムグループに関する情報を格納するファイルの作成
            If SaveAlbumGroupInfo(tmpAlbumPath, intAlbumGroupNumSaved, strAlbumTabName, strTabNameListForTABGroupOrder) = False Then
                ' A failure to write the group-info file ends an interactive save with error 0. A
                ' background save ignores the failure and carries on writing the tab's data.
                If FlagBackground = False Then
                    FlagSaveNG = True
                    intErrorNum = 0
                    GoTo FinishNG
                End If
            End If

            ' The group-info file is validated before any group data is written, and an invalid
            ' file ends the save with error 1. For a normal overwrite, the user folders, and for
            ' multi-group albums the user files, are then carried from the source folder into both
            ' the new album folder and the backup folder. Finally the group-info file itself is
            ' copied into the backup folder.
            If FlagBackground = False Then
                '2012.07.17
                If IsALMFileValid(tmpAlbumPath) = False Then
                    FlagSaveNG = True
                    intErrorNum = 1
                    GoTo FinishNG
                Else
                    If FlagFullBackUp = False Then
                        If FlagOverWrite = True Then
                            If DirectoryExists(strSrcFolderPath) = True Then
                                MoveOrCopyUserFolder(strSrcFolderPath, tmpAlbumFolderPath, MOVEDOVERWRITE_FILESAVE)
                                If intAlbumGroupNumSaved > 1 Then
                                    MoveOrCopyUserFile(strSrcFolderPath, tmpAlbumFolderPath, "", MOVEDOVERWRITE_FILESAVE)
                                End If

                                'バックアップフォルダへの戻し
                                MoveOrCopyUserFolder(strSrcFolderPath, strPhotomasterFolderPath, MOVEDOVERWRITE_FILESAVE)
                                If intAlbumGroupNumSaved > 1 Then
                                    MoveOrCopyUserFile(strSrcFolderPath, strPhotomasterFolderPath, "", MOVEDOVERWRITE_FILESAVE)
                                End If
                            End If
                        End If
                        strAlbumTmpR = IO.Path.GetFileName(tmpAlbumPath)
                        My.Computer.FileSystem.CopyFile(tmpAlbumPath, strPhotomasterFolderPath & strAlbumTmpR, True)
                    End If
                End If
            End If

            Dim intAlbumGroupNumSavedEx As Integer
            intAlbumGroupNumSavedEx = 0

            If FlagBackground = False Then
                ' The restore is repeated just before the group loop, so each tab's data is taken
                ' from restored state rather than from whatever the earlier checks left.
                AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
            End If
            If FlagBackground = False Then
                ' The array is allocated only for interactive saves, because only they record data
                ' file paths for FinalALBFileCheck.
                ReDim strAlbumTmpDataFolderForMultiTabs(m_AlbumTabNum - 1)
            End If

            ' Each tab is saved in turn. Blank tabs jump straight to NextTab.
            ' intAlbumGroupNumSavedEx counts only the tabs actually written, so it runs from 1 up
            ' to intAlbumGroupNumSaved.
            For i = 0 To m_AlbumTabNum - 1
                If FlagTabBlank(i) = True Then
                    GoTo NextTab
                End If
                intAlbumGroupNumSavedEx = intAlbumGroupNumSavedEx + 1
                If FlagBackground = False Then
                    If FlagAlbumTemplate = False Then
                        'ファイル保存画面の表示とアルバムグループ数の表示
                        If IsFormShown("frmPicStatus") = False Then
                            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                                frmPicStatus.Show(Thumbnail)
                            Else
                                frmPicStatus.Show(frmAlbum)
                            End If
                            frmPicStatus.Refresh()
                            frmPicStatus.lblGroupNum.Visible = True
                        End If
                        ' The progress label shows the group position, for example 2/3 when the
                        ' second of three saved groups is being written. The window is reopened
                        ' here if an earlier message box closed it.
                        frmPicStatus.lblGroupNum.Text = intAlbumGroupNumSavedEx.ToString() & "/" & intAlbumGroupNumSaved.ToString() & "グループ"
                    End If
                End If

                If FlagBackground = False Then
                    ' A multi-group album gets one subfolder per group, each named after its tab
                    ' and holding that tab's data file. For example, with 03Trip this is strTmp &
                    ' 03Trip\03Trip plus the data extension, together with 03path.dat and
                    ' backuppicinfo.dat. File.Exists returns False for a folder, so
                    ' CreateDirectory always runs here, and it does nothing when the folder
                    ' already exists.
                    strCurrentTabName = (GetAlbumIndex(i) + 1).ToString("00") & GetAlbumGroupName(i)
                    If intAlbumGroupNumSaved > 1 Then
                        tmpAlbumFolderPath = strTmp & strCurrentTabName
                        If File.Exists(tmpAlbumFolderPath) = False Then
                            My.Computer.FileSystem.CreateDirectory(tmpAlbumFolderPath)
                        End If
                        tmpAlbumFolderPath = tmpAlbumFolderPath & m_strPathSeparatorChar
                        strAlbumTmpPathArray(i) = tmpAlbumFolderPath

                        tmpAlbumPath = tmpAlbumFolderPath & strCurrentTabName & GetAlbumDataExt()
                        strPicOrgFilePath = tmpAlbumFolderPath & strCurrentTabName.Substring(0, 2) & "path.dat"

                        strBackUpPicInfoPath = tmpAlbumFolderPath & "backuppicinfo.dat" '2012.08.09

                        strOldAlbumName = strCurrentTabName

                        '20090903
                        If FlagBackground = False And FlagFullBackUp = False Then
                            ' In a plain interactive save the same per-group layout is mirrored
                            ' inside the backup folder, so the data file and path.dat are copied
                            ' to matching places later in the loop.
                            strPhotomasterBackUpTmpFolderPath = strPhotomasterFolderPath & strCurrentTabName
                            If DirectoryExists(strPhotomasterBackUpTmpFolderPath) = False Then
                                My.Computer.FileSystem.CreateDirectory(strPhotomasterBackUpTmpFolderPath)
                            End If
                            strPhotomasterBackUpTmpFolderPath = strPhotomasterBackUpTmpFolderPath & m_strPathSeparatorChar
                            strPhotomasterBackUpTmpAlbumPath = strPhotomasterBackUpTmpFolderPath & strCurrentTabName & GetAlbumDataExt()
                            strPhotomasterBackUpTmpMZUPath = strPhotomasterBackUpTmpFolderPath & strCurrentTabName.Substring(0, 2) & "path.dat"
                        End If
                    Else
                        ' A single-group album keeps its data file, path.dat and backuppicinfo.dat
                        ' directly in the album folder. strOldAlbumName is empty, so later
                        ' carry-over paths resolve to the source folder itself.
                        strAlbumTmpPathArray(i) = strTmp
                        tmpAlbumPath = strTmp & strCurrentTabName & GetAlbumDataExt()
                        strPicOrgFilePath = strTmp & strCurrentTabName.Substring(0, 2) & "path.dat"

                        strBackUpPicInfoPath = strTmp & "backuppicinfo.dat" '2012.08.09

                        strOldAlbumName = String.Empty

                        '20090903
                        If FlagBackground = False And FlagFullBackUp = False Then
                            strPhotomasterBackUpTmpFolderPath = strPhotomasterFolderPath
                            strPhotomasterBackUpTmpAlbumPath = strPhotomasterBackUpTmpFolderPath & strCurrentTabName & GetAlbumDataExt()
                            strPhotomasterBackUpTmpMZUPath = strPhotomasterBackUpTmpFolderPath & strCurrentTabName.Substring(0, 2) & "path.dat"
                        End If
                    End If
                Else
                    ' A background save writes into the temporary data folder instead of the album
                    ' folder. The tab name is that folder's own name, and the path.dat file uses
                    ' the full name rather than its first two characters.
                    Dim di As DirectoryInfo
                    di = New DirectoryInfo(m_AlbumTempDataFolderPath)

                    strCurrentTabName = di.Name
                    '200903
                    tmpAlbumPath = m_AlbumTempDataFolderPath & strCurrentTabName & GetAlbumDataExt()
                    strPicOrgFilePath = m_AlbumTempDataFolderPath & strCurrentTabName & "path.dat"

                End If

                objAlbumInfoFile = Nothing

                Try
                    ' The data file is created or truncated because append is False, with the
                    ' encoding chosen by GetPhotomasEncoding. For interactive saves its path is
                    ' recorded for the final validation.
                    objAlbumInfoFile = New StreamWriter(tmpAlbumPath, False, GetPhotomasEncoding(tmpAlbumPath, EnumFileReadOrSave.MM_FileSave))
                    If FlagBackground = False Then
                        strAlbumTmpDataFolderForMultiTabs(i) = tmpAlbumPath
                    End If

                    With objAlbumInfoFile
                        If FlagBackground = False Then
                            ' Before writing, an interactive save marks which tab is being saved
                            ' and loads tab i's state through AlbumMultiShowSetData. This matters
                            ' because the writes below read shared module arrays such as PicArray,
                            ' TitleArray and the margin arrays, not per-tab data. A background
                            ' save skips this and writes the state as it currently stands.
                            m_SavingAlbumTabIndex = i

                            '2013.08.19
                            AlbumMultiShowSetData(i)

                            If FlagFullBackUp = True Then
                                SaveBackUpPicInfoFile(strBackUpPicInfoPath)
                            End If
                            ' A template is written with no photos: LastPicNum and m_MaxPicNum are
                            ' 0, and it has one page for a single-page layout or two pages
                            ' otherwise. SetSaveTextForAlbumTemplate is then called with the item
                            ' counts for all pages and for one page.
                            If FlagAlbumTemplate = True Then
                                LastPicNum = 0
                                m_MaxPicNum = 0
                                If LayoutType = LayoutPage.SinglePage Then
                                    m_TotalpageNum = 1
                                Else
                                    '200903
                                    m_TotalpageNum = 2
                                End If
                                SetSaveTextForAlbumTemplate(GetTotalKosu(m_TotalpageNum), GetTotalKosu(1), FlagOverWrite)
                            End If
                        End If

                        ' intKosu, the number of photo slots across m_TotalpageNum pages, sets the
                        ' length of every per-photo list below. Each list therefore has exactly
                        ' intKosu entries, indexed from 1.
                        intKosu = GetTotalKosu(m_TotalpageNum)
                        ' The file begins with a fixed signature line and m_SaveVersion, ahead of
                        ' the first section.
                        .WriteLine("デジカメアルバム台帳")            '20090903
                        .WriteLine(m_SaveVersion)                     '20090903

                        '200903
                        .WriteLine(65535.ToString)
                        .WriteLine("画面設定")
                        .WriteLine(m_FlagTYArray)
                        .WriteLine(CStr(m_MaxPicNum))
                        .WriteLine(CStr(m_SelectedTabNum))
                        .WriteLine(CStr(LastPicNum))            '200903
                        .WriteLine(CStr(m_TotalpageNum))        '20090903
                        .WriteLine(CStr(m_FlagPaperSize))       '2016.07.08

                        '20090903
                        .WriteLine(CStr(intKosu))
                        ' Each section is introduced by a line reading 65535, followed by a fixed
                        ' label line and then its values. Text values pass through CheckstrText
                        ' and are each followed by a strSeparatorNew line. The rich-text arrays,
                        ' such as RTFTitleArray, are written without CheckstrText but still with
                        ' the separator.
                        .WriteLine(65535.ToString)
                        .WriteLine("写真名")
                        For k = 1 To intKosu
                            .WriteLine(CheckstrText(PicArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("タイトル")
                        For k = 1 To intKosu
                            .WriteLine(CheckstrText(TitleArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("タイトル部分書式")
                        For k = 1 To intKosu
                            .WriteLine(RTFTitleArray(k))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("コメント")
                        For k = 1 To intKosu
                            .WriteLine(CheckstrText(CommentArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("コメント部分書式")
                        For k = 1 To intKosu
                            .WriteLine(RTFCommentArray(k))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("ヘッダ")                      '20090903
                        ' Header and footer lists are per page, indexed 1 to m_TotalpageNum. For
                        ' example, two pages give two entries, each followed by a separator line.
                        For k = 1 To m_TotalpageNum                                     '20090903
                            .WriteLine(CheckstrText(HeaderArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("ヘッダ部分書式")
                        For k = 1 To m_TotalpageNum
                            .WriteLine(RTFHeaderArray(k))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("フッタ")                      '20090903
                        For k = 1 To m_TotalpageNum
                            .WriteLine(CheckstrText(FooterArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29 
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("フッタ部分書式")
                        For k = 1 To m_TotalpageNum
                            .WriteLine(RTFFooterArray(k))
                            .WriteLine(strSeparatorNew)           '2015.10.29
                        Next k

                        .WriteLine(65535.ToString)
                        .WriteLine("ページ設定")
                        .WriteLine(CStr(m_SelectedPicSheetNum))
                        .WriteLine(CStr(m_FlagSelectedPaper))           '2017.10.05
                        .WriteLine(65535.ToString)
                        .WriteLine("余白")            '20090903
                        ' The four margin arrays are written in full, from index 0 to their upper
                        ' bounds, with no count line. The number of lines therefore depends on
                        ' each array's size at save time.
                        For k = 0 To GetUbound(Lmargin, 0)
                            .WriteLine(CStr(Lmargin(k)))
                        Next k
                        For k = 0 To GetUbound(Rmargin, 0)
                            .WriteLine(CStr(Rmargin(k)))
                        Next k
                        For k = 0 To GetUbound(Umargin, 0)
                            .WriteLine(CStr(Umargin(k)))
                        Next k
                        For k = 0 To GetUbound(Dmargin, 0)
                            .WriteLine(CStr(Dmargin(k)))
                        Next k
                        .WriteLine(65535.ToString)
                        .WriteLine("ページ番号構造体設定")
                        ' The page-number settings are written one field at a time across all
                        ' entries: every tmFlagShowNumber first, then every tmFlagTBSelect, and so
                        ' on, rather than one record after another.
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(tmNumberInfomation(k).tmFlagShowNumber)
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(tmNumberInfomation(k).tmFlagTBSelect)
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(CStr(tmNumberInfomation(k).tmFlagPosition))
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(CStr(tmNumberInfomation(k).tmTBSpace))
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(CStr(tmNumberInfomation(k).tmLRSpace))
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(CStr(tmNumberInfomation(k).tmNumFontName))
                        Next k
                        For k = 0 To GetUbound(tmNumberInfomation, 0)
                            .WriteLine(CStr(tmNumberInfomation(k).tmNumFontSize))
                        Next k
                        .WriteLine(65535.ToString)                    '2015.09.20
                        .WriteLine("ページ基準設定")
                        .WriteLine(CStr(OptWH))                           '2015.09.20

                        '2015.10.04
                        .WriteLine(65535.ToString)
                        .WriteLine("罫線余白設定")
                        .WriteLine(CStr(m_FlagKeisenShow))
                        .WriteLine(CStr(m_FlagYohakuShow))

                        .WriteLine(65535.ToString)
                        .WriteLine("初期入力設定")
                        .WriteLine(CStr(m_TitleShowOneSelect))
                        .WriteLine(CStr(m_CommentShowMultiSelect))
                        .WriteLine(CStr(m_FileExtention))
                        .WriteLine(CStr(m_PicNumFormat))
                        .WriteLine(CheckstrText(m_strPicNumFormatLeft))
                        .WriteLine(strSeparatorNew)                       '2015.10.29 
                        .WriteLine(CheckstrText(m_strPicNumFormatRight))
                        .WriteLine(strSeparatorNew)                       '2015.10.29 
                        .WriteLine(CStr(m_PicStartNum))
                        .WriteLine(CStr(m_PictureDateFormat))                   '2017.06.27

                        'Email 2011.07.31
                        .WriteLine(CStr(m_FlagDatePrefix))
                        .WriteLine(CheckstrText(m_strDatePrefix))
                        .WriteLine(strSeparatorNew)           '2015.10.29 

                        ' m_StartNumKind, m_AlphaBlendPercent and the trailing sections are
                        ' written only when m_FlagExcludeFromSave(0) is False. When it is True,
                        ' this file is shorter in those places.
                        If m_FlagExcludeFromSave(0) = False Then
                            .WriteLine(CInt(m_StartNumKind))
                        End If
                        .WriteLine(65535.ToString)
                        .WriteLine("ページ番号設定")
                        .WriteLine(CStr(m_FlagShowNumber))
                        .WriteLine(CStr(m_FlagTBSelect))
                        .WriteLine(CStr(m_FlagPosition))
                        .WriteLine(CStr(m_TBSpace))
                        .WriteLine(CStr(m_LRSpace))
                        .WriteLine(CStr(m_NumFontName))
                        .WriteLine(CStr(m_NumFontSize))
                        .WriteLine(65535.ToString)                            '2015.09.20
                        .WriteLine("単語登録設定")
                        .WriteLine(CStr(m_RegWordTabTC))                            '2015.09.20
                        .WriteLine(CStr(m_RegWordTabHF))                            '2015.09.20
                        ' Registered words are written with the second dimension as the outer loop
                        ' from 0 and the first dimension as the inner loop starting at 1. Index 0
                        ' of the first dimension is never written. Each word is followed by a
                        ' separator line.
                        For j = 0 To GetUbound(RegWordArray, 1)
                            For k = 1 To GetUbound(RegWordArray, 0)
                                objAlbumInfoFile.WriteLine(CheckstrText(RegWordArray(k, j)))
                                objAlbumInfoFile.WriteLine(strSeparatorNew)                     '2015.10.29 
                            Next k
                        Next j
                        For k = 0 To GetUbound(m_RegWordGroupName, 0)                           '2016.12.05
                            objAlbumInfoFile.WriteLine(CheckstrText(m_RegWordGroupName(k)))
                            objAlbumInfoFile.WriteLine(strSeparatorNew)                         '2016.12.05 
                        Next k

                        For k = 0 To GetUbound(m_FlagGroupListShow, 0)                           '2017.03.06
                            objAlbumInfoFile.WriteLine(m_FlagGroupListShow(k).ToString())
                        Next k

                        .WriteLine(65535.ToString)                  '2017.05.08
                        .WriteLine("グループ名印刷設定")
                        .WriteLine(CStr(m_FlagPageFolder))                  '2017.03.10
                        .WriteLine(CStr(m_FlagPageRoll))                    '2016.12.01
                        .WriteLine(CStr(m_FlagShowCover))                '2016.12.06 
                        .WriteLine(CStr(m_FlagShowGroupTitle))    '2018.11.21 
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleOuterLineIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleOuterLineBoldIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleFontNameIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleFontSizeIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleFontBoldIndex))   '2016.12.06 
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleUnderLineIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleAlignHIndex))      '2016.12.06 
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.GroupTitleAlignVIndex))
                        objAlbumInfoFile.WriteLine(CStr(m_GroupTitleFormatSetting.FlagGroupTilePrintOrientation))
                        .WriteLine(65535.ToString)
                        .WriteLine("表紙設定")
                        .WriteLine(CStr(CoverTitleIndex))
                        ' The cover section always writes exactly ten show flags, and later
                        ' exactly ten item indexes and ten contents, for indexes 0 to 9.
                        For k = 0 To 9
                            .WriteLine(CStr(FlagCoverShowCheck(k)))
                        Next k

                        '2016.12.08

                        'Title
                        .WriteLine(GetUbound(CoverTitleCandidates, 0) + 1)
                        For k = 0 To GetUbound(CoverTitleCandidates, 0)
                            .WriteLine(CheckstrText(CoverTitleCandidates(k)))
                            .WriteLine(strSeparatorNew)       '2015.10.29 
                        Next 'Title

                        ' Each cover candidate list is preceded by its length, the upper bound
                        ' plus 1. For example, three candidates write 3 and then three
                        ' text-and-separator pairs.
                        .WriteLine(GetUbound(CoverItemCandidates, 0) + 1)
                        For k = 0 To GetUbound(CoverItemCandidates, 0)
                            .WriteLine(CheckstrText(CoverItemCandidates(k)))
                            .WriteLine(strSeparatorNew)       '2015.10.29 
                        Next

                        For k = 0 To 9
                            .WriteLine(CStr(CoverItemIndex(k)))
                        Next k
                        For k = 0 To 9
                            .WriteLine(CheckstrText(CoverContents(k)))
                            .WriteLine(strSeparatorNew)       '2015.10.29 
                        Next k

                        .WriteLine(CStr(CoverOuterLineIndex))
                        .WriteLine(CStr(CoverOuterLineBoldIndex))
                        .WriteLine(CStr(CoverTitleFontNameIndex))
                        .WriteLine(CStr(CoverTitleFontSizeIndex))
                        .WriteLine(CStr(CoverTitleFontBoldIndex))   '2016.12.09 
                        .WriteLine(CStr(CoverTitleUnderLineIndex))
                        .WriteLine(CStr(CoverItemFontNameIndex))
                        .WriteLine(CStr(CoverItemFontSizeIndex))
                        .WriteLine(CStr(CoverItemFontBoldIndex))
                        .WriteLine(CStr(CoverItemAlignIndex))
                        .WriteLine(CStr(CoverItemWidthIndex))
                        .WriteLine(CStr(CoverItemUnderLineIndex))
                        .WriteLine(CStr(CoverContentsFontNameIndex))
                        .WriteLine(CStr(CoverContentsFontSizeIndex))
                        .WriteLine(CStr(CoverContentsFontBoldIndex))
                        .WriteLine(CStr(CoverContentsAlignIndex))
                        .WriteLine(CStr(CoverContentsWidthIndex))
                        .WriteLine(CStr(CoverContentsUnderLineIndex))
                        .WriteLine(CStr(FlagCoverPrintOrientation))
                        .WriteLine(65535.ToString)
                        .WriteLine("レイアウト設定")
                        .WriteLine(CStr(LayoutType))            '20090903
                        '20090903
                        .WriteLine(65535.ToString)
                        .WriteLine("レイアウト情報設定")
                        ' Page layout info runs from index 0 to m_TotalpageNum inclusive, one
                        ' entry more than the page count. For example, two pages write three
                        ' triples, for indexes 0, 1 and 2.
                        For k = 0 To m_TotalpageNum
                            j = k
                            objAlbumInfoFile.WriteLine(CStr(tmPageInfo(j).tmLayoutStyle))
                            objAlbumInfoFile.WriteLine(CStr(tmPageInfo(j).tmSelectedPicSheetNum))
                            objAlbumInfoFile.WriteLine(CStr(tmPageInfo(j).tmFlagSelectedPaper))
                        Next k
                        .WriteLine(CStr(m_FlagStepByStepInput))           '2015.11.02

                        .WriteLine(65535.ToString)
                        .WriteLine("レイアウト構造体設定")
                        ' The layout section is written by WriteLayoutSettingData, and the first
                        ' object block by WriteObjectInfo(0). The autoshape message is cleared
                        ' first, so that only problems from this call are reported.
                        WriteLayoutSettingData(objAlbumInfoFile)

                        '2016.01.04
                        emAutoShapeSaveErrorMessage = String.Empty
                        WriteObjectInfo(0, objAlbumInfoFile)

                        ' If autoshapes could not be saved, a plain interactive save asks whether
                        ' to continue. No jumps to FinishNG with FlagSaveNG False, so no numbered
                        ' error is shown. The open writer is then closed there.
                        If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then
                            If emAutoShapeSaveErrorMessage <> String.Empty Then
                                Dim ans1 As DialogResult
                                ans1 = MessageBox.Show(emAutoShapeSaveErrorMessage & vbCrLf & "保存を続行しますか？", "オートシェイプ保存", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                If ans1 = Windows.Forms.DialogResult.No Then
                                    FlagSaveNG = False
                                    GoTo FinishNG
                                End If
                            End If
                        End If
                        .WriteLine(65535.ToString)
                        .WriteLine("豆図設定")
                        ' The Mamezu section writes its maximum count and then three per-photo
                        ' lists of intKosu entries each: pictures with separators, then show
                        ' flags, then sizes.
                        .WriteLine(CStr(m_MaxMamezuNum))
                        For k = 1 To intKosu
                            .WriteLine(CheckstrText(MamezuPicArray(k)))
                            .WriteLine(strSeparatorNew)           '2015.10.29                   
                        Next k
                        For k = 1 To intKosu
                            .WriteLine(CStr(MamezuShowArray(k)))
                        Next
                        For k = 1 To intKosu
                            .WriteLine(CStr(MamezuSizeArray(k)))
                        Next k
                        .WriteLine(65535.ToString)

                        'Email 2011.07.18
                        .WriteLine("撮影日設定")
                        .WriteLine(CStr(m_OptPicInfoIndex))
                        .WriteLine(CStr(m_OptInsertTargetIndex))
                        .WriteLine(CStr(m_SATUEIBIFormatIndex))
                        .WriteLine(CStr(m_CheckPrefixIndex))
                        .WriteLine(m_strPrefix)
                        .WriteLine(CStr(m_SATUEIBIArrangeIndex))
                        .WriteLine(m_strFormat)

                        .WriteLine(CStr(m_AlphaBlend))
                        ' The album's transparency percentage follows the same exclusion rule as
                        ' m_StartNumKind.
                        If m_FlagExcludeFromSave(0) = False Then
                            .WriteLine(CStr(m_AlphaBlendPercent))
                        End If


                        '200903
                        If m_FlagPaperSize = 4 Then
                            ' The user-defined paper section exists only when m_FlagPaperSize is
                            ' 4, so its presence in the file depends on that setting.
                            .WriteLine(65535.ToString)
                            .WriteLine("ユーザー定義用紙設定")            '2015.10.06 
                            .WriteLine(m_UserPaperName)             '2015.10.06 
                            .WriteLine(CStr(mUserTate))
                            .WriteLine(CStr(mUserYoko))                '2015.10.06 
                            .WriteLine(PrinterDeviceName)           '2018.10.11 
                            .WriteLine(UserPaperPrinterDeviceName)           '2018.10.11 
                        End If
                        .WriteLine(65535.ToString)
                        .WriteLine("ページおよびページ番号設定")             '2015.10.08
                        .WriteLine(CStr(m_FlagCommentAlign))
                        .WriteLine(m_PageNumFormat)
                        .WriteLine(CStr(m_PageStartNum))

                        emAutoShapeSaveErrorMessage = String.Empty
                        ' A second object block is written by WriteObjectInfo(1), with the same
                        ' clear-then-check handling of autoshape errors as the first block.
                        WriteObjectInfo(1, objAlbumInfoFile)

                        If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then
                            If emAutoShapeSaveErrorMessage <> String.Empty Then
                                Dim ans1 As DialogResult
                                ans1 = MessageBox.Show(emAutoShapeSaveErrorMessage & vbCrLf & "保存を続行しますか？", "オートシェイプ保存", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                If ans1 = Windows.Forms.DialogResult.No Then
                                    FlagSaveNG = False
                                    GoTo FinishNG
                                End If
                            End If
                        End If

                        Dim intCount As Integer
                        .WriteLine(65535.ToString)
                        .WriteLine("写真縮小拡大設定")
                        ' The picture-size section writes the upper bound of m_PicSizeRates as its
                        ' count. It then writes rate, horizontal align and vertical align for each
                        ' index from 1. Index 0 is not written.
                        .WriteLine(CStr(GetUbound(m_PicSizeRates, 0)))
                        For intCount = 1 To GetUbound(m_PicSizeRates, 0)
                            .WriteLine(CStr(m_PicSizeRates(intCount)))
                            .WriteLine(CStr(m_PicAlignH(intCount)))
                            .WriteLine(CStr(m_PicAlignV(intCount)))
                        Next intCount

                        'Email 2010.11.17
                        .WriteLine(65535.ToString)
                        .WriteLine("初期入力情報順序設定")
                        For j = 0 To GetUbound(m_ShowSelectOrder, 0)
                            .WriteLine(CStr(m_ShowSelectOrder(j)))
                        Next j

                        'Email 2011.04.26
                        .WriteLine(65535.ToString)
                        .WriteLine("タイトルコメント位置設定")       '20090903
                        .WriteLine(CStr(m_FlagTCAlternated))

                        .WriteLine(65535.ToString)
                        '20090903
                        .WriteLine("写真番号除外設定")
                        For k = 1 To intKosu
                            ' Entries beyond the upper bound of m_AlbumPicInfo are written as
                            ' False. For example, with an upper bound of 10 and intKosu 12,
                            ' entries 11 and 12 are written as False.
                            If k <= GetUbound(m_AlbumPicInfo, 0) Then
                                .WriteLine(m_AlbumPicInfo(k).FlagExcludePicNum.ToString())
                            Else
                                .WriteLine(False)
                            End If
                        Next k

                        'Email 2012.04.25
                        .WriteLine(65535.ToString)
                        .WriteLine("写真枠伸縮設定")
                        ' Entries past the end of m_AlbumPicInfo are written as False, in the same
                        ' way as the exclusion list above.
                        For k = 1 To intKosu
                            If k <= GetUbound(m_AlbumPicInfo, 0) Then
                                .WriteLine(m_AlbumPicInfo(k).FlagPicStretch.ToString())
                            Else
                                .WriteLine(False)
                            End If
                        Next k

                        '2018.12.17
                        .WriteLine(65535.ToString)
                        .WriteLine("付箋設定")
                        ' Tag information for the intKosu photos is written by SaveTagIndexInfo
                        ' into the same open writer.
                        SaveTagIndexInfo(objAlbumInfoFile, intKosu)

                        ' These last sections — auto-rotation, logo file names, the
                        ' same-background flag and the user photo-number formats — are written
                        ' only when m_FlagExcludeFromSave(0) is False. The user format list is
                        ' first checked by CheckPicNumUserFormatArray in plain interactive saves.
                        ' It is then written as a count, the upper bound plus 1, followed by
                        ' text-and-separator pairs.
                        If m_FlagExcludeFromSave(0) = False Then
                            objAlbumInfoFile.WriteLine(65535.ToString)
                            objAlbumInfoFile.WriteLine("写真自動回転設定")
                            objAlbumInfoFile.WriteLine(m_FlagPicAutoRotation.ToString())

                            objAlbumInfoFile.WriteLine(65535.ToString)
                            objAlbumInfoFile.WriteLine("ロゴ設定")
                            objAlbumInfoFile.WriteLine(m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName)
                            objAlbumInfoFile.WriteLine(m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName)

                            .WriteLine(65535.ToString)
                            .WriteLine("その他設定")
                            objAlbumInfoFile.WriteLine(m_FlagAllBKSame.ToString())

                            'Email 2012.12.13
                            .WriteLine(65535.ToString)
                            .WriteLine("ユーザー定義写真番号書式")
                            If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then
                                CheckPicNumUserFormatArray()
                            End If
                            .WriteLine((GetUbound(m_PicNumUserFormatArray, 0) + 1).ToString)
                            For intCount = 0 To GetUbound(m_PicNumUserFormatArray, 0)
                                .WriteLine(CheckstrText(m_PicNumUserFormatArray(intCount)))
                                .WriteLine(strSeparatorNew)
                            Next intCount
                        End If

                        ' Setting the writer to Nothing after Close keeps the Catch below and
                        ' FinishNG from closing it a second time.
                        .Close()

                        objAlbumInfoFile = Nothing

                    End With

                Catch Exp As Exception
                    ' Any exception while writing the data file closes the writer and ends the
                    ' save with error 2.
                    If Not objAlbumInfoFile Is Nothing Then
                        objAlbumInfoFile.Close()
                        objAlbumInfoFile = Nothing
                    End If
                    FlagSaveNG = True
                    intErrorNum = 2
                    GoTo FinishNG
                End Try

                If FlagBackground = False Then
                    ' Interactive saves validate the data file they just wrote. An invalid file
                    ' ends the save with error 3. Otherwise the tab's state is set again through
                    ' AlbumMultiShowSetData before its pictures are copied.
                    If IsALBFileValid(tmpAlbumPath) = False Then
                        FlagSaveNG = True
                        intErrorNum = 3
                        GoTo FinishNG
                    End If

                    AlbumMultiShowSetData(i)
                End If

                'Email 2013.09.04
                If FlagAlbumTemplate = False Then
                    ' WritePicOrgFileInfo writes path.dat for this tab. In an interactive save, a
                    ' path.dat that exists but is zero bytes ends the save with error 4. A missing
                    ' path.dat is not treated as an error here.
                    WritePicOrgFileInfo(strPicOrgFilePath, strCurrentTabName)
                End If

                '2016.01.27
                If FlagBackground = False Then
                    If My.Computer.FileSystem.FileExists(strPicOrgFilePath) = True Then
                        Dim fiInfo As FileInfo
                        fiInfo = New FileInfo(strPicOrgFilePath)
                        If fiInfo.Length = 0 Then
                            FlagSaveNG = True
                            intErrorNum = 4
                            GoTo FinishNG
                        End If
                    End If
                End If

                If FlagBackground = False Then
                    If FlagAlbumTemplate = False Then
                        ' The error counters are cleared per group before the copy routines fill
                        ' them. The Mamezu and clip counts reported below therefore refer only to
                        ' this group.
                        m_ErrorPicTotalNum.AlbumPicTotalNum = 0
                        m_ErrorPicTotalNum.MamezuPicTotalNum = 0       '2011.10.26 
                        m_ErrorPicTotalNum.ClipPicTotalNum = 0

                        'Email 2011.06.28
                        If CopyAlbumPicForSave(tmpAlbumFolderPath, intKosu, intAlbumGroupNumSavedEx, intAlbumGroupNumSaved, FlagFullBackUp, FlagMovedoverwrite) = False Then    '2012.09.25 
                            ' A failed photo copy ends the save with error 5. FlagSaveNG is left
                            ' unchanged, so no extra numbered message is shown for this jump.
                            intErrorNum = 5
                            GoTo FinishNG
                        End If
                        ' Clip and Mamezu pictures are copied after the album photos. Their
                        ' failures only raise the counters checked below and do not stop the save.
                        CopyClipPicForSave(tmpAlbumFolderPath, intKosu)
                        CopyMamezuPicForSave(tmpAlbumFolderPath, intKosu)

                        ' A trailing separator is needed because the verification below builds
                        ' photo paths as tmpAlbumFolderPath & PicArray(k).
                        If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                            tmpAlbumFolderPath = tmpAlbumFolderPath & m_strPathSeparatorChar
                        End If


                        Dim strPicFilesTmp() As String
                        Dim strPicFilesNew() As String
                        Dim intNum As Integer
                        intNum = 0
                        ' Both folder listings are taken once and reused for every photo, instead
                        ' of checking the disk per photo.
                        strPicFilesTmp = Directory.GetFiles(m_AlbumTempDataFolderPath, "*", SearchOption.TopDirectoryOnly)
                        strPicFilesNew = Directory.GetFiles(tmpAlbumFolderPath, "*", SearchOption.TopDirectoryOnly)

                        ' Counts photos that did not arrive. A named photo counts as missing if it
                        ' is not in the temporary data folder, is not in the new folder, or is
                        ' there with zero bytes. Empty slots are ignored. For example, three named
                        ' photos where one is absent from the new folder and one is zero bytes
                        ' give intNum 2.
                        For k = 1 To intKosu
                            If PicArray(k) <> String.Empty Then
                                If PicFileExists(strPicFilesTmp, m_AlbumTempDataFolderPath & PicArray(k)) = True Then
                                    If PicFileExists(strPicFilesNew, tmpAlbumFolderPath & PicArray(k)) = False Then
                                        intNum = intNum + 1
                                    Else
                                        Dim fiInfo As FileInfo
                                        fiInfo = New FileInfo(tmpAlbumFolderPath & PicArray(k))
                                        If fiInfo.Length = 0 Then
                                            intNum = intNum + 1
                                        End If
                                    End If
                                Else
                                    intNum = intNum + 1
                                End If
                            End If
                        Next k
                        strPicFilesTmp = Nothing

                        strPicFilesNew = Nothing


                        ' Outside a full backup, missing photos produce a warning naming the group
                        ' and the count. A save-as only warns and continues. An overwrite asks
                        ' whether to cancel, and Yes ends the save with error 6, so the old folder
                        ' is restored.
                        If FlagFullBackUp = False Then
                            If intNum > 0 Then
                                If IsFormShown("frmPicStatus") = True Then
                                    frmPicStatus.Close()
                                End If
                                If FlagOverWrite = False Then
                                    Dim strMes As String()
                                    ReDim strMes(4)
                                    strMes(0) = """"
                                    strMes(1) = GetAlbumGroupName(i)
                                    strMes(2) = """で"
                                    strMes(3) = intNum.ToString()
                                    strMes(4) = "枚の写真が保存できませんでした。" & vbCrLf & "別の保存場所にアルバムを保存することをお勧めします。改善しない場合は購入元にご連絡下さい。"
                                    strMessage = String.Concat(strMes)
                                    MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                                Else    '上書き保存
                                    If FlagSaveOK = True Then
                                        Dim strMes As String()
                                        ReDim strMes(4)
                                        strMes(0) = """"
                                        strMes(1) = GetAlbumGroupName(i)
                                        strMes(2) = """で"
                                        strMes(3) = intNum.ToString()
                                        strMes(4) = "枚の写真が保存できませんでした。" & vbCrLf & "上書き保存をキャンセルしますか？"
                                        strMessage = String.Concat(strMes)
                                        ans = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                        If ans = Windows.Forms.DialogResult.Yes Then
                                            intErrorNum = 6
                                            GoTo FinishNG
                                        End If
                                    Else
                                        Dim strMes As String()
                                        ReDim strMes(4)
                                        strMes(0) = """"
                                        strMes(1) = GetAlbumGroupName(i)
                                        strMes(2) = """で"
                                        strMes(3) = intNum.ToString()
                                        strMes(4) = "枚の写真が保存できませんでした。" & vbCrLf & "別の保存場所にアルバムを保存することをお勧めします。改善しない場合は購入元にご連絡下さい。"
                                        strMessage = String.Concat(strMes)
                                        MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                End If
                            End If
                        Else
                            ' In a full backup any missing photo stops the backup and turns
                            ' automatic backup off through m_FlagDoAlbumBackUp. It also marks
                            ' FlagPicFileMissing, so the final missing-photo check is skipped. The
                            ' status strip of the active form is then refreshed to show the new
                            ' setting.
                            If intNum > 0 Then
                                If IsFormShown("frmPicStatus") = True Then
                                    frmPicStatus.Close()
                                End If
                                Dim strMes As String()
                                ReDim strMes(4)
                                strMes(0) = """"
                                strMes(1) = GetAlbumGroupName(i)
                                strMes(2) = """で"
                                strMes(3) = intNum.ToString()
                                strMes(4) = "枚の写真が保存できませんでした。バックアップ保存を中止します。" & vbCrLf &
                                            "バックアップに失敗したため、「自動バックアップをおこなわない」設定に変更しました。セキュリティーソフト等によってフォトマスターの動作がブロックされたことが原因である可能性が高いため、例外設定などの対策をおこなって下さい。" & vbCrLf &
                                            "対策後、改めて自動バックアップをおこなう設定に戻して下さい。"
                                strMessage = String.Concat(strMes)
                                MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                FlagPicFileMissing = True
                                m_FlagDoAlbumBackUp = False
                                If m_AlbumForm Is My.Forms.m_Thumbnail Then
                                    Thumbnail.StatusStripRefresh(Thumbnail.StatusStrip1)
                                Else
                                    frmAlbum.StatusStripRefresh()
                                End If
                                GoTo FinishNG
                            End If
                        End If

                        ' Unsaved Mamezu and clip pictures are reported per group, but the save
                        ' continues.
                        If m_ErrorPicTotalNum.MamezuPicTotalNum > 0 Then
                            If IsFormShown("frmPicStatus") = True Then
                                frmPicStatus.Close()
                            End If
                            Dim strMes As String()
                            ReDim strMes(4)
                            strMes(0) = """"
                            strMes(1) = GetAlbumGroupName(i)
                            strMes(2) = """で"
                            strMes(3) = m_ErrorPicTotalNum.MamezuPicTotalNum.ToString()
                            strMes(4) = "枚の豆図写真が保存できませんでした。"
                            strMessage = String.Concat(strMes)
                            MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        If m_ErrorPicTotalNum.ClipPicTotalNum > 0 Then
                            If IsFormShown("frmPicStatus") = True Then
                                frmPicStatus.Close()
                            End If
                            Dim strMes As String()
                            ReDim strMes(4)
                            strMes(0) = """"
                            strMes(1) = GetAlbumGroupName(i)
                            strMes(2) = """で"
                            strMes(3) = m_ErrorPicTotalNum.ClipPicTotalNum.ToString()
                            strMes(4) = "枚のクリップボード写真が保存できませんでした。"
                            strMessage = String.Concat(strMes)
                            MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If

                    ' In an overwrite, the previous group's user folders are carried into the new
                    ' group folder, but only for a multi-group album. Its user files are carried
                    ' over in every case, excluding the path.dat name. In a single-group album,
                    ' strOldAlbumName is empty, so the source is the old album folder itself.
                    If FlagFullBackUp = False Then
                        If FlagOverWrite = True Then
                            If DirectoryExists(strSrcFolderPath) = True Then
                                If intAlbumGroupNumSaved > 1 Then
                                    MoveOrCopyUserFolder(strSrcFolderPath & m_strPathSeparatorChar & strOldAlbumName, tmpAlbumFolderPath, MOVEDOVERWRITE_FILESAVE)
                                End If
                                MoveOrCopyUserFile(strSrcFolderPath & m_strPathSeparatorChar & strOldAlbumName, tmpAlbumFolderPath, IO.Path.GetFileName(strPicOrgFilePath), MOVEDOVERWRITE_FILESAVE)
                            End If
                        End If
                    End If
                End If

                ' A plain interactive save mirrors each group into the backup folder: the data
                ' file, path.dat when present, and the clip and Mamezu subfolders. A failure to
                ' copy path.dat is ignored.
                If FlagBackground = False And FlagFullBackUp = False And FlagCompress = False Then

                    My.Computer.FileSystem.CopyFile(tmpAlbumPath, strPhotomasterBackUpTmpAlbumPath, True)

                    If FlagAlbumTemplate = False Then
                        If My.Computer.FileSystem.FileExists(strPicOrgFilePath) = True Then
                            Try
                                My.Computer.FileSystem.CopyFile(strPicOrgFilePath, strPhotomasterBackUpTmpMZUPath, True)
                            Catch
                            End Try
                        End If

                        CopyBackUpSubFolder(tmpAlbumFolderPath, strPhotomasterBackUpTmpFolderPath, ClipFolder)
                        CopyBackUpSubFolder(tmpAlbumFolderPath, strPhotomasterBackUpTmpFolderPath, MamezuFolder)
                    End If


                    '20090903
                    If FlagOverWrite = True Then
                        ' In an overwrite, the old group's user folders and files are also carried
                        ' into the backup copy of the group.
                        If DirectoryExists(strSrcFolderPath) = True Then
                            MoveOrCopyUserFolder(strSrcFolderPath & m_strPathSeparatorChar & strOldAlbumName, strPhotomasterBackUpTmpFolderPath, MOVEDOVERWRITE_FILESAVE)
                            MoveOrCopyUserFile(strSrcFolderPath & m_strPathSeparatorChar & strOldAlbumName, strPhotomasterBackUpTmpFolderPath, IO.Path.GetFileName(strPicOrgFilePath), MOVEDOVERWRITE_FILESAVE)
                        End If
                    End If

                    ' The caller's album path is recorded in the backup folder once for each group
                    ' written.
                    WriteAlbumPathToPhotomasterBackUpFolder(strPhotomasterFolderPath, strAlbumInfoBackUpPath)

                End If

NextTab:
            Next i  '2013.08.19
            If FlagBackground = False Then
                ' After all groups, any existing logo folder in the album folder is deleted. For
                ' non-template saves, the logo pictures are then copied both there and into the
                ' backup folder.
                DeleteLogoFolderIfExists(strTmp)
                If FlagAlbumTemplate = False Then

                    'Email2011.12.29
                    CopyLogoPicForSave(strTmp)

                    CopyLogoPicForSave(strPhotomasterFolderPath)

                End If
            End If

            If FlagBackground = False Then
                If FlagAlbumTemplate = False And FlagPicFileMissing = False Then
                    Dim intErrorCount As Integer
                    intErrorCount = 0
                    ' A last scan of every saved group folder looks for missing photos, skipped
                    ' when a full backup already reported some. If any are found, an error dialog
                    ' with the count is shown, with wording that depends on whether this is an
                    ' overwrite. The save then ends through FinishNG without the numbered message.
                    If FinalCheckPicFileMissing(strAlbumTmpPathArray, intErrorCount) = True Then
                        If IsFormShown("frmPicStatus") = True Then
                            frmPicStatus.Close()
                        End If
                        If FlagOverWrite = False Then
                            m_strErrorMessage2 = "データ保存中、" & intErrorCount.ToString() & "枚の写真が保存できませんでした。保存を中止します。" & vbCrLf & _
                                                 "保存できなかった原因と対策については、下記をご一読下さい。"
                            m_strErrorDialogTitle = "データの保存【エラー】"
                        Else
                            m_strErrorMessage2 = "データ保存中、" & intErrorCount.ToString() & "枚の写真が保存できなかったため、上書き保存を中止します。" & vbCrLf & _
                                                  "保存できなかった原因と対策については、下記をご一読下さい。"
                            m_strErrorDialogTitle = "データの上書き保存【エラー】"
                        End If
                        frmErrorMessage.ShowDialog()

                        FlagPicFileMissing = True
                        GoTo FinishNG
                    End If
                End If
                ' The album is marked as saved before the remaining checks. FinishNG and the Catch
                ' mark it unsaved again if those checks fail.
                Call SetAlbumSaveAs(True)

                If FlagAlbumTemplate = False Then
                    If m_AlbumForm Is My.Forms.m_frmAlbum Then
                        ' strAlbumInfoBackUpPath still holds the album path passed in; tmpAlbumPath
                        ' now holds the data file of the last group written.
                        m_AlbumForm.Text = "アルバム編集" & Space(2) & System.IO.Path.GetFileNameWithoutExtension(strAlbumInfoBackUpPath)
                    End If
                End If
                '2012.06.17
                If My.Computer.FileSystem.FileExists(strAlbumInfoBackUpPath) = False Then
                    ' If the caller's group-info file has disappeared from disk after being
                    ' written, the save is abandoned. An overwrite is rolled back in FinishNG.
                    MessageBox.Show("保存したはずのアルバムデータが存在しません。セキュリティソフトによって削除された可能性があります。保存をキャンセルします。", "保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo FinishNG
                End If

                '元のタブの復元
                AlbumMultiShowSetData(m_AlbumTabIndex)
            End If

            ' The progress window is closed and the busy and draw flags are cleared before the
            ' final file checks. A failure in those checks still goes through FinishNG.
            If IsFormShown("frmPicStatus") = True Then
                frmPicStatus.Close()
            End If

            m_FlagDraw = False
            If FlagBackground = False Then
                m_FlagAlbumSaveOrOpenBusy = False
            End If
            ResetExcludeSaveFlag()

            If FlagBackground = False Then
                If FlagCompress = False Then
                    If FlagFullBackUp = False Then
                        Try
                            With m_AlbumForm
                                ' Each picture control on the album form is redrawn. Empty slots
                                ' are skipped, and any exception during the refresh is ignored.
                                For i = 0 To GetUbound(.ExPic, 0)
                                    If Not .ExPic(i) Is Nothing Then
                                        .ExPic(i).Refresh()
                                    End If
                                Next
                            End With
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
            If FlagBackground = False Then
                If FlagAlbumTemplate = False Then
                    ' A failure in these checks goes through FinishNG and the overwrite
                    ' rollback.
                    If FinalALBFileCheck(strAlbumTmpDataFolderForMultiTabs, strAlbumTmpPathArray) = False Then
                        FlagSaveNG = True
                        intErrorNum = 8
                        GoTo FinishNG
                    End If
                End If
                ' The caller's group-info file is validated once more, and an invalid file gives
                ' error 9. Only after this passes is the renamed old folder deleted. Until then,
                ' FinishNG can still rename it back. A failure to delete it is ignored.
                If IsALMFileValid(strOrgAlbumPath) = False Then
                    FlagSaveNG = True
                    intErrorNum = 9
                    GoTo FinishNG
                Else
                    Try
                        If Directory.Exists(m_TempOverWriteSaveFolderPath) = True Then
                            My.Computer.FileSystem.DeleteDirectory(m_TempOverWriteSaveFolderPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                            m_TempOverWriteSaveFolderPath = String.Empty
                        End If
                    Catch

                    End Try
                End If
            End If

            ' This list is what FinishNG replays to copy moved files back. It is cleared only
            ' after the final checks have passed.
            If Not emMoveFilePathArrayList Is Nothing Then
                emMoveFilePathArrayList.Clear()
            End If

            If FlagBackground = False Then
                If FlagCompress = False Then
                    If FlagFullBackUp = False Then
                        ' A normal interactive save clears the album's unsaved-changes state. An
                        ' overwrite also updates the snapshot view for the saved path.
                        ResetAlbumDirty()
                        If FlagOverWrite = True Then
                            'スナップショット画面の更新
                            Thumbnail.SetVerNameOverFalse(strAlbumInfoBackUpPath)
                        End If
                    End If
                End If
            End If

            'Email 2011.10.21
            If FlagBackground = False Then
                If FlagFullBackUp = False Then
                    If FlagCompress = False Then
                        ' For plain interactive saves, OpenExplore receives the folder-window
                        ' result and rectangle captured at the start. F5RefreshEx runs for every
                        ' mode before success returns 1.
                        OpenExplore(FlagOverWrite, FlagShowOverwriteFolder, strOrgAlbumFolderPath, r)      '2011.02.12
                    End If
                End If
            End If
            F5RefreshEx(FlagOverWrite)

            Return 1

        Catch ex As Exception
            ' Exceptions not handled by the inner write handler end up here. The writer is closed,
            ' and in interactive saves the displayed tab, progress window and cursor are restored.
            If Not objAlbumInfoFile Is Nothing Then
                objAlbumInfoFile.Close()
                objAlbumInfoFile = Nothing
            End If

            If FlagBackground = False Then
                AlbumMultiShowSetData(m_AlbumTabIndex)

                If IsFormShown("frmPicStatus") = True Then
                    frmPicStatus.Close()
                End If

                With m_AlbumForm
                    .Cursor = System.Windows.Forms.Cursors.Default
                End With

                If FlagFullBackUp = False Then
                    If FlagOverWrite = True Then
                        ' An exception during an overwrite shows the path and message, then takes
                        ' FinishNG to roll back to the old folder. The recorded error number 7 is
                        ' not shown, because FlagSaveNG is not set. Other interactive modes show
                        ' the message, mark the album unsaved and return 0. A background save
                        ' returns 0 silently.
                        If FlagSaveOK = True Then
                            strMessage = "保存パス名：" & Space(1) & tmpAlbumPath & vbCrLf & _
                            ex.Message & vbCrLf & _
                            "上書き保存をキャンセルします。"
                            MessageBox.Show(strMessage, "ファイル保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            intErrorNum = 7
                            GoTo FinishNG
                        Else
                            strMessage = "保存パス名：" & Space(1) & tmpAlbumPath & vbCrLf & _
                            ex.Message
                            MessageBox.Show(strMessage, "ファイル保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        End If
                    Else
                        strMessage = "保存パス名：" & Space(1) & tmpAlbumPath & vbCrLf & _
                        ex.Message
                        MessageBox.Show(strMessage, "ファイル保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    SetAlbumSaveAs(False)


                End If

            End If

            '2011.12.30
            If Not emMoveFilePathArrayList Is Nothing Then
                ' Clearing the move list here means a later save never replays moves recorded by
                ' this one.
                emMoveFilePathArrayList.Clear()
            End If
            m_FlagDraw = False
            If FlagBackground = False Then
                m_FlagAlbumSaveOrOpenBusy = False
            End If
            ResetExcludeSaveFlag()
            If FlagBackground = False Then
                If FlagFullBackUp = False Then
                    If FlagCompress = False Then
                        OpenExplore(FlagOverWrite, FlagShowOverwriteFolder, strOrgAlbumFolderPath, r)      '2011.02.12
                    End If
                End If
            End If
            F5RefreshEx(FlagOverWrite)
            Return 0

        End Try

FinishNG:
        ' FinishNG is reached only by GoTo. Every path that jumps here has already recorded its
        ' error number in intErrorNum, and the message built below includes it. The message is
        ' shown only when FlagSaveNG is True.
        If Not objAlbumInfoFile Is Nothing Then
            objAlbumInfoFile.Close()
            objAlbumInfoFile = Nothing
        End If

        strMessage = "エラー番号：" & intErrorNum.ToString & Space(1) & _
                "保存データをチェックしたところ、原因不明の不具合が見つかったため保存を中止します。再実行にて再び保存エラーが出る場合は、保存先を変更することをお勧めします。"
        ' A full backup simply restores the displayed tab and flags and returns 2. Nothing is
        ' rolled back, because a full backup never renames the album folder.
        If FlagFullBackUp = True Then   '2012.03.21
            m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            AlbumMultiShowSetData(m_AlbumTabIndex)

            m_FlagDraw = False
            If IsFormShown("frmPicStatus") = True Then
                frmPicStatus.Close()
            End If
            If FlagSaveNG = True Then
                MessageBox.Show(strMessage, "保存エラー!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            m_FlagAlbumSaveOrOpenBusy = False
            ResetExcludeSaveFlag()
            F5RefreshEx(FlagOverWrite)
            Return 2
        ElseIf FlagBackground = False Then
            ' An overwrite is rolled back in three steps. First, for a moved overwrite, each
            ' recorded move is undone by copying its destination back to its source, with per-file
            ' failures ignored. Next, the partly written new folder is deleted. Finally, the
            ' renamed old folder is renamed back to the original path.
            If FlagOverWrite = True Then
                m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                AlbumMultiShowSetData(m_AlbumTabIndex)

                m_FlagDraw = False
                If IsFormShown("frmPicStatus") = True Then
                    frmPicStatus.Close()
                End If
                If FlagSaveNG = True Then
                    MessageBox.Show(strMessage, "保存エラー!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                If FlagMovedoverwrite = True Then
                    If emMovedOverWritePicFileNum >= 1 Then
                        If Not emMoveFilePathArrayList Is Nothing Then
                            Dim mvFP As MoveFilePath
                            For i = 0 To GetUboundArrayList(emMoveFilePathArrayList)
                                Dim objTmp As Object
                                objTmp = emMoveFilePathArrayList(i)
                                If objTmp Is Nothing Then
                                    mvFP = Nothing
                                Else
                                    mvFP = DirectCast(objTmp, MoveFilePath)
                                End If

                                Try
                                    CopyFile(mvFP.strDestFilePath, mvFP.strSrcFilePath)
                                Catch
                                End Try
                            Next i
                            emMoveFilePathArrayList.Clear()
                        End If
                    End If
                End If

                '2011.08.19

                If DirectoryExists(strSrcReadLine) = True Then
                    ' If the new folder cannot be deleted, the old folder cannot be renamed back
                    ' into place. The user is told the original folder could not be restored, and
                    ' the function returns 0.
                    Try
                        My.Computer.FileSystem.DeleteDirectory(strSrcReadLine, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch ex As Exception
                        MessageBox.Show("エラー：" & ex.Message & vbCrLf & _
                                        "元の保存フォルダが復元できませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        SetAlbumSaveAs(False)
                        If FlagBackground = False Then
                            m_FlagAlbumSaveOrOpenBusy = False
                        End If
                        ResetExcludeSaveFlag()
                        Return 0    '2015.11.06
                    End Try

                End If

                ' A failed rename back also returns 0 with the album marked unsaved. On success,
                ' the album is marked saved again because the old folder is back. The title is
                ' restored, the temporary path is cleared and the function returns 2.
                If RenameAlbumFolder(strAlbumTmpL, strSrcReadLine) = False Then
                    MessageBox.Show("元の保存フォルダが復元できませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SetAlbumSaveAs(False)

                    If FlagBackground = False Then
                        m_FlagAlbumSaveOrOpenBusy = False
                    End If
                    '2018.04.11
                    ResetExcludeSaveFlag()
                    Return 0
                Else
                    If m_AlbumForm Is My.Forms.m_frmAlbum Then
                        m_AlbumForm.Text = "アルバム編集" & Space(2) & System.IO.Path.GetFileNameWithoutExtension(strAlbumInfoBackUpPath)
                    End If
                    m_TempOverWriteSaveFolderPath = String.Empty
                    SetAlbumSaveAs(True)
                    If FlagBackground = False Then
                        m_FlagAlbumSaveOrOpenBusy = False
                    End If
                    ResetExcludeSaveFlag()
                    If FlagBackground = False Then
                        If FlagFullBackUp = False Then
                            If FlagCompress = False Then
                                OpenExplore(FlagOverWrite, FlagShowOverwriteFolder, strOrgAlbumFolderPath, r)      '2011.02.12
                            End If
                        End If
                    End If
                    F5RefreshEx(FlagOverWrite)
                    Return 2
                End If
            Else
                ' A failed save-as has no old folder to restore. The displayed tab, cursor and
                ' flags are reset, the album is marked unsaved, and the function returns 2.
                m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                AlbumMultiShowSetData(m_AlbumTabIndex)

                m_FlagDraw = False
                If IsFormShown("frmPicStatus") = True Then
                    frmPicStatus.Close()
                End If
                If FlagSaveNG = True Then
                    MessageBox.Show(strMessage, "保存エラー!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                SetAlbumSaveAs(False)
                If FlagBackground = False Then
                    m_FlagAlbumSaveOrOpenBusy = False
                End If
                ResetExcludeSaveFlag()
                F5RefreshEx(FlagOverWrite)
                Return 2
            End If
        End If

        ' This is reached only by a background save that is not a full backup. FileSave is never
        ' assigned in this function, so it returns the Integer default, 0.
        Return FileSave
    End Function

End Module
End Namespace
