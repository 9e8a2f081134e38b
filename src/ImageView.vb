' Shows one image from the folder listed in the Thumbnail form, steps through that list, saves the
' displayed bitmap by overwrite or Save As, and keeps both forms in sync. The current position
' lives in PicNumIndex and is mirrored into cPublicVar.PicNumStorage(1), and file names come from
' the 1-based strMyFile array, so index N reads strMyFile(N + 1). emFlagViewChanged marks unsaved
' edits: CheckViewChange prompts on it before navigating or closing, and SavePic clears it on
' success. On close, the form releases its GDI bitmap, animation resources and speed-menu
' handlers.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
Partial Friend Class ImageView
    Inherits System.Windows.Forms.Form

    Private Shared FlagThumbViewOnOff As Boolean = True

    ''' <summary>
    ''' This is a Shared field, so it is read from cPublicVar once, when the class is first used.
    ''' </summary>
    Private Shared emFileSaveFolderPath As String = cPublicVar.m_strMyDocumentsPath

    ''' <summary>
    ''' When the displayed file has disappeared from disk, this reloads the first selected index
    ''' instead. If nothing is selected, it closes the form.
    ''' </summary>
    Public Sub CheckFileExist()

        If Not My.Computer.FileSystem.FileExists(emFilePath) Then

            If cPublicVar.m_SelectedTotalNum = 0 Then Me.Close() : Exit Sub

            PicNumIndex = cPublicVar.PicNumStorage(1)
            ' If the stored index is past the last file, it is clamped and the slide show stops
            ' without reading anything. For example, with intFileKen = 4 and a stored index of 6,
            ' PicNumIndex becomes 3.
            If PicNumIndex > Thumbnail.intFileKen - 1 Then
                PicNumIndex = Thumbnail.intFileKen - 1
                StopSlideShow()
                Exit Sub
            End If

            Dim AA As String = strMyFile(PicNumIndex + 1)
            ReadFile(AA)
            emStatusStripRefresh()

        End If

    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        ' Nothing is saved when no bitmap handle is held or an animated GIF is shown.
        If hBitmap = 0 Or FlagAnimationGIF Then Exit Sub

        Dim strSaveFilePath As String = emFilePath
        ' Overwriting needs the original file to still exist; if it is gone, the user is told and
        ' nothing is written.
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then

            System.Windows.Forms.MessageBox.Show("ファイルが存在しません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Exit Sub

        End If

        SavePic(strSaveFilePath, True)

    End Sub

    Private Sub mnuSaveAs_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click

        SaveAs()

    End Sub

    ''' <summary>
    ''' Returns False when there is nothing to save, when either dialog is cancelled, or when the
    ''' save leaves emFlagViewChanged set. CheckViewChange uses this result to decide whether to
    ''' continue.
    ''' </summary>
    Private Function SaveAs() As Boolean

        If hBitmap = 0 Or FlagAnimationGIF Then Exit Function

        Dim dlg As New SaveFileDialog
        Dim KakuChoshi As String
        Dim KakuChoshiOrg As String

        ' GetstrFilePath may return the file selected in the rename form rather than emFilePath.
        Dim strFN As String = GetstrFilePath()
        KakuChoshi = System.IO.Path.GetExtension(strFN).ToLower
        KakuChoshiOrg = System.IO.Path.GetFileNameWithoutExtension(strFN) & KakuChoshi

        With dlg

            .InitialDirectory = emSaveFolderPath
            .FileName = KakuChoshiOrg
            .Filter = "jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg|tiffファイル(*.tiff,*.tif)|*.tiff;*tif|bmpファイル(*.bmp)|*.bmp|pngファイル(*.png)|*.png|gifファイル(*.gif)|*.gif|すべての保存可能なファイル(*.bmp,*.jpg,*.jpeg,*.tiff,*.tif,*.png,*.gif)|*.bmp;*.jpg;*.jpeg;*.tiff;*.tif;*.png;*.gif"
            .DefaultExt = KakuChoshi
            .FilterIndex = 1

            ' These indexes follow the order of entries in the filter string: jpg 1, tiff 2, bmp
            ' 3, png 4, gif 5, all 6. An extension not listed here keeps index 1.
            Select Case KakuChoshi

                Case ".jpg", ".jpeg"
                    .FilterIndex = 1
                Case ".bmp"
                    .FilterIndex = 3
                Case ".gif"
                    .FilterIndex = 5
                Case ".png"
                    .FilterIndex = 4
                Case ".tif", ".tiff"
                    .FilterIndex = 2

            End Select

            .Title = "名前を付けて保存"

            .OverwritePrompt = True
            .CheckPathExists = True
            .RestoreDirectory = True

        End With

        If dlg.ShowDialog() = DialogResult.OK Then

            strFN = dlg.FileName
            dlg.Dispose()

        Else

            dlg.Dispose()
            Exit Function

        End If

        ' The chosen folder becomes the starting folder for the next Save As.
        emSaveFolderPath = cDrawPicture.GetParentFolderPath(strFN)

        System.Windows.Forms.Application.DoEvents()
        ' The extension is read again because the user may have picked a different type in the
        ' dialog.
        KakuChoshi = System.IO.Path.GetExtension(strFN).ToLower

        ' Only JPEG targets get the options dialog; its result comes back through m_ReturnDialog,
        ' not through the return value of ShowDialog.
        If KakuChoshi = ".jpg" Or KakuChoshi = ".jpeg" Then

            frmJPEGOption.ShowDialog()

            If m_ReturnDialog = DialogResult.Cancel Then
                Exit Function
            End If

            System.Windows.Forms.Application.DoEvents()

        End If

        SavePic(strFN, False)
        ' SavePic clears emFlagViewChanged only after a successful write, so True here means the
        ' file was saved.
        Return Not emFlagViewChanged

    End Function

    ''' <summary>
    ''' FlagOverWrite True rewrites the current file and refreshes one thumbnail. False makes the
    ''' new path the current file, then either reselects it in the thumbnail list or reloads the
    ''' tree folder.
    ''' </summary>
    Private Sub SavePic(ByVal strSaveFilePath As String, ByVal FlagOverWrite As Boolean)

        Dim strSaveFolderPath As String = cDrawPicture.GetParentFolderPath(strSaveFilePath)
        Dim Jisho As String = System.IO.Path.GetFileName(strSaveFilePath)

        Dim OrgFile As String
        Dim OrgFileN As String = GetstrFilePath()
        OrgFile = System.IO.Path.GetFileName(OrgFileN)

        Try

            ' The folder path is given a trailing separator so it can be compared with
            ' cDrawPicture.mstrPath, which GetstrFilePath joins directly to a bare file name.
            If strSaveFolderPath.Substring(strSaveFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strSaveFolderPath &= cPublicVar.m_strPathSeparatorChar 'パスセパレーターの追加
            End If

            Dim ThumbnailEx As Boolean = ViewSaveOverWriteEx(hBitmap, OrgFileN, strSaveFilePath, emSaveQuality, _
                                                             emSubSampling, emFlagSaveExif, emFlagSaveExifThumbNail, _
                                                             FlagOverWrite, emJPEGProgressive)

            ' A False result from the save routine ends here, with emFlagViewChanged still set, so
            ' callers treat the save as not done.
            If Not ThumbnailEx Then
                System.Windows.Forms.MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            emFlagViewChanged = False

            If FlagExifDataShow Then ExifDataShow(strSaveFilePath, Jisho, ListView1)

            If Not FlagOverWrite Then

                emFilePath = strSaveFilePath
                ShowFormTitle()

                ' The file was saved into the folder the thumbnails show, so the list is rebuilt
                ' and the new file is looked up by name, ignoring case.
                If strSaveFolderPath = cDrawPicture.mstrPath Then

                    System.Windows.Forms.MessageBox.Show("保存しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Thumbnail.ThumbNailRefreshEx(True)

                    ' ll indexes the 1-based strMyFile array, while selections use 0-based
                    ' numbers. A match at ll = 5 is stored as selection 4.
                    For ll As Integer = 1 To GetUbound(strMyFile, 0)

                        Dim TestStr As String = strMyFile(ll)
                        If TestStr = String.Empty Then Continue For
                        If strMyFile(ll).ToLower = Jisho.ToLower Then

                            Thumbnail.FlagThumbnailSelected = True

                            cPublicVar.m_SelectedTotalNum = 1
                            cPublicVar.PicNumStorage(m_SelectedTotalNum) = ll - 1

                            cAlbum1.m_LastSelectedNum = ll - 1

                            Thumbnail.ThumbnailPicEnsureVisible(Jisho)
                            Thumbnail.StatusStripRefresh(Thumbnail.StatusStrip1)
                            Thumbnail.PicPanel.Refresh()
                            Exit Sub

                        End If

                    Next

                    ' If no entry matches the saved name, the list has been refreshed but nothing
                    ' is selected.
                    Exit Sub

                Else

                    System.Windows.Forms.MessageBox.Show("保存しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

                    ' The target folder is not the one displayed, so the index restarts at 0 and
                    ' the tree folder is selected again to reload the thumbnails.
                    PicNumIndex = 0
                    Thumbnail.TV1DoSelect(cPublicVar.m_Tree1LastVirtualPath, False, False)
                    Exit Sub

                End If

            Else

                ' The first argument adds intFolderKen to the file index, and the second is the
                ' 1-based file number. With PicNumStorage(1) = 2 and intFolderKen = 3, the
                ' arguments are 5 and 3.
                Thumbnail.OneThumbNailRefresh(cPublicVar.PicNumStorage(1) + Thumbnail.intFolderKen, _
                                          cPublicVar.PicNumStorage(1) + 1)

            End If

            Thumbnail.PicPanel.Refresh()
            Thumbnail.StatusStripRefresh(Thumbnail.StatusStrip1)

            ' Only the overwrite branch reaches this point, because both Save As branches exit
            ' earlier.
            System.Windows.Forms.MessageBox.Show("上書き保存しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        Catch ex As Exception
            ' Any exception, including one from the path handling above, clears the tree-selection
            ' flag and shows the exception text.
            cPublicVar.m_FlagTVSelected = False
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

        End Try

    End Sub

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint

        cAlbum1.btnOKDrawIcon(sender, e.Graphics)

    End Sub

    ''' <summary>
    ''' Builds one line per list row, joining the first column and the second sub-item with a tab
    ''' and ending each line with CRLF, then puts the text on the clipboard.
    ''' </summary>
    Private Sub ListViewExifCopy()

        Dim myCursor_Override As Cursor
        myCursor_Override = Cursors.WaitCursor '砂時計カーソル
        Me.Cursor = myCursor_Override
        strExifInfo = String.Empty
        With ListView1

            For ll As Integer = 0 To .Items.Count - 1
                strExifInfo &= .Items.Item(ll).Text & ControlChars.Tab & .Items.Item(ll).SubItems(1).Text & vbCrLf
            Next

        End With

        ' Clipboard failures are ignored, so the cursor is still restored afterwards.
        Try

            My.Computer.Clipboard.Clear()    'クリップボードをクリア
            My.Computer.Clipboard.SetText(strExifInfo)

        Catch
        End Try

        ' The shared buffer is emptied so the text does not stay in memory after copying.
        strExifInfo = String.Empty
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnExifCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExifCopy.Click

        ListViewExifCopy()

    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click

        ' Each navigation button first lets the user save or discard edits; if that is cancelled
        ' or the save fails, the image stays as it is.
        If Not CheckViewChange() Then Exit Sub

        PicNumIndex = 0
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Dim AA As String = strMyFile(PicNumIndex + 1)
        ReadFile(AA)
        emStatusStripRefresh()

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        If Not CheckViewChange() Then Exit Sub

        ' Stepping before the first image clamps the index to 0 and stops the slide show without
        ' reloading. The forward button does the same at the last image.
        PicNumIndex = PicNumIndex - 1
        If PicNumIndex < 0 Then
            PicNumIndex = 0
            StopSlideShow()
            Exit Sub
        End If

        ' PicNumStorage(1) is kept equal to PicNumIndex, because CheckFileExist and the overwrite
        ' refresh in SavePic read it.
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Dim AA As String = strMyFile(PicNumIndex + 1)
        ReadFile(AA)
        emStatusStripRefresh()

    End Sub

    Private Sub btnForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnForward.Click

        If Not CheckViewChange() Then Exit Sub

        PicNumIndex = PicNumIndex + 1

        If PicNumIndex > Thumbnail.intFileKen - 1 Then
            PicNumIndex = Thumbnail.intFileKen - 1
            StopSlideShow()
            Exit Sub
        End If
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Dim AA As String = strMyFile(PicNumIndex + 1)
        ReadFile(AA)
        emStatusStripRefresh()

    End Sub

    Private Sub btnLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLast.Click

        If Not CheckViewChange() Then Exit Sub

        PicNumIndex = Thumbnail.intFileKen - 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Dim AA As String = strMyFile(PicNumIndex + 1)
        ReadFile(AA)
        emStatusStripRefresh()

    End Sub

    ''' <summary>
    ''' Updates this form's status bar, then moves the Thumbnail form's highlight to the current
    ''' index.
    ''' </summary>
    Private Sub emStatusStripRefresh()

        StatusStripRefresh()
        Thumbnail.ThumbnailRefresh(PicNumIndex, False)

    End Sub

    ''' <summary>
    ''' Sizes are shown in KB, switching to MB at 1024 KB. For example, 1,572,864 bytes gives
    ''' 1536.00KB, which is shown as 1.50MB. If the file is missing, the labels are blanked, and any
    ''' error leaves them unchanged.
    ''' </summary>
    Public Sub StatusStripRefresh()

        Try

            Dim strFN As String = GetstrFilePath()

            If IO.File.Exists(strFN) Then


                With StatusStrip1

                    Dim finfo As New IO.FileInfo(strFN)
                    Dim iFileSize As Single = finfo.Length
                    Dim iFSize2 As Single

                    iFileSize = finfo.Length / 1024.0F
                    Dim bFSize As String = iFileSize.ToString("#####0.00") & "KB"

                    If iFileSize >= 1024 Then

                        iFSize2 = iFileSize / 1024
                        bFSize = iFSize2.ToString("#####0.00") & "MB"

                    End If

                    .Items(0).Text = "画像容量：" & Space(1) & bFSize

                    .Items(1).Text = "画像サイズ：" & Space(1) & bW.ToString & "×" & bH.ToString & _
                                     Space(1) & bitCount.ToString & "bit"

                    ' The modification time is read from the file system, not from Exif data.
                    Dim Updatetime As Date = IO.File.GetLastWriteTime(strFN)
                    .Items(2).Text = "更新日時：" & Space(1) & Updatetime.ToString()

                    .Invalidate()

                End With

            Else

                With StatusStrip1
                    .Items(0).Text = "画像容量：" & Space(1) & String.Empty
                    .Items(1).Text = "画像サイズ：" & Space(1) & String.Empty
                    .Items(2).Text = "更新日時：" & Space(1) & String.Empty
                End With

            End If

        Catch
        End Try

    End Sub

    Public Sub mnuExifAllCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExifAllCopy.Click

        ListViewExifCopy()

    End Sub

    Private Sub btn拡大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn拡大.Click

        拡大描画()

    End Sub

    Private Sub btn縮小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn縮小.Click

        縮小描画(False)

    End Sub

    Private Sub btn全体表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn全体表示.Click

        縮小描画(True)

    End Sub


    Private Sub ImageView_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        SetWindowPos(Me.Handle.ToInt32, -2, 0, 0, 0, 0, 3)

    End Sub

    ''' <summary>
    ''' A close started from outside skips the save prompt; otherwise cancelling the prompt keeps
    ''' the form open.
    ''' </summary>
    Private Sub ImageView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not cAlbum1.m_FlagImageViewCloseFromExternal Then
            If Not CheckViewChange() Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        StopSlideShow()
        SetTrimRectEmpty()

        cAlbum1.DoOpacity(Me)

        ' A minimized state is not stored, so the next window does not open minimized.
        If Me.WindowState <> FormWindowState.Minimized Then
            cPublicVar.m_ImageViewWindowState = Me.WindowState
        End If

        PanelExifWidth = Split.ClientRectangle.Width - Split.SplitterDistance

        ' The GDI bitmap is freed and the handle reset to 0, so the hBitmap = 0 checks in the save
        ' routines see that no image is held.
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If

        ' The timer is stopped before the animation image is disposed, so no tick can draw a
        ' disposed image.
        AnimationTimer.Enabled = False

        DisposeAnimationImage()

        ControlHandlerDispose()

    End Sub

    Private Sub ImageView_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Refresh()
        PicView.Refresh()
        PanelThumbView.Refresh()
        ' The flags are set only after the first full paint, so resize and drawing code can tell
        ' the form is fully shown.
        FlagResize = False
        FlagFormShown = True

    End Sub

    ''' <summary>
    ''' Undoes the AddHandler calls in AlbumMenuSetting, skipping the same empty slots.
    ''' </summary>
    Private Sub ControlHandlerDispose()

        For i As Integer = 0 To mnuSpeed.Length - 1
            If mnuSpeed(i) IsNot Nothing Then RemoveHandler mnuSpeed(i).Click, AddressOf mnuSpeed_Click
        Next

    End Sub

    Private Sub AlbumMenuSetting()

        mnuSpeed(0) = mnuSpeed0
        mnuSpeed(1) = mnuSpeed1
        mnuSpeed(2) = mnuSpeed2
        mnuSpeed(3) = mnuSpeed3
        mnuSpeed(4) = mnuSpeed4
        mnuSpeed(5) = mnuSpeed5

        For i As Integer = 0 To mnuSpeed.Length - 1
            If mnuSpeed(i) IsNot Nothing Then
                ' Each item's Tag holds its array index, so the single shared mnuSpeed_Click
                ' handler can tell which speed item was chosen.
                mnuSpeed(i).Tag = i
                AddHandler mnuSpeed(i).Click, AddressOf mnuSpeed_Click
            End If
        Next

    End Sub

    ''' <summary>
    ''' While the rename form is open, the path is built from cDrawPicture.mstrPath and that form's
    ''' selected name instead of emFilePath. Any exception gives an empty string.
    ''' </summary>
    Public Function GetstrFilePath() As String

        Try

            If Not cAlbum1.IsFormShown("frmThumbNailRename") Then

                GetstrFilePath = emFilePath

            Else

                Dim strFileName As String = frmThumbNailRename.emSelectedFileName
                Dim strPathFileName As String = cDrawPicture.mstrPath & strFileName
                GetstrFilePath = strPathFileName

            End If

        Catch
            GetstrFilePath = String.Empty
        End Try

    End Function

    Public Sub StatusStripMouseWheelComment()

        ToolStripStatusLabel7.Text = String.Empty

        Select Case m_ImageViewWheel

            Case cPublicVar.EnumWheelKind.MM_PicScale
                ToolStripStatusLabel7.Text = "「ホイール」：拡大・縮小"

        End Select

        ' This check runs after the plain-wheel check, so when both settings are scaling, the
        ' Ctrl+wheel text is the one shown. When neither is scaling, the label stays empty.
        Select Case m_ImageViewCtrlWheel

            Case cPublicVar.EnumWheelKind.MM_PicScale
                ToolStripStatusLabel7.Text = "「Ctrl」+「ホイール」：拡大・縮小"

        End Select

    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels, or when Save or Save As is chosen but nothing gets saved;
    ''' callers then abandon navigation or closing.
    ''' </summary>
    Private Function CheckViewChange() As Boolean

        If emFlagViewChanged Then

            frmImageViewSaveComfirm.ShowDialog()

            Select Case emSaveOption
                Case EnumSaveOption.MM_SaveAs
                    Return SaveAs()
                Case EnumSaveOption.MM_Save
                    ' PerformClick goes through mnuSave_Click and its guards, so success is judged
                    ' afterwards by whether SavePic cleared the flag.
                    mnuSave.PerformClick()
                    Return Not emFlagViewChanged
                Case EnumSaveOption.MM_NoSave
                    ' Choosing not to save discards the changes by clearing the flag, so later
                    ' checks do not prompt again.
                    emFlagViewChanged = False
                    Return True
                Case EnumSaveOption.MM_Cancel
                    Return False
            End Select


        End If

        ' An option value not matched above also falls through to here.
        Return True

    End Function

End Class
End Namespace
