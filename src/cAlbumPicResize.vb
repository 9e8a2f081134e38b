' Resizes album pictures in place on disk after the user picks settings and confirms.
' AlbumPicResize first checks that some album picture file exists, then works out which album tabs
' and which picture indices to process. For each tab it totals the sizes of the existing files and
' sets up the progress form. Each file is moved to a temporary name, regenerated at its original
' path, and either re-dated or rolled back. The public module fields carry the chosen target, the
' failure count and the before and after size totals to the dialogs.
Namespace FreePhotomasterPro.NET
Module cAlbumPicResize

    Public Enum EnumAlbumPicResizeFromWhere
        MM_PicAdd
        MM_After
        MM_ThumbNail
    End Enum
    Public m_AlbumPicResizeFromWhere As EnumAlbumPicResizeFromWhere
    Public Enum EnumAlbumPicResizeTarget
        MM_SelectedPic
        MM_AllAlbumPic
        MM_AllGroupPic
    End Enum
    Public m_AlbumPicResizeTarget As EnumAlbumPicResizeTarget
    Public m_AlbumResizeFailNum As Integer
    Public m_OldTotalAlbumFileSize As Single
    Public m_NewTotalAlbumFileSize As Single

    ''' <summary>
    ''' Restores the current tab's data, then scans every group's picture list. It returns True as
    ''' soon as one file exists under that group's temp data folder.
    ''' </summary>
    Private Function IsAlbumPicExists()
        Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        Dim tmpFolderPath As String
        Dim i As Integer
        Dim j As Integer
        For j = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray, 0)
            tmpFolderPath = cAlbumMultiShow.tempAlbumTempDataFolderPath(j)
            For i = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray(j), 0)
                If My.Computer.FileSystem.FileExists(tmpFolderPath & cAlbumMultiShow.tempAlbumPicArray(j)(i)) = True Then
                    Return True
                End If
            Next
        Next
        Return False

    End Function
    ''' <summary>
    ''' Converts a file's length to mebibytes by dividing by 1024 twice; for example, 2,097,152
    ''' bytes gives 2.0. Any exception, such as a missing file, yields 0, so that file adds nothing
    ''' to the totals.
    ''' </summary>
    Private Function GetFileSize(ByVal tmpFilePath As String) As Single
        Try
            Dim ftmpFileInfo As New System.IO.FileInfo(tmpFilePath)
            Dim fTmpFileSize As Single
            Dim iTmpDevide1 As Integer
            Dim iTmpDevide2 As Integer

            iTmpDevide1 = 1024
            iTmpDevide2 = 1024
            fTmpFileSize = CType(ftmpFileInfo.Length, Single)
            fTmpFileSize = fTmpFileSize / iTmpDevide1
            fTmpFileSize = fTmpFileSize / iTmpDevide2
            Return fTmpFileSize
        Catch ex As Exception
            Return 0
        End Try
    End Function


    Public Sub AlbumPicResize(ByVal frm As Form)
        If IsAlbumPicExists() = False Then
            MessageBox.Show("リサイズする写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        m_AlbumPicResizeFromWhere = EnumAlbumPicResizeFromWhere.MM_After

        'リサイズ設定ダイアログ関連
        frmResizeSetting.ShowDialog(frm)
        ' The settings dialog's outcome is read from the shared m_ReturnDialog field rather than
        ' from the ShowDialog return value.
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then Exit Sub

        Dim tmp As String
        tmp = ""
        tmp = "設定に従ってアルバム内の写真をリサイズします。よろ しいですか" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "なお、現在のアルバム写真はリサイズ後の写真によって上書きされます。" & Chr(13) & Chr(10) & "実行後は元のサイズには戻せませんのでご了承下さい。"
        If MessageBox.Show(tmp, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub

        ' Lets pending window messages run so the confirmation box is gone before the long loop
        ' starts.
        Application.DoEvents()

        Dim i As Integer
        Dim j As Integer
        Dim fromNum As Integer
        Dim toNum As Integer
        Dim iResizeExecNum As Integer
        Dim strOldPicFilePath As String
        Dim strNewPicFilePath As String
        Dim strOrgPicFilePath As String
        Dim strReSizedPicFilePath As String
        Dim strExt As String
        Dim iFail As Integer
        Dim dateLastWriteTime As DateTime
        Dim bolTmp As Boolean

        Dim iTmpCountMax As Integer '進捗状況
        Dim iTmpCount As Integer

        iResizeExecNum = 0
        m_AlbumResizeFailNum = 0
        m_OldTotalAlbumFileSize = 0
        m_NewTotalAlbumFileSize = 0
        ' Base name of the temporary file each original is renamed to. It gains a numeric suffix
        ' whenever a leftover copy under the current name cannot be removed.
        strReSizedPicFilePath = "photomasterphotomaster"
        cPublicVar.m_FlagBreak = False

        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_AlbumAfterResize
        frmProgressBar.Show(cAlbum1.m_AlbumForm)
        frmProgressBar.Refresh()

        ' Restored again so the temp arrays reflect the current tab before they are indexed below.
        Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        Select Case m_AlbumPicResizeTarget
            Case EnumAlbumPicResizeTarget.MM_SelectedPic, EnumAlbumPicResizeTarget.MM_AllAlbumPic
                fromNum = cAlbumMultiShow.m_AlbumTabIndex
                toNum = fromNum
            Case EnumAlbumPicResizeTarget.MM_AllGroupPic
                fromNum = 0
                toNum = cAlbumMultiShow.m_AlbumTabNum - 1
        End Select

        Dim strOrgFolderPath As String
        Dim ArrayIndex As Integer
        Dim strTmpFilePath As String
        ' VB evaluates the For bounds once, so fromNum and toNum can be reassigned below for the
        ' picture range without changing which tabs are visited.
        For i = fromNum To toNum
            ' Maps the tab position to the index used by the temp album arrays.
            ArrayIndex = cAlbumMultiShow.GetAlbumIndex(i)
            strOrgFolderPath = cAlbumMultiShow.tempAlbumTempDataFolderPath(ArrayIndex)
            ' Guarantees a trailing separator so file names can be appended directly, for example
            ' "C:\a" becomes "C:\a\".
            If strOrgFolderPath.Substring(strOrgFolderPath.Length - 1) <> cPublicVar.m_strPathSeparatorChar Then
                strOrgFolderPath = strOrgFolderPath & cPublicVar.m_strPathSeparatorChar
            End If

            iTmpCount = 0
            Select Case m_AlbumPicResizeTarget
                Case EnumAlbumPicResizeTarget.MM_SelectedPic
                    ' Sorting makes the first and last elements the minimum and maximum index.
                    ' With selection {5,2,9}, the loop below runs from 2 to 9, and the IndexOf
                    ' test skips 3 to 8.
                    Array.Sort(cAlbumMultiPicCopyCut.m_SelectedPicNumArray)
                    fromNum = cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0)
                    toNum = cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
                    For iFail = 0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)
                        strTmpFilePath = strOrgFolderPath & cAlbumMultiShow.tempAlbumPicArray(ArrayIndex)(cAlbumMultiPicCopyCut.m_SelectedPicNumArray(iFail))
                        If My.Computer.FileSystem.FileExists(strTmpFilePath) = True Then
                            iTmpCount += 1
                            m_OldTotalAlbumFileSize = m_OldTotalAlbumFileSize + GetFileSize(strTmpFilePath)
                        End If
                    Next iFail
                Case EnumAlbumPicResizeTarget.MM_AllAlbumPic, EnumAlbumPicResizeTarget.MM_AllGroupPic
                    fromNum = 1
                    toNum = cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray(ArrayIndex), 0)
                    For iFail = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray(ArrayIndex), 0)
                        strTmpFilePath = strOrgFolderPath & cAlbumMultiShow.tempAlbumPicArray(ArrayIndex)(iFail)
                        If My.Computer.FileSystem.FileExists(strTmpFilePath) = True Then
                            iTmpCount += 1
                            m_OldTotalAlbumFileSize = m_OldTotalAlbumFileSize + GetFileSize(strTmpFilePath)
                        End If
                    Next iFail
            End Select

            ' The progress maximum counts only files that exist. The loop below advances the bar
            ' only for those same files, so the bar ends at the maximum.
            iTmpCountMax = iTmpCount
            With frmProgressBar
                .ProgressBar1.Maximum = iTmpCountMax
                .ProgressBar1.Value = 0
                .Label1.Text = CType(1, String) & "/" & CType(iTmpCountMax, String)
                .lblUnit.Text = "枚数" & Space(1) & "(" & cAlbumMultiShow.GetAlbumGroupName(i) & ")"
                .lblPercent.Text = "(0%)"
            End With

            For j = fromNum To toNum
                'オリジナルファイル
                strOrgPicFilePath = strOrgFolderPath & cAlbumMultiShow.tempAlbumPicArray(ArrayIndex)(j)
                If My.Computer.FileSystem.FileExists(strOrgPicFilePath) = True AndAlso (m_AlbumPicResizeTarget <> EnumAlbumPicResizeTarget.MM_SelectedPic OrElse Array.IndexOf(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, j) >= 0) Then
                    'リネームするファイル
                    strOldPicFilePath = strOrgPicFilePath
                    strExt = IO.Path.GetExtension(strOldPicFilePath)


                    ' Captured before the rename so the resized file can keep the original
                    ' modification time.
                    dateLastWriteTime = System.IO.File.GetLastWriteTime(strOldPicFilePath)
                    strNewPicFilePath = strOrgFolderPath & strReSizedPicFilePath & strExt
                    ' Clears a leftover temp file first. If it cannot be deleted, the code
                    ' switches to a numbered name such as "photomasterphotomaster1", and that name
                    ' is kept for the rest of the run.
                    If cDrawPicture.SafelyFileDelete(strNewPicFilePath) = False Then
                        iResizeExecNum += 1
                        strReSizedPicFilePath = "photomasterphotomaster" & iResizeExecNum.ToString
                        strNewPicFilePath = strOrgFolderPath & strReSizedPicFilePath & strExt
                    End If

                    bolTmp = cDrawPicture.SafelyFileReName(strOldPicFilePath, strReSizedPicFilePath & strExt, False)
                    If bolTmp = False Then
                        'リネームできない場合
                        m_AlbumResizeFailNum = m_AlbumResizeFailNum + 1
                    Else
                        ' Called with the temporary path and the original path. The True branch
                        ' then measures and re-dates a file at the original path, so success is
                        ' treated as a resized file existing there.
                        bolTmp = cAlbum1.GetAlbumResizedFile(strNewPicFilePath, strOldPicFilePath, i, j)
                        If bolTmp = True Then
                            m_NewTotalAlbumFileSize = m_NewTotalAlbumFileSize + GetFileSize(strOldPicFilePath)
                            'ファイルの最終更新日を元に戻す
                            System.IO.File.SetLastWriteTime(strOldPicFilePath, dateLastWriteTime)
                        Else
                            ' On failure, whatever sits at the original path is deleted and the
                            ' temp file is renamed back to the picture's own name. If that rename
                            ' back fails, the suffix is bumped so the next picture does not
                            ' collide with the stranded temp file.
                            m_AlbumResizeFailNum = m_AlbumResizeFailNum + 1
                            cDrawPicture.SafelyFileDelete(strOldPicFilePath)
                            bolTmp = cDrawPicture.SafelyFileReName(strNewPicFilePath, cAlbumMultiShow.tempAlbumPicArray(ArrayIndex)(j), False)
                            If bolTmp = False Then
                                iResizeExecNum += 1
                                strReSizedPicFilePath = "photomasterphotomaster" & iResizeExecNum.ToString
                            End If
                        End If
                        ' The temp file is removed only when the original name is in place again,
                        ' whether by successful resize or successful rollback.
                        If bolTmp = True Then cDrawPicture.SafelyFileDelete(strNewPicFilePath)
                    End If
                    ' Gives the progress form a chance to repaint and to change the break flag
                    ' checked just below.
                    Application.DoEvents()

                    'ここから：処理中表示----------------------------------------------------------------------------
                    With frmProgressBar
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                        .Label1.Text = .ProgressBar1.Value.ToString & "/" & iTmpCountMax.ToString
                        ' For example, a value of 3 with a maximum of 12 gives 25%.
                        .lblPercent.Text = "(" & CInt((.ProgressBar1.Value / iTmpCountMax) * 100).ToString & "%)"
                        ' Stops the whole run immediately; pictures not yet reached are left
                        ' untouched.
                        If cPublicVar.m_FlagBreak = True Then
                            .Hide()
                            .Close()
                            Exit Sub
                        End If
                    End With
                    'ここまで：処理中表示----------------------------------------------------------------------------

                End If
            Next j
        Next i

        frmProgressBar.Hide()
        frmProgressBar.Close()

        ' The result dialog can show the failure count and the before and after totals gathered in
        ' the module fields.
        Call frmResizeResult.ShowDialog()

        ' Refreshes the album display and marks it modified, since files on disk have changed.
        Call cAlbum1.PictureRenewal()
        Call cAlbum1.SetAlbumDirty()


    End Sub


End Module
End Namespace
