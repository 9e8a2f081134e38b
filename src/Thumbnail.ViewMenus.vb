' Paints the single-image preview box and wires the folder, thumbnail and album menus, context
' menus and toolbar buttons to existing actions. GetThumbViewhBitmap loads the selected file once
' into a screen-sized 24-bit bitmap cached in ThumbViewhBitmap and keyed by ThumbViewFileName.
' PicThumbView_Paint only stretches that cached bitmap into the box, or draws the file's shell
' icon when no bitmap could be made. Most menu handlers first return while printing or preview is
' running, then forward to a toolbar button, popup item or mnuFolderSetting entry with
' PerformClick, so the real work lives in those handlers. Folder commands first validate and
' record the selected tree node with IsValidFolder and TreeViewRButtonDown, then fire the shared
' folder-setting item.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '=========================================================================
    '  PAINTハンドラおよびDRAW系関数
    '=========================================================================

#Region "PAINTハンドラおよびDRAW系関数"

    ''' <summary>
    ''' Paints the preview box from the bitmap cached by GetThumbViewhBitmap. This handler never
    ''' builds or frees that bitmap, so a call to GetThumbViewhBitmap must come before Invalidate
    ''' whenever the selection changes. If the cache is empty, the file's icon is drawn instead, and
    ''' when nothing is selected the empty-state text is drawn.
    ''' </summary>
    Private Sub PicThumbView_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicThumbView.Paint
        ' Exif撮影情報表示中なら何もせず終了
        If FlagPicThumbViewPaint = True Then Return

        ' The empty Catch drops any drawing or interop error, so a failed paint leaves the box as
        ' it was instead of raising from inside the paint cycle.
        Try
            ' Both the preview-on flag and a thumbnail selection are needed. The mouse-down index
            ' must also still be selected, because the cached bitmap belongs to that index.
            If m_FlagThumbViewOnOff = True And FlagThumbnailSelected = True Then
                If IsThumbIndexSelected(ThumbViewMouseDownIndex) = True Then
                    ' 選択されている?
                    Dim strFilePath As String
                    ' GDI handles are held as 32-bit Integers here and in the rest of the file,
                    ' matching the Integer-typed API declarations these calls use.
                    Dim tmpDC As Integer
                    Dim tmpWorkDC As Integer
                    Dim tmpOldBitmap As Integer
                    Dim retint As Integer

                    ' strMyFile is one-based while the thumbnail index is zero-based, so index 0
                    ' maps to strMyFile(1). mstrPath is joined as a prefix, so it must already end
                    ' with a separator.
                    strFilePath = mstrPath & strMyFile(ThumbViewMouseDownIndex + 1)
                    ' A file deleted after it was selected draws nothing. Returning here, before
                    ' GetHdc, means no device context is left acquired.
                    If (Not File.Exists(strFilePath)) Then Return

                    Dim tmpWidth As Integer              ' 描画領域幅
                    Dim tmpHeight As Integer             ' 描画領域高さ
                    Dim tmpBitmapWidth As Integer        ' 取り込んだ画像のオリジナル幅
                    Dim tmpBitmapHeight As Integer       ' 取り込んだ画像のオリジナル高さ

                    Dim xS As Integer
                    Dim yS As Integer
                    Dim wD As Integer
                    Dim hD As Integer

                    Dim tmpBitmapEx As BitmapEx

                    ' The client size is the target area that PicRect fits the image into.
                    tmpWidth = PicThumbView.ClientRectangle.Width
                    tmpHeight = PicThumbView.ClientRectangle.Height

                    ' HDCの取得
                    tmpDC = e.Graphics.GetHdc.ToInt32

                    ' A zero handle means GetThumbViewhBitmap could not decode the file, or the
                    ' file is not an image, so the icon branch is taken.
                    If ThumbViewhBitmap <> 0 Then
                        ' DC(作業用)の作成
                        tmpWorkDC = CreateCompatibleDC(tmpDC)
                        ' DC(作業用)にビットマップを張り付け
                        tmpOldBitmap = SelectObject(tmpWorkDC, ThumbViewhBitmap)

                        ' Reads the cached bitmap's real pixel size back from GDI, since its
                        ' height depends on the image's aspect ratio.
                        GetBitmapObject(ThumbViewhBitmap, Marshal.SizeOf(GetType(BitmapEx)), tmpBitmapEx)
                        tmpBitmapWidth = tmpBitmapEx.bmWidth
                        ' PicRect turns the source size and box size into a placement: xS and yS
                        ' are the top-left corner and wD and hD the stretched size used by
                        ' StretchBlt below.
                        tmpBitmapHeight = tmpBitmapEx.bmHeight
                        ' 貼り付け位置およびStretchBlt幅高さを求める
                        PicRect(xS, wD, yS, hD, tmpBitmapWidth, tmpBitmapHeight, tmpHeight, tmpWidth)

                        ' SetBrushOrgEx is called right after the stretch mode is set because
                        ' Win32 requires the brush origin to be reset after switching to HALFTONE,
                        ' which PicQuality may select.
                        SetStretchBltMode(tmpDC, PicQuality)
                        SetBrushOrgEx(tmpDC, 0, 0, 0)
                        ' Copies the full source bitmap, 0,0 to its width and height, into the
                        ' fitted rectangle with SRCCOPY.
                        retint = StretchBlt(tmpDC, xS, yS, wD, hD, tmpWorkDC, 0, 0, tmpBitmapWidth, tmpBitmapHeight, SRCCOPY)

                        ' 一時DCに張り付いていたビットマップを元に戻す
                        SelectObject(tmpWorkDC, tmpOldBitmap)
                        ' 一時DC破棄
                        DeleteDC(tmpWorkDC)
                    Else
                        DrawThumbViewIcon(strFilePath, tmpDC)
                    End If
                    ' Every path that called GetHdc reaches this ReleaseHdc. Until the HDC is
                    ' released, the Graphics object cannot be used for managed drawing.
                    e.Graphics.ReleaseHdc(tmpDC)
                Else
                    DrawStringForThumbViewEmpty(e.Graphics)
                End If
            Else
                DrawStringForThumbViewEmpty(e.Graphics)
            End If
        Catch
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    '   ThumbViewのOn/Off表示またはLeftKeyDown/RightKeyDown処理の描画エリア用
    '   ビットマップハンドルの取得処理
    '   PicThumbView_MouseDown
    '   PicThumbView_MouseMove
    '   PicThumbView_MouseUp
    '   PicThumbView_KeyDown
    '--------------------------------------------------------------------------------
    Private Sub GetThumbViewhBitmap()
        ' Rebuilds the cached preview bitmap only when there is none or when the selected file
        ' name differs from ThumbViewFileName, so repeated paints or key presses on the same file
        ' skip decoding.
        Dim pBitmapHdr As BITMAPINFO
        Dim tmpHBitmap As Integer
        Dim pHDC As Integer
        Dim pMemDC As Integer
        Dim retint As Integer

        Dim pWorkDc As Integer
        Dim tmpOldhBitmap As Integer
        Dim tmpReadWidth As Integer
        Dim tmpReadHeight As Integer
        Dim pBitmapData As Integer
        Dim tmpBitmapEx As BitmapEx
        Dim tmpTempBitmapHandle As Integer
        Dim tmpTempBitmapWidth As Integer
        Dim tmpTempBitmapHeight As Integer
        Dim tmpDrawPicValue As Integer
        Dim tmpOldMemhBitmap As Integer
        Dim tmpMemDC As Integer

        ' Used only to borrow a screen-compatible HDC from the preview box for creating the DIB
        ' and memory DCs.
        Dim g As Graphics = Nothing

        Dim tmpDisplayWidth As Single

        pWorkDc = 0

        pBitmapHdr = New BITMAPINFO

        ' The screen working-area height is used as the cache width and as the DrawPic request
        ' size. For example, a working-area height of 1040 requests 1040 by 780, because 1040 * 3
        ' / 4 = 780.
        tmpDisplayWidth = My.Computer.Screen.WorkingArea.Height

        ' Exits when the one-based file slot for the current index lies beyond the file array,
        ' leaving the existing cache untouched.
        If GetUbound(strMyFile, 0) < ThumbViewMouseDownIndex + 1 Then
            Exit Sub
        End If

        If ThumbViewhBitmap = 0 Or Not ThumbViewFileName = strMyFile(ThumbViewMouseDownIndex + 1) Then
            ' The old bitmap is deleted before a new one is made, because this field owns the only
            ' reference to it.
            If ThumbViewhBitmap <> 0 Then
                ' HBitmapのオブジェクト破棄
                DeleteObject(ThumbViewhBitmap)
                ThumbViewhBitmap = 0
            End If
            ' When the preview is off or nothing is selected, tmpHBitmap stays 0 and the cache
            ' ends up empty. ThumbViewFileName is then left unchanged, so the next call rebuilds
            ' again.
            If m_FlagThumbViewOnOff = True And FlagThumbnailSelected = True Then
                If IsThumbIndexSelected(ThumbViewMouseDownIndex) = True Then
                    ' 選択されている
                    g = PicThumbView.CreateGraphics()
                    pHDC = g.GetHdc.ToInt32
                    Dim tmpFullPathFilename As String
                    tmpFullPathFilename = mstrPath & strMyFile(ThumbViewMouseDownIndex + 1)
                    ' The cache key is recorded before decoding. If DrawPic fails, the name still
                    ' matches but the handle is 0, and Paint falls back to the icon.
                    ThumbViewFileName = strMyFile(ThumbViewMouseDownIndex + 1)
                    retint = DrawPic(tmpFullPathFilename, tmpTempBitmapHandle, CInt(tmpDisplayWidth), CInt(tmpDisplayWidth * 3 / 4), True, tmpTempBitmapHeight, tmpTempBitmapWidth, tmpDrawPicValue, True, False)
                    ' A zero return from DrawPic with a non-zero handle is taken as a decoded
                    ' image. That temporary bitmap is selected into pMemDC as the stretch source.
                    If retint = 0 Then
                        If tmpTempBitmapHandle <> 0 Then
                            pMemDC = CreateCompatibleDC(pHDC)
                            tmpOldMemhBitmap = SelectObject(pMemDC, tmpTempBitmapHandle)

                            GetBitmapObject(tmpTempBitmapHandle, Marshal.SizeOf(GetType(BitmapEx)), tmpBitmapEx)
                            tmpReadWidth = tmpBitmapEx.bmWidth
                            tmpReadHeight = tmpBitmapEx.bmHeight

                            ' Describes a 24-bit uncompressed top-to-bottom DIB whose width is the
                            ' working-area height and whose height keeps the aspect ratio. For a
                            ' 4000 by 3000 image and a width of 1040, the height is CInt(1040 *
                            ' 3000 / 4000) = 780.
                            pBitmapHdr.Initialize()
                            pBitmapHdr.bmiHeader.biSize = Marshal.SizeOf(pBitmapHdr.bmiHeader)
                            pBitmapHdr.bmiHeader.biBitCount = 24
                            pBitmapHdr.bmiHeader.biHeight = CInt(tmpDisplayWidth * tmpReadHeight / tmpReadWidth)
                            ' Skips the copy when rounding gives a non-positive height, such as
                            ' for a very wide image. The cache then stays 0 and the icon is shown.
                            If pBitmapHdr.bmiHeader.biHeight > 0 Then
                                pBitmapHdr.bmiHeader.biWidth = CInt(tmpDisplayWidth)
                                pBitmapHdr.bmiHeader.biPlanes = 1
                                pBitmapHdr.bmiHeader.biCompression = BI_RGB
                                ' CreateDIBSection returns pixel memory owned by the new bitmap.
                                ' pBitmapData is not used after this, because the image is written
                                ' with StretchBlt into a DC holding it.
                                tmpHBitmap = CreateDIBSection(pHDC, pBitmapHdr, DIB_RGB_COLORS, pBitmapData, 0, 0)
                                If tmpHBitmap <> 0 Then
                                    pWorkDc = CreateCompatibleDC(pHDC)
                                    tmpOldhBitmap = SelectObject(pWorkDc, tmpHBitmap)
                                    SetStretchBltMode(pWorkDc, PicQuality)
                                    SetBrushOrgEx(pWorkDc, 0, 0, 0)
                                    ' The stretch stores the image at cache size once, so each
                                    ' paint only scales from this fixed-size copy.
                                    tmpMemDC = StretchBlt(pWorkDc, 0, 0, CInt(tmpDisplayWidth), CInt(tmpDisplayWidth * tmpReadHeight / tmpReadWidth), pMemDC, 0, 0, tmpReadWidth, tmpReadHeight, SRCCOPY)
                                    ' Deselecting before DeleteDC keeps tmpHBitmap alive and free
                                    ' to be selected into other DCs later in Paint.
                                    SelectObject(pWorkDc, tmpOldhBitmap)
                                    DeleteDC(pWorkDc)
                                End If
                            End If

                            ' The decoded DrawPic bitmap is temporary and is deleted here; only
                            ' the resized DIB is kept.
                            SelectObject(pMemDC, tmpOldMemhBitmap)
                            DeleteDC(pMemDC)
                            DeleteObject(tmpTempBitmapHandle)
                        End If
                    End If
                    ' Releases the borrowed HDC and disposes the Graphics object created for this
                    ' rebuild.
                    g.ReleaseHdc(pHDC)
                    g.Dispose()
                End If
            End If

            ' Stores the new handle, or 0 when the image was not decoded or is not selected. The
            ' previous handle was already deleted above, so nothing leaks on replacement.
            ThumbViewhBitmap = tmpHBitmap

        End If
    End Sub

    '--------------------------------------------------------------------------------
    '   strFilePathで指定されたデバイスの登録されているアイコンをpHDC(PicThumbView)
    '   に描画する
    '   PicThumbView_Paint
    '--------------------------------------------------------------------------------
    Private Sub DrawThumbViewIcon(ByVal strFilePath As String, ByVal pHDC As Integer)

        ' Draws the shell's large icon for the file, centered in the preview box, on the HDC
        ' already obtained by PicThumbView_Paint.
        Dim shinfo As ShellDll.SHFILEINFO
        Dim retint As Integer

        Dim x As Integer
        Dim y As Integer
        Dim sizX As Integer
        Dim sizY As Integer

        shinfo = New ShellDll.SHFILEINFO

        ' The system large-icon size gives the icon's extent, so the icon can be centered.
        sizX = GetSystemMetrics(SM_CXICON)
        sizY = GetSystemMetrics(SM_CYICON)

        ' Centers by halving the spare space. With a 200 by 150 box and 32 by 32 icons, x = 84 and
        ' y = 59. CInt rounds halves to even, so a spare width of 119 gives 60, not 59.
        x = CInt((PicThumbView.ClientRectangle.Width - sizX) / 2)
        y = CInt((PicThumbView.ClientRectangle.Height - sizY) / 2)

        ' SHGFI_ICON with SHGFI_LARGEICON returns a new icon handle in hIcon, which the caller
        ' must destroy.
        retint = ShellDll.SHGetFileInfo(strFilePath, 0, shinfo, Marshal.SizeOf(shinfo), ShellDll.SHGFI_ICON Or ShellDll.SHGFI_LARGEICON)
        retint = DrawIcon(pHDC, x, y, shinfo.hIcon.ToInt32)
        ' Frees the icon handle from SHGetFileInfo right after drawing, so no handle is held
        ' between paints.
        DestroyIcon(shinfo.hIcon)
    End Sub

#End Region

    '***************************************************************
    '   画像サムネイル欄:コンテキストメニュー操作
    '***************************************************************

    '==============================================================================
    '　サムネイル欄のコンテクストメニュー
    '==============================================================================
    '--------------------------------------------------------------------------------
    '   画像をサイズ変更メニュークリック
    '--------------------------------------------------------------------------------
    Private Sub mnuThumbnailResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailResize.Click

        ' Like the other menu handlers below, this returns while printing or drawing is in
        ' progress or while the print preview is open.
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then  'プレビュー表示中は無視
            Exit Sub
        End If

        ' Lets pending messages, such as the context menu closing, finish before the resize dialog
        ' starts.
        Application.DoEvents()
        ' Sets the resize target to the selected pictures before firing the button, so the
        ' button's handler works on the selection rather than its last setting.
        m_ThumbNailResizeSetting.OptionTargetIndex = TargetSelect.MM_SelectedPics

        btnPicResize.PerformClick()
    End Sub

    Private Sub 画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画像を写真欄一杯に拡大するToolStripMenuItem.Click
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then  'プレビュー表示中は無視
            Exit Sub
        End If

        Application.DoEvents()

        ' Fits the picture at the selected album slot to its frame, using the ExPic entry at the
        ' focused index.
        cAlbum1.AlbumPictureFit(m_SelectedPicNum, ExPic(m_GetFocusPTCIndex))
        ' Marks the album as modified after the fit changes its layout.
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub PicPanel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicPanel.MouseEnter
        ' Only sets the flag here; it is cleared elsewhere.
        FlagMouseOnPicPanel = True
    End Sub

    Private Sub mnuSearchAndReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchAndReplace.Click
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then  'プレビュー表示中は無視
            Exit Sub
        End If

        Application.DoEvents()

        ' Reuses the toolbar button's handler, so its own checks and dialog apply.
        btnSearchAndReplace.PerformClick()

    End Sub

    '===============================================================================
    '   アルバム欄：コンテキストメニュー処理
    '===============================================================================
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Consumes navigation keys so they do not move focus between controls. They are sent to
        ' the first album page panel instead.
        Dim ModKey As Keys
        ModKey = Control.ModifierKeys
        ' In album-only mode the key test below always runs. In other modes, exactly one selected
        ' picture passes keys to the default handling. Zero or several selected pictures go on to
        ' the redirect.
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
        ElseIf m_SelectedTotalNum = 1 Then
            Return MyBase.ProcessDialogKey(keyData)
        End If

        ' Masking with Keys.KeyCode removes modifier bits, so Shift+Left or Ctrl+Home are
        ' redirected as well.
        If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Up Or (keyData And Keys.KeyCode) = Keys.Down Or (keyData And Keys.KeyCode) = Keys.PageUp Or (keyData And Keys.KeyCode) = Keys.PageDown Or (keyData And Keys.KeyCode) = Keys.Home Or (keyData And Keys.KeyCode) = Keys.End Then
            ' Focus moves to PagePanel(0) when it exists, but the key is consumed either way by
            ' returning True.
            If Not PagePanel(0) Is Nothing Then
                PagePanel(0).Select()
            End If
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   アルバム欄、ツールバーボタン処理
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnAlbumAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlbumAdd.Click
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then   'プレビュー中は無視
            Exit Sub
        End If

        ' Also ignores the click while an album is being saved or opened, because AlbumAdd would
        ' change album data during that work.
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        ' An empty album list exits silently; a list that has items but no selection gets a
        ' warning.
        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("データが未選択です。追加するアルバムデータを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' A background save runs only when the add succeeded and backups are turned on.
        If AlbumAdd() = True Then
            If m_FlagDoAlbumBackUp Then
                cAlbum1.BackGroundSave(Me)
            End If
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then   'プレビュー中は無視
            Exit Sub
        End If

        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("データが未選択です。プレビューするアルバムデータを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Opens the preview modally. The handler resumes only after the dialog closes.
        frmAlbumPreview.ShowDialog(Me)

        ' Returns keyboard focus to the first page panel after the modal dialog, so the arrow-key
        ' redirect in ProcessDialogKey has a target.
        If Not PagePanel(0) Is Nothing Then     '20131003
            PagePanel(0).Select()
        End If

    End Sub

    Private Sub mnuMeasurePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuPicturePLusObjectSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicturePLusObjectSave.Click

        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then  'プレビュー表示中は無視
            Exit Sub
        End If
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If

        Application.DoEvents()

        ' Saves the album pictures with their shapes into the extract folder.
        SaveAlbumPictureWithAutoShape()

        ' The comparison ignores case through ToLower. When the save folder is the folder shown in
        ' the tree, the thumbnails are reloaded so the new files appear.
        If m_AlbumExtractSaveFolderPath.ToLower = m_Tree1NodePath.ToLower Then
            ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
        End If

    End Sub

    Private Sub mnuPictureSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPictureSort.Click
        If m_FlagDraw = True Then   '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then  'プレビュー表示中は無視
            Exit Sub
        End If

        Application.DoEvents()
        ' Uses the same sort call as the toolbar button below, which also checks the album busy
        ' flag.
        AlbumPictureSort(True)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   画面モードメニュークリック
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnPictureSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPictureSort.Click

        ' The busy check comes first here; the menu version of the sort does not check it.
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If m_FlagDraw = True Then    '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then        'プレビュー表示中は無視
            Exit Sub
        End If

        Application.DoEvents()
        AlbumPictureSort(True)
    End Sub

    Private Sub 画面モード1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード1ToolStripMenuItem.Click
        ' Each screen-mode item only clicks the matching toolbar button, so layout logic is kept
        ' in one place.
        Application.DoEvents()
        サムネイル主体モードToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード2ToolStripMenuItem.Click
        Application.DoEvents()
        標準モードToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード3ToolStripMenuItem.Click
        Application.DoEvents()
        アルバム主体モードToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード4ToolStripMenuItem.Click
        Application.DoEvents()
        フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード5ToolStripMenuItem.Click
        Application.DoEvents()
        フォルダ欄とサムネイル欄のみ表示ToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード6ToolStripMenuItem.Click
        Application.DoEvents()
        アルバム欄全表示ToolStripButton1.PerformClick()
    End Sub

    Private Sub 画面モード7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面モード7ToolStripMenuItem.Click
        Application.DoEvents()
        アルバム欄分割表示ToolStripButton1.PerformClick()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   画面ドロップダウンクリック時にメニュー名称変更および使用不可条件の設定
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub 画面ToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画面ToolStripMenuItem.DropDownOpening

        ' Each item's label and enabled state mirror the button that its click handler will press.
        ' For example, a minimized folder pane uses btnMaximize, and btnFolderMinimize otherwise.
        If FlagFolderMinimized = True Then
            フォルダ欄表示非表示ToolStripMenuItem.Enabled = btnMaximize.Enabled
            フォルダ欄表示非表示ToolStripMenuItem.Text = "フォルダ欄表示(&D)"
        Else
            フォルダ欄表示非表示ToolStripMenuItem.Enabled = btnFolderMinimize.Enabled
            フォルダ欄表示非表示ToolStripMenuItem.Text = "フォルダ欄非表示(&D)"
        End If

        ' The same pairing holds for the thumbnail pane: minimized uses btnMaximize, shown uses
        ' btnThumbNailMinimize.
        If FlagThumbNailMinimized = True Then
            サムネイル欄表示非表示ToolStripMenuItem.Enabled = btnMaximize.Enabled
            サムネイル欄表示非表示ToolStripMenuItem.Text = "サムネイル欄表示(&S)"
        Else
            サムネイル欄表示非表示ToolStripMenuItem.Enabled = btnThumbNailMinimize.Enabled
            サムネイル欄表示非表示ToolStripMenuItem.Text = "サムネイル欄非表示(&S)"
        End If

        ' The album pane's state comes from the mode, not a minimized flag. Viewer mode means the
        ' pane is hidden, so btnWindow shows it again.
        If m_FlagMode = AlbumModeSelection.ViewerMode Then
            アルバム欄表示非表示ToolStripMenuItem.Enabled = btnWindow.Enabled
            アルバム欄表示非表示ToolStripMenuItem.Text = "アルバム欄表示(&A)"
        Else
            アルバム欄表示非表示ToolStripMenuItem.Enabled = btnAlbumWindowMinimize.Enabled
            アルバム欄表示非表示ToolStripMenuItem.Text = "アルバム欄非表示(&A)"
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   各欄表示非表示メニュークリック
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub フォルダ欄表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダ欄表示非表示ToolStripMenuItem.Click
        Application.DoEvents()
        ' Pane toggles do nothing in album-only mode. The album toggle below has no such check.
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then '20111118
            Exit Sub
        End If
        If FlagFolderMinimized = True Then
            btnMaximize.PerformClick()
        Else
            btnFolderMinimize.PerformClick()
        End If
    End Sub

    Private Sub サムネイル欄表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル欄表示非表示ToolStripMenuItem.Click
        Application.DoEvents()
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then '20111118
            Exit Sub
        End If
        If FlagThumbNailMinimized = True Then
            btnMaximize.PerformClick()
        Else
            btnThumbNailMinimize.PerformClick()
        End If
    End Sub

    Private Sub アルバム欄表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム欄表示非表示ToolStripMenuItem.Click
        Application.DoEvents()
        ' Uses the same mode-to-button pairing that the drop-down above relies on.
        If m_FlagMode = AlbumModeSelection.ViewerMode Then
            btnWindow.PerformClick()
        Else
            btnAlbumWindowMinimize.PerformClick()
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   フォルダメニュードロップダウンメニュークリック
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub フォルダToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダToolStripMenuItem.DropDownOpening

        ' Tab 0 uses the favorites checkbox for the folder tree and the other tab uses the album
        ' favorites checkbox. Each label names the action that clicking will do, the opposite of
        ' the current state.
        Application.DoEvents()
        ' フォルダメニュードロップダウンクリック時
        If TabControl1.SelectedIndex = 0 Then
            ' An unchecked box means the favorites pane is hidden, so the label offers to show it.
            If CheckFavorite.Checked = False Then
                お気に入りフォルダ欄表示非表示ToolStripMenuItem.Text = "お気に入りフォルダ欄表示(&F)"
            Else
                お気に入りフォルダ欄表示非表示ToolStripMenuItem.Text = "お気に入りフォルダ欄非表示(&F)"
            End If
        Else
            If CheckAlbumFavorite.Checked = False Then
                お気に入りフォルダ欄表示非表示ToolStripMenuItem.Text = "お気に入りフォルダ欄表示(&F)"
            Else
                お気に入りフォルダ欄表示非表示ToolStripMenuItem.Text = "お気に入りフォルダ欄非表示(&F)"
            End If
        End If

        ' The count label likewise shows the opposite of CheckShowPicNum's current state.
        If CheckShowPicNum.Checked Then
            フォルダ内画像枚数表示非表示ToolStripMenuItem.Text = "フォルダ内画像枚数非表示(&P)"
        Else
            フォルダ内画像枚数表示非表示ToolStripMenuItem.Text = "フォルダ内画像枚数表示(&P)"
        End If

    End Sub

    Private Sub お気に入りフォルダ欄表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles お気に入りフォルダ欄表示非表示ToolStripMenuItem.Click
        Application.DoEvents()
        ' Ignored in album-only mode or when the folder pane is minimized, because the favorites
        ' pane is part of the folder pane.
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then '20111118
            Exit Sub
        End If
        If FlagFolderMinimized = True Then
            Exit Sub
        End If
        ' Flips the checkbox for the active tab, so the item toggles the same state its label
        ' describes.
        If TabControl1.SelectedIndex = 0 Then
            If CheckFavorite.Checked = False Then
                CheckFavorite.Checked = True
            Else
                CheckFavorite.Checked = False
            End If
        Else
            If CheckAlbumFavorite.Checked = False Then
                CheckAlbumFavorite.Checked = True
            Else
                CheckAlbumFavorite.Checked = False
            End If
        End If
    End Sub

    Private Sub お気に入りフォルダに登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles お気に入りフォルダに登録ToolStripMenuItem.Click
        Application.DoEvents()
        ' Registration requires a valid folder on the active tab's tree. The node is recorded
        ' before the shared folder-setting item is fired.
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then '20111118
            Exit Sub
        End If
        If FlagFolderMinimized = True Then

            Exit Sub
        End If

        ' Tab 0 works on Tv1 and any other tab on Tv2. The source enum passed along tells the
        ' shared handler which tree it came from.
        If TabControl1.SelectedIndex = 0 Then
            If IsValidFolder(Tv1) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
        Else
            If IsValidFolder(Tv2) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv2, FolderEditFrom.FromTreeView2)
        End If
        ' Fires mnuFolderSetting entry 2 only after TreeViewRButtonDown has stored the node,
        ' source and path, so that state exists before the entry's handler runs.
        mnuFolderSetting(2).PerformClick()
    End Sub

    ''' <summary>
    ''' Returns True only when the tree has a selected node whose shell item gives a non-empty path
    ''' that is not an album temp folder and that exists as a directory.
    ''' </summary>
    Private Function IsValidFolder(ByVal tv As TV) As Boolean
        Dim tmpRegPath As String
        Dim strPathFolder As String
        If tv.SelectedNode Is Nothing Then
            Return False
        End If

        ' The node's Tag must be a cShItem; its PIDL is turned into a file-system path, and an
        ' empty result means there is no file-system folder.
        tmpRegPath = cDrawPicture.GetPathFromPIDL(CType(tv.SelectedNode.Tag, cShItem).PIDL)
        If tmpRegPath = String.Empty Then
            Return False
        End If
        ' パスの末尾に￥と^が入っていない場合は加える
        strPathFolder = tmpRegPath
        ' A separator is appended only for the temp-folder test, so "D:\Photos" is tested as
        ' "D:\Photos\" while tmpRegPath stays as returned.
        If strPathFolder.Substring(strPathFolder.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPathFolder += m_strPathSeparatorChar
        End If
        ' Temp folders are rejected with an error message, so folder commands never act on folders
        ' holding album working data.
        If cAlbumMultiShow.IsAlbumTempDataFolder(strPathFolder) = True Then
            ' ドキュメント、設定、TEMPフォルダの場合はパスの変更を行わない(アルバムデータ用フォルダを壊さないため)
            MessageBox.Show("このフォルダは一時フォルダです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If tmpRegPath <> String.Empty Then
            ' Normalizes for the existence check. "D:\Photos\" becomes "D:\Photos", while "C:\"
            ' becomes "C:" and then gets its separator back as "C:\", since a bare drive letter is
            ' not a root path.
            If tmpRegPath.Substring(tmpRegPath.Length - 1, 1) = m_strPathSeparatorChar Then
                tmpRegPath = tmpRegPath.Substring(0, tmpRegPath.Length - 1)

            End If
            If tmpRegPath.EndsWith(":") Then
                tmpRegPath += m_strPathSeparatorChar
            End If
        End If

        If cAlbum1.DirectoryExists(tmpRegPath) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Records the tree's selected node as the target of the next folder-setting command. It needs
    ''' a non-null SelectedNode, which callers make sure of by calling IsValidFolder first.
    ''' </summary>
    Private Sub TreeViewRButtonDown(ByVal tv As TV, ByVal tmpFlagFolderEditFrom As FolderEditFrom)

        Dim tmpRegPath As String

        ' The same node goes into both clickedNode and RightButtonClickedNode, so code reading
        ' either sees this selection as if it had been right-clicked.
        clickedNode = tv.SelectedNode
        RightButtonClickedNode = tv.SelectedNode
        FlagFolderEditFrom = tmpFlagFolderEditFrom
        ' ノードからフォルダパスを求める
        tmpRegPath = cDrawPicture.GetPathFromPIDL(CType(tv.SelectedNode.Tag, cShItem).PIDL)
        cDrawPicture.m_strNodePath = tmpRegPath
    End Sub

    Private Sub 登録フォルダの表示移動削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 登録フォルダの表示移動削除ToolStripMenuItem.Click
        Dim tmpListViewItem As ListViewItem
        Dim tmpLabel As Label

        ' Works on the favorites list for the active tab. It exits if that list is turned off or
        ' empty.
        If TabControl1.SelectedIndex = 0 Then
            If m_FlagFavoriteOnOff = False Then
                Exit Sub
            End If
            If ListFavorite.Items.Count = 0 Then
                Exit Sub
            End If
            ' Marks the edit as started from the favorites context, then makes sure one item is
            ' selected, falling back to the first.
            FlagFavoriteRightButton = True
            If ListFavorite.SelectedItems.Count = 0 Then
                ListFavorite.Items(0).Selected = True
            End If
            tmpListViewItem = ListFavorite.Items(0)
            ' The selected item's index and text are captured as the edit target, so the edit
            ' panel opens on that entry.
            tmpListViewItem = ListFavorite.Items(ListFavorite.SelectedItems(0).Index)
            If tmpListViewItem Is Nothing = False Then
                FavoriteIndex = tmpListViewItem.Index
                ListFavoriteText = tmpListViewItem.Text
            Else
                FavoriteIndex = (-1)
                ListFavoriteText = String.Empty
            End If
            ' The source flag, context menu and message panel all follow the tab: tab 0 uses
            ' PanelMessage3, the other tab PanelMessage4.
            RegFavoriteFromWhere = FolderEditFrom.FromTreeView1
            ListFavorite.ContextMenuStrip = mnuFavoriteList
            ShowFavoriteFolderEdit(ListFavorite, PanelMessage3, lblMessage3, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, Thumbnail.FolderEditFrom.FromTreeView1)
        Else
            If m_FlagAlbumFavoriteOnOff = False Then
                Exit Sub
            End If
            If AlbumFavorite.Items.Count = 0 Then
                Exit Sub
            End If

            ' The same steps as the tab 0 branch, applied to the album favorites list.
            FlagFavoriteRightButton = True
            If AlbumFavorite.SelectedItems.Count = 0 Then
                AlbumFavorite.Items(0).Selected = True
            End If
            tmpListViewItem = AlbumFavorite.Items(AlbumFavorite.SelectedItems(0).Index)
            If tmpListViewItem Is Nothing = False Then
                FavoriteIndex = tmpListViewItem.Index
                ListFavoriteText = tmpListViewItem.Text
            Else
                FavoriteIndex = (-1)
                ListFavoriteText = String.Empty
            End If
            RegFavoriteFromWhere = FolderEditFrom.FromTreeView2

            AlbumFavorite.ContextMenuStrip = mnuFavoriteList
            ShowFavoriteFolderEdit(AlbumFavorite, PanelMessage4, lblMessage4, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, Thumbnail.FolderEditFrom.FromTreeView2)
        End If
    End Sub


    Private Sub フォルダ内画像枚数表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダ内画像枚数表示非表示ToolStripMenuItem.Click
        ' Flips the folder image-count checkbox, so this item and the drop-down label stay in
        ' sync.
        If CheckShowPicNum.Checked Then
            CheckShowPicNum.Checked = False
        Else
            CheckShowPicNum.Checked = True
        End If
    End Sub

    Private Sub フォルダの名前変更ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダの名前変更ToolStripMenuItem.Click

        Application.DoEvents()

        ' Only tab 0 checks for a minimized folder pane; the other tab goes straight to
        ' validation.
        If TabControl1.SelectedIndex = 0 Then
            If FlagFolderMinimized = True Then
                Exit Sub
            End If
            If IsValidFolder(Tv1) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
        Else
            If IsValidFolder(Tv2) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv2, FolderEditFrom.FromTreeView2)
        End If
        ' mnuFolderSetting entry 4 is the rename action; it runs after the node has been recorded.
        mnuFolderSetting(4).PerformClick()
    End Sub

    Private Sub 新規フォルダの作成ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新規フォルダの作成ToolStripMenuItem.Click
        Application.DoEvents()
        If TabControl1.SelectedIndex = 0 Then
            If FlagFolderMinimized = True Then
                Exit Sub
            End If
            If IsValidFolder(Tv1) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)

        Else
            If IsValidFolder(Tv2) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv2, FolderEditFrom.FromTreeView2)
        End If
        ' mnuFolderSetting entry 3 is the new-folder action, fired after the same
        ' validate-and-record steps.
        mnuFolderSetting(3).PerformClick()

    End Sub

    Private Sub フォルダの表示更新ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダの表示更新ToolStripMenuItem.Click
        Application.DoEvents()
        If TabControl1.SelectedIndex = 0 Then
            If FlagFolderMinimized = True Then
                Exit Sub
            End If
            ' Refresh needs no node validation; each tab clicks its own refresh button.
            btnRefresh1.PerformClick()
        Else
            btnRefresh2.PerformClick()
        End If

    End Sub

    Private Sub フォルダの削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダの削除ToolStripMenuItem.Click
        Application.DoEvents()
        If TabControl1.SelectedIndex = 0 Then
            If FlagFolderMinimized = True Then
                Exit Sub
            End If
            If IsValidFolder(Tv1) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
        Else
            If IsValidFolder(Tv2) = False Then
                Exit Sub
            End If
            TreeViewRButtonDown(Tv2, FolderEditFrom.FromTreeView2)
        End If
        ' mnuFolderSetting entry 5 is the delete action, fired after the same validate-and-record
        ' steps.
        mnuFolderSetting(5).PerformClick()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   表示メニュークリック
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub mnuThumbnail_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Delegates to the shared routine, so the enabled states are computed in one place.
        MenuThumbnailDropDownOpening()
    End Sub

    Private Sub MenuThumbnailDropDownOpening()

        ' Show, Exif, copy and rename are enabled only when exactly one thumbnail is selected,
        ' because they act on a single file.
        If m_SelectedTotalNum = 1 Then
            サムネイル画像の表示ToolStripMenuItem.Enabled = True
            サムネイルExif撮影情報表示ToolStripMenuItem.Enabled = True
            サムネイルクリップボードにコピーToolStripMenuItem.Enabled = True
            '名前の変更 20101017
            名前の変更ToolStripMenuItem.Enabled = True
        Else
            サムネイル画像の表示ToolStripMenuItem.Enabled = False
            サムネイルExif撮影情報表示ToolStripMenuItem.Enabled = False
            サムネイルクリップボードにコピーToolStripMenuItem.Enabled = False
            '名前の変更 20101017
            名前の変更ToolStripMenuItem.Enabled = False
        End If

        ' The location and panorama items only need at least one file in the folder, whatever the
        ' selection.
        If intFileKen > 0 Then
            ' 撮影位置 20171209
            'サムネイル撮影位置の表示 20121231
            サムネイル撮影位置の表示ToolStripMenuItem.Enabled = True

            ' パノラマ画像の作成(2点指示法)
            パノラマ写真の作成2点指示法ToolStripMenuItem.Enabled = True

        Else
            ' 撮影位置 20171209
            'サムネイル撮影位置の表示 20121231
            サムネイル撮影位置の表示ToolStripMenuItem.Enabled = False

            ' パノラマ画像の作成(2点指示法)
            パノラマ写真の作成2点指示法ToolStripMenuItem.Enabled = False

        End If

        ' 全選択関係
        If m_SelectedTotalNum = intFileKen Then
            ' When the selected count equals the file count, the item offers to deselect all. For
            ' an empty folder, 0 selected equals 0 files, so the label reads as deselect as well.
            mnuAllSelect.Text = "全解除(&A)"
            mnuAllSelect.Image = My.Resources.全解除1.ToBitmap
        Else
            mnuAllSelect.Text = "全選択(&A)"
            mnuAllSelect.Image = My.Resources.全選択.ToBitmap
        End If

        ' アルバム追加済チェック 20110527
        If intFileKen > 0 Then
            アルバム追加済チェックToolStripMenuItem.Enabled = True
        Else
            アルバム追加済チェックToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub サムネイル画像の表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル画像の表示ToolStripMenuItem.Click
        Dim index As Integer
        Application.DoEvents()
        ' Repeats the single-selection and non-empty checks from MenuThumbnailDropDownOpening
        ' before forwarding to popup item 2.
        If m_SelectedTotalNum <> 1 Then
            Exit Sub
        End If
        If intFileKen = 0 Then
            Exit Sub

        End If

        index = 2
        mnuThumbNailPopUp(index).PerformClick()
    End Sub

    Private Sub サムネイルExif撮影情報表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイルExif撮影情報表示ToolStripMenuItem.Click
        Dim index As Integer
        Application.DoEvents()

        ' Same checks as above, then forwards to popup item 4 for the Exif view.
        If m_SelectedTotalNum <> 1 Then
            Exit Sub
        End If
        If intFileKen = 0 Then
            Exit Sub

        End If

        index = 4
        mnuThumbNailPopUp(index).PerformClick()
    End Sub

    Private Sub サムネイルクリップボードにコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイルクリップボードにコピーToolStripMenuItem.Click
        Dim index As Integer
        Application.DoEvents()
        ' Same checks as above, then forwards to popup item 5 for the clipboard copy.
        If m_SelectedTotalNum <> 1 Then
            Exit Sub
        End If
        If intFileKen = 0 Then
            Exit Sub

        End If
        index = 5
        mnuThumbNailPopUp(index).PerformClick()
    End Sub

    Private Sub サムネイル撮影位置の表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル撮影位置の表示ToolStripMenuItem.Click

        ' 実行可能条件 20110512

        Application.DoEvents()

        ' Needs only at least one file, matching the drop-down rule; the selection dialog opens
        ' modally.
        If intFileKen = 0 Then
            Exit Sub
        End If
        frmDisplaySelect.ShowDialog()
    End Sub
End Class
End Namespace
