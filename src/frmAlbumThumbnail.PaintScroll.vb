' Lays out and redraws the album thumbnail pane, which shows either a grid of pictures or a list
' of pages, and keeps page and picture selection in step with the shared state in cPublicVar.
' picThumbNailDetailRefresh rebuilds the row/column table, scrolls so the current page is in view,
' resets the scroll bars and copies the selection before it calls Refresh. The Paint handler then
' draws through DrawpicThumbnail. FlagPaint is raised during a rebuild so that painting is skipped
' until the data is consistent. TemplateDraw1 renders a small preview bitmap of a layout template
' through GDI and stores its handle in colLayoutInfo.
Imports System.Math
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

#Region "フラグ"
#End Region

    ''' <summary>
    ''' Rebuilds the pane's layout data and scroll position, then repaints. Every path out of the
    ''' Try, including the early exits and the Catch, sets FlagPaint back to False, so the Paint
    ''' handler is never left blocked.
    ''' </summary>
    Public Sub picThumbNailDetailRefresh()
        ' Returns at once while another operation holds FlagBusy or while thumbnail refresh is
        ' suppressed, so nothing is recomputed in the middle of those operations.
        If FlagBusy = True Then Exit Sub
        If FlagThumbnailNotRefresh = True Then Exit Sub   '整理中の描画を抑制　2011/04/06
        Dim picTotal As Integer
        Try
            ' Raised for the whole rebuild so picThumbNailDetail_Paint exits without drawing
            ' half-updated arrays.
            FlagPaint = True

            ''タブを作成したときに、メンバ変数をタブの枚数に対応した配列に設定する
            If cAlbumMultiShow.m_AlbumTabNum <> TabControl2.TabPages.Count Then
                ' When the tab count no longer matches the stored count, the per-tab member arrays
                ' are resized first and the page settings are reinitialised, so the tab loop below
                ' indexes valid entries.
                cAlbumGroupNum.SetCustomTabControlTabNum(TabControl2, picThumbNailDetail, Me)
                ThumbnailPageInitialSetting()
            End If

            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                ' PicRowCol is sized by total picture count and indexed by 1-based picture number,
                ' since ReDim (n) gives indices 0..n. GetRowCol fills each entry with that
                ' picture's grid row and column.
                picTotal = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                ReDim PicRowCol(picTotal)
                GetRowCol()
            End If

            TabControl2.SelectedIndex = cAlbumMultiShow.m_AlbumTabIndex
            'タブに文字数を反映
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                SetTabPageText(i)
            Next
            '再選択
            ReSelectPicPage()

            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then

                Dim sPosition As Integer
                Dim Col As Integer
                Dim Row As Integer
                Dim ePosition As Integer
                '表示する行を決定する
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    ' sPosition is the number of the first picture on the left page: the total on
                    ' all earlier pages plus one. For example, pages holding 4 and 6 pictures
                    ' before page 3 give sPosition 11.
                    sPosition = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1) + 1
                    ' If the table has no entry for that picture, for example when the page is
                    ' past the last picture, the method stops without scrolling or repainting.
                    If cDrawPicture.GetUbound(PicRowCol, 0) < sPosition Then FlagPaint = False : Exit Sub
                    Row = PicRowCol(sPosition).row
                    Col = PicRowCol(sPosition).col
                    ' ePosition adds the page's picture count to the zero-based start row. With
                    ' Row 5 and 4 pictures, ePosition is 8. It is the bound that the visible range
                    ' is tested against.
                    ePosition = Row - 1 + cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                    ' Scrolls only when the page starts above the top visible row, or when the top
                    ' row plus GetDetailRow() ends before ePosition. With top 0, 6 visible rows
                    ' and ePosition 8, the pane jumps to row 4, and the value is passed through
                    ' SetValidThumbNailDetailRow to keep it in range.
                    If m_ThumbNailDetailRow > Row - 1 Or m_ThumbNailDetailRow + GetDetailRow() < ePosition Then
                        m_ThumbNailDetailRow = Me.SetValidThumbNailDetailRow(Row - 1)
                    End If
                Else
                    sPosition = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1) + 1
                    If cDrawPicture.GetUbound(PicRowCol, 0) < sPosition Then FlagPaint = False : Exit Sub
                    Row = PicRowCol(sPosition).row
                    Col = PicRowCol(sPosition).col
                    ' In a two-page spread whose pages share a layout, the starting column decides
                    ' which page is in view. A column beyond m_FlagColStyle means the right page,
                    ' so both pages' counts are added to the bound. When the layouts differ, the
                    ' bound always covers both pages.
                    If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL, cPublicVar.m_PageNumL + 1) = False Then
                        If Col > cPublicVar.m_FlagColStyle Then
                            '見開き、２ページ目（右側ページ）の時
                            ePosition = Row - 1 + cPageAttribute.GetKosu(cPublicVar.m_PageNumL) + cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                        Else
                            '見開き、１ページ目（左側ページ）の時
                            ePosition = Row - 1 + cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                        End If
                        '２ページに渡る場合
                    Else
                        ePosition = Row - 1 + cPageAttribute.GetKosu(cPublicVar.m_PageNumL) + cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    End If
                    If m_ThumbNailDetailRow > Row - 1 Or m_ThumbNailDetailRow + GetDetailRow() < ePosition Then
                        ' For the first spread (page index 0) the pane scrolls to the very top
                        ' rather than to the page's own first row.
                        If cPublicVar.m_PageNumL > 0 Then
                            m_ThumbNailDetailRow = Me.SetValidThumbNailDetailRow(Row - 1)
                        Else
                            m_ThumbNailDetailRow = Me.SetValidThumbNailDetailRow(0)
                        End If
                    End If
                End If

                ' The scroll bars are reset after m_ThumbNailDetailRow is settled, so their range
                ' and value reflect the new position.
                AddArrangeThumbNailDetail()   'ScrollBarを再設定する

                '選択された配列を設定
                '複数写真スクロールさせた場合に、選択解除して、複写・切取りを行った場合の修正　2011/01/18
                If cPublicVar.m_FlagPicSelected = True Then
                    ' A multi-selection array whose upper bound is above 0 holds at least two
                    ' pictures, and it is copied into SelectedDetailArray with SelectedDetailNum
                    ' as its element count. Otherwise a single selected picture is used only when
                    ' its number lies within 1..picTotal. If neither case holds, the previous
                    ' detail selection is left as it was.
                    If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
                        ReDim SelectedDetailArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
                        For i As Integer = 0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)
                            SelectedDetailArray(i) = cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i)
                        Next
                        SelectedDetailNum = cDrawPicture.GetUbound(SelectedDetailArray, 0) + 1
                    ElseIf cPublicVar.m_SelectedPicNum >= 1 And cPublicVar.m_SelectedPicNum <= picTotal Then
                        SelectedDetailNum = 1
                        ReDim SelectedDetailArray(0)
                        SelectedDetailArray(0) = cPublicVar.m_SelectedPicNum
                    End If
                Else
                    SelectedDetailNum = 0
                    ReDim SelectedDetailArray(0)
                End If

                ' Page selection is cleared in picture mode, so only picture highlights are drawn.
                SelectedPageNum = 0
                ReDim SelectedPageArray(0)

                FlagPaint = False
                picThumbNailDetail.Refresh()
            Else
                ' In page-list mode the column layout information is rebuilt first, because the
                ' scroll bar setup and the scroll to the selected page both depend on it.
                MakecollayoutInfo()

                AddArrangeThumbNailDetail()   'ScrollBarを再設定する

                '選択された写真番号の表示位置
                SetPageSelect_ThumbNailDetailRow()

                ' FlagPaint is lowered before Refresh so that the synchronous Paint actually
                ' draws.
                FlagPaint = False

                picThumbNailDetail.Refresh()
            End If
        Catch
            ' Any error only releases the paint lock. The pane keeps its previous layout and is
            ' not repainted here.
            FlagPaint = False
        End Try

    End Sub

    ''' <summary>
    ''' Selects or deselects the picture PicNum and brings its page into view. It writes the
    ''' selection, the insert position and the focus index into cPublicVar, and then refreshes the
    ''' page panel. blnShow is False for a silent selection, which skips the menu, toolbar and
    ''' status bar updates.
    ''' </summary>
    Private Sub ThisPicSelect(ByVal blnSelected As Boolean, ByVal PicNum As Integer, _
                              Optional ByVal blnShow As Boolean = True)
        Dim picPageNum As Integer
        Dim picPos As Integer
        Dim picSelectPageNum As Integer
        Dim picSelectedPicNum As Integer
        Dim picPageOffset As Integer
        Dim kosu As Integer
        ' Deselecting only clears the album selection flags. Both branches end with the
        ' selected-number refresh and the page panel repaint at the bottom.
        If blnSelected = True Then

            picPageNum = cPageAttribute.GetPicPageNum(PicNum)
            picPos = cPageAttribute.GetPicPos(PicNum)

            ' The page is shown only when the picture is off screen, so selecting a visible
            ' picture does not move the view.
            If IsPicVisible(PicNum) = False Then
                cAlbum1.ShowIndicatedPage(picPageNum, blnShow, True)
            End If

            cPublicVar.m_FlagPicSelected = True
            cPublicVar.m_SelectedPicNum = PicNum
            cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL  '画像追加用　2011/01/10
            kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
            ' picSelectPageNum is the zero-based index within the displayed page or spread. A
            ' picture on the right page is offset by the left page's count, so the 2nd picture of
            ' the right page after a 4-picture left page gets index 5.
            If picPageNum = cPublicVar.m_PageNumL Then
                picSelectPageNum = picPos - 1
            Else
                picSelectPageNum = kosu + picPos - 1
            End If

            cPublicVar.m_PicAddIndex = picSelectPageNum  '画像追加用　2011/01/10

            ' Focus moves to the picture element, so any header or footer selection is cleared
            ' with index -1.
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
            cPublicVar.m_FlagHeaderSelectedIndex = -1
            cPublicVar.m_FlagFooterSelectedIndex = -1
            cPublicVar.m_GetFocusPTCIndex = picSelectPageNum

            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                picSelectedPicNum = cPublicVar.m_PageNumL
                picPageOffset = 0
            Else
                '見開きの時
                cPublicVar.m_FlagPageSelected = True
                ' In a spread the selected page is whichever side the index falls on: indices
                ' below the left page's count belong to the left page.
                If picSelectPageNum < kosu Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
                Else
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
                End If
                cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
                cAlbum1.m_AlbumForm.MenuEnablePageHandle()
                ' When the spread starts at page index 0, numbering is based on page 1 and the
                ' left page's count is subtracted back out, so the index is counted from the right
                ' page.
                If cPublicVar.m_PageNumL = 0 Then
                    picSelectedPicNum = 1
                    picPageOffset = kosu
                Else
                    picSelectedPicNum = cPublicVar.m_PageNumL
                    picPageOffset = 0
                End If
            End If
            cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL  '画像追加用　2011/01/10
            ' Converts the index within the spread back into an absolute picture number. In
            ' single-page mode with 10 pictures before page 3 and index 1, the result is 10 + 1 +
            ' 1 = 12.
            picPos = cPageAttribute.GetTotalKosu(picSelectedPicNum - 1) + picSelectPageNum + 1 - picPageOffset
            cPublicVar.m_SelectedPicNum = picPos

            If blnShow = True Then
                cAlbum1.m_AlbumForm.LayoutChangeButtonEnabled()
                cAlbum1.m_AlbumForm.MenuEnablePicHandle(picPos)
                ''装飾タブの状態設定　2011/01/10
                If cAlbum1.m_AlbumForm Is My.Forms.m_Thumbnail Then
                    Thumbnail.レイアウト変更ToolStripButton2.Enabled = True
                Else
                    frmAlbum.レイアウト変更ToolStripButton2.Enabled = True
                End If
                cAlbum1.AlbumStatusStripRefresh()
            End If
        Else
            '選択解除
            cAlbum1.ReSetAlbumSelectedFlag()
        End If

        cAlbum1.RenewalPicPageViewSelectedNum()
        cAlbum1.PagePanelRefresh()
    End Sub


    ''' <summary>
    ''' Marks a page as selected or unselected, showing it first when it is being selected but is
    ''' off screen.
    ''' </summary>
    Private Sub ThisPageSelect(ByVal blnSelected As Boolean, ByVal PageNum As Integer)
        If blnSelected = True Then
            If IsPageVisible(PageNum) = False Then
                cAlbum1.ShowIndicatedPage(PageNum, True, True)
            End If
        End If
        ' In single-page layout the method returns after possibly showing the page, without
        ' changing the page selection flags or repainting the page panel.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            Exit Sub
        ElseIf blnSelected = True Then
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = PageNum
        Else
            cPublicVar.m_FlagPageSelected = False
        End If
        cAlbum1.PagePanelRefresh()
    End Sub


    ''' <summary>
    ''' Draws the thumbnail pane straight to the native device context of the paint Graphics.
    ''' </summary>
    Private Sub picThumbNailDetail_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picThumbNailDetail.Paint
        ' Painting before the form has been shown raises errors, and a rebuild in progress raises
        ' FlagPaint, so both cases skip drawing.
        If FlagFormShown = False Then Exit Sub  'Show済みでないとエラー（層第３回）
        If FlagPaint = True Then Exit Sub
        Dim pHDC As Integer
        pHDC = 0
        Try
            ' While the HDC is held the managed Graphics must not be used. It is released after
            ' drawing, and also in the Catch if drawing failed, so the Graphics is never left
            ' locked.
            pHDC = e.Graphics.GetHdc
            DrawpicThumbnail(pHDC)
            e.Graphics.ReleaseHdc(pHDC)
            pHDC = 0
        Catch
            If pHDC <> 0 Then
                e.Graphics.ReleaseHdc(pHDC)
                pHDC = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the renderer by display style: the picture grid with its page separators, or the
    ''' page table. Errors are swallowed so that a failed draw never escapes the Paint event.
    ''' </summary>
    Private Sub DrawpicThumbnail(ByVal pHDC As Integer)
        Try
            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                DrawTable(pHDC)
                DrawSeparator(pHDC)
            Else
                DrawPageTable(pHDC)
            End If
        Catch
        End Try
    End Sub


    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        ' FlagScroll is raised while code sets the scroll bar, and the handler ignores events
        ' during that time. A value equal to the current top row is also ignored, to avoid
        ' redundant repaints.
        If FlagScroll = True Then Exit Sub
        Dim scVal As Integer
        scVal = VScroll1.Value
        If scVal = m_ThumbNailDetailRow Then Exit Sub
        ' The Scroll event uses the bar's value directly as the top row, while ValueChanged below
        ' clamps it through SetValidThumbNailDetailRow.
        m_ThumbNailDetailRow = scVal
        picThumbNailDetail.Refresh()
    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged

        If FlagScroll = True Then Exit Sub
        Dim scVal As Integer
        scVal = VScroll1.Value
        If scVal = m_ThumbNailDetailRow Then Exit Sub

        m_ThumbNailDetailRow = Me.SetValidThumbNailDetailRow(scVal)
        picThumbNailDetail.Refresh()
    End Sub

    Private Sub picThumbNailDetail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles picThumbNailDetail.LostFocus
        ' Records that the detail picture box no longer has keyboard focus.
        FlagPicThumbnailDetailGetFocus = False
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuRenewal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#Region "Scroll Bars"
    Private Sub HScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        ' Horizontal scrolling slides the whole picture box left of its base position PicLeft.
        ' With PicLeft 10 and a scroll value of 30, Left becomes -20.
        picThumbNailDetail.Left = PicLeft - HScroll1.Value
    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        ' Same offset rule as the Scroll event, so changes made by code and by the user position
        ' the box identically.
        picThumbNailDetail.Left = PicLeft - HScroll1.Value
    End Sub

#End Region


#Region "ユーザー開発関数"

    Private Sub 閉じる()
        ' The opacity change is applied before Close, while the form still exists.
        cAlbum1.DoOpacity(Me)

        Me.Close()
    End Sub

    Private Sub 表示更新()
        ' Re-runs the full layout rebuild and repaint.
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>
    ''' Switches the pane to the page list. The style must be set first, because the column info,
    ''' column widths, scroll bars and selected-row position that follow are all computed for page
    ''' mode, in that order.
    ''' </summary>
    Private Sub ページ一覧表示()
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray = Nothing   '真ん中から先頭を参照してしまうサムネイルでのエラーのため
        cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PageStyle   'ページ一覧表示/画像表示 中央の選択を変更

        Set列表示ToolStripButtonCheckedChange()

        MakecollayoutInfo()

        SetThumbNailDetailColWidth()

        AddArrangeThumbNailDetail()

        SetPageSelect_ThumbNailDetailRow()

        Dim g As Graphics
        ' The surface is cleared to white immediately, so remnants of the picture grid do not show
        ' before the Refresh repaints it.
        g = picThumbNailDetail.CreateGraphics
        g.Clear(Color.White)
        g.Dispose()


        picThumbNailDetail.Refresh()
    End Sub

    ''' <summary>
    ''' Switches the pane to the picture grid. It rebuilds the row/column table for all pictures,
    ''' syncs the column combo, scrolls to the current page's first row and repaints with no detail
    ''' selection.
    ''' </summary>
    Private Sub 画像一覧表示()
        '最初に初期設定
        Dim PicNum As Integer
        Dim g As Graphics
        PicNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        ReDim PicRowCol(PicNum)

        cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle

        '列数の設定
        FlagCombo = True
        Select Case cPublicVar.m_FlagColStyle
            Case cPublicVar.EnumColStyle.MM_1Col
                Combo1.SelectedIndex = 0
            Case cPublicVar.EnumColStyle.MM_3Col
                Combo1.SelectedIndex = 1
            Case cPublicVar.EnumColStyle.MM_5Col
                Combo1.SelectedIndex = 2
        End Select
        FlagCombo = False

        Set列表示ToolStripButtonCheckedChange()

        GetRowCol()


        'な行から表示するか設定する
        If cDrawPicture.GetUbound(PicRowCol, 0) >= cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1) + 1 Then
            m_ThumbNailDetailRow = Me.SetValidThumbNailDetailRow(PicRowCol(cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1) + 1).row - 1)
        End If

        SetThumbNailDetailColWidth()

        AddArrangeThumbNailDetail()


        g = picThumbNailDetail.CreateGraphics
        g.Clear(Color.White)
        g.Dispose()

        ' The detail selection count is reset, so the new grid paints with nothing highlighted.
        SelectedDetailNum = 0

        picThumbNailDetail.Refresh()
    End Sub

    ''' <summary>
    ''' レイアウトのテンプレートのビットマップを作成、ハンドルを返す
    ''' 2012/06/19
    ''' </summary>
    ''' <param name="pos">縦横方向</param>
    ''' <param name="tmFlagSelectedPaper">用紙の番号</param>
    ''' <returns>作成したテンプレートのビットマップのハンドル</returns>
    Private Function GethBitmap(ByVal pos As XlsxReport.XLSX_ORIENTATION, ByVal tmFlagSelectedPaper As Integer) As Integer
        ' The bitmap's long side is twice the row height less 4, and the short side follows the
        ' paper ratio. With emRowHeight 44 in landscape, BmpH = 80 and BmpW = 80 × 210 / 297 ≈ 57.
        ' Paper numbers 8 and 9 take the user-defined size; all others use the fixed 297 by 210
        ' values.
        Dim BmpW As Integer
        Dim BmpH As Integer
        Dim Bi As cPublicVar.BITMAPINFO
        Bi = New cPublicVar.BITMAPINFO
        Dim hBitmap As Integer = 0        'ビットマップのポインタ
        Dim g As Graphics
        Dim hDc As Integer
        Dim lpBits As Integer
        Dim widthPaper, Heightpaper As Single
        Select Case tmFlagSelectedPaper
            Case 8, 9
                Heightpaper = cPublicVar.mUserTate
                widthPaper = cPublicVar.mUserYoko
            Case Else

                Heightpaper = 297
                widthPaper = 210
        End Select
        If pos = XlsxReport.XLSX_ORIENTATION.xlLandscape Then
            BmpH = (emRowHeight - 4) * 2
            BmpW = BmpH * widthPaper / Heightpaper
        Else
            BmpW = (emRowHeight - 4) * 2
            BmpH = BmpW * widthPaper / Heightpaper

        End If

        Bi.Initialize()
        Bi.bmiHeader.biSize = Marshal.SizeOf(Bi.bmiHeader)
        Bi.bmiHeader.biBitCount = 24
        ' A negative height makes the DIB top-down, so row 0 is the top of the preview and the GDI
        ' coordinates used by the drawing match the memory layout.
        Bi.bmiHeader.biHeight = -BmpH
        Bi.bmiHeader.biWidth = BmpW
        Bi.bmiHeader.biPlanes = 1
        Bi.bmiHeader.biCompression = cAPIFunctions.BI_RGB

        ' A screen DC is borrowed only as the reference device for CreateDIBSection and is
        ' released straight away. A return of 0 means creation failed, and the caller checks for
        ' it.
        g = picThumbNailDetail.CreateGraphics
        hDc = g.GetHdc        '一時的にhDcを割り当てる
        hBitmap = cAPIFunctions.CreateDIBSection(hDc, Bi, cAPIFunctions.DIB_RGB_COLORS, lpBits, 0, 0)
        g.ReleaseHdc(hDc)
        g.Dispose()

        Return hBitmap
    End Function


    ''' <summary>
    ''' レイアウトのテンプレート描画
    ''' 2012/06/19
    ''' </summary>
    ''' <param name="tmSelectedPicSheetNum">レイアウトの番号</param>
    ''' <param name="tmFlagSelectedPaper">用紙の番号</param>
    ''' <remarks></remarks>
    Private Sub TemplateDraw1(ByVal tmSelectedPicSheetNum As Integer, ByVal tmFlagSelectedPaper As Integer)
        ' Renders one layout template, meaning the header band, the photo boxes with their title
        ' and comment boxes, and the footer band, into a DIB scaled from paper millimetres. The
        ' bitmap handle is stored in colLayoutInfo under a key built from the sheet and paper
        ' numbers. If that key already exists, the new bitmap is deleted instead and the stored
        ' one is kept.
        Dim iOrientation As XlsxReport.XLSX_ORIENTATION
        Dim Bm As cPublicVar.BitmapEx = Nothing        'DIBセクションのInfo
        Dim TatenumL, YokonumL As Integer
        Dim FlagTitle, FlagComment, FlagHeader, FlagFooter As Boolean
        Dim HPV, FPV As Integer

        Dim HDC As Integer                'ウインドウのデバイスコンテキストハンドル
        Dim hMemDC, OldBmp, RC As Integer 'メモリーデバイスコンテキストのハンドル
        Dim g As Graphics
        Dim HeadH, FootH As Single
        Dim Kosu As Integer
        Dim Max_Comment_width As Single
        Dim colPicLayoutInfo As frmAlbumThumbnail.PageLayoutInfo
        Dim TitleH As Single
        Dim PaperHi As Single
        Dim PaperYoko As Single
        Dim Dummy As Integer

        Dim TitleL As Single
        Dim TitleT As Single
        Dim CommentL As Single
        Dim CommentT As Single

        Dim PicH As Single
        Dim PicW As Single

        Dim ComW As Single
        Dim r As Integer
        Dim c1 As Integer
        Dim szPicLayout As Size

        '作成したテンプレートのビットマップのハンドル
        Dim hBitmap As Integer

        Dim T_kuukan As Single
        Dim YOKO_kuukan As Single
        Dim YOKO_space As Single
        Dim KOMART As Single
        Dim KOMARY As Single
        Dim KOMAHI As Single
        Dim KOMAYO As Single
        Dim KOMATATE As Single
        Dim kuukanT As Single
        Dim kuukanL As Single
        Dim OffsetX As Single
        Dim OffsetY As Single
        Dim GroupW As Single

        Dim TempSelectedBrush As Integer
        Dim OldSelectedBrush As Integer
        Dim NewSelectedPen As Integer
        Dim OldSelectedPen As Integer

        '更にビットマップを作る用紙の縦横を選択する
        Select Case tmFlagSelectedPaper
            ' Even paper numbers are drawn landscape and odd ones portrait. The orientation
            ' decides both the bitmap shape and which paper dimension ScaleH is based on.
            Case 0, 2, 4, 6, 8
                iOrientation = XlsxReport.XLSX_ORIENTATION.xlLandscape
                hBitmap = GethBitmap(iOrientation, tmFlagSelectedPaper)
            Case Else
                iOrientation = XlsxReport.XLSX_ORIENTATION.xlPortrait
                hBitmap = GethBitmap(iOrientation, tmFlagSelectedPaper)
        End Select
        If hBitmap = 0 Then
            Exit Sub
        End If

        Dim fontHeight As Integer = 3    '文字の高さ　写真のレイアウトや整準化の操作にも適用するため3mmとした 2012/12/04


        cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(Bm), Bm)

        'キャプチャーする、DCと同じCompatible DC(メモリーデバイスコンテキスト hMemDC)を得る
        g = picThumbNailDetail.CreateGraphics
        HDC = g.GetHdc
        ' A memory DC compatible with the picture box holds the DIB while drawing. The original
        ' bitmap returned by SelectObject is kept so it can be put back before the DC is deleted.
        hMemDC = cAPIFunctions.CreateCompatibleDC(HDC)
        g.ReleaseHdc(HDC)
        g.Dispose()
        OldBmp = cAPIFunctions.SelectObject(hMemDC, hBitmap)

        szPicLayout = New Size(Bm.bmWidth, Bm.bmHeight)
        '背景を白で塗りつぶす
        RC = cAPIFunctions.PatBlt(hMemDC, 0, 0, szPicLayout.Width, szPicLayout.Height, &HFF0062)

        Dim widthPaper As Single
        Dim Heightpaper As Single
        Dim ScaleH As Single

        ' ScaleH maps real paper millimetres onto the bitmap's size in millimetres, using the
        ' width for landscape and the height for portrait. Every template measure below is
        ' multiplied by it, and then converted to pixels with the CMillToPixel factors when drawn.
        cAlbum1.GetAlbumPaperSize(tmFlagSelectedPaper, widthPaper, Heightpaper, False)
        If iOrientation = XlsxReport.XLSX_ORIENTATION.xlLandscape Then
            ScaleH = szPicLayout.Width * cPublicVar.CPixelToMillX / widthPaper
        Else
            ScaleH = szPicLayout.Height * cPublicVar.CPixelToMillY / Heightpaper

        End If

        '縦横は結果的に真逆になっている。
        r = 0
        c1 = tmSelectedPicSheetNum
        ' The template's grid counts and flags are read from row 0 of tmStyle for this sheet and
        ' paper. Inside this method TatenumL counts boxes down the page and YokonumL counts boxes
        ' across it.
        TatenumL = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmTatenum
        YokonumL = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmYokonum

        FlagTitle = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFlagTitle
        FlagComment = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFlagComment
        FlagHeader = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFlagHeader
        FlagFooter = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFlagFooter

        Kosu = TatenumL * YokonumL
        HPV = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmHPV
        FPV = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFPV

        ' The header and footer heights include their spacing (HPV, FPV) when enabled. The drawn
        ' bands subtract that spacing again, so the spacing becomes a gap next to the photos.
        If FlagHeader = True Then
            HeadH = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmHeadH + HPV
        Else
            HeadH = 0
        End If

        If FlagFooter = True Then
            FootH = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmFootH + FPV
        Else
            FootH = 0
        End If

        ' The usable paper size is the bitmap size in millimetres less 0.5, which keeps the right
        ' and bottom edges inside the bitmap.
        PaperYoko = CType((szPicLayout.Width * cPublicVar.CPixelToMillX - 0.5), Single)
        PaperHi = CType((szPicLayout.Height * cPublicVar.CPixelToMillY - 0.5), Single)

        ' PicH is the horizontal gap between columns and PicW is the vertical gap between rows,
        ' both scaled from the template.
        PicH = (cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmPPH) * ScaleH
        PicW = (cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmPPV) * ScaleH

        KOMART = cPublicVar.Lmargin(tmFlagSelectedPaper) * ScaleH
        YOKO_space = cPublicVar.Rmargin(tmFlagSelectedPaper) * ScaleH
        KOMAYO = cPublicVar.Umargin(tmFlagSelectedPaper) * ScaleH
        KOMAHI = cPublicVar.Dmargin(tmFlagSelectedPaper) * ScaleH

        If FlagTitle = True Then
            ' The title height includes the fixed 3 mm text allowance. The title box drawn later
            ' removes it again.
            TitleH = (cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmTitleH + fontHeight) * ScaleH
        Else
            TitleH = 0
        End If

        Max_Comment_width = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmCommentMaxW * ScaleH
        HeadH = HeadH * ScaleH
        FootH = FootH * ScaleH

        Dim PH As Single, rectH As Single, rectW As Single, TitleW As Single, _
        Comment_height As Single, Comment_minW As Single

        PH = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmnRatio
        TitleW = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmPhotoMin * ScaleH
        If FlagTitle = False And FlagComment = False Then
            Comment_height = 0
            Comment_minW = 0
        Else
            Comment_height = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmPCH * ScaleH
            Comment_minW = cPublicVar.tmStyle(r, c1, tmFlagSelectedPaper).tmCommentMinW * ScaleH

        End If

        ' rectH is the height available to each row after the margins, header, footer and row
        ' gaps. With PaperHi 100, 2 rows, a 5 mm gap, 10 mm of margins and no header or footer,
        ' rectH = (100 − 5 − 10) / 2 = 42.5.
        rectH = (PaperHi - (TatenumL - 1) * PicW - KOMAYO - KOMAHI - HeadH - FootH) / TatenumL
        Dim k As Single
        ' k is the photo width that the height allows at ratio PH, and s6 is the width each column
        ' actually has after the minimum comment width and the comment spacing. The photo gets the
        ' smaller of the two: with rectH 42.5 and PH 1.5, k is 63.75, so an s6 of 50 gives a width
        ' of 50 and a height of 50 / 1.5 ≈ 33.3.
        k = rectH * PH        '四角の縦横比の最大値

        ComW = Comment_minW
        Dim s6 As Single
        s6 = (PaperYoko - KOMART - YOKO_space - YokonumL * (ComW + Comment_height) - (YokonumL - 1) * PicH) / YokonumL

        rectW = s6 / PH

        If k <= s6 Then
            KOMARY = k
            KOMATATE = rectH
        Else
            KOMARY = s6
            KOMATATE = rectW
        End If

        '初期化
        If Comment_minW = 0 Then
            ComW = 0
        Else
            ComW = (PaperYoko - KOMART - YOKO_space - YokonumL * (KOMARY + Comment_height) - (YokonumL - 1) * PicH) / YokonumL
        End If

        ' The gaps spread the leftover space evenly between rows and columns. Each is computed
        ' only for two or more rows or columns, which avoids dividing by zero.
        If TatenumL > 1 Then T_kuukan = (PaperHi - TatenumL * KOMATATE - HeadH - FootH - KOMAYO - KOMAHI) / (TatenumL - 1)
        If YokonumL > 1 Then
            YOKO_kuukan = (PaperYoko - KOMART - YOKO_space - YokonumL * (KOMARY + Comment_height + ComW)) / (YokonumL - 1)
        End If


        '初期化
        If TatenumL = 1 Then
            kuukanT = 0
        ElseIf TatenumL = 2 And T_kuukan > PicW Then
            kuukanT = T_kuukan / 2
        Else
            kuukanT = T_kuukan
        End If

        If YokonumL = 1 Then
            kuukanL = 0
        ElseIf YokonumL = 2 And Comment_minW = 0 And YOKO_kuukan > (PicH * 2) Then
            kuukanL = YOKO_kuukan / 2
        Else
            kuukanL = YOKO_kuukan
        End If


        '１段組の処理  2008/10/05
        If YokonumL = 1 Then
            If FlagTitle = False And FlagComment = False Then
                OffsetX = (PaperYoko - KOMART - YOKO_space - KOMARY) / 2
            Else
                If ComW > Max_Comment_width Then
                    OffsetX = (PaperYoko - KOMART - YOKO_space - KOMARY - Max_Comment_width - Comment_height) / 2
                    ComW = Max_Comment_width
                Else
                    OffsetX = 0
                End If
            End If
        End If
        If TatenumL = 1 Then
            OffsetY = (PaperHi - KOMAYO - KOMAHI - HeadH - FootH - KOMATATE) / 2
        Else
            OffsetY = 0
        End If
        ' GroupW is the width of all columns minus the trailing gap. With 3 columns, photo 20,
        ' comment spacing 2, comment width 10 and gap 4, GroupW = 3 × 36 − 4 = 104. The header and
        ' footer bands span this width.
        GroupW = YokonumL * (KOMARY + Comment_height + ComW + kuukanL) - kuukanL

        If FlagHeader = True Then
            ' Each shape creates its own brush and pen, selects them, draws, selects the previous
            ' objects back and only then deletes the new ones, because GDI objects must not be
            ' deleted while still selected into the DC.
            TempSelectedBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 210, 166))
            OldSelectedBrush = cAPIFunctions.SelectObject(hMemDC, TempSelectedBrush)
            NewSelectedPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, RGB(0, 0, 0))
            OldSelectedPen = cAPIFunctions.SelectObject(hMemDC, NewSelectedPen)
            cAPIFunctions.RectangleEx(hMemDC, (KOMART + OffsetX) * cPublicVar.CMillToPixelX, KOMAYO * cPublicVar.CMillToPixelY, (KOMART + OffsetX + GroupW) * cPublicVar.CMillToPixelX, (KOMAYO + HeadH - HPV * ScaleH) * cPublicVar.CMillToPixelY)
            Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedPen)
            Dummy = cAPIFunctions.DeleteObject(NewSelectedPen)
            Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedBrush)
            Dummy = cAPIFunctions.DeleteObject(TempSelectedBrush)
        End If

        Dim col, row As Integer
        Dim StartX As Single, StartY As Single
        Dim OneExKOMAY As Single
        Dim OneExKOMAH As Single
        Dim PicBaseX As Single
        Dim TextBaseX As Single

        ' One step across is photo, comment spacing, comment width and gap, and one step down is
        ' gap plus photo height. With m_FlagCommentAlign False the photo sits left of its text;
        ' with True the text comes first.
        OneExKOMAY = KOMARY + Comment_height + ComW + kuukanL
        OneExKOMAH = kuukanT + KOMATATE
        If cPublicVar.m_FlagCommentAlign = False Then
            PicBaseX = KOMART + OffsetX
            TextBaseX = PicBaseX + KOMARY + Comment_height
        Else
            TextBaseX = KOMART + OffsetX
            PicBaseX = TextBaseX + ComW + Comment_height
        End If

        ' The outer loop walks across the page with row and the inner loop walks down with col, so
        ' StartX is derived from row and StartY from col.
        For row = 1 To YokonumL
            For col = 1 To TatenumL
                StartX = (row - 1) * OneExKOMAY + PicBaseX
                StartY = (col - 1) * OneExKOMAH + KOMAYO + HeadH + OffsetY
                TempSelectedBrush = cAPIFunctions.CreateSolidBrush(RGB(185, 185, 255))
                OldSelectedBrush = cAPIFunctions.SelectObject(hMemDC, TempSelectedBrush)
                NewSelectedPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, RGB(0, 0, 0))
                OldSelectedPen = cAPIFunctions.SelectObject(hMemDC, NewSelectedPen)
                cAPIFunctions.RectangleEx(hMemDC, StartX * cPublicVar.CMillToPixelX, StartY * cPublicVar.CMillToPixelY, (StartX + KOMARY) * cPublicVar.CMillToPixelX, (StartY + KOMATATE) * cPublicVar.CMillToPixelY)
                Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedPen)
                Dummy = cAPIFunctions.DeleteObject(NewSelectedPen)
                Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedBrush)
                Dummy = cAPIFunctions.DeleteObject(TempSelectedBrush)
                If FlagTitle = True Then
                    TitleL = (row - 1) * OneExKOMAY + TextBaseX
                    TitleT = StartY
                    TempSelectedBrush = cAPIFunctions.CreateSolidBrush(RGB(22, 142, 9))
                    OldSelectedBrush = cAPIFunctions.SelectObject(hMemDC, TempSelectedBrush)
                    NewSelectedPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, RGB(0, 0, 0))
                    OldSelectedPen = cAPIFunctions.SelectObject(hMemDC, NewSelectedPen)
                    ' The title box is drawn with the 3 mm text allowance removed. The comment box
                    ' starts below the full title height and fills the rest of the photo height,
                    ' so title and comment together line up with the photo.
                    cAPIFunctions.RectangleEx(hMemDC, TitleL * cPublicVar.CMillToPixelX, TitleT * cPublicVar.CMillToPixelY, (TitleL + ComW) * cPublicVar.CMillToPixelX, (TitleT + TitleH - fontHeight * ScaleH) * cPublicVar.CMillToPixelY)
                    Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedPen)
                    Dummy = cAPIFunctions.DeleteObject(NewSelectedPen)
                    Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedBrush)
                    Dummy = cAPIFunctions.DeleteObject(TempSelectedBrush)
                End If
                If FlagComment = True Then
                    CommentL = (row - 1) * OneExKOMAY + TextBaseX
                    CommentT = StartY + TitleH
                    TempSelectedBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255)) '白
                    OldSelectedBrush = cAPIFunctions.SelectObject(hMemDC, TempSelectedBrush)
                    NewSelectedPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, RGB(0, 0, 0))
                    OldSelectedPen = cAPIFunctions.SelectObject(hMemDC, NewSelectedPen)
                    cAPIFunctions.RectangleEx(hMemDC, CommentL * cPublicVar.CMillToPixelX, CommentT * cPublicVar.CMillToPixelY, (CommentL + ComW) * cPublicVar.CMillToPixelX, (CommentT + KOMATATE - TitleH) * cPublicVar.CMillToPixelY)
                    Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedPen)
                    Dummy = cAPIFunctions.DeleteObject(NewSelectedPen)
                    Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedBrush)
                    Dummy = cAPIFunctions.DeleteObject(TempSelectedBrush)
                End If
            Next
        Next

        If FlagFooter = True Then
            TempSelectedBrush = cAPIFunctions.CreateSolidBrush(RGB(196, 255, 255))  '薄い水色
            OldSelectedBrush = cAPIFunctions.SelectObject(hMemDC, TempSelectedBrush)
            NewSelectedPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, RGB(0, 0, 0))
            OldSelectedPen = cAPIFunctions.SelectObject(hMemDC, NewSelectedPen)
            ' The footer band starts below the footer spacing, and its bottom works out to PaperHi
            ' − KOMAHI, the bottom margin line.
            cAPIFunctions.RectangleEx(hMemDC, (KOMART + OffsetX) * cPublicVar.CMillToPixelX, (PaperHi - KOMAHI - FootH + FPV * ScaleH) * cPublicVar.CMillToPixelY, (KOMART + OffsetX + GroupW) * cPublicVar.CMillToPixelX, (PaperHi - KOMAHI - FootH + FPV * ScaleH + FootH - FPV * ScaleH) * cPublicVar.CMillToPixelY)
            Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedPen)
            Dummy = cAPIFunctions.DeleteObject(NewSelectedPen)
            Dummy = cAPIFunctions.SelectObject(hMemDC, OldSelectedBrush)
            Dummy = cAPIFunctions.DeleteObject(TempSelectedBrush)
        End If

        ' 外枠を描画
        DrawRectangle(hMemDC, szPicLayout)

        ' The original bitmap is selected back before the memory DC is deleted, so the template
        ' bitmap survives on its own handle.
        cAPIFunctions.SelectObject(hMemDC, OldBmp)
        cAPIFunctions.DeleteDC(hMemDC)

        colPicLayoutInfo.tmhBitmap = hBitmap
        colPicLayoutInfo.tmLayoutName = cPublicVar.tmLayoutName(0, tmSelectedPicSheetNum, tmFlagSelectedPaper)
        '既に登録されている時は、Addしない。
        If colLayoutInfo.Item(CType(tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper, String)) Is Nothing Then
            colLayoutInfo.Add(CType(tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper, String), colPicLayoutInfo)
        Else
            cAPIFunctions.DeleteObject(hBitmap)
        End If


    End Sub
    ''' <summary>
    ''' Outlines the bitmap with a 1-pixel black border. The last drawable pixel is Width − 1 and
    ''' Height − 1, so the frame sits fully inside the bitmap.
    ''' </summary>
    Private Sub DrawRectangle(ByVal pHDC As Integer,
                             ByVal PicSize As Size)

        Dim hPen, hOldPen As Integer
        Dim DotPosition As Point

        'ペン生成・選択 

        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1.0F, RGB(0, 0, 0))
        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
        cAPIFunctions.MoveToEx(pHDC, 0, 0, DotPosition)
        cAPIFunctions.LineTo(pHDC, PicSize.Width - 1, 0)
        cAPIFunctions.LineTo(pHDC, PicSize.Width - 1, PicSize.Height - 1)
        cAPIFunctions.LineTo(pHDC, 0, PicSize.Height - 1)
        cAPIFunctions.LineTo(pHDC, 0, 0)
        ' The previous pen is restored before the created pen is deleted, because a pen still
        ' selected into the DC cannot be deleted.
        cAPIFunctions.SelectObject(pHDC, hOldPen)      '元のペンに戻す
        cAPIFunctions.DeleteObject(hPen)               '生成したペンを削除

    End Sub

#End Region


End Class
End Namespace
