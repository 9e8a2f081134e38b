' Handles starting a new album on the thumbnail form, resetting the shared album state, and the
' toolbar commands for comment entry and horizontal alignment. 新規作成_Click decides whether only the
' current group or every group must be cleared, asks the user through a dialog, and then runs
' NewlyReset. NewlyReset in turn calls ResetPublicVar, which rebuilds the per-page and per-picture
' arrays from the current layout settings. All of these methods work through shared module state
' (cPublicVar, cAlbumMultiShow, cAlbumLayout and others). The flag cAlbumLayout.m_FlagDraw acts as
' a busy guard: the handlers and NewlyReset return early while it is set, so it must be cleared
' before NewlyReset is called. The alignment handlers use GetPageNum to find which page's style
' entry to change for the element that has focus.
Option Strict Off
Option Explicit On

Imports System.IO
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "アルバム、フレームのコマンドハンドル"

    '****************************************************************************************
    '* 機能       :アルバムの新規作成
    '*
    '* 返り値     :なし
    '*
    '* 機能説明   :アルバムの新規作成
    '*          =================-========================================================
#End Region
    ''' <summary>
    ''' Chooses between two flows. If every group other than the current tab is blank, the
    ''' single-file dialog is shown and only the current group is reset. Otherwise the multi-file
    ''' dialog decides whether to reset just the selected group or all groups. The page panel is
    ''' locked before either dialog is shown, and every path after that point unlocks it with
    ''' LockWindow(0).
    ''' </summary>
    Private Sub 新規作成_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新規作成.Click
        ' Stays True only if no other tab holds a non-blank group, as checked by the loop below.
        Dim FlagNewlyMadeBlank As Boolean = True      '新規に作られたグループかのフラグ
        Dim ReturnValue As DialogResult
        Dim strFolderPath As String, strFilePath As String, strFileName As String
        Dim FlagAlbumSaveAs As Boolean

        ' 後でバックアップでアルバムファイルが書き込み中のため、
        ' 新規作成ステートメントで切れる可能性があるため、バックアップ中のフラグをチェックしてから実施
        cAlbumMultiShow.WaitForEasyBackUp()

        '描画中、保存中はなにもしない
        If cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        ' Hides the colour panel before any dialog opens.
        PanelColorVisibleFalse()

        ' Marks the next print as a first-time print for the fresh album.
        cPublicVar.m_FlagFirstTimePrint = True

        'アルバムが一つでも存在する場合

        For Index As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            ' The current tab is skipped, so an album whose only content sits in the active tab
            ' still takes the single-file path.
            If Index <> cAlbumMultiShow.m_AlbumTabIndex Then
                ' One non-blank group is enough to decide, so the loop exits early.
                If cAlbumMultiShow.IsAlbumGroupBlank(Index) = False Then
                    FlagNewlyMadeBlank = False

                    ' 写真を追加せずに新規作成した場合に戻らない対応
                    Exit For

                End If
            End If
        Next Index

        'アラート表示中にアルバム印刷を実行し不正終了する問題への対応
        'フォームの更新ロック
        cDrawPicture.LockWindow(Me.PageBackPanel.Handle.ToInt32)
        ' Single-file path: only the current group needs resetting.
        If FlagNewlyMadeBlank = True Then
            'すべてのアルバム（グループ）が空の場合
            ReturnValue = MessageBeep(&H30)

            ' The dialog reports its result through the shared cDrawPicture.m_ReturnDialog rather
            ' than through the return value of ShowDialog.
            frmMakeNewSingleFile.ShowDialog()   '新規アルバム作成選択ダイアログ

            ' On cancel, the form is unlocked and repainted, and nothing else changes.
            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                'フォームの更新アンロック
                cDrawPicture.LockWindow(0)
                Call Me.Refresh()
                Exit Sub
            End If

            ' Lets pending paint messages from the closed dialog run before the heavy reset
            ' starts.
            System.Windows.Forms.Application.DoEvents()

            ' Undo history is cleared before the reset, so the reset steps are not recorded as
            ' undoable edits.
            mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(cAlbumMultiShow.m_AlbumTabIndex)      'ReDoUnDoをリセット

            ' NewlyReset is called while m_FlagDraw is still False; it would return immediately if
            ' the flag were set.
            Call Me.NewlyReset()    '新規作成用リセット

            cAlbum1.ResetHeaderFooterLogo()

            cAlbumMultiShow.ResetInputInfo()


            ' Keeps redraw suppressed while tab names are rewritten.
            cAlbumLayout.m_FlagDraw = True    'レイアウトの再描画フラグ

            'アルバムモードのタブ名とグループ名が同じ場合は新規時に更新 20120703
            If cPublicVar.m_FlagGroupNameOrderInitialize = True Then
                cAlbumMultiShow.ResetmP()
                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    ' Gives every tab its default group folder name and refreshes its tab caption.
                    cAlbumMultiShow.SetAlbumGroupName(intI, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(intI)))
                    Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, intI, cPublicVar.m_FlagMode, True, False)
                Next intI
            End If
            ' Clears the busy flag so later handlers and NewlyReset can run again.
            cAlbumLayout.m_FlagDraw = False  '再描画リセット

            ' The backup file is removed only when neither backup routine is running, so a file
            ' still being written is never deleted; any IO error is ignored.
            Try
                If cAlbumBackUp.m_FlagBackupBusy = False And Me.BackgroundWorker1.IsBusy = False Then
                    If System.IO.File.Exists(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm") = True Then
                        My.Computer.FileSystem.DeleteFile(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm")
                    End If
                End If
            Catch ex As Exception
                'エラーは無視する
            End Try

            ' The new album starts unmodified, so closing it does not prompt for a save.
            cAlbum1.ResetAlbumDirty()

            ' Records the empty state as the base undo point for this tab.
            mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex)

        Else

            ReturnValue = MessageBeep(&H30)

            ' Multi-file dialog; it sets m_GroupTarget to choose the current group or all groups,
            ' and it sets m_ReturnDialog.
            frmMakeNewMultiFile.ShowDialog()

            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                'フォームの更新アンロック
                cDrawPicture.LockWindow(0)
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()

            ' Selected-group mode: only the current group is reset, and the album file identity is
            ' kept.
            If cPublicVar.m_GroupTarget = cPublicVar.EnumGroupTarget.MM_SelectGroup Then    'ページグループモード

                ' The album path, file name and save-as flag are saved first, because NewlyReset
                ' (through ResetPublicVar) clears the path and the save-as flag; they are put back
                ' after the reset.
                strFolderPath = mFileSave.m_AlbumFolderPath
                strFilePath = mFileSave.m_AlbumPath
                strFileName = mFileSave.m_AlbumName
                FlagAlbumSaveAs = cPublicVar.m_AlbumSaveAs

                ' Template data keeps its own path set, so the template variants replace the album
                ' values.
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
                    strFolderPath = mFileSave.m_AlbumFrameFolderPath
                    strFilePath = mFileSave.m_AlbumFramePath
                    strFileName = mFileSave.m_AlbumFrameName
                    FlagAlbumSaveAs = cPublicVar.m_AlbumFrameSaveAs
                End If

                ' Only the current tab's undo history is cleared in this mode.
                mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(cAlbumMultiShow.m_AlbumTabIndex)      'ReDoUnDoをリセット

                ' NewlyReset clears the album path and its registration, which is why the values
                ' saved above are restored next.
                Call Me.NewlyReset()    '新規作成用リセット

                cAlbumMultiShow.ResetInputInfo()

                ' Restores the path and save-as state captured before the reset.
                Call mFileOpenNew.SetAlbumPath(strFolderPath, strFilePath, strFileName)

                Call mFileOpenNew.SetAlbumSaveAs(FlagAlbumSaveAs)

                ' For album data, the label is shown again, and the name is registered again
                ' because ResetPublicVar deleted its registration.
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                    Call cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, mFileSave.m_AlbumName)
                    ' An empty path means the album was never saved, so there is no name to
                    ' register.
                    If mFileSave.m_AlbumPath <> String.Empty Then
                        Call cRegisterAlbum.RegAlbumDataName(mFileSave.m_AlbumPath)
                    End If
                End If

                mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex)

            Else

                ' All-groups mode: every tab is reinitialised, so a wait cursor is shown for the
                ' duration.
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Call Me.NewlyReset()
                cAlbum1.ResetHeaderFooterLogo()
                cAlbumMultiShow.SetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex)))
                Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)


                cAlbumLayout.m_FlagDraw = True    'レイアウトの再描画フラグ

                ' Reinitialises each tab's group while redraw is suppressed.
                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.InitializeIndicatedAlbumGroup(TabControl2, intI, True, False)
                Next intI

                'アルバムモードのタブ名とグループ名が同じ場合は新規時に更新 20120703
                cAlbumMultiShow.ResetmP()

                'muAlbumGroupInfoとmultiShowの整合性合わせる 20121009
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)

                ' Drawing is re-enabled before the name loop; the names are then set tab by tab as
                ' in the single-file path.
                cAlbumLayout.m_FlagDraw = False  '再描画リセット

                ' Resets every tab to its default group name and caption.
                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.SetAlbumGroupName(intI, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(intI)))
                    Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, intI, cPublicVar.m_FlagMode, True, False)
                Next intI

                Try
                    ' Same guarded backup deletion as the single-file path; in this path a backup
                    ' can also start later, so failures are ignored.
                    If cAlbumBackUp.m_FlagBackupBusy = False And Me.BackgroundWorker1.IsBusy = False Then
                        If System.IO.File.Exists(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm") = True Then
                            My.Computer.FileSystem.DeleteFile(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm")
                        End If
                    End If
                Catch ex As Exception
                    '全消しアルバムの場合は、後からバックアップ中になることがあるため、エラーは無視する
                End Try

                ' Passes -1 instead of a tab index, since this path covers all groups.
                Call mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(-1)      'ReDoUnDoをリセット

                cAlbum1.ResetAlbumDirty()

                ' Sets the initial undo point with the same -1 argument used for the reset above.
                mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(-1)

                Me.Cursor = System.Windows.Forms.Cursors.Default

            End If

        End If

        'フォームの更新アンロック
        cDrawPicture.LockWindow(0)
    End Sub

    '新規作成用リセット
    Public Sub NewlyReset(Optional ByVal CP As Boolean = True)

        ' Clears the editing state for the current tab. It does nothing while a redraw or preview
        ' is in progress, so callers must clear m_FlagDraw first. During its own work it sets
        ' m_FlagDraw to block re-entry from events, and it clears the flag again at the end.
        If cAlbumLayout.m_FlagDraw Then Exit Sub

        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        ' Auxiliary windows that edit the old album's content are closed so they cannot write into
        ' the reset data.
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.Close()
        End If
        If cAlbum1.IsFormShown("frmRegWordList") Then
            frmRegWordList.Close()
        End If
        If cAlbum1.IsFormShown("frmSearchAndReplace") Then
            frmSearchAndReplace.Close()
        End If

        ' Syncs multi-show data for the current tab both before and after the reset.
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        ' Printing returns to one collated copy.
        cPrinterSetting.cPrintSet.emCopies = 1
        cPrinterSetting.cPrintSet.emFlagCollate = True

        ' Blocks other handlers until the reset completes.
        cAlbumLayout.m_FlagDraw = True    'レイアウトの再描画フラグ

        ' Drops selection flags and any pending copy, cut or page-move buffers, so a paste cannot
        ' bring in objects from the old album.
        cAlbum1.ReSetAlbumSelectedFlag()
        cAlbumMamezuArray.DeleteMamezuCopyObject()
        cAlbumPageEdit.DeletePageMoveInfo()
        cAlbumPicCopyCut.DeleteCutPicInfoObject()
        cAlbumPicCopyCut.DeleteCutMamezuPicInfoObject()
        cAlbumPageEdit.DeletePageInfoObject()
        cAlbumMultiPicCopyCut.DeleteMultiPicInfoObject()

        ' Page 1 becomes the selected page.
        cPublicVar.m_FlagPageSelected = True
        cPublicVar.m_SelectedPageNum = 1
        撮影日等の挿入削除ToolStripButton2.Enabled = False

        cAlbum1.SetExPichBitmapArray()
        cAlbum1.SetPageAttribute(Me)
        cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, String.Empty)
        cAlbumTag.m_FlagCopyTagIndexInfo = False

        ' Passes False so the tab's temp data folder is also cleared.
        ResetPublicVar(cAlbumMultiShow.m_AlbumTabIndex, False)

        ' When CP is False, the caller skips the layout change and picture redraw.
        If CP Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If

        ' Deselects thumbnails and disables adding photos until a folder is chosen again.
        FlagThumbnailSelected = False
        ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        mnuSubAlbum12.Enabled = False

        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        MenuEnableFalse()
        MenuEnablePageHandle()

        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        mFileSave.m_ExcelSaveFileName = String.Empty

        ' Lets other handlers run again.
        cAlbumLayout.m_FlagDraw = False  '再描画リセット

    End Sub

    '公開変数のリセット
    Public Sub ResetPublicVar(ByVal Index As Integer, Optional ByVal FlagReDoUnDo As Boolean = False)

        ' Rebuilds the page and picture data for an empty album. The page count comes from
        ' LayoutType, the slot count from page 1's capacity, and number and style settings from
        ' the tables for the selected tab, sheet and paper. When FlagReDoUnDo is True, the temp
        ' folder is kept and the flag is passed on to ResetAlbumTotalObject.
        Dim intTotalKosu As Integer
        Dim intPaper As Integer
        Dim intTab As Integer, intSheet As Integer, intSelectedPaper As Integer

        ' Picture and mamezu counters return to zero for the empty album.
        cPublicVar.m_MaxPicNum = 0
        cAlbumMamezuArray.m_MaxMamezuNum = 0
        cPublicVar.LastPicNum = 0
        ' Clears the save-as state; 新規作成_Click restores it afterwards in selected-group mode.
        mFileOpenNew.SetAlbumSaveAs(False)
        cPublicVar.m_FlagAllBKSame = False
        cPrinterSetting.m_strPageRange = String.Empty
        cPublicVar.m_PageStartNum = 1
        cPublicVar.m_FlagTCAlternated = True

        ' Single page layout: one page entry, and page 1 is shown.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ReDim cPublicVar.tmPageInfo(1)
            cPublicVar.tmPageInfo(1).tmLayoutStyle = cPublicVar.m_SelectedTabNum
            cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum = cPublicVar.m_SelectedPicSheetNum
            cPublicVar.tmPageInfo(1).tmFlagSelectedPaper = cPublicVar.m_FlagSelectedPaper
            cPublicVar.m_PageNumL = 1
            cPublicVar.m_TotalpageNum = 1
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            ' Two-page layout: the entries are used from index 1, so the array is sized to 2.
            ReDim cPublicVar.tmPageInfo(2)
            cPublicVar.tmPageInfo(1).tmLayoutStyle = cPublicVar.m_SelectedTabNum
            cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum = cPublicVar.m_SelectedPicSheetNum
            cPublicVar.tmPageInfo(1).tmFlagSelectedPaper = cPublicVar.m_FlagSelectedPaper
            ' Page 2 copies page 1's style, so both pages have the same layout.
            cPublicVar.tmPageInfo(2) = cPublicVar.tmPageInfo(1)
            cPublicVar.m_PageNumL = 1
            cPublicVar.m_TotalpageNum = 2
        Else
            ' Any other layout also has two pages, but the left page number starts at 0 instead of
            ' 1.
            ReDim cPublicVar.tmPageInfo(2)
            cPublicVar.tmPageInfo(1).tmLayoutStyle = cPublicVar.m_SelectedTabNum
            cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum = cPublicVar.m_SelectedPicSheetNum
            cPublicVar.tmPageInfo(1).tmFlagSelectedPaper = cPublicVar.m_FlagSelectedPaper
            cPublicVar.tmPageInfo(2) = cPublicVar.tmPageInfo(1)
            cPublicVar.m_PageNumL = 0
            cPublicVar.m_TotalpageNum = 2
        End If

        cPageAttribute.SetHeaderLogoFlagShow(1, False)
        cPageAttribute.SetFooterLogoFlagShow(1, False)

        ' Object storage is sized from the new page count before the arrays below are rebuilt.
        cAlbumObjectArray.ResetAlbumTotalObject(cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum), False, False, False, FlagReDoUnDo)

        cAlbum1.DeleteAlbumThumbBitmap(Index)
        cPublicVar.m_AlbumThumbBitmap = Nothing

        ' Entry 0 mirrors page 1; code elsewhere, such as GetKosu(0) in コメント入力_Click, reads page
        ' 0.
        cPublicVar.tmPageInfo(0) = cPublicVar.tmPageInfo(1)

        ' Every page copies page 1's style, so page 1's slot count times the page count gives the
        ' total; with 2 pages of 4 slots this is 8.
        intTotalKosu = cPublicVar.m_TotalpageNum * cPageAttribute.GetKosu(1)

        ' ReDim(n) gives indices 0 to n, and the slots are used from 1, so with a total of 8 the
        ' arrays hold 9 entries.
        ReDim cPublicVar.PicArray(intTotalKosu)
        ReDim cPublicVar.m_AlbumPicInfo(intTotalKosu)
        ReDim cPublicVar.TitleArray(intTotalKosu)
        ReDim cPublicVar.RTFTitleArray(intTotalKosu)
        ReDim cPublicVar.CommentArray(intTotalKosu)
        ReDim cPublicVar.RTFCommentArray(intTotalKosu)
        ReDim cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
        ReDim cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
        ReDim cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
        ReDim cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)

        cAlbum1.EraseReserveArray()

        ' Fills the 1-based slots with empty strings; entry 0 is left at its default.
        For intI As Integer = 1 To intTotalKosu
            cPublicVar.PicArray(intI) = String.Empty
            cPublicVar.TitleArray(intI) = String.Empty
            cPublicVar.CommentArray(intI) = String.Empty
            cPublicVar.RTFCommentArray(intI) = String.Empty
            cPublicVar.RTFTitleArray(intI) = String.Empty
        Next intI

        For intI As Integer = 1 To cPublicVar.m_TotalpageNum
            cPublicVar.HeaderArray(intI) = String.Empty
            cPublicVar.FooterArray(intI) = String.Empty
            cPublicVar.RTFHeaderArray(intI) = String.Empty
            cPublicVar.RTFFooterArray(intI) = String.Empty
        Next intI

        ' Undo and redo rebuilds keep the tab's temp files, while a real new album deletes them.
        If FlagReDoUnDo = False Then
            DeleteTempFolderFile(cAlbumMultiShow.GetAlbumTempDataFolderPath(Index))
        End If

        ' Number display settings are copied from the table for the selected paper.
        intPaper = cPublicVar.m_FlagSelectedPaper
        cPublicVar.m_FlagShowNumber = cPublicVar.tmNumberInfomation(intPaper).tmFlagShowNumber
        cPublicVar.m_FlagTBSelect = cPublicVar.tmNumberInfomation(intPaper).tmFlagTBSelect
        cPublicVar.m_FlagPosition = cPublicVar.tmNumberInfomation(intPaper).tmFlagPosition
        cPublicVar.m_TBSpace = cPublicVar.tmNumberInfomation(intPaper).tmTBSpace
        cPublicVar.m_NumFontName = cPublicVar.tmNumberInfomation(intPaper).tmNumFontName
        cPublicVar.m_NumFontSize = cPublicVar.tmNumberInfomation(intPaper).tmNumFontSize

        ' The initial settings are read after the number values are copied.
        mSettingFileReadAndWrite.ReadAndSetInitialInfo()

        ' The drawing and numbering options come from the style entry for the selected tab, sheet
        ' and paper.
        intTab = cPublicVar.m_SelectedTabNum
        intSheet = cPublicVar.m_SelectedPicSheetNum
        intSelectedPaper = cPublicVar.m_FlagSelectedPaper
        cPublicVar.m_FlagKeisenShow = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmKeisenShow
        cPublicVar.m_FlagYohakuShow = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmYohakuShow
        mPicNum.m_TitleShowOneSelect = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmTitleShowSelect
        mPicNum.m_CommentShowMultiSelect = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmCommentShowSelect
        mPicNum.m_FileExtention = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmFileExtention
        mPicNum.m_PictureDateFormat = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmPictureDateFormat
        mPicNum.m_FlagDatePrefix = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmFlagDatePrefix
        mPicNum.m_strDatePrefix = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmstrDatePrefix
        mPicNum.m_strPicNumFormatLeft = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmstrPicNumFormatLeft
        mPicNum.m_strPicNumFormatRight = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmstrPicNumFormatRight
        mPicNum.m_PicStartNum = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmPicStartNum
        mPicNum.m_PicNumFormat = cPublicVar.tmStyle(intTab, intSheet, intSelectedPaper).tmPicNumFormat

        cPublicVar.m_FlagCommentKeisenDraw = cPublicVar.m_FlagKeisenShow
        mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_StartNum

        ' Registration is removed only for saved album data, that is, when the path is not empty.
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData AndAlso mFileSave.m_AlbumPath <> String.Empty Then
            cRegisterAlbum.DeleteRegAlbumDataName()
        End If

        ' Clears the album path; callers that need it must save it beforehand.
        mFileOpenNew.SetAlbumPath(String.Empty, String.Empty, String.Empty)

        ResetThumbAdded()

        ' Writes the group name back and refreshes the tab caption.
        cAlbumMultiShow.SetAlbumGroupName(Index, cAlbumMultiShow.GetAlbumGroupName(Index))
        cAlbumMultiShow.SetTabPageText(TabControl2, Index, cPublicVar.m_FlagMode, True, False)

        cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = String.Empty
        cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = String.Empty

        ' Marks undo state as set after the reset.
        mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = True

    End Sub

    'サムネイル追加フラグのリセット
    Public Sub ResetThumbAdded()
        ' ReDim without Preserve gives intTotalKen entries, all at their default value, so every
        ' added mark is cleared; the panel then repaints.
        ReDim ThumbAdded(intTotalKen - 1)
        PicPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Hides the page panels, page labels, stripes and page-number boxes for both entries (0 and 1)
    ''' while the container resizes. The controls may not exist yet, so each is checked for Nothing.
    ''' </summary>
    Private Sub PageBackPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageBackPanel.Resize

        ' Does nothing until the form has been shown.
        If FlagFormShown = False Then Exit Sub

        ' Skipped while FlagPageBackPanelResize is set.
        If FlagPageBackPanelResize Then Exit Sub

        If PagePanel(0) IsNot Nothing Then
            PagePanel(0).Visible = False
        End If
        If LabelPageNum(0) IsNot Nothing Then
            LabelPageNum(0).Visible = False
        End If
        If PageStripe(0) IsNot Nothing Then
            PageStripe(0).Visible = False
        End If

        LabelAlbumData.Visible = False

        If PagePanel(1) IsNot Nothing Then
            PagePanel(1).Visible = False
        End If
        If PageStripe(1) IsNot Nothing Then
            PageStripe(1).Visible = False
        End If
        If LabelPageNum(1) IsNot Nothing Then
            LabelPageNum(1).Visible = False
        End If

        If txtLeftPageNum IsNot Nothing Then
            txtLeftPageNum.Visible = False
        End If
        If txtRightPageNum IsNot Nothing Then
            txtRightPageNum.Visible = False
        End If

    End Sub

#Region "ヘッダー、フッター、タイトル、コメントのコマンドハンドル"

    '****************************************************************************************
    '* 機能       :コメント入力
    '*
    '* 返り値     :なし
    '*
    '* 機能説明   :コメント入力
    '*          ===============================================================================
#End Region
    ''' <summary>
    ''' Opens the comment dialog for one picture. A multi-selection is reduced to the current
    ''' picture first. If nothing is selected, the first slot of the visible page is selected
    ''' automatically.
    ''' </summary>
    Private Sub コメント入力_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles コメント入力.Click


        ' An upper bound above 0 means more than one picture is selected.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
            If cPublicVar.m_SelectedPicNum > 0 Then
                ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0)
                cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0) = cPublicVar.m_SelectedPicNum
            End If
            cAlbum1.PagePanelRefresh()
        End If

        '印刷中は、実行できないように処理を追加
        PanelColorVisibleFalse()
        ' Redraw, save or open in progress blocks the command.
        If cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        '閲覧中も実行できないように変更
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        ' With no picture selected, the first slot of the visible page is chosen automatically.
        If cPublicVar.m_FlagPicSelected = False Then
            cPublicVar.m_FlagPicSelected = True
            Dim intkosuIndex As Integer, intTotalIndex As Integer, intPageNum As Integer
            ' Slot index and page number used to choose the automatic selection.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                intkosuIndex = 0
                intPageNum = cPublicVar.m_PageNumL
            ElseIf cPublicVar.m_PageNumL = 0 Then
                ' When the left page number is 0, the last slot of page 0 is used and the page
                ' number becomes 1.
                intkosuIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL) - 1
                intPageNum = 1
            Else
                intkosuIndex = 0
                intPageNum = cPublicVar.m_PageNumL
            End If
            ' The selection is one past GetTotalKosu of the previous page; if GetTotalKosu(2)
            ' returns 8, page 3 selects picture 9.
            intTotalIndex = cPageAttribute.GetTotalKosu(intPageNum - 1) + 1
            cPublicVar.m_SelectedPicNum = intTotalIndex
            cPublicVar.m_PicAddIndex = intkosuIndex
            ' The add page is the left page number itself, not the adjusted page number.
            cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
            MenuEnablePicHandle(intTotalIndex)
            cAlbum1.PagePanelRefresh()
        End If

        ' Tells the dialog it was opened from a picture.
        cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromPic
        CommentInfo.ShowDialog(Me)

        Me.Refresh()
        ' Menu states are refreshed, since the dialog may have changed the selection.
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)

    End Sub

#Region "アライメントのコマンドハンドル"
    ''' <summary>
    ''' Returns the left page number or the next page, depending on which element has focus. For
    ''' header and footer, the selected index decides. For title, comment, mamezu and picture, the
    ''' focused index is compared with the slot count of the left page: with 4 slots, index 3 gives
    ''' the left page and index 4 the next page. If no focus flag is set, the function returns the
    ''' Integer default 0.
    ''' </summary>
    Private Function GetPageNum() As Integer

        Dim intKosu As Integer

        intKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Flags are checked in order, so only the first set flag counts.
        If FlagHGetFocus Then

            If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                Return cPublicVar.m_PageNumL
            Else
                Return cPublicVar.m_PageNumL + 1
            End If

        ElseIf FlagFGetFocus Then

            If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                Return cPublicVar.m_PageNumL
            Else
                Return cPublicVar.m_PageNumL + 1
            End If

        ElseIf FlagTGetFocus Then

            ' Indices below the left page's slot count belong to the left page.
            If cPublicVar.m_GetFocusPTCIndex < intKosu Then
                Return cPublicVar.m_PageNumL

            Else
                Return cPublicVar.m_PageNumL + 1
            End If


        ElseIf FlagCGetFocus Or FlagMamezuGetFocus Then
            If cPublicVar.m_GetFocusPTCIndex < intKosu Then
                Return cPublicVar.m_PageNumL

            Else
                Return cPublicVar.m_PageNumL + 1
            End If


        ElseIf FlagPicGetFocus Then

            If cPublicVar.m_GetFocusPTCIndex < intKosu Then
                Return cPublicVar.m_PageNumL

            Else
                Return cPublicVar.m_PageNumL + 1
            End If

        End If
    End Function
#Region "左寄せ、中央揃え、右寄せ"
    ''' <summary>
    ''' Sets the focused element to left alignment. Text elements write 0 to tmAlignH in the style
    ''' shared by every page with the same layout, sheet and paper. Pictures get a per-picture
    ''' alignment instead. Nothing changes during preview or redraw.
    ''' </summary>
    Private Sub 左寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim PageNum As Integer          'アルインメントをかけるページの値

        ' The page is read before the guards, while focus still reflects the user's element.
        PageNum = GetPageNum()


        '閲覧中は実行出来ないように処理を変更
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        PanelColorVisibleFalse()
        'ツールストリップにフォーカスを移す

        '印刷中はエフェクトがかかるので以下の操作ができないように処理を修正
        Call ToolStrip2.Select()

        ' Tells the font logic that a horizontal alignment change is in progress.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontHAlign              'ＨはＡＬＩＭＥＮＴ

        Call cAlbum2.HAlignToolStripCheck(左寄せToolStripButton2)

        If FlagHGetFocus Then           'ヘッダーにフォーカスがある場合

            ' Style is found through the page's layout, sheet and paper, so the change reaches
            ' every page using that combination.
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 0

            Call cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)           'ヘッダーフォーカス時アライメント変更ファンクション


        ElseIf FlagFGetFocus Then       'フッターにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 0

            Call cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)            'フッターフォーカス時アラインメント変更ファンクション


        ElseIf FlagTGetFocus Then       'タイトルにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 0

            Call cAlbum2.ExTitleAlign()


        ElseIf FlagCGetFocus Then       'コメントにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 0

            Call cAlbum2.ExCommentAlign()

        ElseIf FlagPicGetFocus Then       '写真にフォーカスがある場合

            ' Sets the undo button text before changing the picture alignment.
            Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            ' Picture alignment is stored per picture number, not in the style table.
            cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignH.mm_hLeft
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True
            Call cAlbum1.PictureRenewal()

        ElseIf FlagMamezuGetFocus Then       'まめ図にフォーカス 01/10/11

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 0

            Call cAlbum2.ExMamezuAlign()

        End If

        ' Focus is restored to the element after the toolbar took it.
        Call HFTCGetFocus()

        ' Marks the format change so undo records it.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub


    ''' <summary>
    ''' Same flow as left alignment, but writes 2 to tmAlignH and sets pictures to centre.
    ''' </summary>
    Private Sub 左右中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim PageNum As Integer          'アルインメントをかけるページの値

        PageNum = GetPageNum()


        '閲覧中は実行出来ないように処理を変更
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        '************************************************************************************************
        '実行中は、実行できないよう処理を追加
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        '************************************************************************************************
        PanelColorVisibleFalse()
        'ツールストリップにフォーカスを移す

        '印刷中はエフェクトがかかるので以下の操作ができないように処理を修正
        Call ToolStrip2.Select()

        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontHAlign              'ＨはＡＬＩＭＥＮＴ

        Call cAlbum2.HAlignToolStripCheck(左右中央揃えToolStripButton2)

        If FlagHGetFocus Then           'ヘッダーにフォーカスがある場合

            ' Centre is stored as 2 in tmAlignH.
            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 2

            Call cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)           'ヘッダーフォーカス時アライメント変更ファンクション


        ElseIf FlagFGetFocus Then       'フッターにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 2

            Call cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)            'フッターフォーカス時アラインメント変更ファンクション


        ElseIf FlagTGetFocus Then       'タイトルにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 2

            Call cAlbum2.ExTitleAlign()


        ElseIf FlagCGetFocus Then       'コメントにフォーカスがある場合

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 2

            Call cAlbum2.ExCommentAlign()

        ElseIf FlagPicGetFocus Then       '写真にフォーカスがある場合

            Call mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExPic)

            ' The selected picture is set to centre alignment and redrawn.
            cPicSizeRate.m_PicAlignH(cPublicVar.m_SelectedPicNum) = mObjectCommon.nAlignH.mm_Center
            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True
            Call cAlbum1.PictureRenewal()


        ElseIf FlagMamezuGetFocus Then       'まめ図にフォーカス 01/10/11

            cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 2

            Call cAlbum2.ExMamezuAlign()

        End If

        Call HFTCGetFocus()

        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True

    End Sub


#End Region

#End Region

End Class
End Namespace
