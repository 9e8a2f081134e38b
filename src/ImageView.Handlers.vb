' Event handlers for the thumbnail image viewer form. They pick the file to show, either from the
' strMyFile list or from the rename form, and load it as a GDI bitmap or an animated GIF. They
' also lay out the buttons, split panel and Exif list for the current DPI, and turn wheel, drag
' and scrollbar input into zoom, paging, panning and trim-rectangle edits. Shared flags such as
' FlagResize, FlagScroll, FlagProcessing and FlagBusy stop handlers from re-entering while layout
' or loading is still running. HScrollValue and VScrollvalue mirror the scrollbars for the drawing
' routines. Load sets the bounds first, then runs ArrangeImageView, loads the bitmap, and finally
' calls PictRefresh, which depends on the loaded state.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Friend Class ImageView
    Inherits System.Windows.Forms.Form

    '２００６年１１月新規開発

    Private Sub ImageView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '２００６年１１月新規開発

        Me.BringToFront()

        ' Buffers the form's own painting so the many Refresh calls during load and resize do not
        ' flicker.
        Call Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        Me.DoubleBuffered = True

        mnuMovie.Enabled = False
        FlagSlideShow = False

        emFlagViewChanged = False

        StatusStripMouseWheelComment()

        Call SlideShowSetImage()

        'アルバムメニュー設定とアルバムボタン設定
        Call AlbumMenuSetting()

        'アニメーション速度設定（秒）
        AnimationSpeed(0) = 4
        ' The speeds are in seconds, and each entry halves the one before it, from 4 s at index 0
        ' down to 0.125 s at index 5.
        AnimationSpeed(1) = 2
        AnimationSpeed(2) = 1
        AnimationSpeed(3) = 0.5
        AnimationSpeed(4) = 0.25
        AnimationSpeed(5) = 0.125
        ' Index 2 makes one second the starting animation speed.
        AnimationSpeedIndex = 2

        Me.Opacity = 100

        'フォームを非表示に設定
        Me.Visible = False

        LabelMessage.Visible = False
        VScroll1.Visible = False
        HScroll1.Visible = False
        PicCorner.Visible = False
        ' FlagScroll is held True while the scrollbars are reset, so their ValueChanged handlers
        ' return at once and ScrollChange does not run before anything is loaded.
        FlagScroll = True
        VScroll1.Value = 0
        HScroll1.Value = 0
        FlagScroll = False
        FlagLineMove1 = False
        Split.Visible = False

        FlagPictHasFocus = False

        FlagFormShown = False

        ' PicNumIndex is used as zero-based, while strMyFile is read at PicNumIndex + 1 further
        ' down, so the two stay one apart.
        PicNumIndex = PicNumStorage(1)

        ' A zero handle means no bitmap is loaded; SetEnabledChange and the success checks below
        ' test for exactly this value.
        hBitmap = 0
        hDIB = 0

        ChangeSizeRate = 0.15
        FlagPicMoveX = False
        FlagPicMoveY = False

        LabelMessage.Visible = False

        FlagPicViewMoveX = False
        FlagPicViewMoveY = False

        ' Exif data goes into this list as a details grid; its columns are rebuilt on every call
        ' to ArrangeImageView.
        With ListView1
            .View = System.Windows.Forms.View.Details
            .FullRowSelect = True
            .GridLines = True
            .MultiSelect = True
            .LabelEdit = False
        End With

        ' While FlagResize is True, ImageView_Resize returns at once, so the SetBounds and
        ' WindowState changes below do not start a second layout pass.
        FlagResize = True
        FlagPaint = False

        'イメージ表示枠の設定
        '最後のクローズ時の位置が保存されていなければ
        'メインフォームの位置とする
        If Thumbnail.IsLocationValid(m_ImageViewLeft, m_ImageViewTop, m_ImageViewWidth, m_ImageViewHeight, m_ImageViewWindowState) = False Then
            SetImageViewWindowPos()
        End If

        ' A saved Minimized state opens as Normal, so the viewer never starts minimized. The
        ' client size taken here becomes the baseline that Resize uses later.
        If (m_ImageViewWindowState = System.Windows.Forms.FormWindowState.Normal) _
            Or (m_ImageViewWindowState = System.Windows.Forms.FormWindowState.Minimized) Then
            Call Me.SetBounds(m_ImageViewLeft, m_ImageViewTop, m_ImageViewWidth, m_ImageViewHeight)
            WindowState = FormWindowState.Normal

            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height

        ElseIf m_ImageViewWindowState = System.Windows.Forms.FormWindowState.Maximized Then
            ' Bounds and client size are taken before the form is maximized, so OldScaleWidth and
            ' OldScaleHeight hold the normal-size area that a later Maximized-to-Normal resize
            ' restores.
            Call Me.SetBounds(m_ImageViewLeft, m_ImageViewTop, m_ImageViewWidth, m_ImageViewHeight)

            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
            WindowState = m_ImageViewWindowState
        End If

        ' Runs only on the first load in a session: the Exif panel width and visibility come from
        ' the saved setting. Later loads keep whatever FlagExifDataShow the user last chose.
        If FlagImageViewOnceLoad = False Then
            '２０１５年７月３０日修正
            PanelExifWidth = 225
            FlagExifDataShow = m_ImageViewExifShow
            FlagImageViewOnceLoad = True
        End If

        'フォームを表示状態に設定
        Me.Visible = True

        ' Forces a paint now that the form is visible, before the slower layout and image loading
        ' start.
        Me.Refresh()

        ' Resize events can pass this guard from here on, but they still return until
        ' FlagFormShown becomes True.
        FlagResize = False

        Dim strMyFilePath As String
        Dim tmpMyFileFullPath As String
        ' With the rename form open, the file is its selected name and the navigation, edit and
        ' print controls are turned off. Otherwise the file comes from the list and those controls
        ' are turned on.
        If IsFormShown("frmThumbNailRename") = False Then
            strMyFilePath = strMyFile(PicNumIndex + 1)
            ' List entries are relative to mstrPath, except in the recycle bin, where they are
            ' already full paths.
            If m_FlagRecycleBin = False Then
                tmpMyFileFullPath = mstrPath & strMyFilePath
            Else
                tmpMyFileFullPath = strMyFilePath
            End If
            Call ControlEnabledChange(True)
        Else
            strMyFilePath = frmThumbNailRename.emSelectedFileName
            tmpMyFileFullPath = mstrPath & strMyFilePath
            Call ControlEnabledChange(False)
        End If

        ' The path is stored before loading so the title shows the file name while decoding is
        ' still under way; it is set again after loading.
        emFilePath = tmpMyFileFullPath
        Call Me.ShowFormTitle()

        '画像表示ウィンドウサイズの設定
        Call Me.ArrangeImageView(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        ' Files shown from the recycle bin can never be deleted, whatever ControlEnabledChange
        ' set.
        If m_FlagRecycleBin Then
            '「ごみ箱」からのサムネイル表示の際は削除不可
            mnuPicDelete.Enabled = False
        Else
            mnuPicDelete.Enabled = True
        End If

        ' With no file name, loading stops here; the title and layout are already in place.
        If tmpMyFileFullPath = String.Empty Then Exit Sub

        Dim strExtName As String
        ' The extension is upper-cased so that the tests ignore case; for example "photo.heic"
        ' gives ".HEIC".
        strExtName = (System.IO.Path.GetExtension(tmpMyFileFullPath)).ToUpper
        If strExtName = ".HEIC" Or strExtName = ".HEIF" Then
            Call ShowHEICMessage()
        End If

        ' The map menu follows HasIDOKEIDOInfo for this exact file, so it is refreshed on every
        ' load.
        If HasIDOKEIDOInfo(tmpMyFileFullPath) Then
            mnuShowMap.Enabled = True
        Else
            mnuShowMap.Enabled = False
        End If

        Me.Refresh()

        ' The wait cursor and FlagBusy stay set until PictRefresh clears them, and the wheel
        ' handler ignores input while FlagBusy is True.
        Me.Cursor = Cursors.WaitCursor
        FlagBusy = True
        ' For a GIF, IsMultiFramePic gets hBitmap. Success is then judged by AnimationImage when
        ' FlagAnimationGIF is set, or by a nonzero hBitmap for a still GIF.
        If strExtName = ".GIF" Then
            Call IsMultiFramePic(tmpMyFileFullPath, hBitmap)
            If FlagAnimationGIF = False Then
                If hBitmap <> 0 Then
                    FlaghBitMapSuccess = True
                Else
                    FlaghBitMapSuccess = False
                End If
            Else
                If AnimationImage IsNot Nothing Then
                    FlaghBitMapSuccess = True
                Else
                    FlaghBitMapSuccess = False
                End If
            End If
        Else
            ' For any other format, IsMultiFramePic runs with a zero handle and DrawPic then fills
            ' hBitmap, bW, bH and bitCount. A nonzero handle afterwards counts as success.
            Call IsMultiFramePic(tmpMyFileFullPath, 0)
            Dim jWk As Integer
            jWk = DrawPic(tmpMyFileFullPath, hBitmap, 0, 0, False, bW, bH, bitCount, True, False)
            If hBitmap <> 0 Then
                FlaghBitMapSuccess = True
            Else
                FlaghBitMapSuccess = False
            End If
        End If

        ' Must come after loading, because it reads hBitmap and emFlagMultiFramePic, which loading
        ' sets.
        Call SetEnabledChange()

        Call PictRefresh()

        emFilePath = tmpMyFileFullPath
        Call Me.ShowFormTitle()

        ' OldWindowState is recorded so the first Resize can tell a Maximized-to-Normal change
        ' apart from an ordinary drag.
        OldWindowState = Me.WindowState

        If WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

        FlagResize = False

        FlagImageViewOnceLoad = True

        '場所情報付加ボタンの場所と表示状態
        Call SetbtnAddGPSEnableChange()

        ' Saving defaults to the folder of the list being browsed.
        emSaveFolderPath = mstrPath

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' For a multi-frame image that is not an animated GIF, the title adds the page number.
    ''' emTiffPageNum is zero-based, so index 0 of a 3-page TIFF shows "1ページ目/3".
    ''' </summary>
    Private Sub ShowFormTitle()
        Dim strFileName As String

        strFileName = System.IO.Path.GetFileName(emFilePath)

        If emFlagMultiFramePic = True And FlagAnimationGIF = False Then
            Me.Text = "サムネイル画像表示" & Space(2) & "[" & strFileName & "]" & Space(1) _
                & (emTiffPageNum + 1).ToString & "ページ目/" & emMaxTiffPageNum.ToString
        Else
            Me.Text = "サムネイル画像表示" & Space(1) & "[" & strFileName & "]"
        End If

    End Sub

    ''' <summary>
    ''' Each later test can only turn Save and Save As off, so any one of multi-frame image, recycle
    ''' bin or open rename form disables them. The view and edit menus need a loaded hBitmap.
    ''' </summary>
    Private Sub SetEnabledChange()
        If emFlagMultiFramePic Then
            mnuSave.Enabled = False
            mnuSaveAs.Enabled = False
        Else
            mnuSave.Enabled = True
            mnuSaveAs.Enabled = True
        End If

        If hBitmap = 0 Then
            mnuPictureViewEdit.Enabled = False
            mnuPictureView.Enabled = False
        Else
            mnuPictureViewEdit.Enabled = True
            mnuPictureView.Enabled = True
        End If

        If m_FlagRecycleBin Then
            mnuSave.Enabled = False
            mnuSaveAs.Enabled = False
        End If

        If IsFormShown("frmThumbNailRename") Then
            mnuSave.Enabled = False
            mnuSaveAs.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Redraws the view after a load: it sets the zoom step, draws the thumbnail view, ends the
    ''' busy state, shows the failure label if needed, draws the picture, and then fills the Exif
    ''' list.
    ''' </summary>
    Private Sub PictRefresh()
        Dim strFilePath As String
        Dim strFileName As String

        strFilePath = GetstrFilePath()

        If strFilePath = String.Empty Then Exit Sub

        strFileName = System.IO.Path.GetFileName(strFilePath)

        ' FixChangeSizeRate runs before any drawing, so the drawing calls below use the step for
        ' the current image and window.
        Call FixChangeSizeRate()

        '縮小画像の再描画
        Call PaintThumbView()

        Me.Cursor = Cursors.Default
        FlagBusy = False

        If FlaghBitMapSuccess = False Then
            With LabelMessage
                ' Centers the failure label in Pict; for example, with Pict 800 wide and the label
                ' 200 wide, the label's left edge is (800 - 200) / 2 = 300.
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, _
                        (Pict.ClientRectangle.Height - .Height) / 2, _
                        .Width, .Height)
                .Visible = True
            End With
            ' Zero bW and bH mark that there is no image size, so the drawing that follows works
            ' on an empty picture.
            bW = 0
            bH = 0
        End If

        '縮小の描画
        Call 縮小描画(True)

        If FlagExifDataShow Then
            ' DoEvents lets pending paints finish before the Exif read fills the list, so the
            ' image shows first.
            Call System.Windows.Forms.Application.DoEvents()
            Call ExifDataShow(strFilePath, strFileName, ListView1)
        End If

        StatusStripRefresh()

    End Sub

    ''' <summary>
    ''' Turns every navigation, edit, print and delete control on or off together; Load passes False
    ''' while the rename form owns the file choice.
    ''' </summary>
    Private Sub ControlEnabledChange(ByVal blnWk As Boolean)
        mnuPicDelete.Enabled = blnWk
        mnuShow.Enabled = blnWk
        btnAdd.Enabled = blnWk
        btnPic1.Enabled = blnWk
        mnuPrint.Enabled = blnWk
        mnuFile.Enabled = blnWk
        btnLast.Enabled = blnWk
        btnBack.Enabled = blnWk
        btnFirst.Enabled = blnWk
        btnForward.Enabled = blnWk
        btnThumbNailPrint.Enabled = blnWk
        btnAddGPSData.Enabled = blnWk
        mnuEdit.Enabled = blnWk
    End Sub

    ''' <summary>
    ''' Called from outside the form with a new list index. The Exif list is updated first, using a
    ''' full path built as in Load, and then ReadFile loads the image from the relative name.
    ''' </summary>
    Sub RefreshFileName(ByVal tmpPicNum As Integer)

        Me.BringToFront()

        Dim strMyFilePath As String

        PicNumIndex = tmpPicNum

        strMyFilePath = strMyFile(PicNumIndex + 1)

        If FlagExifDataShow Then
            Call System.Windows.Forms.Application.DoEvents()
            Dim tmpMyFileFullPath As String
            If m_FlagRecycleBin = False Then
                tmpMyFileFullPath = mstrPath & strMyFilePath
            Else
                tmpMyFileFullPath = strMyFilePath
            End If
            Call ExifDataShow(tmpMyFileFullPath, strMyFilePath, ListView1)
        End If

        strMyFilePath = strMyFile(PicNumIndex + 1)
        Call ReadFile(strMyFilePath)
        StatusStripRefresh()

    End Sub

    Private Sub Pict_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pict.MouseLeave
    End Sub

    ''' <summary>
    ''' The Ctrl key selects m_ImageViewCtrlWheel, otherwise m_ImageViewWheel applies. Either
    ''' setting maps the wheel to nothing, zoom or paging. Input is ignored while busy, while the
    ''' middle button is held, or while Timer1 runs.
    ''' </summary>
    Private Sub Pict_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseWheel
        'ズームする

        Dim buttonWk As System.Windows.Forms.MouseButtons
        Dim fltDelta As Single
        buttonWk = e.Button
        Dim myKeys As System.Windows.Forms.Keys

        myKeys = System.Windows.Forms.Control.ModifierKeys

        If FlagBusy Then Exit Sub
        If buttonWk = MouseButtons.Middle Then Exit Sub
        If Timer1.Enabled Then Exit Sub


        ' Only the sign of Delta is used, so a fast spin still counts as one step per event.
        fltDelta = e.Delta

        If (myKeys And Keys.Control) <> 0 Then
            '+Ctrlキーが押されている場合
            Select Case m_ImageViewCtrlWheel
                Case EnumWheelKind.MM_None
                    '何もしない
                    Exit Sub
                Case EnumWheelKind.MM_PicPageMove '前後へジャンプ
                    GoTo PAGEMOVE
                Case EnumWheelKind.MM_PicScale '拡大・縮小
                    GoTo SCALE
            End Select
        Else
            '通常のマウスホイール操作の場合
            Select Case m_ImageViewWheel
                Case EnumWheelKind.MM_None
                    '何もしない
                    Exit Sub
                Case EnumWheelKind.MM_PicPageMove '前後へジャンプ
                    GoTo PAGEMOVE
                Case EnumWheelKind.MM_PicScale '拡大・縮小
                    GoTo SCALE
            End Select
        End If

        ' Reached when the selected setting matches none of the three cases.
        Exit Sub

' When the direction flag is False the sign is flipped; for example, Delta +120 becomes -120 and
' calls 拡大描画 instead of 縮小描画.
SCALE: '拡大・縮小
        If m_FlagPicScaleWheelDirection = False Then
            fltDelta = fltDelta * (-1)
        End If
        If fltDelta > 0 Then
            Call 縮小描画(False)
        Else
            Call 拡大描画()
        End If
        Exit Sub

' After the optional flip, a positive delta clicks Back and a negative one clicks Forward, so
' paging goes through the same code as the buttons.
PAGEMOVE: '前後の画像へ

        If m_FlagPageMoveWheelDirection = False Then
            fltDelta = fltDelta * (-1)
        End If
        If fltDelta > 0 Then
            btnBack.PerformClick()
        Else
            btnForward.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' The picture is painted first and the trim overlay on top of it. The overlay is the fixed
    ''' selection while it is shown and idle, a moving outline while it is being dragged, or a
    ''' rubber band while a new one is drawn. MouseMove stores OldX, OldY and emKeyValues for this.
    ''' </summary>
    Private Sub Pict_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pict.Paint

        Call PicturePaint(e.Graphics)

        If (FlagTrimShown = True) And (FlagTrimMove = False) Then
            Call TrimDrawSelectedLine(e.Graphics)
        ElseIf (FlagTrimShown = True) And (FlagTrimMove = True) Then
            Call TrimDrawMoveLine(e.Graphics, emKeyValues, OldX, OldY)
        ElseIf (FlagTrimDrawStart = True) And (FlagTrimDraw = True) Then
            Call DrawTrimBorderLine(e.Graphics, emKeyValues, OldX, OldY)
        End If

    End Sub

    ''' <summary>
    ''' The gap constants are in 100% pixels and are scaled by GetDPIAdjustRatio; for example, at a
    ''' ratio of 1.5, ButtonGapWK is 21.
    ''' </summary>
    Private Sub ArrangeImageView(ByVal emScaleWidth As Integer, _
                                 ByVal emScaleHeight As Integer)

        Dim top1 As Integer
        Const ButtonGapTop As Single = 60.0
        Const ButtonGapTop2 As Single = 5.0
        Const ButtonGap As Single = 14.0
        Dim ButtonGapTopWK As Single
        Dim ButtonGapTop2WK As Single
        Dim ButtonGapWK As Single
        Dim defLeft As Integer
        Dim defWidth As Integer
        Dim tmpLeft2 As Integer
        Dim tmpTop2 As Integer
        Dim tmpTop As Integer
        Dim fltDPI As Single
        Dim tmpRight As Integer

        top1 = btnCopy.Top


        '１００％表示用ボタンの現在の表示倍率から位置を再計算して移動する
        '現在のフォントサイズ１００％の時のDPIは96pt
        fltDPI = GetDPIAdjustRatio()
        ButtonGapTopWK = ButtonGapTop * fltDPI
        ButtonGapTop2WK = ButtonGapTop2 * fltDPI
        ButtonGapWK = ButtonGap * fltDPI

        btnThumbNailPrint.Top = top1
        btnAdd.Top = top1

        ' Width of the four view buttons plus three gaps; for example, four 80-pixel buttons at
        ' ratio 1 give 320 + 42 = 362.
        defWidth = btnPic1.Width + btnPic2.Width + btnPic3.Width + btnThumbNailPicEdit.Width + 3 * ButtonGapWK
        '表示系ボタンの位置設定
        If FlagExifDataShow Then
            'Exif欄表示
            Split.Panel2Collapsed = False
            ' With Exif shown, btnPic1 is centered in the area left of the Exif panel; with it
            ' hidden, the center moves left by 100 scaled pixels.
            defLeft = (emScaleWidth - Split.Panel2.ClientRectangle.Width - btnPic1.Width) / 2
        Else
            'Exif欄非表示
            Split.Panel2Collapsed = True
            defLeft = (emScaleWidth - btnPic1.Width) / 2 - (100 * fltDPI)
        End If
        ' btnPic1 is never placed to the left of btnAdd's right edge plus one gap.
        If defLeft < btnAdd.Left + btnAdd.Width + ButtonGapWK Then
            defLeft = btnAdd.Left + btnAdd.Width + ButtonGapWK
        End If

        ' If the group would run into the toggle and close buttons, it moves back to the left
        ' limit. The next test then chooses one row or two.
        If defLeft + defWidth > emScaleWidth - btnExifShowToggle.Width - ButtonGapWK * 2 - btnClose.Width Then
            defLeft = btnAdd.Left + btnAdd.Width + ButtonGapWK
        End If
        ' On one row, btnPic2 and the buttons after it share btnCopy's top. On two rows, they drop
        ' one button height plus a gap, start at btnCopy's left, and push the split panel down by
        ' the same amount.
        If defLeft + defWidth < emScaleWidth - btnExifShowToggle.Width - ButtonGapWK * 2 - btnClose.Width Then
            '横に並ぶ
            tmpTop = ButtonGapTopWK
            tmpTop2 = top1
            tmpLeft2 = defLeft + btnPic1.Width + ButtonGapWK
        Else
            '２段に並ぶ
            tmpTop = ButtonGapTopWK + btnPic1.Height + ButtonGapTop2WK
            tmpTop2 = top1 + btnPic1.Height + ButtonGapTop2WK
            tmpLeft2 = btnCopy.Left
        End If

        FlagSplitter = True
        Split.SetBounds(0, tmpTop, emScaleWidth, emScaleHeight - StatusStrip1.Height - tmpTop)
        FlagSplitter = False
        StatusStrip1.SetBounds(0, Split.Top + Split.Height, Me.ClientRectangle.Width, StatusStrip1.Height)

        Pict.SetBounds(0, 0, Split.Panel1.ClientRectangle.Width, Split.Panel1.ClientRectangle.Height)

        ' The splitter is placed only before the form is first shown, so the Exif panel starts
        ' PanelExifWidth wide and a width the user drags later survives resizes.
        If FlagFormShown = False Then
            Split.SplitterDistance = Split.ClientRectangle.Width - PanelExifWidth
        End If

        btnPic1.Left = defLeft
        btnPic1.Refresh()
        btnPic2.Left = tmpLeft2
        btnPic2.Top = tmpTop2
        btnPic2.Refresh()
        btnPic3.Top = btnPic2.Top
        btnPic3.Left = btnPic2.Left + btnPic2.Width + ButtonGapWK
        btnPic3.Refresh()
        btnThumbNailPicEdit.Top = tmpTop2
        btnThumbNailPicEdit.Left = btnPic3.Left + btnPic3.Width + ButtonGapWK
        btnThumbNailPicEdit.Refresh()

        '縮小画像の設定
        Call SetThumbViewOnOff()
        Call PaintThumbView()


        If FlagExifDataShow Then
            btnExifShowToggle.Text = "Exif非表示"
            ToolTip1.SetToolTip(btnExifShowToggle, "Exif情報欄を非表示にする")
            btnExifShowToggle.Refresh()
            btnExifCopy.Top = 5

            btnAddGPSData.Top = 5
            ' btnAddGPSData is right-aligned in panelExif with a gap; if the panel is too narrow,
            ' it sits at 0. btnExifCopy always goes just to its left.
            If panelExif.ClientRectangle.Width - btnAddGPSData.Width - ButtonGapTop2WK > 0 Then
                btnAddGPSData.Left = panelExif.ClientRectangle.Width - btnAddGPSData.Width - ButtonGapTop2WK
            Else
                btnAddGPSData.Left = 0
            End If
            btnExifCopy.Left = btnAddGPSData.Left - ButtonGapTop2WK - btnExifCopy.Width
            btnExifCopy.Refresh()
            btnAddGPSData.Refresh()

            Dim ListWidth As Integer
            ListWidth = ListView1.Width
            With ListView1
                .Columns.Clear()
                ' Columns split the list 42:58, but the value column is never narrower than 300;
                ' for example, a 400-pixel list gives 168 and 300, so the list must scroll
                ' sideways.
                .Columns.Add("項目名", CInt(0.42 * ListWidth), HorizontalAlignment.Left)
                If (0.58 * ListWidth) > 300 Then
                    .Columns.Add("情報", CInt(0.58 * ListWidth), HorizontalAlignment.Left)
                Else
                    .Columns.Add("情報", 300, HorizontalAlignment.Left)
                End If
            End With
            ListView1.Visible = True
            ListView1.Refresh()
            panelExif.Visible = True
            panelExif.Refresh()
        Else
            btnExifShowToggle.Text = "Exif表示"
            ToolTip1.SetToolTip(btnExifShowToggle, "Exif情報欄を表示する")
            btnExifShowToggle.Refresh()
            panelExif.Visible = False
        End If

        ' tmpRight is the right edge used to place the toggle and close buttons: btnPic2's edge
        ' when btnPic2 is on the top row, otherwise btnPic1's.
        If btnPic2.Top = top1 Then
            tmpRight = btnPic2.Left + btnPic2.Width
        Else
            tmpRight = btnPic1.Left + btnPic1.Width
        End If

        ' The toggle and close buttons go to the top-right corner when they fit beyond tmpRight.
        ' Otherwise they follow tmpRight directly, with 5 scaled pixels between them.
        If tmpRight < Split.Left + Split.Width - (btnExifShowToggle.Width + 40 * fltDPI + btnClose.Width + 18 * fltDPI) Then
            '上段に表示する
            btnClose.Top = btnExifShowToggle.Top + (btnExifShowToggle.Height - btnClose.Height) / 2
            btnClose.Left = Split.Left + Split.Width - btnClose.Width - 18 * fltDPI

            btnExifShowToggle.Top = top1
            btnExifShowToggle.Left = btnClose.Left - btnExifShowToggle.Width - 40 * fltDPI

        Else
            '下段に表示する
            btnExifShowToggle.Top = top1
            btnExifShowToggle.Left = tmpRight + 5 * fltDPI
            btnClose.Top = btnExifShowToggle.Top + (btnExifShowToggle.Height - btnClose.Height) / 2
            btnClose.Left = btnExifShowToggle.Left + btnExifShowToggle.Width + 5 * fltDPI
        End If
        btnClose.Refresh()
        btnExifShowToggle.Refresh()

        ' The drawable Pict size is recorded after every layout, so the drawing code uses the
        ' current area.
        MaxPictW = Pict.ClientRectangle.Width
        MaxPictH = Pict.ClientRectangle.Height

        Split.Visible = True

        Split.Refresh()

    End Sub

    Private Sub ImageView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '２００６年１１月新規開発

        On Error Resume Next

        ' On Error Resume Next is in force, so a failing step here moves on to the next line
        ' instead of raising an error.
        If WindowState = FormWindowState.Minimized Then Exit Sub

        If FlagResize Then Exit Sub

        If FlagFormShown = False Then Exit Sub

        If WindowState = FormWindowState.Minimized Then Exit Sub

        ' Both stored sizes are checked before this handler relies on them.
        Call CheckOldScaleWidthAndOldScaleHeight(OldScaleWidth, OldScaleHeight)

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer

        Dim tmpClientRectangle As System.Drawing.Rectangle

        ' When the form returns from Maximized to Normal, layout uses the stored normal size
        ' rather than the size reported during the change.
        If (OldWindowState = System.Windows.Forms.FormWindowState.Maximized) And (WindowState = System.Windows.Forms.FormWindowState.Normal) Then
            tmpWidth = OldScaleWidth
            tmpHeight = OldScaleHeight
            GoTo AFTERWIDTH
        End If

        ' Below the minimum size no layout is done. OldWindowState is still set to Normal so the
        ' Maximized check above does not fire later.
        If Me.Width < MinWidth Then
            OldWindowState = System.Windows.Forms.FormWindowState.Normal
            Exit Sub
        End If
        If Me.Height < MinHeight Then
            OldWindowState = System.Windows.Forms.FormWindowState.Normal
            Exit Sub
        End If

        tmpClientRectangle = Me.ClientRectangle
        tmpWidth = tmpClientRectangle.Width
        tmpClientRectangle = Me.ClientRectangle
        tmpHeight = tmpClientRectangle.Height

AFTERWIDTH: '描画中のサイズに合わせてくる場合

        'リサイズ中は描画中としておく
        FlagPaint = True

        Call ArrangeImageView(tmpWidth, tmpHeight)

        ' FlagPaint stays True while DoEvents lets the new layout paint, which marks the resize as
        ' still in progress.
        Call System.Windows.Forms.Application.DoEvents()

        FlagPaint = False

        If FlaghBitMapSuccess = False Then
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, _
                        (Pict.ClientRectangle.Height - .Height) / 2, _
                        0, 0, BoundsSpecified.Location)
                .Visible = True
            End With
            bW = 0
            bH = 0
        End If

        Call FixChangeSizeRate()

        '縮小の描画
        Call 縮小描画(True)

        OldWindowState = Me.WindowState

        If WindowState = FormWindowState.Normal Then
            tmpClientRectangle = Me.ClientRectangle
            ' Only sizes that fit the screen's working area are kept, so a window stretched past
            ' the screen never becomes the size restored after maximizing.
            If tmpClientRectangle.Width <= My.Computer.Screen.WorkingArea.Width Then
                OldScaleWidth = Me.ClientRectangle.Width
            End If
            tmpClientRectangle = Me.ClientRectangle
            If tmpClientRectangle.Height <= My.Computer.Screen.WorkingArea.Height Then
                OldScaleHeight = Me.ClientRectangle.Height
            End If
        End If

        If Me.CanFocus Then
            Me.Activate()  '//フォーカスを取得
            Me.Select()
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Relayout comes first so Pict has its new size. The image is redrawn next, and the Exif list
    ''' is read only when it is being shown and the file still exists.
    ''' </summary>
    Private Sub ExifDataVisible(ByVal blnShow As Boolean)
        Call ArrangeImageView(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        If FlaghBitMapSuccess = False Then
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, _
                        (Pict.ClientRectangle.Height - .Height) / 2, _
                        0, 0, BoundsSpecified.Location)
                .Visible = True
            End With
            bW = 0
            bH = 0
        End If

        Call System.Windows.Forms.Application.DoEvents()
        Call FixChangeSizeRate()

        '縮小の描画
        Call 縮小描画(True)

        Dim strSourceFileName As String
        Dim strSourceFilePath As String

        strSourceFilePath = GetstrFilePath()
        If My.Computer.FileSystem.FileExists(strSourceFilePath) = False Then
            Exit Sub
        End If
        strSourceFileName = System.IO.Path.GetFileName(strSourceFilePath)
        If blnShow Then
            Call ExifDataShow(strSourceFilePath, strSourceFileName, ListView1)
        End If

    End Sub

    ''' <summary>
    ''' Flips Exif visibility and relays out the form, then updates the GPS button's position and
    ''' state for the new panel.
    ''' </summary>
    Private Sub btnExifShowToggle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExifShowToggle.Click

        If FlagExifDataShow Then
            FlagExifDataShow = False
            Call ExifDataVisible(False)

        Else
            FlagExifDataShow = True
            Call ExifDataVisible(True)

        End If
        Call SetbtnAddGPSEnableChange()

    End Sub

    ''' <summary>
    ''' Double-clicking the picture toggles the Exif panel in the same way as the toggle button.
    ''' </summary>
    Private Sub Pict_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Pict.DoubleClick
        If FlagExifDataShow Then
            FlagExifDataShow = False
            Call ExifDataVisible(False)

        Else
            FlagExifDataShow = True
            Call ExifDataVisible(True)
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer and clears both slideshow flags before SlideShowSetImage, so that call sees
    ''' the halted state.
    ''' </summary>
    Private Sub StopSlideShow()
        SlideShowTimer.Enabled = False
        FlagSlideShow = False
        m_SlideShowKind = EnumSlideShowKind.MM_Halt
        SlideShowSetImage()

    End Sub

    ''' <summary>
    ''' The Exif visibility is kept in m_ImageViewExifShow; Load reads it back only on the first
    ''' load of a session.
    ''' </summary>
    Private Sub ImageView_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '２００８年９月１日追加

        m_ImageViewExifShow = FlagExifDataShow

        If NoMove2DCursor IsNot Nothing Then
            '２００５年６月２日追加
            NoMove2DCursor.Dispose()
            NoMove2DCursor = Nothing
        End If
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

        '縮小画像の描画解放
        If ThumbViewhBitmap <> 0 Then
            ' The GDI thumbnail bitmap is freed explicitly, and the handle is set to zero so it
            ' cannot be freed twice.
            DeleteObject(ThumbViewhBitmap)
            ThumbViewhBitmap = 0
        End If

    End Sub

    ''' <summary>
    ''' PictW = 0 means no picture is laid out, so the handler ignores the mouse.
    ''' </summary>
    Private Sub Pict_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseMove
        Dim button As System.Windows.Forms.MouseButtons
        Dim d As Single

        Dim tmpNewX As Single
        Dim tmpNewY As Single

        Dim tmpRect1 As RECTEx
        Dim X As Integer
        Dim Y As Integer
        Dim tmpKeys As System.Windows.Forms.Keys

        button = e.Button
        X = e.X
        Y = e.Y
        tmpKeys = System.Windows.Forms.Control.ModifierKeys

        If FlagPictHasFocus = False AndAlso Pict.Visible Then
            Pict.Focus()
        End If

        If PictW = 0 Then Exit Sub

        If FlagTrimShown Then
            ' A left drag starts moving the trim rectangle once the pointer leaves a 5×5 box
            ' around the mouse-down point. For example, pressing at (100,100) and moving to
            ' (103,100) leaves the 98–102 box and starts the move.
            If button = MouseButtons.Left AndAlso FlagTrimMoveReady Then
                With tmpRect1
                    cAPIFunctions.SetRect(tmpRect1, mObjectCommon.m_MouseDownX - 2, _
                                          mObjectCommon.m_MouseDownY - 2, _
                                          mObjectCommon.m_MouseDownX + 2, _
                                          mObjectCommon.m_MouseDownY + 2)
                End With
                If cAPIFunctions.PtInRect(tmpRect1, X, Y) = 0 Then
                    FlagTrimMove = True
                    OldX = X
                    OldY = Y
                    emKeyValues = tmpKeys
                    Pict.Refresh()
                    Exit Sub
                End If
            End If

            ' Without a move, the cursor shape is updated for the pointer's position relative to
            ' the trim rectangle.
            Call CursorInTrimRect(X, Y)

            Exit Sub

        ElseIf FlagTrimDrawStart = True Then
            ' While a new trim rectangle is being drawn, the point is stored and Pict is refreshed
            ' so Paint draws the rubber band; panning is skipped.
            If FlagTrimDraw Then
                OldX = X
                OldY = Y
                emKeyValues = tmpKeys
                Pict.Refresh()
            End If
            Pict.Cursor = Cursors.Cross
            GoTo Exit1


        End If

        If button = MouseButtons.Left Then
            If FlagPicMoveX Then

                ' The scroll offset moves against the mouse, so the image follows the pointer. For
                ' example, dragging 10 pixels right lowers HScrollValue by 10, clamped to the
                ' range 0 to HMaxValue.
                d = -(X - OldX)

                OldHScrollValue = HScrollValue

                tmpNewX = OldHScrollValue + d
                If tmpNewX < 0 Then
                    tmpNewX = 0
                ElseIf tmpNewX > HMaxValue Then
                    tmpNewX = HMaxValue
                End If
                ' Setting the scrollbar value raises ValueChanged and so ScrollChange;
                ' FlagProcessing stops that call from running twice.
                HScroll1.Value = CInt(tmpNewX)
                HScrollValue = tmpNewX

            End If

            If FlagPicMoveY Then
                d = -(Y - OldY)

                OldVScrollValue = VScrollvalue

                tmpNewY = OldVScrollValue + d
                If tmpNewY < 0 Then
                    tmpNewY = 0
                ElseIf tmpNewY > VMaxValue Then
                    tmpNewY = VMaxValue
                End If
                VScroll1.Value = CInt(tmpNewY)
                VScrollvalue = tmpNewY

            End If

            Pict.Refresh()
            OldVScrollValue = VScrollvalue
            OldHScrollValue = HScrollValue

            OldX = X
            OldY = Y
        ElseIf button = MouseButtons.Middle Then
            If FlagMiddleMoveX Then
                ' A middle-button drag stores 1.5 times the distance from the middle-down point;
                ' for example, 20 pixels right gives MiddleHshift = 30.
                MiddleHshift = (e.X - MiddleMouseDownX) * 1.5
            Else
                MiddleHshift = 0
            End If
            If FlagMiddleMoveY Then
                MiddleVshift = (e.Y - MiddleMouseDownY) * 1.5
            Else
                MiddleVshift = 0
            End If
        End If

        Call DrawPinkBox()

Exit1:

    End Sub

    Private Sub Pict_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseUp

        Dim X As Single
        Dim Y As Single

        X = e.X
        Y = e.Y

        If FlagTrimDraw = True Then
            FlagTrimMove = False
            ' Mouse positions become image coordinates by adding the scroll offsets; for example,
            ' a press at (10,20) with offsets (100,50) is registered at (110,70).
            Call RegTrimRect(mObjectCommon.m_MouseDownX + HScrollValue, mObjectCommon.m_MouseDownY + VScrollvalue, X + HScrollValue, Y + VScrollvalue)
            Pict.Refresh()
            Using g As System.Drawing.Graphics = Pict.CreateGraphics
                Call TrimDrawSelectedLine(g)
            End Using
            ' Timer2 starts again each time a trim rectangle is finished or moved.
            Timer2.Enabled = True
            FlagTrimDraw = False
            FlagTrimShown = True
        ElseIf FlagTrimShown = True And FlagTrimMove = True Then
            FlagTrimMove = False
            ' A finished move registers TrimMoveRect, which holds the dragged rectangle's
            ' position.
            Call RegTrimRect(TrimMoveRect.intLeft, TrimMoveRect.intTop, TrimMoveRect.intRight, TrimMoveRect.intBottom)
            Pict.Refresh()
            Using g As System.Drawing.Graphics = Pict.CreateGraphics
                Call TrimDrawSelectedLine(g)
            End Using
            Timer2.Enabled = True
            FlagTrimMove = False
            FlagTrimMoveReady = False
        Else
            ' Any other release ends panning: the cursor and no-move area are cleared, and the
            ' drag flags and middle-button shifts are reset.
            FlagTrimMove = False

            If FlagTrimShown Then
                Pict.Refresh()
                Timer2.Enabled = True
            End If

            If Timer1.Enabled Then Timer1.Enabled = False
            If NoMove2DCursor IsNot Nothing Then
                NoMove2DCursor.Dispose()
                NoMove2DCursor = Nothing
            End If
            If NoMoveRectangle <> System.Drawing.Rectangle.Empty Then NoMoveRectangle = System.Drawing.Rectangle.Empty
            Pict.Cursor = Cursors.Default
            If FlagMiddleMoveX Or FlagMiddleMoveY Then
                FlagMiddleMoveX = False
                FlagMiddleMoveY = False
                Pict.Refresh()
            End If
            FlagPicMoveX = False
            FlagPicMoveY = False
            FlagScroll = False

            MiddleHshift = 0
            MiddleVshift = 0
        End If

    End Sub

    ''' <summary>
    ''' Scroll events are ignored while FlagScroll is set. Otherwise the picture is painted at once
    ''' through CreateGraphics, so dragging the thumb gives direct feedback.
    ''' </summary>
    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        If FlagScroll Then Exit Sub

        VScrollvalue = e.NewValue

        PicView.Refresh()
        Using g As System.Drawing.Graphics = Pict.CreateGraphics
            Call PicturePaint(g)
        End Using

        OldVScrollValue = VScrollvalue

    End Sub

    Private Sub HScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        If FlagScroll Then Exit Sub

        HScrollValue = e.NewValue

        PicView.Refresh()


        '通常の表示のための描画
        Using g As System.Drawing.Graphics = Pict.CreateGraphics
            Call PicturePaint(g)
        End Using

        OldHScrollValue = HScrollValue

    End Sub

    ''' <summary>
    ''' Both scrollbars share ScrollChange, which reads both values, so a change on either bar
    ''' updates both stored offsets.
    ''' </summary>
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If FlagScroll Then Exit Sub
        Call ScrollChange()
    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        If FlagScroll Then Exit Sub
        Call ScrollChange()
    End Sub

    Private Sub ScrollChange()

        ' FlagProcessing blocks re-entry while the two Refresh calls below run.
        If FlagProcessing Then Exit Sub
        FlagProcessing = True

        HScrollValue = HScroll1.Value
        VScrollvalue = VScroll1.Value

        PicView.Refresh()

        Pict.Refresh()

        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue

        FlagProcessing = False
    End Sub

    Private Sub 閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click

        ' The slideshow and animation timers are stopped before Close, so neither fires while the
        ' form is closing.
        Call StopSlideShow()
        AnimationTimer.Enabled = False

        Me.Close()

    End Sub

End Class
End Namespace
