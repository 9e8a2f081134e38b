Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET

''' <summary>
''' 画像表示で変更した画像をどうするか（frmImageViewSaveComfirm で選ぶ）。
''' </summary>
Public Enum EnumSaveOption
    MM_Save = 0
    MM_SaveAs = 1
    MM_NoSave = 2
    MM_Cancel = 3
End Enum

''' <summary>
''' 画像ファイルのフレーム構成（IsMultiFramePic の結果）。
''' </summary>
Public Enum EnumMultiFrame
    ''' <summary>
    ''' mm_None is also what IsMultiFramePic returns for a single-frame file, for any other
    ''' extension, and when the check throws, because the result starts as mm_None and the exception
    ''' is swallowed.
    ''' </summary>
    mm_None = 0
    mm_AnimationGif = 1
    mm_MultiPageTiff = 2
End Enum

Partial Friend Class ImageView
    Inherits System.Windows.Forms.Form

    ''' <summary>縮小画像（ThumbViewhBitmap）の長辺の大きさ</summary>
    Private Const ThumbViewMaxSize As Integer = 400

#Region "マルチフレーム画像(アニメーションGIF・複数ページTIFF)"

    ''' <summary>
    ''' 画像がアニメーションGIFか複数ページのTIFFかを調べ、フレーム情報を設定する。
    ''' GIF の場合はここで読み込み、アニメーションなら AnimationImage に、静止画なら hBmp に入れる。
    ''' </summary>
    Private Function IsMultiFramePic(ByVal strFilePath As String, ByRef hBmp As Integer) As EnumMultiFrame
        ' Each call resets all frame state first, so a file that fails every check still leaves
        ' the form in single-picture mode rather than keeping the previous file's frames.
        Dim emResult As EnumMultiFrame = EnumMultiFrame.mm_None
        Dim strExt As String

        '前の画像のアニメーションと縮小画像を解放する
        DisposeAnimationImage()
        ' The overview bitmap belongs to the previous picture; it is freed here and rebuilt by
        ' GetThumbViewhBitmap once the new picture is drawn.
        If ThumbViewhBitmap <> 0 Then
            DeleteObject(ThumbViewhBitmap)
            ThumbViewhBitmap = 0
        End If
        FlagAnimationGIF = False
        emFlagMultiFramePic = False
        emTiffPageNum = 0
        ' One page is the single-picture value; ShowTiffPage accepts pages 0 to emMaxTiffPageNum -
        ' 1, so with 1 only page 0 is valid.
        emMaxTiffPageNum = 1
        FrameCount = 0
        LoopCnt = 0

        ' Upper-casing makes ".gif", ".Gif" and ".GIF" all take the same Case branch.
        strExt = Path.GetExtension(strFilePath).ToUpper

        Try
            Select Case strExt
                Case ".GIF"
                    Dim rtn As Integer
                    ' GifDrawPic returns both AnimationImage and hBmp by reference. Only rtn = 1
                    ' with a non-null AnimationImage is treated as an animation. Any other
                    ' non-zero rtn clears hBmp, and rtn = 0 leaves whatever handle GifDrawPic
                    ' produced.
                    rtn = cDrawPicture.GifDrawPic(strFilePath, AnimationImage, hBmp, bW, bH, bitCount)
                    If rtn = 1 AndAlso AnimationImage IsNot Nothing Then
                        'アニメーションGIF
                        FlagAnimationGIF = True
                        emFlagMultiFramePic = True
                        ' Only the first frame dimension of the image is used; Dimension is kept
                        ' in a field because ShowAnimationFrame and mnuStop_Click pass it to
                        ' SelectActiveFrame later.
                        Dimension = New FrameDimension(AnimationImage.FrameDimensionsList(0))
                        MaxFrameCount = AnimationImage.GetFrameCount(Dimension)
                        ' For a GIF the page maximum holds the frame count too, so code reading
                        ' emMaxTiffPageNum sees the number of frames.
                        emMaxTiffPageNum = MaxFrameCount

                        'フレームごとの表示時間（1/100秒、4バイトずつ）
                        ReDim FrameDelays(MaxFrameCount - 1)
                        Try
                            PItemDelay = AnimationImage.GetPropertyItem(FrameDelay)
                            PItemLenDelay = PItemDelay.Len
                            For i As Integer = 0 To MaxFrameCount - 1
                                ' Each frame needs 4 bytes, so frame i is read only when bytes i*4
                                ' to i*4+3 exist. With 3 frames but an 8-byte property, frame
                                ' index 2 stays 0 and is then given the default below.
                                If i * 4 + 3 < PItemDelay.Value.Length Then
                                    FrameDelays(i) = BitConverter.ToInt32(PItemDelay.Value, i * 4)
                                End If
                            Next
                        Catch
                        End Try
                        '表示時間のないフレームは 0.1 秒とする
                        For i As Integer = 0 To MaxFrameCount - 1
                            If FrameDelays(i) <= 0 Then FrameDelays(i) = 10
                        Next

                        '繰り返し回数（0 は無限）
                        MaxLoopCnt = 0
                        Try
                            PItemLoopCnt = AnimationImage.GetPropertyItem(Frames)
                            PItemLenLoop = PItemLoopCnt.Len
                            ' Only the first two bytes are read, as a signed 16-bit count. If the
                            ' property is missing, GetPropertyItem throws, the exception is
                            ' swallowed and MaxLoopCnt stays 0.
                            MaxLoopCnt = BitConverter.ToInt16(PItemLoopCnt.Value, 0)
                        Catch
                        End Try

                        emResult = EnumMultiFrame.mm_AnimationGif
                    ElseIf rtn <> 0 Then
                        ' A non-animated GIF result with a non-zero code drops the handle, so the
                        ' caller receives 0 as hBmp.
                        hBmp = 0
                    End If

                ' For TIFF only the page count is found here; hBmp is not touched, so the caller's
                ' own loading supplies the first page's bitmap.
                Case ".TIF", ".TIFF"
                    Dim nPage As Integer = 1
                    ' The stream and image are both closed at once, so unlike an animated GIF the
                    ' TIFF file is not held open after the count is read.
                    Using fs As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
                        Using img As Image = Image.FromStream(fs)
                            nPage = img.GetFrameCount(FrameDimension.Page)
                        End Using
                    End Using
                    If nPage > 1 Then
                        emFlagMultiFramePic = True
                        emMaxTiffPageNum = nPage
                        emResult = EnumMultiFrame.mm_MultiPageTiff
                    End If
            End Select
        Catch
        End Try

        'マルチフレーム写真メニュー
        mnuMovie.Enabled = emFlagMultiFramePic
        mnuMultiFrameSaveAs.Enabled = emFlagMultiFramePic
        ' Playback items follow FlagAnimationGIF alone, so a multi-page TIFF enables the movie
        ' menu and page saving but not play, pause, stop, speed or loop.
        mnuPlay.Enabled = FlagAnimationGIF
        mnuHalt.Enabled = FlagAnimationGIF
        mnuStop.Enabled = FlagAnimationGIF
        mnuSpeedSelect.Enabled = FlagAnimationGIF
        mnuLoop.Enabled = FlagAnimationGIF
        mnuLoop.Checked = FlagAnimationLoop

        Return emResult
    End Function

    ''' <summary>アニメーションを止め、アニメーションGIFの画像（ファイルを開いたまま）を解放する。</summary>
    Private Sub DisposeAnimationImage()
        ' The timer is turned off before the image is disposed, so no further tick is started
        ' against the image being released.
        AnimationTimer.Enabled = False
        If AnimationImage IsNot Nothing Then
            AnimationImage.Dispose()
            AnimationImage = Nothing
        End If
    End Sub

    ''' <summary>複数ページTIFFの指定ページを表示する。</summary>
    Private Sub ShowTiffPage(ByVal page As Integer)
        ' Replaces the displayed bitmap with page number page (0-based) of the current TIFF file
        ' and refreshes everything derived from it.
        Dim hPage As Integer
        Dim nW As Integer, nH As Integer, nBit As Integer

        ' Out-of-range pages are ignored, not wrapped. With 4 pages, page -1 and page 4 both do
        ' nothing, so Previous on the first page and Next on the last page have no effect.
        If page < 0 Or page > emMaxTiffPageNum - 1 Then Exit Sub
        If Not CheckViewChange() Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' The old hBitmap is deleted only after the new page loaded and returned a non-zero
        ' handle. If the load fails, the current page and its size stay as they were.
        If cDrawPicture.TiffDrawPicByPage(GetstrFilePath(), hPage, page, nW, nH, nBit) = 0 AndAlso hPage <> 0 Then
            If hBitmap <> 0 Then DeleteObject(hBitmap)
            hBitmap = hPage
            bW = nW
            bH = nH
            bitCount = nBit
            emTiffPageNum = page
            FlaghBitMapSuccess = True
            LabelMessage.Visible = False
            ' Any trim rectangle is cleared because its pixel coordinates refer to the previous
            ' page, whose size may differ.
            SetTrimRectEmpty()
            FixChangeSizeRate()
            縮小描画(True)
            GetThumbViewhBitmap()
            PicView.Refresh()
            ShowFormTitle()
            StatusStripRefresh()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>アニメーションGIFの指定フレーム（1から）を表示する。</summary>
    Private Sub ShowAnimationFrame(ByVal nFrame As Integer)
        ' Frame numbers are 1-based and wrap around. With 10 frames, a request for 0 shows frame
        ' 10 and a request for 11 shows frame 1.
        If AnimationImage Is Nothing Then Exit Sub
        If nFrame < 1 Then nFrame = MaxFrameCount
        If nFrame > MaxFrameCount Then nFrame = 1
        ' Stepping by hand pauses playback; mnuPlay_Click can resume from this frame because
        ' FrameCount stays at least 1.
        AnimationTimer.Enabled = False
        FrameCount = nFrame
        Try
            AnimationImage.SelectActiveFrame(Dimension, FrameCount - 1)
        Catch
        End Try
        Pict.Refresh()
        GetThumbViewhBitmap()
        PicView.Refresh()
    End Sub

    Private Sub mnuNextPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextPic.Click
        ' An animation takes priority over the TIFF check, and the animation wraps while TIFF
        ' pages stop at either end, as ShowTiffPage rejects out-of-range pages.
        If FlagAnimationGIF Then
            ShowAnimationFrame(FrameCount + 1)
        ElseIf emFlagMultiFramePic Then
            ShowTiffPage(emTiffPageNum + 1)
        End If
    End Sub

    Private Sub mnuPrePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrePic.Click
        If FlagAnimationGIF Then
            ShowAnimationFrame(FrameCount - 1)
        ElseIf emFlagMultiFramePic Then
            ShowTiffPage(emTiffPageNum - 1)
        End If
    End Sub

    Private Sub mnuPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlay.Click
        ' Play does nothing while already running, so a second click cannot restart the interval.
        If FlagAnimationGIF = False Or AnimationImage Is Nothing Then Exit Sub
        If AnimationTimer.Enabled Then Exit Sub
        ' 一時停止中なら続きから、停止中なら最初から再生する
        If FrameCount < 1 Then
            AnimationStart()
        Else
            Try
                ' FrameDelays are in hundredths of a second, so ×10 gives milliseconds, scaled by
                ' the selected speed factor. A delay of 5 with a factor of 1 gives 50 ms. The Try
                ' guards the array index and the Interval assignment.
                AnimationTimer.Interval = FrameDelays(FrameCount - 1) * 10 * AnimationSpeed(AnimationSpeedIndex)
                AnimationTimer.Enabled = True
            Catch
            End Try
        End If
    End Sub

    Private Sub mnuHalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHalt.Click
        ' Pausing only stops the timer and keeps FrameCount, which is what lets mnuPlay_Click
        ' continue from the same frame.
        AnimationTimer.Enabled = False
    End Sub

    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click
        AnimationTimer.Enabled = False
        If FlagAnimationGIF = False Or AnimationImage Is Nothing Then Exit Sub
        ' 停止は最初のフレームに戻す
        Try
            ' Stop rewinds to the first frame and zeroes FrameCount and LoopCnt, which
            ' mnuPlay_Click treats as "start from the beginning".
            AnimationImage.SelectActiveFrame(Dimension, 0)
        Catch
        End Try
        FrameCount = 0
        LoopCnt = 0
        Pict.Refresh()
    End Sub

    Private Sub mnuSpeedSelect_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpeedSelect.DropDownOpening
        ' Only the item whose position equals AnimationSpeedIndex is checked, so the list behaves
        ' like a single choice; unset array slots are skipped.
        For i As Integer = 0 To mnuSpeed.Length - 1
            If mnuSpeed(i) IsNot Nothing Then mnuSpeed(i).Checked = (i = AnimationSpeedIndex)
        Next
    End Sub

    ''' <summary>速度メニューの共通ハンドラ（AlbumMenuSetting で登録、Tag が速度の番号）。</summary>
    Private Sub mnuSpeed_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag must hold a value CInt can convert; it becomes the index into AnimationSpeed
        ' used when the timer interval is computed.
        AnimationSpeedIndex = CInt(CType(sender, ToolStripMenuItem).Tag)
    End Sub

    Private Sub mnuLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoop.Click
        ' Only the flag and check mark change here; the flag is also copied to mnuLoop each time
        ' IsMultiFramePic runs.
        FlagAnimationLoop = Not FlagAnimationLoop
        mnuLoop.Checked = FlagAnimationLoop
    End Sub

    ''' <summary>表示中のページ（フレーム）を別名で保存する。</summary>
    Private Sub mnuMultiFrameSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiFrameSaveAs.Click
        ' Saves only the currently shown frame or page, not the whole multi-frame file, using the
        ' format chosen in the dialog.
        Dim strSrcPath As String = GetstrFilePath()
        Dim hFrame As Integer = 0
        Dim FlagDeleteFrame As Boolean = False
        Dim strSavePath As String

        If emFlagMultiFramePic = False Then Exit Sub
        StopSlideShow()

        Using dlg As New SaveFileDialog
            With dlg
                .InitialDirectory = emSaveFolderPath
                ' The suggested name appends the 1-based frame or page number. Showing frame 3 of
                ' "photo.gif", or TIFF page index 2 of "photo.tif", both suggest "photo_3.jpg".
                .FileName = Path.GetFileNameWithoutExtension(strSrcPath) & "_" & (If(FlagAnimationGIF, FrameCount, emTiffPageNum + 1)).ToString & ".jpg"
                .Filter = "jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg|tiffファイル(*.tiff,*.tif)|*.tiff;*tif|bmpファイル(*.bmp)|*.bmp|pngファイル(*.png)|*.png|gifファイル(*.gif)|*.gif"
                .FilterIndex = 1
                .DefaultExt = ".jpg"
                .Title = "マルチフレーム写真を別名で保存"
                .OverwritePrompt = True
                .CheckPathExists = True
                .RestoreDirectory = True
            End With
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            strSavePath = dlg.FileName
        End Using

        ' The chosen folder is remembered as soon as the dialog is accepted, even if the save
        ' itself later fails.
        emSaveFolderPath = cDrawPicture.GetParentFolderPath(strSavePath)

        Me.Cursor = Cursors.WaitCursor
        Try
            If FlagAnimationGIF Then
                If AnimationImage Is Nothing Then Exit Sub
                ' Copying AnimationImage into a new Bitmap captures just its active frame. The
                ' converted 24-bit handle is owned by this method, so FlagDeleteFrame marks it for
                ' deletion in Finally.
                Dim bmpFrame As New Bitmap(AnimationImage)
                hFrame = cDrawPicture.GetDrawPichBitmap(bmpFrame, 24)
                FlagDeleteFrame = True
            Else
                ' For a TIFF page the form's own hBitmap is saved directly, and it is not deleted
                ' afterwards because the form still displays it.
                hFrame = hBitmap
            End If
            If hFrame = 0 Then
                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' JPEG quality, subsampling, Exif and progression settings come from the shared
            ' cPublicVar settings, and strSrcPath is passed alongside the image handle as well as
            ' the destination.
            If cDrawPicture.ViewSaveOverWriteEx(hFrame, strSrcPath, strSavePath, cPublicVar.m_SaveQuality, cPublicVar.m_SubSampling, _
                                                cPublicVar.m_FlagSaveExif, cPublicVar.m_FlagSaveExifThumbnail, False, cPublicVar.m_JPEGProgression) Then
                ' Trailing separators are trimmed on both sides so a folder path with and without
                ' a final separator compare equal. The thumbnail list is refreshed only when the
                ' copy lands in the folder it is showing.
                If cDrawPicture.GetParentFolderPath(strSavePath).TrimEnd(cPublicVar.m_strPathSeparatorChar) = cDrawPicture.mstrPath.TrimEnd(cPublicVar.m_strPathSeparatorChar) Then
                    Thumbnail.ThumbNailRefreshEx(True)
                End If
                MessageBox.Show("保存しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Only the temporary GIF frame handle is deleted; Finally also restores the cursor
            ' after the early exits inside the Try.
            If FlagDeleteFrame AndAlso hFrame <> 0 Then DeleteObject(hFrame)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "スライドショー"

    ''' <summary>
    ''' Stopping first and then re-enabling the timer restarts the interval from zero, so switching
    ''' direction does not fire early on the old timer's schedule.
    ''' </summary>
    Private Sub SlideShowForward()
        ' 方向を変えたときも現在の間隔で始め直す
        StopSlideShow()
        m_SlideShowKind = EnumSlideShowKind.MM_Forward
        SlideShowTimer.Interval = m_SlideShowInterval
        SlideShowTimer.Enabled = True
        SlideShowSetImage()
    End Sub

    Private Sub SlideShowBackward()
        StopSlideShow()
        m_SlideShowKind = EnumSlideShowKind.MM_Backward
        SlideShowTimer.Interval = m_SlideShowInterval
        SlideShowTimer.Enabled = True
        SlideShowSetImage()
    End Sub

    ''' <summary>
    ''' The kind is set to halt before stopping, so SlideShowSetImage and later ticks see the halted
    ''' state.
    ''' </summary>
    Private Sub SlideShowHalt()
        m_SlideShowKind = EnumSlideShowKind.MM_Halt
        StopSlideShow()
    End Sub

    ''' <summary>
    ''' The timer is paused while the settings dialog is open, then given the possibly new
    ''' m_SlideShowInterval. It restarts only if FlagSlideShow says a slideshow was running.
    ''' </summary>
    Private Sub SlideShowSetting()
        '一時停止
        SlideShowTimer.Enabled = False
        SlideShowSetImage()
        frmSlideShowSetting.ShowDialog(Me)
        ' 設定で変わった間隔で、再生中だったときだけ再開する
        SlideShowTimer.Interval = m_SlideShowInterval
        If FlagSlideShow = True Then SlideShowTimer.Enabled = True
        SlideShowSetImage()
    End Sub

    Private Sub btnSlideShowForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlideShowForward.Click
        SlideShowForward()
    End Sub

    Private Sub btnSlideShowBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlideShowBackward.Click
        SlideShowBackward()
    End Sub

    Private Sub btnSlideShowHalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlideShowHalt.Click
        SlideShowHalt()
    End Sub

    Private Sub btnSlideShowSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlideShowSetting.Click
        SlideShowSetting()
    End Sub

    Private Sub mnuSlideShowForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowForward.Click
        ' Pending window messages are processed before the shared routine runs; the toolbar
        ' buttons call the same routines without this step.
        Application.DoEvents()
        SlideShowForward()
    End Sub

    Private Sub mnuSlideShowBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowBackward.Click
        Application.DoEvents()
        SlideShowBackward()
    End Sub

    Private Sub mnuSlideShowHalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowHalt.Click
        Application.DoEvents()
        SlideShowHalt()
    End Sub

    Private Sub mnuSlideShowSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowSetting.Click
        Application.DoEvents()
        SlideShowSetting()
    End Sub

    Private Sub SlideShowTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlideShowTimer.Tick
        ' Each tick marks the slideshow as running and presses the normal forward or back button,
        ' so it moves exactly as the user's navigation does.
        FlagSlideShow = True
        Select Case m_SlideShowKind
            Case EnumSlideShowKind.MM_Forward
                btnForward.PerformClick()
            ' Every kind other than forward, including halt, steps backward; a tick in the halted
            ' state normally cannot occur because halting disables the timer.
            Case Else
                btnBack.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' 動作中のボタン・メニューの絵を「_2」にする。タイマーが止まっているときは停止が動作中。
    ''' </summary>
    Private Sub SlideShowSetImage()
        ' The timer's state decides which button looks active. A stopped timer always highlights
        ' Halt, even when m_SlideShowKind still says forward or backward.
        Dim emKind As EnumSlideShowKind = EnumSlideShowKind.MM_Halt
        If SlideShowTimer.Enabled = True Then emKind = m_SlideShowKind

        Select Case emKind
            Case EnumSlideShowKind.MM_Forward
                btnSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                btnSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                btnSlideShowForward.Image = My.Resources.スライドショー_前方_2
                mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                mnuSlideShowForward.Image = My.Resources.スライドショー_前方_2
            Case EnumSlideShowKind.MM_Backward
                btnSlideShowBackward.Image = My.Resources.スライドショー_後方_2
                btnSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                btnSlideShowForward.Image = My.Resources.スライドショー_前方_1
                mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_2
                mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                mnuSlideShowForward.Image = My.Resources.スライドショー_前方_1
            Case Else
                btnSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                btnSlideShowHalt.Image = My.Resources.スライドショー_停止_2
                btnSlideShowForward.Image = My.Resources.スライドショー_前方_1
                mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_2
                mnuSlideShowForward.Image = My.Resources.スライドショー_前方_1
        End Select
    End Sub

#End Region

#Region "表示の移動・閉じる"

    Private Sub mnuForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForward.Click, mnuForwardShortCut.Click
        ' Both menu items only press btnForward, so all forward movement goes through that one
        ' button's handler.
        btnForward.PerformClick()
    End Sub

    Private Sub mnuBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackward.Click, mnuBackwardShortCut.Click
        btnBack.PerformClick()
    End Sub

    Private Sub mnuShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShow.Click
        ' 先頭・最後の画像では前・次へ進めない
        mnuForward.Enabled = btnForward.Enabled AndAlso PicNumIndex < Thumbnail.intFileKen - 1
        mnuBackward.Enabled = btnBack.Enabled AndAlso PicNumIndex > 0
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        btnClose.PerformClick()
    End Sub

    Private Sub ImageView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Exif 欄のリストではリストのキー操作を優先する
        If ListView1.Focused Then Exit Sub
        ' Keys are ignored while FlagBusy is set, so a held arrow key cannot start navigation
        ' while earlier work is still running.
        If FlagBusy Then Exit Sub

        ' Right, Down and PageDown all move forward; Left, Up and PageUp all move back; Home and
        ' End jump to the ends through the matching buttons.
        Select Case e.KeyCode
            Case Keys.Right, Keys.Down, Keys.PageDown
                btnForward.PerformClick()
                e.Handled = True
            Case Keys.Left, Keys.Up, Keys.PageUp
                btnBack.PerformClick()
                e.Handled = True
            Case Keys.Home
                btnFirst.PerformClick()
                e.Handled = True
            Case Keys.End
                btnLast.PerformClick()
                e.Handled = True
            Case Keys.Delete
                ' Delete is routed through the menu item so that item's enabled state decides; the
                ' key is marked handled either way.
                If mnuPicDelete.Enabled Then mnuPicDelete.PerformClick()
                e.Handled = True
            Case Keys.Escape
                ' Escape first cancels a trim rectangle or an armed trim mode; only when neither
                ' is active does it close the window.
                If FlagTrimShown Or FlagTrimDrawStart Then
                    SetTrimRectEmpty()
                Else
                    btnClose.PerformClick()
                End If
                e.Handled = True
            Case Keys.C
                ' Only Ctrl+C copies; a plain C is left unhandled.
                If e.Control Then
                    CopyPicToClipBoard()
                    e.Handled = True
                End If
        End Select
    End Sub

#End Region

#Region "回転・反転"

    ''' <summary>
    ''' The values run from 0 to 4, one for each operation RotatePicture dispatches on.
    ''' </summary>
    Private Enum EnumRotateKind
        MM_Left90 = 0
        MM_Right90 = 1
        MM_180 = 2
        MM_LRInvert = 3
        MM_UDInvert = 4
    End Enum

    ''' <summary>
    ''' 表示している画像を回転・反転する。FlagSave が True ならそのまま上書き保存し、
    ''' False なら表示だけを変えて、別の画像へ移るときや閉じるときに保存を確認する。
    ''' </summary>
    Private Sub RotatePicture(ByVal emKind As EnumRotateKind, ByVal FlagSave As Boolean)
        ' Rotates or flips hBitmap in place of the current picture and updates bW/bH. With
        ' FlagSave it also overwrites the file; without it, it only marks the view as changed.
        Dim hNew As Integer
        Dim nW As Integer, nH As Integer

        ' Animations are never rotated, and nothing happens unless a bitmap has been loaded
        ' successfully.
        If FlagAnimationGIF Then Exit Sub
        If hBitmap = 0 Or FlaghBitMapSuccess = False Then Exit Sub
        StopSlideShow()
        Application.DoEvents()

        ' The size is passed by reference so the rotate and flip calls can report the new
        ' dimensions.
        nW = bW
        nH = bH
        Select Case emKind
            Case EnumRotateKind.MM_Left90
                hNew = cDrawPicture.Rotate270(hBitmap, nW, nH)
            Case EnumRotateKind.MM_Right90
                hNew = cDrawPicture.Rotate90(hBitmap, nW, nH)
            Case EnumRotateKind.MM_180
                hNew = cDrawPicture.Rotate180(hBitmap, nW, nH)
            Case EnumRotateKind.MM_LRInvert
                hNew = cDrawPicture.FlipHorizontal(hBitmap, nW, nH)
            Case EnumRotateKind.MM_UDInvert
                hNew = cDrawPicture.FlipVertical(hBitmap, nW, nH)
        End Select
        ' A zero handle means the operation failed; the picture and its size are left unchanged.
        If hNew = 0 Then Exit Sub

        ' 回転は新しいビットマップを返し、反転は同じビットマップを書き換える
        If hNew <> hBitmap Then
            DeleteObject(hBitmap)
            hBitmap = hNew
        End If
        If emKind = EnumRotateKind.MM_Left90 Or emKind = EnumRotateKind.MM_Right90 Then
            ' If no usable size came back, a quarter turn swaps the old width and height: a
            ' 4000×3000 picture becomes 3000×4000. The 180° turn and the flips keep the old size.
            If nW <= 0 Or nH <= 0 Then
                nW = bH
                nH = bW
            End If
        Else
            If nW <= 0 Or nH <= 0 Then
                nW = bW
                nH = bH
            End If
        End If
        bW = nW
        bH = nH

        ' The changed flag is what later makes moving to another picture or closing ask whether to
        ' save; the trim rectangle is cleared because its pixel coordinates no longer match.
        emFlagViewChanged = True
        SetTrimRectEmpty()
        FixChangeSizeRate()
        縮小描画(True)
        GetThumbViewhBitmap()
        PicView.Refresh()

        ' 上書き保存できない画像（マルチフレーム・ごみ箱・リネーム中）は表示だけを変える
        If FlagSave AndAlso mnuSave.Enabled Then
            Dim strFilePath As String = GetstrFilePath()
            If Not File.Exists(strFilePath) Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' Overwriting uses fixed settings (quality 95, 4:2:2 subsampling) rather than the
            ' shared cPublicVar save settings that mnuMultiFrameSaveAs uses.
            If cDrawPicture.ViewSaveOverWriteEx(hBitmap, strFilePath, strFilePath, 95, EnumSubSampling.MM_422, True, True, True, 0) Then
                ' Only a successful save clears the changed flag, so after a failure the save
                ' prompt still appears later.
                emFlagViewChanged = False
                If m_FlagRecycleBin = False Then
                    ' The thumbnail position is PicNumIndex offset by intFolderKen, and the
                    ' 1-based file number is PicNumIndex + 1; AfterGPSChanged uses the same pair.
                    Thumbnail.OneThumbNailRefresh(PicNumIndex + Thumbnail.intFolderKen, PicNumIndex + 1)
                    Thumbnail.PicPanel.Refresh()
                    Thumbnail.StatusStripRefresh(Thumbnail.StatusStrip1)
                End If
                If FlagExifDataShow Then ExifDataShow(strFilePath, Path.GetFileName(strFilePath), ListView1)
            Else
                MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Cursor = Cursors.Default
        End If
        StatusStripRefresh()
    End Sub

    '右クリックメニュー：表示のみ回転・反転（保存は移動・終了時に確認）
    Private Sub mnuLeft90Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeft90Rotate.Click
        ' The right-click menu variants pass False and only change the display; the edit-menu
        ' variants below pass True.
        RotatePicture(EnumRotateKind.MM_Left90, False)
    End Sub

    Private Sub mnuRight90Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRight90Rotate.Click
        RotatePicture(EnumRotateKind.MM_Right90, False)
    End Sub

    Private Sub mnu180Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu180Rotate.Click
        RotatePicture(EnumRotateKind.MM_180, False)
    End Sub

    Private Sub mnuLRInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLRInvert.Click
        RotatePicture(EnumRotateKind.MM_LRInvert, False)
    End Sub

    Private Sub mnuUDInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUDInvert.Click
        RotatePicture(EnumRotateKind.MM_UDInvert, False)
    End Sub

    '編集メニュー：回転・反転してファイルに上書き保存
    Private Sub mnuLeft90RotateEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeft90RotateEdit.Click
        RotatePicture(EnumRotateKind.MM_Left90, True)
    End Sub

    Private Sub mnuRight90RotateEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRight90RotateEdit.Click
        RotatePicture(EnumRotateKind.MM_Right90, True)
    End Sub

    Private Sub mnu180RotateEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu180RotateEdit.Click
        RotatePicture(EnumRotateKind.MM_180, True)
    End Sub

    Private Sub mnuLRInvertEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLRInvertEdit.Click
        RotatePicture(EnumRotateKind.MM_LRInvert, True)
    End Sub

    Private Sub mnuUDInvertEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUDInvertEdit.Click
        RotatePicture(EnumRotateKind.MM_UDInvert, True)
    End Sub

#End Region

#Region "コピー・削除・追加・編集・印刷"

    ''' <summary>表示している画像（回転などの変更を含む）をクリップボードにコピーする。</summary>
    Private Sub CopyPicToClipBoard()
        ' Produces a separate Image for the clipboard: the active GIF frame, or a conversion of
        ' hBitmap, so any unsaved rotation is included.
        Dim clipImage As Image = Nothing

        Try
            If FlagAnimationGIF AndAlso AnimationImage IsNot Nothing Then
                ' A new Bitmap copied from AnimationImage holds just the frame on screen.
                clipImage = New Bitmap(AnimationImage)
            ElseIf hBitmap <> 0 Then
                clipImage = cDrawPicture.GetBitmapImage(hBitmap)
            End If
        Catch
            clipImage = Nothing
        End Try

        If clipImage Is Nothing Then
            MessageBox.Show("画像を作成できませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' If the clipboard cannot be cleared, the copy is abandoned and the temporary image is
        ' disposed without any message.
        If cAlbum1.ClipClear() = False Then
            clipImage.Dispose()
            Exit Sub
        End If
        My.Computer.Clipboard.SetImage(clipImage)
        clipImage.Dispose()
        MessageBox.Show("クリップボードにコピーしました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click, mnuCopy.Click, mnuCopyShortCut.Click
        CopyPicToClipBoard()
    End Sub

    Private Sub mnuExifInfoCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExifInfoCopy.Click
        ' Exif 欄を表示していないときはリストに読み込んでからコピーする
        If ListView1.Items.Count = 0 Then
            Dim strFilePath As String = GetstrFilePath()
            If File.Exists(strFilePath) Then ExifDataShow(strFilePath, Path.GetFileName(strFilePath), ListView1)
        End If
        ' Copies whatever the Exif list holds; if the file no longer exists the list stays as it
        ' was.
        ListViewExifCopy()
    End Sub

    ''' <summary>表示している画像ファイルを削除し、次の画像を表示する。</summary>
    Private Sub mnuPicDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicDelete.Click, mnuPicDeleteShortCut.Click
        ' Uses the thumbnail window's delete routine, then shows the picture now at the same
        ' position.
        Dim strFilePath As String

        ' Deletion is refused for recycle-bin pictures and while the rename form is open.
        If m_FlagRecycleBin Then Exit Sub
        If IsFormShown("frmThumbNailRename") Then Exit Sub
        strFilePath = GetstrFilePath()
        If Not File.Exists(strFilePath) Then Exit Sub

        ' The slideshow is stopped first, and an animated GIF is released because its image keeps
        ' the file open.
        StopSlideShow()
        ' アニメーションGIFはファイルを開いたままなので先に解放する
        DisposeAnimationImage()

        '表示している画像をサムネイル欄で選択して削除する
        cPublicVar.m_SelectedTotalNum = 1
        ' PicNumStorage is 1-based, so slot 1 holds the only selected picture's index.
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Thumbnail.DeleteThumbNailPic()

        ' If the file still exists, the delete was refused or cancelled. An animated GIF is
        ' reloaded because its image was already disposed above.
        If File.Exists(strFilePath) Then
            '削除しなかった
            If FlagAnimationGIF Then ReadFile(strMyFile(PicNumIndex + 1))
            Exit Sub
        End If

        emFlagViewChanged = False
        ' With no files left the window closes, since there is nothing to show.
        If Thumbnail.intFileKen <= 0 Then
            Me.Close()
            Exit Sub
        End If
        ' If the last file was deleted, the index moves back one. With 5 files and index 4
        ' deleted, 4 files remain and the index becomes 3.
        If PicNumIndex > Thumbnail.intFileKen - 1 Then PicNumIndex = Thumbnail.intFileKen - 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Thumbnail.ThumbnailRefresh(PicNumIndex, False)
        ReadFile(strMyFile(PicNumIndex + 1))
        StatusStripRefresh()
    End Sub

    ''' <summary>表示している画像をアルバムに追加する（サムネイル欄の写真追加と同じ）。</summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Adding to the album is not allowed for recycle-bin pictures, and CheckViewChange can
        ' cancel it before the slideshow is stopped.
        If m_FlagRecycleBin Then Exit Sub
        If Not CheckViewChange() Then Exit Sub
        StopSlideShow()
        cPublicVar.m_SelectedTotalNum = 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Thumbnail.写真追加.PerformClick()
    End Sub

    ''' <summary>表示している画像を画質調整/編集画面で開く（この画面は閉じる）。</summary>
    Private Sub btnThumbNailPicEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbNailPicEdit.Click
        ' Unlike adding, editing is also refused while the rename form is open; the thumbnail
        ' window's edit button then runs with this picture as its only selection.
        If m_FlagRecycleBin Then Exit Sub
        If IsFormShown("frmThumbNailRename") Then Exit Sub
        If Not CheckViewChange() Then Exit Sub
        StopSlideShow()
        cPublicVar.m_SelectedTotalNum = 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Thumbnail.btnThumbNailPicEdit.PerformClick()
    End Sub

    ''' <summary>表示している画像を1枚印刷する。</summary>
    Private Sub btnThumbNailPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbNailPrint.Click, mnuThumbNailPrint.Click
        ' Prints one copy of only this picture by setting the thumbnail window's print target
        ' index and print mode before calling its print routine.
        If m_FlagRecycleBin Then Exit Sub
        If IsFormShown("frmThumbNailRename") Then Exit Sub
        If Not CheckViewChange() Then Exit Sub
        StopSlideShow()
        cPublicVar.m_SelectedTotalNum = 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        Thumbnail.ThumbNailPrintTargetIndex = 1
        Thumbnail.m_HowToThumbNailPrint = Thumbnail.ThumbNailPrintPiecies.ThumbNailOnlyOnePiecies
        Thumbnail.ThumbNailPrint()
    End Sub

#End Region

#Region "GPS情報と撮影位置の表示"

    ''' <summary>GPS情報の追加・削除はJPEGだけ。ボタンはExif欄の右上に置く。</summary>
    Private Sub SetbtnAddGPSEnableChange()
        ' Adding and deleting GPS data are enabled only for JPEG files outside the recycle bin and
        ' while the rename form is closed. Delete also requires that the file already holds GPS
        ' data.
        Dim strFilePath As String = GetstrFilePath()
        Dim strExt As String = String.Empty
        Dim FlagJPG As Boolean

        Try
            strExt = Path.GetExtension(strFilePath).ToUpper
        Catch
        End Try
        ' A file named "a.jpeg" passes; "a.tif" does not. An empty extension from a failed
        ' GetExtension also fails.
        FlagJPG = (strExt = ".JPG" Or strExt = ".JPEG") AndAlso m_FlagRecycleBin = False _
                  AndAlso IsFormShown("frmThumbNailRename") = False

        btnAddGPSData.Enabled = FlagJPG
        mnuAddGPSData.Enabled = FlagJPG
        If FlagJPG AndAlso File.Exists(strFilePath) Then
            mnuDeleteGPSData.Enabled = cGPS.HasGPSInfo(strFilePath)
        Else
            mnuDeleteGPSData.Enabled = False
        End If
        ' The button is hidden when the Exif panel is hidden, even if it is enabled.
        btnAddGPSData.Visible = FlagExifDataShow
    End Sub

    ''' <summary>
    ''' Read-only files are rejected before the dialog opens; a failing GetAttributes call, such as
    ''' on a missing file, shows its message and stops.
    ''' </summary>
    Private Sub btnAddGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGPSData.Click, mnuAddGPSData.Click
        Dim strFilePath As String = GetstrFilePath()

        Try
            If (File.GetAttributes(strFilePath) And FileAttributes.ReadOnly) <> 0 Then
                MessageBox.Show("この写真は読み取り専用なので位置情報の追加・編集はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        StopSlideShow()
        m_GPSSelectedFilePath = strFilePath
        frmGPSAdd.ShowDialog(Me)
        Application.DoEvents()
        ' The dialog reports its result through m_ReturnDialog; only OK leads to the refresh.
        If m_ReturnDialog <> DialogResult.OK Then Exit Sub

        AfterGPSChanged(strFilePath)
    End Sub

    Private Sub mnuDeleteGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteGPSData.Click
        Dim strFilePath As String = GetstrFilePath()

        If Not File.Exists(strFilePath) Then Exit Sub
        StopSlideShow()
        ' The file's current last-write time is passed along with the path to the delete routine.
        cGPS.DeleteGPSData(strFilePath, File.GetLastWriteTime(strFilePath))
        Application.DoEvents()
        AfterGPSChanged(strFilePath)
    End Sub

    ''' <summary>GPS情報を書き換えたあと、Exif欄・地図メニュー・サムネイルを更新する。</summary>
    Private Sub AfterGPSChanged(ByVal strFilePath As String)
        ' Refreshes everything that depends on the file's GPS data. The map menu is re-enabled
        ' from HasIDOKEIDOInfo, which ShowPhotoLocation checks.
        If FlagExifDataShow Then ExifDataShow(strFilePath, Path.GetFileName(strFilePath), ListView1)
        mnuShowMap.Enabled = cGPS.HasIDOKEIDOInfo(strFilePath)
        SetbtnAddGPSEnableChange()
        StatusStripRefresh()
        If m_FlagRecycleBin = False AndAlso IsFormShown("frmThumbNailRename") = False Then
            Thumbnail.OneThumbNailRefresh(PicNumIndex + Thumbnail.intFolderKen, PicNumIndex + 1)
            Thumbnail.PicPanel.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' 表示している写真の撮影位置を地図ビューアで表示する。DisplayTool.MM_GoogleEarth（0）は
    ''' ツール名を渡さないのでビューアの電子地図になる。
    ''' </summary>
    Private Sub ShowPhotoLocation(ByVal emTool As DisplayTool)
        ' Does nothing unless the map menu is enabled. The picture becomes the single selection,
        ' display-all is turned off and the tool choice is set before BootSky_Eye runs.
        If Not mnuShowMap.Enabled Then Exit Sub
        StopSlideShow()
        cPublicVar.m_SelectedTotalNum = 1
        cPublicVar.PicNumStorage(1) = PicNumIndex
        cPublicVar.emDisplayPic = DisplayPic.MM_Thumbnail
        cPublicVar.m_FlagDisplayAllPic = False
        cDrawPicture.emDisplayTool = emTool
        cDrawPicture.BootSky_Eye()
    End Sub

    Private Sub mnuDenshiMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDenshiMap.Click, mnuDenshi_Map2.Click
        ShowPhotoLocation(DisplayTool.MM_GoogleEarth)
    End Sub

    Private Sub mnuGoogle_Earth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoogle_Earth.Click, mnuGoogle_Earth2.Click
        ShowPhotoLocation(DisplayTool.MM_Google_Earth)
    End Sub

    Private Sub mnuGoogle_Map_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoogle_Map.Click, mnuGoogle_Map2.Click
        ShowPhotoLocation(DisplayTool.MM_Google_Map)
    End Sub

#End Region

#Region "範囲設定（トリミング枠）とコピー"

    Private Sub SetTrimRectEmpty()
        'トリムを解除する
        FlagTrimDrawStart = False
        ' All trim states are cleared together, so no drawing, moving or armed state survives. The
        ' marching-line timer stops and the empty rectangle makes GetRealTrimViewSize return
        ' False.
        FlagTrimDraw = False
        FlagTrimMove = False
        FlagTrimMoveReady = False
        FlagTrimShown = False
        TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_None
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        Timer2.Enabled = False
        btnRectOn.Enabled = True
        mnuRectOn.Checked = False
        Pict.Cursor = Cursors.Default
        Pict.Refresh()
    End Sub

    Private Sub RectOn()
        ' Arming is refused without a loaded picture. Any existing rectangle is cleared first, so
        ' the next left press in Pict starts a new rectangle.
        If FlaghBitMapSuccess = False Then Exit Sub
        SetTrimRectEmpty()
        FlagTrimDrawStart = True
        mnuRectOn.Checked = True
        Pict.Cursor = Cursors.Cross
    End Sub

    Private Sub btnRectOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRectOn.Click, mnuRectOn.Click
        RectOn()
    End Sub

    Private Sub btnRectOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRectOff.Click, mnuRectOff.Click
        SetTrimRectEmpty()
    End Sub

    ''' <summary>
    ''' スクロールを含む表示座標の矩形を、画像のピクセル座標で m_TrimRect に登録する。
    ''' 15ピクセル未満にはしない。
    ''' </summary>
    Private Sub RegTrimRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        ' X1..Y2 arrive as view coordinates including scroll and are stored as image pixels;
        ' nothing is stored if the picture size or the displayed width is 0.
        Dim tmp, Dist As Single

        If bW = 0 Or bH = 0 Or PictW = 0 Then Exit Sub

        Call CheckObjectSize(X1, Y1, X2, Y2, False)

        ' Dist is the display scale. With PictW 800 and bW 1600, Dist is 0.5, and a view x of 300
        ' with PicLeft 100 becomes (300 - 100) / 0.5 = 400 pixels.
        Dist = PictW / bW

        X1 = (X1 - PicLeft) / Dist
        Y1 = (Y1 - PicTop) / Dist
        X2 = (X2 - PicLeft) / Dist
        Y2 = (Y2 - PicTop) / Dist

        ' The corners are swapped so that the rectangle always runs from smaller to larger values,
        ' whichever direction it was dragged.
        If X1 > X2 Then tmp = X2 : X2 = X1 : X1 = tmp
        If Y1 > Y2 Then tmp = Y2 : Y2 = Y1 : Y1 = tmp

        FitTrimRange(X1, X2, bW)
        FitTrimRange(Y1, Y2, bH)

        Call cAPIFunctions.SetRect(cPublicVar.m_TrimRect, CInt(X1), CInt(Y1), CInt(X2), CInt(Y2))
    End Sub

    ''' <summary>
    ''' 枠の一辺（A1 ≦ A2、画像のピクセル）を 0～Size の中に収め、15ピクセル未満にはしない。
    ''' </summary>
    Private Sub FitTrimRange(ByRef A1 As Single, ByRef A2 As Single, ByVal Size As Integer)
        ' Keeps 0 ≤ A1 and A2 ≤ Size, with at least 15 pixels when space allows. With Size 1000:
        ' (-5, 10) becomes (0, 15); (500, 505) becomes (500, 515); (990, 998) becomes (985, 1000).
        If A1 <= 0 Then
            A1 = 0
            If A2 <= 15 Then
                A2 = 15
            ElseIf A2 > Size Then
                A2 = Size
            End If
        ElseIf A1 <= Size - 15 Then
            If A2 - A1 <= 15 Then A2 = A1 + 15
            If A2 > Size Then A2 = Size
        Else
            A1 = Size - 15
            A2 = Size
        End If
    End Sub

    ''' <summary>m_TrimRect をスクロールを含む表示座標に直す。枠がないときは False。</summary>
    Private Function GetRealTrimViewSize(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean
        ' Inverse of RegTrimRect: with Dist 0.5 and PicLeft 100, pixel 400 maps back to 300.
        ' Callers still subtract the scroll values to get Pict client coordinates.
        Dim Dist As Single

        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then Return False
        If bW = 0 Or PictW = 0 Then Return False

        Dist = PictW / bW
        X1 = cPublicVar.m_TrimRect.intLeft * Dist + PicLeft
        Y1 = cPublicVar.m_TrimRect.intTop * Dist + PicTop
        X2 = cPublicVar.m_TrimRect.intRight * Dist + PicLeft
        Y2 = cPublicVar.m_TrimRect.intBottom * Dist + PicTop
        Return True
    End Function

    ''' <summary>登録された枠を破線とハンドルで描く。</summary>
    Private Sub TrimDrawSelectedLine(ByVal g As Graphics)
        ' Draws the stored rectangle at its current scroll position; Timer2 calls it repeatedly
        ' while the rectangle is shown and not being moved.
        Dim dx1 As Single, dy1 As Single, dx2 As Single, dy2 As Single
        Dim hDC As Integer
        Dim hBrush As Integer
        Dim prevBrush As Integer
        Dim stRect As cAPIFunctions.RECTEx

        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub

        dx1 = dx1 - HScrollValue
        dx2 = dx2 - HScrollValue
        dy1 = dy1 - VScrollvalue
        dy2 = dy2 - VScrollvalue

        ' GDI drawing goes through the HDC; it must be released before the Graphics object is used
        ' again, which happens at the end.
        hDC = g.GetHdc()
        cAlbum1.TrimDrawAlternateLine(hDC, dx1, dy1, dx2, dy2)

        ' ハンドルを白で描く
        hBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        ' The white brush is selected only for the handle squares. The previous brush is put back
        ' before the new one is deleted, so the DC is never left holding a deleted brush.
        prevBrush = cAPIFunctions.SelectObject(hDC, hBrush)
        For i As Integer = 1 To 8
            stRect = TrimHandleRect(i, dx1, dy1, dx2, dy2)
            cAPIFunctions.RectangleEx(hDC, stRect.intLeft, stRect.intTop, stRect.intRight, stRect.intBottom)
        Next
        cAPIFunctions.SelectObject(hDC, prevBrush)
        cAPIFunctions.DeleteObject(hBrush)

        g.ReleaseHdc(hDC)
    End Sub

    ''' <summary>
    ''' ハンドルまたは枠の中をドラッグしている間の枠を描き、結果を TrimMoveRect
    ''' （スクロールを含む表示座標）に入れる。Shift で角のハンドルは縦横比を保つ。
    ''' </summary>
    Private Sub TrimDrawMoveLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        ' Applies the mouse offset since the press to the sides that belong to the grabbed handle,
        ' draws that outline and stores it in TrimMoveRect.
        Dim dx1 As Single, dy1 As Single, dx2 As Single, dy2 As Single
        Dim XX As Single, YY As Single
        Dim XOrg As Single, YOrg As Single
        Dim hDC As Integer

        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub

        XX = X
        YY = Y

        dx1 = dx1 - HScrollValue
        dx2 = dx2 - HScrollValue
        dy1 = dy1 - VScrollvalue
        dy2 = dy2 - VScrollvalue

        ' The ratio is kept only when Shift alone is held, and only when the width is non-zero,
        ' because the ratio divides by it.
        If (KeyValues = Keys.Shift) AndAlso (dx2 <> dx1) Then
            Select Case TrimRectHandlePos
                Case mRectObject.EnumRectHandlePos.mm_No1Handle, mRectObject.EnumRectHandlePos.mm_No3Handle, _
                     mRectObject.EnumRectHandlePos.mm_No5Handle, mRectObject.EnumRectHandlePos.mm_No7Handle
                    ' 向かいの角 (AX, AY) から縦横比を保つ
                    Dim AX As Single = If(TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle Or TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle, dx2, dx1)
                    Dim AY As Single = If(TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle Or TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle, dy2, dy1)
                    If YY < AY Then
                        ' The corner opposite the grabbed handle (AX, AY) stays fixed and Y
                        ' follows X at the old ratio. For a 200×100 rectangle dragged so XX is 300
                        ' from AX, YY ends 150 from AY, above or below as the mouse is.
                        YY = AY - Math.Abs(XX - AX) * (dy2 - dy1) / Math.Abs(dx2 - dx1)
                    Else
                        YY = AY + Math.Abs(XX - AX) * (dy2 - dy1) / Math.Abs(dx2 - dx1)
                    End If
            End Select
        End If

        'マウス座標補正
        XOrg = XX - mObjectCommon.m_MouseDownX
        YOrg = YY - mObjectCommon.m_MouseDownY
        ' XOrg/YOrg are the distance from the press point; each handle moves only its own sides,
        ' and the inside area moves all four.
        Select Case TrimRectHandlePos
            Case mRectObject.EnumRectHandlePos.mm_No1Handle  ' NO.1 左上
                Pict.Cursor = Cursors.SizeNWSE
                dx1 = dx1 + XOrg
                dy1 = dy1 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No2Handle  ' NO.2 上中央
                Pict.Cursor = Cursors.SizeNS
                dy1 = dy1 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No3Handle  ' NO.3 右上
                Pict.Cursor = Cursors.SizeNESW
                dy1 = dy1 + YOrg
                dx2 = dx2 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_No4Handle  ' NO.4 右中央
                Pict.Cursor = Cursors.SizeWE
                dx2 = dx2 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_No5Handle  ' NO.5 右下
                Pict.Cursor = Cursors.SizeNWSE
                dx2 = dx2 + XOrg
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No6Handle  ' NO.6 下中央
                Pict.Cursor = Cursors.SizeNS
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No7Handle  ' NO.7 左下
                Pict.Cursor = Cursors.SizeNESW
                dx1 = dx1 + XOrg
                dy2 = dy2 + YOrg
            Case mRectObject.EnumRectHandlePos.mm_No8Handle  ' NO.8 左中央
                Pict.Cursor = Cursors.SizeWE
                dx1 = dx1 + XOrg
            Case mRectObject.EnumRectHandlePos.mm_InRect     ' 全体を移動させる
                Pict.Cursor = Cursors.SizeAll
                dx1 = dx1 + XOrg
                dy1 = dy1 + YOrg
                dx2 = dx2 + XOrg
                dy2 = dy2 + YOrg
        End Select

        hDC = g.GetHdc()
        Call TrimDrawLine(hDC, dx1, dy1, dx2, dy2)
        g.ReleaseHdc(hDC)

        ' The scroll offset is added back so TrimMoveRect uses the same view coordinates that
        ' GetRealTrimViewSize produces.
        cAPIFunctions.SetRect(TrimMoveRect, CInt(dx1 + HScrollValue), CInt(dy1 + VScrollvalue), CInt(dx2 + HScrollValue), CInt(dy2 + VScrollvalue))
    End Sub

    ''' <summary>押した点からマウスまでの新しい枠を描く。Shift で正方形。</summary>
    Private Sub DrawTrimBorderLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        ' The box always spans from the press point to the mouse whichever way the drag goes; X is
        ' ordered before Y is computed so the square case can use the width.
        Dim Ypoint1 As Single, Ypoint2 As Single
        Dim Xpoint1 As Single, Xpoint2 As Single
        Dim hDC As Integer

        If mObjectCommon.m_MouseDownX <= X Then
            Xpoint1 = mObjectCommon.m_MouseDownX
            Xpoint2 = X
        Else
            Xpoint1 = X
            Xpoint2 = mObjectCommon.m_MouseDownX
        End If

        ' With Shift the height equals the width. Pressing at (100, 100) and moving to (160, 40)
        ' gives X 100–160 and Y 40–100.
        If KeyValues = Keys.Shift Then
            If Y < mObjectCommon.m_MouseDownY Then
                Ypoint1 = mObjectCommon.m_MouseDownY - Math.Abs(Xpoint2 - Xpoint1)
                Ypoint2 = mObjectCommon.m_MouseDownY
            Else
                Ypoint1 = mObjectCommon.m_MouseDownY
                Ypoint2 = mObjectCommon.m_MouseDownY + Math.Abs(Xpoint2 - Xpoint1)
            End If
        Else
            If mObjectCommon.m_MouseDownY <= Y Then
                Ypoint1 = mObjectCommon.m_MouseDownY
                Ypoint2 = Y
            Else
                Ypoint1 = Y
                Ypoint2 = mObjectCommon.m_MouseDownY
            End If
        End If
        ' フレームよりも大きい時はフレームサイズにする
        If Xpoint2 > Pict.ClientRectangle.Width Then Xpoint2 = Pict.ClientRectangle.Width
        ' Only the right and bottom edges are clamped to the client area; the left and top are not
        ' limited here.
        If Ypoint2 > Pict.ClientRectangle.Height Then Ypoint2 = Pict.ClientRectangle.Height

        hDC = g.GetHdc()
        Call TrimDrawLine(hDC, Xpoint1, Ypoint1, Xpoint2, Ypoint2)
        g.ReleaseHdc(hDC)
    End Sub

    ''' <summary>
    ''' Draws a closed dotted 1-pixel black outline with four LineTo calls, starting and ending at
    ''' (X1, Y1).
    ''' </summary>
    Private Sub TrimDrawLine(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Dim hPrevPen As Integer
        Dim hLinePen As Integer
        Dim lpPoint As Point

        hLinePen = cAPIFunctions.CreatePen(cPenStyle.mm_PS_DOT, 1, RGB(0, 0, 0))
        hPrevPen = cAPIFunctions.SelectObject(pHDC, hLinePen)

        cAPIFunctions.MoveToEx(pHDC, CInt(X1), CInt(Y1), lpPoint)
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y1))
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y1))

        ' The original pen is restored before the created pen is deleted, as a pen still selected
        ' into a DC must not be deleted.
        cAPIFunctions.SelectObject(pHDC, hPrevPen)
        cAPIFunctions.DeleteObject(hLinePen)
    End Sub

    ''' <summary>
    ''' マウス位置が枠のどのハンドル（または枠の中）にあるかでカーソルと TrimRectHandlePos を決める。
    ''' </summary>
    Private Sub CursorInTrimRect(ByVal X As Single, ByVal Y As Single)
        ' Hit-tests the stored rectangle in client coordinates and sets both the cursor and
        ' TrimRectHandlePos, which Pict_MouseDown and TrimDrawMoveLine read.
        Dim r As cAPIFunctions.RECTEx
        Dim Rleft As Single, Rright As Single, RTop As Single, RBottom As Single

        If GetRealTrimViewSize(Rleft, RTop, Rright, RBottom) = False Then Exit Sub

        Rleft -= HScrollValue
        Rright -= HScrollValue
        RTop -= VScrollvalue
        RBottom -= VScrollvalue

        ' Handles are tested before the interior, so a point on a handle that also lies inside the
        ' rectangle resizes instead of moving.
        For i As Integer = 1 To 8
            r = TrimHandleRect(i, Rleft, RTop, Rright, RBottom)
            If cAPIFunctions.PtInRect(r, CInt(X), CInt(Y)) Then
                Pict.Cursor = TrimHandleCursors(i - 1)
                ' The handle value is mm_No1Handle plus i - 1, which relies on mm_No1Handle to
                ' mm_No8Handle being consecutive in that order.
                TrimRectHandlePos = CType(mRectObject.EnumRectHandlePos.mm_No1Handle + i - 1, mRectObject.EnumRectHandlePos)
                Exit Sub
            End If
        Next

        ' The same RECTEx is reused for the whole rectangle, so a point inside it but on no handle
        ' selects the move action.
        cAPIFunctions.SetRect(r, CInt(Rleft), CInt(RTop), CInt(Rright), CInt(RBottom))
        If cAPIFunctions.PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeAll
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
            Exit Sub
        End If
        Pict.Cursor = Cursors.Default
        TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_None
    End Sub

    ''' <summary>枠のハンドル i（1 左上から時計回りに 8 左中央まで）の矩形。</summary>
    Private Function TrimHandleRect(ByVal i As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        ' Any value other than 1 to 7 falls to handle 8, so the function always returns a
        ' rectangle.
        Select Case i
            Case 1 : Return No1HandleRect(X1, Y1, X2, Y2)
            Case 2 : Return No2HandleRect(X1, Y1, X2, Y2)
            Case 3 : Return No3HandleRect(X1, Y1, X2, Y2)
            Case 4 : Return No4HandleRect(X1, Y1, X2, Y2)
            Case 5 : Return No5HandleRect(X1, Y1, X2, Y2)
            Case 6 : Return No6HandleRect(X1, Y1, X2, Y2)
            Case 7 : Return No7HandleRect(X1, Y1, X2, Y2)
            Case Else : Return No8HandleRect(X1, Y1, X2, Y2)
        End Select
    End Function

    ''' <summary>ハンドル 1～8 の上でのカーソル。</summary>
    Private Shared ReadOnly TrimHandleCursors() As Cursor = {Cursors.SizeNWSE, Cursors.SizeNS, Cursors.SizeNESW, Cursors.SizeWE, Cursors.SizeNWSE, Cursors.SizeNS, Cursors.SizeNESW, Cursors.SizeWE}

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        '選択枠の破線を流す
        If FlagTrimShown = True And FlagTrimMove = False Then
            ' A fresh Graphics from Pict is created and disposed on each tick, drawing straight
            ' onto the control outside its Paint event.
            Using g As Graphics = Pict.CreateGraphics
                TrimDrawSelectedLine(g)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 枠内の画像をクリップボードにコピーする。FlagOrgSize が True なら原寸、False なら表示している大きさ。
    ''' </summary>
    Private Sub CopyTrimPic(ByVal FlagOrgSize As Boolean)
        ' Crops the trimmed area from the active GIF frame or from hBitmap, so unsaved rotations
        ' are included, and puts the result on the clipboard.
        Dim src As Image = Nothing
        Dim FlagDispose As Boolean = False

        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then Exit Sub

        Try
            If FlagAnimationGIF AndAlso AnimationImage IsNot Nothing Then
                ' The animation image is borrowed, not copied, so FlagDispose stays False and the
                ' form's AnimationImage is not disposed in Finally.
                src = AnimationImage
            ElseIf hBitmap <> 0 Then
                src = cDrawPicture.GetBitmapImage(hBitmap)
                FlagDispose = True
            End If
            If src Is Nothing Then Exit Sub

            Dim r As Rectangle = Rectangle.FromLTRB(cPublicVar.m_TrimRect.intLeft, cPublicVar.m_TrimRect.intTop, _
                                                    cPublicVar.m_TrimRect.intRight, cPublicVar.m_TrimRect.intBottom)
            ' Clipping to the image bounds drops any part outside the picture; an empty
            ' intersection copies nothing.
            r.Intersect(New Rectangle(0, 0, src.Width, src.Height))
            If r.Width <= 0 Or r.Height <= 0 Then Exit Sub

            Dim w As Integer = r.Width
            Dim h As Integer = r.Height
            ' Display size scales by PictW / bW. A 400×200 pixel selection shown at 800 of 1600
            ' pixels becomes 200×100, with each side at least 1.
            If Not FlagOrgSize AndAlso bW > 0 AndAlso PictW > 0 Then
                ' 表示倍率（PictW / bW）で縮尺する
                w = Math.Max(1, CInt(r.Width * PictW / bW))
                h = Math.Max(1, CInt(r.Height * PictW / bW))
            End If

            ' The crop is drawn into a new 24-bit bitmap, so transparency in the source does not
            ' carry over to the clipboard.
            Using part As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(part)
                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    g.DrawImage(src, New Rectangle(0, 0, w, h), r, GraphicsUnit.Pixel)
                End Using
                ' If the clipboard cannot be cleared the method leaves silently; the Using blocks
                ' and Finally still release the bitmaps.
                If cAlbum1.ClipClear() = False Then Exit Sub
                My.Computer.Clipboard.SetImage(part)
            End Using
            MessageBox.Show("クリップボードにコピーしました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            If FlagDispose AndAlso src IsNot Nothing Then src.Dispose()
        End Try
    End Sub

    Private Sub mnuTrimCopyThisSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyThisSize.Click
        CopyTrimPic(False)
    End Sub

    Private Sub mnuTrimCopyOrgSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyOrgSize.Click
        CopyTrimPic(True)
    End Sub

#End Region

#Region "画像表示枠のマウス操作"

    ''' <summary>
    ''' Records the modifier keys and press point for the later drawing routines, then chooses an
    ''' action by mouse button; nothing happens while FlagBusy is set.
    ''' </summary>
    Private Sub Pict_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseDown
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        If FlagBusy Then Exit Sub
        emKeyValues = Control.ModifierKeys
        mObjectCommon.m_MouseDownX = X
        mObjectCommon.m_MouseDownY = Y

        Select Case e.Button
            Case MouseButtons.Left
                OldX = X
                OldY = Y
                ' With no displayed width there is no picture to trim or scroll, so the press is
                ' ignored after the old position is recorded.
                If PictW = 0 Then Exit Sub

                FlagTrimDraw = False
                FlagTrimMove = False
                FlagTrimMoveReady = False
                If FlagTrimShown Then
                    '枠を描いてあるとき：ハンドルか枠の中なら移動の準備、外なら枠を消す
                    CursorInTrimRect(X, Y)
                    Timer2.Enabled = False
                    ' A press outside the rectangle discards it. If trim mode is armed, the same
                    ' press starts a new rectangle; a press on it prepares to move or resize.
                    If TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_None Then
                        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
                        FlagTrimShown = False
                        Pict.Refresh()
                        If FlagTrimDrawStart Then FlagTrimDraw = True
                    Else
                        FlagTrimMoveReady = True
                    End If
                    Exit Sub
                End If
                If FlagTrimDrawStart Then
                    '範囲設定中：新しい枠を描き始める
                    FlagTrimDraw = True
                    Exit Sub
                End If

                'はみ出している向きだけつかんで動かす
                FlagPicMoveX = HScroll1.Visible
                FlagPicMoveY = VScroll1.Visible
                ' Dragging moves only along the axes whose scroll bar is visible, i.e. where the
                ' picture is larger than the window.
                If FlagPicMoveX Or FlagPicMoveY Then
                    FlagScroll = True
                    Pict.Cursor = Cursors.SizeAll
                End If

            Case MouseButtons.Middle
                '押した位置からのずれの向きに Timer1 で流し続ける
                If PictW = 0 Then Exit Sub
                ' Middle-button auto-scroll runs only on axes with a visible scroll bar; both
                ' shift amounts start at 0, so nothing moves until they change.
                FlagMiddleMoveX = HScroll1.Visible
                FlagMiddleMoveY = VScroll1.Visible
                If FlagMiddleMoveX Or FlagMiddleMoveY Then
                    MiddleMouseDownX = e.X
                    MiddleMouseDownY = e.Y
                    MiddleHshift = 0
                    MiddleVshift = 0
                    NoMove2DCursor = New Cursor(Cursors.NoMove2D.Handle)
                    ' NoMoveRectangle is centred on the press point and is the size of the
                    ' NoMove2D cursor.
                    NoMoveRectangle = New Rectangle(e.X - NoMove2DCursor.Size.Width \ 2, e.Y - NoMove2DCursor.Size.Height \ 2, _
                                                    NoMove2DCursor.Size.Width, NoMove2DCursor.Size.Height)
                    Pict.Cursor = Cursors.NoMove2D
                    Pict.Refresh()
                    ' From here Timer1 adds MiddleHshift and MiddleVshift to the scroll position
                    ' on every tick until both move flags are cleared.
                    Timer1.Enabled = True
                End If

            Case MouseButtons.Right
                '枠の中ならコピーのメニュー、それ以外は画像のメニュー
                If FlagTrimShown Then
                    ' A right-click on the rectangle or its handles opens the trim-copy menu
                    ' instead of the picture menu.
                    CursorInTrimRect(X, Y)
                    If TrimRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then
                        mnuTrimPopup.Show(Pict, e.Location)
                        Exit Sub
                    End If
                End If
                ' Menu items are enabled just before the menu opens, from the current buttons and
                ' flags.
                mnuCopyShortCut.Enabled = FlaghBitMapSuccess
                mnuPicDeleteShortCut.Enabled = mnuPicDelete.Enabled AndAlso mnuEdit.Enabled
                mnuForwardShortCut.Enabled = btnForward.Enabled
                mnuBackwardShortCut.Enabled = btnBack.Enabled
                mnuRectOn.Enabled = FlaghBitMapSuccess
                mnuRectOff.Enabled = FlagTrimShown Or FlagTrimDrawStart
                ' Picture view is not offered for animated GIFs, which RotatePicture also skips.
                mnuPictureView.Enabled = mnuPictureViewEdit.Enabled AndAlso Not FlagAnimationGIF
                mnuShowMap2.Enabled = mnuShowMap.Enabled
                mnuPicEditShortCut.Show(Pict, e.Location)
        End Select
    End Sub

    ''' <summary>
    ''' One auto-scroll step per tick while middle-button scrolling is active.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim tmpValue As Single

        ' The timer turns itself off once neither axis is active, so it does not need to be
        ' stopped elsewhere.
        If Not (FlagMiddleMoveX Or FlagMiddleMoveY) Then
            Timer1.Enabled = False
            Exit Sub
        End If

        ' FlagScroll is True only while the scroll bar values are being set here.
        FlagScroll = True
        If FlagMiddleMoveX Then
            ' The new position is clamped to the range 0 to HMaxValue. With HMaxValue 500,
            ' position 490 and shift 20 stop at 500.
            tmpValue = HScrollValue + MiddleHshift
            If tmpValue < 0 Then
                tmpValue = 0
            ElseIf tmpValue > HMaxValue Then
                tmpValue = HMaxValue
            End If
            HScroll1.Value = CInt(tmpValue)
            HScrollValue = tmpValue
        End If
        If FlagMiddleMoveY Then
            tmpValue = VScrollvalue + MiddleVshift
            If tmpValue < 0 Then
                tmpValue = 0
            ElseIf tmpValue > VMaxValue Then
                tmpValue = VMaxValue
            End If
            VScroll1.Value = CInt(tmpValue)
            VScrollvalue = tmpValue
        End If
        FlagScroll = False

        ' After redrawing, the pink box in the overview follows, and the old scroll values are
        ' updated to the new position.
        Pict.Refresh()
        DrawPinkBox()
        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue
    End Sub

    Private Sub Split_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles Split.SplitterMoving
        ' The splitter cursor is changed only after the form has been shown.
        If FlagFormShown = False Then Exit Sub
        DirectCast(sender, System.Windows.Forms.SplitContainer).Cursor = Cursors.VSplit
    End Sub

#End Region

#Region "縮小画像（全体表示）と表示位置の枠"

    Private Sub btnThumbView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbView.Click
        ' Turning the overview off frees its bitmap at once; turning it on builds a new one before
        ' the panel is laid out.
        FlagThumbViewOnOff = Not FlagThumbViewOnOff
        If FlagThumbViewOnOff Then
            GetThumbViewhBitmap()
        Else
            If ThumbViewhBitmap <> 0 Then
                DeleteObject(ThumbViewhBitmap)
                ThumbViewhBitmap = 0
            End If
        End If
        SetThumbViewOnOff()
        PaintThumbView()
    End Sub

    ''' <summary>縮小画像欄の表示・最小化。表示するときの高さは幅の3/4。</summary>
    Private Sub SetThumbViewOnOff()
        ' FlagPicThumbViewPaint makes PicView_Paint return early while the panel is rearranged; it
        ' is cleared again before the refreshes at the end.
        FlagPicThumbViewPaint = True
        If FlagThumbViewOnOff Then
            With btnThumbView
                ' Icon.ToBitmap creates a new bitmap each time, so the button's previous image is
                ' disposed before it is replaced.
                If .Image IsNot Nothing Then .Image.Dispose()
                .Image = My.Resources.ウインドウの最小化2.ToBitmap
                .Left = PanelThumbView.ClientRectangle.Width - .Width - 5
                .Top = 1
            End With
            ToolTip1.SetToolTip(btnThumbView, "縮小画像を最小化する")
            ' The overview height is three quarters of the Exif panel width; a width of 240 gives
            ' 180.
            PicView.Height = CInt(panelExif.ClientRectangle.Width * 3 / 4)
            PicView.Visible = True
        Else
            With btnThumbView
                If .Image IsNot Nothing Then .Image.Dispose()
                .Image = My.Resources.ウインドウを元のサイズに戻す2.ToBitmap
                .Left = PanelThumbView.ClientRectangle.Width - .Width - 5
                .Top = 1
            End With
            ToolTip1.SetToolTip(btnThumbView, "縮小画像を元に戻す")
            PicView.Visible = False
        End If
        FlagPicThumbViewPaint = False
        btnThumbView.Refresh()
        PanelThumbView.Refresh()
    End Sub

    ''' <summary>表示している画像の縮小画像（ThumbViewhBitmap）を作り直す。</summary>
    Private Sub GetThumbViewhBitmap()
        ' Rebuilds ThumbViewhBitmap, no more than ThumbViewMaxSize on its long side, from the
        ' active GIF frame or from hBitmap.
        Dim src As Image = Nothing
        Dim FlagDispose As Boolean = False
        Dim w As Integer, h As Integer

        ' The old handle is freed first, so on every early exit ThumbViewhBitmap is 0 and the
        ' paint code will try to build it again.
        If ThumbViewhBitmap <> 0 Then
            DeleteObject(ThumbViewhBitmap)
            ThumbViewhBitmap = 0
        End If
        If FlagThumbViewOnOff = False Then Exit Sub
        If FlaghBitMapSuccess = False Or bW <= 0 Or bH <= 0 Then Exit Sub

        Try
            If FlagAnimationGIF Then
                src = AnimationImage
            ElseIf hBitmap <> 0 Then
                src = cDrawPicture.GetBitmapImage(hBitmap)
                FlagDispose = True
            End If
            If src Is Nothing Then Exit Sub

            ' The long side is capped and the short side keeps the ratio. 1600×1200 becomes
            ' 400×300; 1000×3000 becomes 133×400; pictures smaller than the cap keep their own
            ' size.
            If bW >= bH Then
                w = Math.Min(bW, ThumbViewMaxSize)
                h = Math.Max(1, CInt(CSng(bH) * w / bW))
            Else
                h = Math.Min(bH, ThumbViewMaxSize)
                w = Math.Max(1, CInt(CSng(bW) * h / bH))
            End If

            Dim bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                ' A white background is cleared first, so transparent parts of the source appear
                ' white in the 24-bit overview.
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                g.DrawImage(src, 0, 0, w, h)
            End Using
            ' GetDrawPichBitmap は bmp を破棄する
            ThumbViewhBitmap = cDrawPicture.GetDrawPichBitmap(bmp, 24)
        Catch
            ThumbViewhBitmap = 0
        Finally
            ' Only a bitmap converted from hBitmap is disposed; AnimationImage is still in use by
            ' the form.
            If FlagDispose AndAlso src IsNot Nothing Then src.Dispose()
        End Try
    End Sub

    ''' <summary>縮小画像欄を描き直す（縮小画像がなければ作る）。</summary>
    Private Sub PaintThumbView()
        ' Skipped while the overview is off or hidden; the bitmap is built on demand, then the
        ' image rectangle and pink box are recomputed.
        If FlagThumbViewOnOff = False Or PicView.Visible = False Then Exit Sub
        If ThumbViewhBitmap = 0 AndAlso FlaghBitMapSuccess Then GetThumbViewhBitmap()

        SetPicViewRect()
        PinkBox = GetPinkBox()
        PicView.Refresh()
    End Sub

    ''' <summary>縮小画像欄での画像の位置と大きさ（PicViewLeft/Top/Width/Height）</summary>
    Private Sub SetPicViewRect()
        ' The picture is fitted into the PicView client area less 2 pixels on every side, hence
        ' the -4 size and +2 offset.
        Dim sL As Single, sW As Single, sT As Single, sH As Single

        If FlaghBitMapSuccess AndAlso bW > 0 AndAlso bH > 0 Then
            cPictureShow.GetPicRect(sL, sW, sT, sH, bW, bH, PicView.ClientRectangle.Height - 4, PicView.ClientRectangle.Width - 4)
            PicViewLeft = CInt(sL) + 2
            PicViewTop = CInt(sT) + 2
            PicViewWidth = CInt(sW)
            PicViewHeight = CInt(sH)
        Else
            PicViewLeft = 0
            PicViewTop = 0
            PicViewWidth = 0
            PicViewHeight = 0
        End If
    End Sub

    ''' <summary>画像表示枠に見えている部分を縮小画像上の矩形で返す。全体が見えていれば空。</summary>
    Private Function GetPinkBox() As Rectangle
        ' Scales the visible part of the main view into the overview's image rectangle.
        Dim visW As Single, visH As Single

        If PicViewWidth <= 0 Or PicViewHeight <= 0 Or PictW <= 0 Or PictH <= 0 Then Return Rectangle.Empty
        ' If the whole picture fits in the main view, there is nothing to mark and the empty
        ' rectangle hides the box.
        If PictW <= MaxPictW And PictH <= MaxPictH Then Return Rectangle.Empty

        visW = Math.Min(PicWidth, PictW)
        visH = Math.Min(PicHeight, PictH)
        ' Scroll position and visible size scale by PicViewWidth / PictW. With PictW 3200,
        ' overview width 400, scroll 800 and visible width 800, the box starts 100 pixels in and
        ' is 100 wide.
        Return New Rectangle(CInt(PicViewLeft + HScrollValue * PicViewWidth / PictW), _
                             CInt(PicViewTop + VScrollvalue * PicViewHeight / PictH), _
                             CInt(visW * PicViewWidth / PictW), _
                             CInt(visH * PicViewHeight / PictH))
    End Function

    ''' <summary>表示位置の枠（ピンク）が変わったときだけ縮小画像欄を描き直す。</summary>
    Private Sub DrawPinkBox()
        ' Repainting only when the box moved avoids redrawing the overview on every auto-scroll
        ' tick that leaves it unchanged.
        Dim tmpBox As Rectangle = GetPinkBox()
        If tmpBox <> PinkBox Then
            PinkBox = tmpBox
            PicView.Refresh()
        End If
    End Sub

    Private Sub PicView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicView.Paint
        Dim tmpDC As Integer
        Dim tmpWorkDC As Integer
        Dim tmpOldBitmap As Integer
        Dim tmpBitmapEx As cPublicVar.BitmapEx

        ' Painting is skipped while SetThumbViewOnOff is changing the layout and while the
        ' overview is off.
        If FlagPicThumbViewPaint Then Exit Sub
        If FlagThumbViewOnOff = False Then Exit Sub
        SetPicViewRect()
        If ThumbViewhBitmap = 0 AndAlso FlaghBitMapSuccess Then GetThumbViewhBitmap()
        ' Nothing is drawn without an overview bitmap or a usable image rectangle.
        If ThumbViewhBitmap = 0 Or PicViewWidth <= 0 Or PicViewHeight <= 0 Then Exit Sub

        Try
            tmpDC = e.Graphics.GetHdc()
            tmpWorkDC = CreateCompatibleDC(tmpDC)
            tmpOldBitmap = SelectObject(tmpWorkDC, ThumbViewhBitmap)
            GetBitmapObject(ThumbViewhBitmap, Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), tmpBitmapEx)
            ' HALFTONE gives smoother reduction; the brush origin is reset after switching to it,
            ' as that stretch mode requires.
            SetStretchBltMode(tmpDC, cAPIFunctions.HALFTONE)
            SetBrushOrgEx(tmpDC, 0, 0, 0)
            StretchBlt(tmpDC, PicViewLeft, PicViewTop, PicViewWidth, PicViewHeight, tmpWorkDC, 0, 0, tmpBitmapEx.bmWidth, tmpBitmapEx.bmHeight, cAPIFunctions.SRCCOPY)
            ' The original bitmap is selected back before the memory DC is deleted;
            ' ThumbViewhBitmap stays owned by the form for later paints.
            SelectObject(tmpWorkDC, tmpOldBitmap)
            DeleteDC(tmpWorkDC)
            e.Graphics.ReleaseHdc(tmpDC)
            ' The DC is released before the pink box is drawn with e.Graphics. Zeroing tmpDC keeps
            ' the Catch from releasing it a second time.
            tmpDC = 0

            ' The pink box is recomputed on every paint so it matches the current scroll position.
            PinkBox = GetPinkBox()
            If PinkBox <> Rectangle.Empty Then
                Using myPen As New Pen(Color.DeepPink, 2)
                    e.Graphics.DrawRectangle(myPen, PinkBox)
                End Using
            End If
        Catch
            If tmpDC <> 0 Then e.Graphics.ReleaseHdc(tmpDC)
        End Try
    End Sub

    ''' <summary>縮小画像欄：枠をつかんで動かす。枠の外を押すとそこを中心に表示する。</summary>
    Private Sub PicView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseDown
        ' Works only with the left button and only when part of the picture is hidden.
        If e.Button <> MouseButtons.Left Then Exit Sub
        PinkBox = GetPinkBox()
        If PinkBox = Rectangle.Empty Then Exit Sub

        If Not PinkBox.Contains(e.X, e.Y) Then
            ' A press outside the box first jumps so the box is centred on the press point, then
            ' the same press continues as a drag.
            MovePinkBoxTo(e.X - PinkBox.Width / 2, e.Y - PinkBox.Height / 2)
        End If
        ' Dragging moves only along axes where the picture is larger than the view.
        FlagPicViewMoveX = (PictW > MaxPictW)
        FlagPicViewMoveY = (PictH > MaxPictH)
        PicViewOldX = e.X
        PicViewOldY = e.Y
        PicView.Cursor = Cursors.SizeAll
    End Sub

    Private Sub PicView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseMove
        If e.Button = MouseButtons.Left AndAlso (FlagPicViewMoveX Or FlagPicViewMoveY) Then
            ' Each move shifts the box by the mouse delta since the last event and then records
            ' the new mouse position.
            MovePinkBoxTo(PinkBox.Left + e.X - PicViewOldX, PinkBox.Top + e.Y - PicViewOldY)
            PicViewOldX = e.X
            PicViewOldY = e.Y
        Else
            If PinkBox <> Rectangle.Empty AndAlso PinkBox.Contains(e.X, e.Y) Then
                PicView.Cursor = Cursors.Hand
            Else
                PicView.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button ends the drag on both axes.
    ''' </summary>
    Private Sub PicView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseUp
        FlagPicViewMoveX = False
        FlagPicViewMoveY = False
        PicView.Cursor = Cursors.Default
    End Sub

    ''' <summary>縮小画像上の枠の左上を (L, T) に置くように画像表示枠をスクロールする。</summary>
    Private Sub MovePinkBoxTo(ByVal L As Single, ByVal T As Single)
        ' Converts an overview position back into scroll values, the inverse of GetPinkBox.
        Dim tmpValue As Single

        If PicViewWidth <= 0 Or PicViewHeight <= 0 Then Exit Sub

        FlagScroll = True
        If PictW > MaxPictW Then
            ' With overview left 2, width 400 and PictW 3200, a box left of 102 gives scroll 800,
            ' clamped to the range 0 to HMaxValue.
            tmpValue = (L - PicViewLeft) * PictW / PicViewWidth
            If tmpValue < 0 Then tmpValue = 0
            If tmpValue > HMaxValue Then tmpValue = HMaxValue
            HScroll1.Value = CInt(tmpValue)
            HScrollValue = tmpValue
        End If
        If PictH > MaxPictH Then
            tmpValue = (T - PicViewTop) * PictH / PicViewHeight
            If tmpValue < 0 Then tmpValue = 0
            If tmpValue > VMaxValue Then tmpValue = VMaxValue
            VScroll1.Value = CInt(tmpValue)
            VScrollvalue = tmpValue
        End If
        FlagScroll = False
        ' The old scroll values are synchronised here, as in Timer1_Tick, before both the main
        ' view and the overview are repainted.
        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue

        Pict.Refresh()
        PinkBox = GetPinkBox()
        PicView.Refresh()
    End Sub

    ''' <summary>縮小画像欄の見出し：アイコンと表示している画像のファイル名。</summary>
    Private Sub PanelThumbView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelThumbView.Paint
        ' Any exception while painting the header is swallowed, so a missing file name or resource
        ' cannot break the paint.
        Try
            ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).Width, CType(sender, Panel).Height, Border3DStyle.Raised)
            e.Graphics.DrawIcon(My.Resources.ビュー, 3, 4)
            Using ItemFont As New Font("MS UI Gothic", 9)
                e.Graphics.DrawString(Path.GetFileName(GetstrFilePath()), ItemFont, Brushes.Black, 23, 6)
            End Using
        Catch
        End Try
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        'Exif欄のボタン欄の下に区切り線を引く
        With CType(sender, Panel)
            ControlPaint.DrawBorder3D(e.Graphics, 0, .ClientRectangle.Height - 2, .ClientRectangle.Width, 2, Border3DStyle.Etched, Border3DSide.Top)
        End With
    End Sub

#End Region

#Region "フォーム"

    Private Sub ImageView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'ボタン欄と画像表示枠の間の区切り線
        If Split.Visible = False Then Exit Sub
        ' The line is drawn just above Split, only while Split is visible.
        ControlPaint.DrawBorder3D(e.Graphics, 0, Split.Top - 3, Me.ClientRectangle.Width, 2, Border3DStyle.Etched, Border3DSide.Top)
    End Sub

    Private Sub ImageView_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        '次に開くときの位置と大きさ（通常表示のときだけ）
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        ' Only the normal window state is stored, so a maximized or minimized size never replaces
        ' the saved position and size.
        m_ImageViewLeft = Me.Left
        m_ImageViewTop = Me.Top
        m_ImageViewWidth = Me.Width
        m_ImageViewHeight = Me.Height
    End Sub

#End Region

End Class
End Namespace
