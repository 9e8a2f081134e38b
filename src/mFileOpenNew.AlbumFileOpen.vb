' Opens an album file or a print-data file and loads it through a reader chosen by the version
' header on its second line. It first resets the module-level reading state. Unless it is making a
' backup, adding an album or showing a preview, it also tears down the album on screen. It then
' checks the file extension and the fixed marker on the first line, and walks a chain of version
' ranges from newest to oldest to pick the reader. The result is 1 on success, 0 when opening,
' reading or parsing fails, and 2 for a wrong file type, a missing marker or an unknown version.
' m_FlagReadAlbumDataBusy is raised before the work starts and cleared before each Return.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.AlbumLayoutInfo

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew
	
    ''' <summary>
    ''' The three Flag arguments choose the mode: all False is a normal open, which clears the
    ''' current album, updates the recent-folder list and saves multi-album backup data. CP is only
    ''' passed through to the version readers. FlagRestore reaches only the newest reader and
    ''' otherwise just suppresses the recent-path and backup-data updates. tmpAlbumFolderPath is
    ''' concatenated directly with a file name, so it must already end with a path separator.
    ''' </summary>
    Public Function AlbumFileOpen(ByVal tmpAlbumPath As String, _
                                  ByVal tmpAlbumFolderPath As String, _
                                  Optional ByVal CP As Boolean = True, _
                                  Optional ByVal FlagBackUp As Boolean = False, _
                                  Optional ByVal FlagAlbumAdd As Boolean = False, _
                                  Optional ByVal FlagAlbumPreview As Boolean = False, _
                                  Optional ByVal FlagRestore As Boolean = False) As Integer

        Dim strVersionName As String
        Dim strCatalogName As String
        Dim strKakutyousi As String
        Dim strHeaderLine1 As String = String.Empty
        Dim tmpGraphics As Graphics
        Dim strReadLine As String = String.Empty

        ' This extension is later compared with Equals against upper-cased extensions, which is
        ' case-sensitive, so its case must match theirs or the file is rejected as the wrong type.
        strKakutyousi = cAlbum1.GetKAKUTYOSI(tmpAlbumPath)

        ' Resets the per-open reading state that the version readers fill in, for example the
        ' picture counts and the missing-picture flag later shown by frmReadingResult.
        m_FlagAnotherGroup = False
        m_ErrorGroupName = String.Empty
        m_FlagFirstTimePrint = True
        m_ReadingResult.TotalPicNum = 0
        m_ReadingResult.ReadPicNum = 0
        m_ReadingResult.RecoveryPicNum = 0
        m_ReadingResult.MissingPicNum = 0
        m_FlagPicMissing = False
        m_ExcelSaveFileName = String.Empty
        ' When an album is being added, the DPI recorded by the earlier load is kept; every other
        ' mode starts again from 0.
        If FlagAlbumAdd = False Then m_SavedDPI = 0

        ' Records the current screen DPI from a Graphics created on Thumbnail; the Graphics is
        ' disposed at once because only DpiX is needed.
        tmpGraphics = Thumbnail.CreateGraphics
        m_PresentDPI = tmpGraphics.DpiX
        tmpGraphics.Dispose()

        m_AlbumForm.ChangeIndex = 0
        ' Clears the selected group name and the change index for each of the m_AlbumTabNum tabs,
        ' so both arrays need at least that many elements.
        For i As Integer = 0 To m_AlbumTabNum - 1
            m_SelectedGroupName(i) = String.Empty
            tempAlbumChangeIndex(i) = 0
        Next
        m_RetPicRecoveryOption = mFileOpenNew.EnumPicRecoveryOption.mm_NoRecovery
        m_FlagIncludeSubFolder = True
        m_PicRecoveryFolderPath = String.Empty
        m_Flag続行 = False

        ' Marks a read in progress; every Return below clears it, including the error paths.
        m_FlagReadAlbumDataBusy = True

        ' Only a normal open (not a backup, an album add or a preview) throws away the pictures,
        ' labels, page view, header and footer logos and undo history of the album on screen.
        If FlagBackUp = False AndAlso FlagAlbumAdd = False And FlagAlbumPreview = False Then
            '//アルバムの場合
            For intIndex As Integer = 0 To GetUbound(m_AlbumForm.PicTag, 0)
                If m_AlbumForm.PicTag(intIndex) IsNot Nothing Then
                    ' Typed as Object so that Image and Visible are late-bound, which Option
                    ' Strict Off allows.
                    Dim tmpPicForm As Object = m_AlbumForm.PicTag(intIndex)
                    ' Disposes the bitmap before detaching it so its GDI resources are freed now
                    ' rather than left to garbage collection.
                    If tmpPicForm.Image IsNot Nothing Then
                        tmpPicForm.Image.Dispose()
                        tmpPicForm.Image = Nothing
                    End If
                    tmpPicForm.Visible = False
                    tmpPicForm = Nothing
                End If
            Next
            For intIndex As Integer = 0 To GetUbound(m_AlbumForm.LabelIndex, 0)
                If m_AlbumForm.LabelIndex(intIndex) IsNot Nothing Then
                    m_AlbumForm.LabelIndex(intIndex).Visible = False
                End If
            Next
            ResetTextBox_Mamezu()
            DeleteAllAlbumFile()
            PreResetArray()
            '//ページビューを更新する
            cAlbumPageViewLayout.RenewalPageView()
            ' Frees the native bitmap handles of the header and footer logos before the header and
            ' footer are refreshed.
            cAlbum1.DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap)
            cAlbum1.DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap)
            cAlbum1.HeaderFooterRefresh()

            ' The current tab index is parked at -1 while every tab group is reinitialised, then
            ' restored so AlbumMultiShowSetData reloads the tab that was active.
            Dim intWorkOldTabIndex As Integer = m_AlbumTabIndex
            m_AlbumTabIndex = -1
            For intTabIndex As Integer = 0 To m_AlbumTabNum - 1
                cAlbumMultiShow.InitializeIndicatedAlbumGroup(m_AlbumForm.TabControl2, intTabIndex, True, False)
            Next
            m_AlbumForm.TabControl2.InValidate()
            m_AlbumTabIndex = intWorkOldTabIndex
            cAlbumMultiShow.AlbumMultiShowSetData(m_AlbumTabIndex)
            m_FlagCopyTagIndexInfo = False
            cAlbum1.DisposeExPicNum()
            Thumbnail.ResetThumbAdded()
            DeletePastedObject()
            cDrawPicture.SetInitialRegWordGroupNameAndKind()

            '//リドゥ・アンドゥー情報の初期化
            ResetReDoUnDoAlbumGroup(-1)
        End If

        ' The dialogs are closed and the copy, cut, page-move and multi-picture objects are
        ' discarded for every mode except backup. PresentOpeningAlbumPath therefore also changes
        ' for adds and previews.
        If FlagBackUp = False Then
            '//アルバム検索ダイアログを閉じる
            If cAlbum1.IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.Close()
            '//登録語一覧ダイアログを閉じる
            If cAlbum1.IsFormShown("frmRegWordList") Then frmRegWordList.Close()
            '//一括文字列置換を閉じる
            If cAlbum1.IsFormShown("frmSearchAndReplace") Then frmSearchAndReplace.Close()
            DeleteMamezuCopyObject()
            DeletePageMoveInfo()
            DeleteCutPicInfoObject()
            DeleteCutMamezuPicInfoObject()
            DeletePageInfoObject()
            DeleteMultiPicInfoObject()
            PresentOpeningAlbumPath = tmpAlbumPath
        End If
        ' Two extensions are accepted: the album catalog extension and the album data extension.
        ' strCatalogName is reused later for a file path.
        strCatalogName = GetAlbumExt.ToUpper
        strVersionName = GetAlbumDataExt.ToUpper

        If strKakutyousi.Equals(strCatalogName) = True Or strKakutyousi.Equals(strVersionName) = True Then
            ' Processes pending window messages before the wait cursor is set and the long read
            ' begins.
            Application.DoEvents()
            ' m_FlagDraw stays True for the whole read; each exit from here on sets it back to
            ' False.
            m_FlagDraw = True
            m_AlbumForm.Cursor = Cursors.WaitCursor
            ' Only the first two lines are read here, the marker and the version header. The
            ' reader is closed at once, and the version reader opens the file again itself.
            Dim txtStream As StreamReader = Nothing
            Try
                ' The text encoding is chosen per file by GetPhotomasEncoding in read mode rather
                ' than being fixed.
                txtStream = New StreamReader(tmpAlbumPath, cAlbum1.GetPhotomasEncoding(tmpAlbumPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                strReadLine = txtStream.ReadLine
                strHeaderLine1 = txtStream.ReadLine()
                txtStream.Close()
                txtStream = Nothing
            Catch
                If txtStream IsNot Nothing Then
                    txtStream.Close()
                    txtStream = Nothing
                End If
                m_FlagDraw = False
                m_AlbumForm.Cursor = Cursors.Default
                intErrorNo = ErrorFaultNO.FileOpenFault
                MessageBeep(MB_ICONEXCLAMATION)
                frmErrorDialog.ShowDialog()
                Application.DoEvents()
                m_FlagReadAlbumDataBusy = False
                Return 0
            End Try
            Try
                ' The first line must equal the fixed marker text exactly. Anything else,
                ' including an empty file where ReadLine gave Nothing, returns 2 with
                ' PossibleOverWrite.
                If strReadLine <> "デジカメアルバム台帳" Then
                    m_FlagDraw = False
                    PagePanelRefresh()
                    m_AlbumForm.Cursor = Cursors.Default
                    intErrorNo = ErrorFaultNO.PossibleOverWrite
                    MessageBeep(MB_ICONEXCLAMATION)
                    frmErrorDialog.ShowDialog()
                    Application.DoEvents()
                    m_FlagReadAlbumDataBusy = False
                    Return 2
                End If
                '//過去に使われたバージョンの旧カタログファイル拡張子の
                '//カタログファイル"Catalog.phm"が存在する場合には削除する
                If IsVersionNameOver(strHeaderLine1, "ProVer2.10.10", "ProVer2.10.10") = True Then
                    strCatalogName = tmpAlbumFolderPath & "Catalog.phm"
                    If My.Computer.FileSystem.FileExists(strCatalogName) = True Then
                        ' A failed delete is ignored so that it cannot stop the album from
                        ' loading.
                        Try
                            My.Computer.FileSystem.DeleteFile(strCatalogName)
                        Catch
                        End Try
                    End If
                End If
                '//バックアップファイルかアルバム追加か、しおり印刷かで無い場合
                If FlagBackUp = False AndAlso FlagAlbumAdd = False And FlagAlbumPreview = False Then
                    '//Ver3.1.6以前の場合
                    If IsVersionNameOver(strHeaderLine1, "ProVer2.08.23", String.Empty) = False Then
                        '//ファイルが開かれた時、NewSortIndexを0へ初期化
                        '// 再表示時に2ページ目の最初の枠へ描かれる不具合がVer3.1.5で発生する為
                        m_AlbumTabIndex = 0
                        If m_AlbumTabIndex <> m_AlbumForm.TabControl2.SelectedIndex Then
                            m_AlbumForm.SetTabIndex(m_AlbumTabIndex, -1, False)
                        End If
                    End If
                End If
                ' Newest format. In normal mode this branch and the next one hold
                ' m_FlagAlbumSaveOrOpenBusy True while the reader runs and release it on both
                ' outcomes. Only this reader receives FlagRestore.
                If IsVersionNameOver(strHeaderLine1, "ProVer2.11.04", String.Empty) = True Then
                    '//Ver3.1.11ファイルを読み込む
                    If FlagAlbumPreview = False Then SetExPichBitmapArray()
                    If FlagBackUp = False And FlagAlbumAdd = False And FlagAlbumPreview = False Then m_FlagAlbumSaveOrOpenBusy = True
                    ' A reader result of 0 means failure. This branch is the only failure path
                    ' that also calls ClearArrayList before returning 0.
                    If OpenVersionTwelfthFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagBackUp, FlagAlbumAdd, _
                                        FlagAlbumPreview, FlagRestore) = 0 Then
                        m_FlagDraw = False
                        m_FlagAlbumSaveOrOpenBusy = False
                        PagePanelRefresh()
                        m_AlbumForm.Cursor = Cursors.Default
                        SetAlbumSaveAs(False)
                        strXData = Nothing
                        ClearArrayList()
                        m_FlagReadAlbumDataBusy = False
                        Return 0
                    Else
                        m_FlagAlbumSaveOrOpenBusy = False
                    End If
                ElseIf (IsVersionNameOver(strHeaderLine1, "ProVer2.08.23", "ProVer2.11.03")) Then
                    If FlagAlbumPreview = False Then SetExPichBitmapArray()
                    If FlagBackUp = False And FlagAlbumAdd = False And FlagAlbumPreview = False Then m_FlagAlbumSaveOrOpenBusy = True
                    If OpenVersionEleventhFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagBackUp, FlagAlbumAdd, _
                                         FlagAlbumPreview) = 0 Then
                        m_FlagDraw = False
                        m_FlagAlbumSaveOrOpenBusy = False
                        PagePanelRefresh()
                        m_AlbumForm.Cursor = Cursors.Default
                        SetAlbumSaveAs(False)
                        strXData = Nothing
                        m_FlagReadAlbumDataBusy = False
                        Return 0
                    Else
                        m_FlagAlbumSaveOrOpenBusy = False
                    End If
                ElseIf IsVersionNameOver(strHeaderLine1, "ProVer2.04.02", "ProVer2.08.22") Then
                    If FlagAlbumPreview = False Then SetExPichBitmapArray()
                    If OpenVersionTenthFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagBackUp, FlagAlbumAdd, _
                                         FlagAlbumPreview) = 0 Then
                        m_FlagDraw = False
                        PagePanelRefresh()
                        m_AlbumForm.Cursor = Cursors.Default
                        SetAlbumSaveAs(False)
                        strXData = Nothing
                        m_FlagReadAlbumDataBusy = False
                        Return 0
                    End If
                ElseIf (IsVersionNameOver(strHeaderLine1, "ProVer2.01.01", String.Empty)) Then
                    If FlagAlbumPreview = False Then SetExPichBitmapArray()
                    If OpenVersionNinethFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                             FlagBackUp, FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                        m_FlagDraw = False
                        PagePanelRefresh()
                        m_AlbumForm.Cursor = Cursors.Default
                        SetAlbumSaveAs(False)
                        strXData = Nothing
                        m_FlagReadAlbumDataBusy = False
                        Return 0
                    End If
                Else
                    ' Older header families, checked in this order: ProVer1.x, then Ver2.x, then
                    ' Ver1.x. None of these readers receives FlagBackUp.
                    If IsVersionNameOver(strHeaderLine1, "ProVer1.10", "ProVer1.121") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionEighthFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "ProVer1.05", "ProVer1.07") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionSeventhFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "ProVer1.01", "ProVer1.04") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionSixthFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver2.30", String.Empty) Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        '//2009.6.20_筆まめデータ自動拡大機能追加_アルバム及び印刷データ関連の全機能
                        If OpenVersionFifthFileSeparatorChange(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                               FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver2.17", "Ver2.29") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionFifthFileEx(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver2.00", "Ver2.16") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionFifthFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                                FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver1.20", "Ver1.50") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionThirdFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                                FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        Else
                            ' On a successful load of the three oldest Ver1 formats, the cover
                            ' display is switched off.
                            m_FlagShowCover = False
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver1.10", "Ver1.10") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionSecondFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                                 FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        Else
                            m_FlagShowCover = False
                        End If
                    ElseIf IsVersionNameOver(strHeaderLine1, "Ver1.01", "Ver1.02") Then
                        If FlagAlbumPreview = False Then SetExPichBitmapArray()
                        If OpenVersionFirstFile(strHeaderLine1, tmpAlbumPath, tmpAlbumFolderPath, CP, _
                                                FlagAlbumAdd, FlagAlbumPreview) = 0 Then
                            m_FlagDraw = False
                            PagePanelRefresh()
                            m_AlbumForm.Cursor = Cursors.Default
                            SetAlbumSaveAs(False)
                            strXData = Nothing
                            m_FlagReadAlbumDataBusy = False
                            Return 0
                        Else
                            m_FlagShowCover = False
                        End If
                    Else
                        ' A header that matches none of the ranges is rejected with VersionFault.
                        ' The lower-cased header is kept in strErrorData for the error dialog, and
                        ' 2 is returned.
                        m_FlagDraw = False
                        PagePanelRefresh()
                        m_AlbumForm.Cursor = Cursors.Default
                        intErrorNo = ErrorFaultNO.VersionFault
                        strErrorData = LCase(strHeaderLine1)
                        MessageBeep(MB_ICONEXCLAMATION)
                        frmErrorDialog.ShowDialog()
                        Application.DoEvents()
                        strXData = Nothing
                        ClearArrayList()
                        m_FlagReadAlbumDataBusy = False
                        Return 2
                    End If
                End If
                '//アルバム、印刷データ共通で使われるサブルーチン
                strXData = Nothing
                ClearArrayList()
                m_FlagDraw = False
                m_AlbumForm.Refresh()
                PagePanelRefresh()
                ' Only a normal open marks the album as needing Save As, shows the "-----"
                ' placeholder layout name and reports missing pictures.
                If FlagAlbumAdd = False And FlagAlbumPreview = False AndAlso FlagBackUp = False Then
                    SetAlbumSaveAs(True)
                    LayoutFileName = "-----"
                    CheckCommentShowMultiSelect()
                    If m_FlagPicMissing = True Then
                        MessageBeep(MB_ICONEXCLAMATION)
                        frmReadingResult.ShowDialog()
                    End If
                End If
                ' A backup load also reports missing pictures, but it skips the other updates made
                ' for a normal open.
                If FlagBackUp = True AndAlso m_FlagPicMissing = True Then
                    MessageBeep(MB_ICONEXCLAMATION)
                    frmReadingResult.ShowDialog()
                End If
                m_AlbumForm.Cursor = Cursors.Default
                m_FlagReadAlbumDataBusy = False
                m_FlagAlbumSaveOrOpenBusy = False
                ' Restores and non-normal modes leave the recent-folder list unchanged.
                If (FlagBackUp = False And FlagAlbumAdd = False And FlagAlbumPreview = False And FlagRestore = False) Then StoreRecentAlbumFolderPath(tmpAlbumPath)
                '//アルバムファイルの場合のみ、アルバム追加でない場合
                If FlagAlbumAdd = False And FlagAlbumPreview = False Then
                    ReserveInitialReDoUnDo(-1)
                End If
                '//2012.1.13 複数アルバム追加機能_アルバム関連の全機能
                If FlagBackUp = False And FlagAlbumAdd = False And FlagAlbumPreview = False And FlagRestore = False Then
                    Thumbnail.SaveMultiAlbumBackUpData()
                End If
                Return 1
            Catch
                m_FlagDraw = False
                m_FlagAlbumSaveOrOpenBusy = False
                PagePanelRefresh()
                m_AlbumForm.Cursor = Cursors.Default
                intErrorNo = ErrorFaultNO.AnyReason
                MessageBeep(MB_ICONEXCLAMATION)
                frmErrorDialog.ShowDialog()
                Application.DoEvents()
                m_FlagReadAlbumDataBusy = False
                Return 0
            End Try
        Else
            ' Wrong extension. The wait cursor was never set on this path, so only the busy flag
            ' is cleared before returning 2. For a normal open the on-screen album and
            ' PresentOpeningAlbumPath have already been reset by then.
            MessageBox.Show("ファイルタイプが違います。" & Chr(13) & Chr(10) & _
                            "正しいファイル名を指定して下さい。", _
                            "ファイル読込", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            m_FlagReadAlbumDataBusy = False
            Return 2
        End If

    End Function

End Module
End Namespace
