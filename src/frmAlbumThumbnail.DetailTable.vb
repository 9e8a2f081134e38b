' Lays out and paints the album window's detail thumbnail view on picThumbNailDetail inside the
' current TabControl2 page. AddArrangeThumbNailDetail and ResizeThumbNailDetail size the picture,
' decide whether VScroll1 and HScroll1 are needed by comparing content size with the tab page's
' client area, and pin the bars to its right and bottom edges. Both hold FlagScroll and FlagPaint
' True while they work and share m_ThumbNailDetailRow, the top row, with the drawing routines. The
' drawing routines work on a raw GDI device context handle and use PicRowCol to turn a picture
' index into the row and column where it is drawn. ThumbNailDetailColWidth holds cumulative x
' offsets inside one column group, with entry 4 as the group's width.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    '**********************************************************************
    '     詳細表示設定
    '**********************************************************************


    ''' <summary>
    ''' アルバム画面のサムネールビュー（詳細）の表示モード変更に伴うリサイズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddArrangeThumbNailDetail()

        ' The tab index is range-checked here because TabPages is indexed with it below; an
        ' out-of-range index leaves the layout as it was.
        If m_AlbumTabIndex < 0 Or m_AlbumTabIndex > Me.TabControl2.TabPages.Count - 1 Then Exit Sub


        Dim HScrollHeight As Integer
        Dim NowMaxRow As Integer
        Dim TotalRow As Integer

        Dim tabPage As TabPage
        Dim PaintWidth As Integer

        '全レコード数をカウント
        TotalRow = GetTotalRow()

        ' Zero at first, so the first SetBounds gives the picture the full client height; it is
        ' set again once the horizontal bar has been decided.
        HScrollHeight = 0
        tabPage = TabControl2.TabPages(m_AlbumTabIndex)

        Try

            '描画停止
            FlagScroll = True
            FlagPaint = True

            ' Both bars are hidden first so the later Visible tests only see what this call
            ' decided.
            HScroll1.Visible = False
            VScroll1.Visible = False

            Dim DetailWidth As Integer

            With Me.picThumbNailDetail

                'ThumbNailDetailColWidth(0)は変わっていないため、使用してよい
                '詳細の幅(バーを覗く）
                If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                    ' In picture style, one column group's width times the column count. Example:
                    ' group width 400, 3 columns, AddWidth 10 gives 1210. With a client width of
                    ' 1000, the picture is painted 1210 wide; with 1300, it fills the tab.
                    DetailWidth = ThumbNailDetailColWidth(4) * CInt(m_FlagColStyle) + AddWidth

                    If DetailWidth > tabPage.ClientRectangle.Width Then

                        PaintWidth = DetailWidth
                    Else

                        PaintWidth = tabPage.ClientRectangle.Width
                    End If

                Else
                    ' Outside picture style, offset 3 alone gives the content width.
                    DetailWidth = ThumbNailDetailColWidth(3) + AddWidth

                    If DetailWidth > tabPage.ClientRectangle.Width Then

                        PaintWidth = DetailWidth
                    Else

                        PaintWidth = tabPage.ClientRectangle.Width
                    End If
                End If

                '*********************************************
                '縦、横スクロール棒の表示領域をけずった残りを描画領域とする
                .SetBounds(0, 0, PaintWidth, tabPage.ClientRectangle.Height - HScrollHeight)


                '********************************
                'スクロールのための設定91/10/15
                NowMaxRow = GetDetailRow()


                ' Kept so that ResizeThumbNailDetail can later tell whether the visible row count
                ' went up.
                OldMaxRow = NowMaxRow

                ' A vertical bar is needed when all rows plus two extra rows, at emRowHeight each,
                ' and AddHeight do not fit in the picture. Example: 30 rows, row height 18,
                ' AddHeight 0 gives 576, which needs a bar if the picture is 500 high.
                If (TotalRow + 2) * emRowHeight + AddHeight > .Height Then

                    VScroll1.Value = VScroll1.Minimum
                    VScroll1.SmallChange = 1
                    ' A WinForms scroll bar's highest reachable Value is Maximum - LargeChange +
                    ' 1, so this makes the last top row TotalRow - NowMaxRow + 2. Example: 30
                    ' rows, 25 visible, LargeChange 10 gives Maximum 36 and a highest Value of 7.
                    VScroll1.Maximum = TotalRow - NowMaxRow + 2 + VScroll1.LargeChange - 1
                    VScroll1.BringToFront()
                    VScroll1.Visible = True
                    VScroll1.Refresh()

                Else
                    ' Everything fits, so the top row goes back to the first row.
                    m_ThumbNailDetailRow = SetValidThumbNailDetailRow(0)

                    VScroll1.Value = VScroll1.Minimum
                End If

                If VScroll1.Visible = True Then
                    ' The vertical bar's width is added so the horizontal test below counts the
                    ' space the bar covers.
                    DetailWidth = DetailWidth + VScroll1.Width
                End If


                If DetailWidth > tabPage.ClientRectangle.Width Then

                    HScroll1.Value = 0
                    ' Same rule as the vertical bar, in pixels: the highest Value equals the
                    ' overflow. Example: width 1227 in a 1000-wide client gives a highest Value of
                    ' 227.
                    HScroll1.Maximum = DetailWidth - tabPage.ClientRectangle.Width + HScroll1.LargeChange - 1
                    HScroll1.BringToFront()

                    HScroll1.Visible = True
                    ' Kept so the final SetBounds shortens the picture and its bottom row is not
                    ' hidden under the bar.
                    HScrollHeight = HScroll1.Height
                    HScroll1.Refresh()

                Else

                    HScrollHeight = 0

                    HScroll1.Value = HScroll1.Minimum
                End If


                If VScroll1.Visible = True Then
                    FlagScroll = True
                    ' The saved top row is restored into the bar with FlagScroll raised.
                    ' ScrollBar.Value throws ArgumentOutOfRangeException if the value is outside
                    ' Minimum..Maximum, and that sends control to the Catch block below.
                    VScroll1.Value = m_ThumbNailDetailRow
                    FlagScroll = False
                End If

                FlagScroll = False
                '描画領域再設定
                .SetBounds(0, 0, PaintWidth, tabPage.ClientRectangle.Height - HScrollHeight)

                ' The vertical bar runs along the right edge of the client area, as tall as the
                ' picture.
                VScroll1.Top = .Top
                VScroll1.Left = tabPage.ClientRectangle.Width - VScroll1.Width
                VScroll1.Height = .Height

                HScroll1.Top = tabPage.ClientRectangle.Height - HScroll1.Height
                HScroll1.Left = .Left
                If VScroll1.Visible = True Then
                    ' When both bars are shown, the horizontal bar stops short of the vertical one
                    ' so they do not overlap.
                    HScroll1.Width = tabPage.ClientRectangle.Width - VScroll1.Width
                Else
                    HScroll1.Width = tabPage.ClientRectangle.Width
                End If

            End With
            FlagScroll = False

            FlagPaint = False
        Catch

            ' Any exception in the layout ends up here. The top row is rebuilt from
            ' GetTotalKosu(m_PageNumL - 1), the bar is reset, and both flags are cleared so
            ' scrolling and painting can resume.
            NowMaxRow = GetDetailRow()

            FlagScroll = True

            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(GetTotalKosu(m_PageNumL - 1))

            VScroll1.Value = m_ThumbNailDetailRow
            VScroll1.SmallChange = 1
            VScroll1.Maximum = TotalRow - NowMaxRow + 2 + VScroll1.LargeChange - 1

            FlagPaint = False
            FlagScroll = False

        End Try


    End Sub

    ''' <summary>
    ''' アルバム画面で、列数変更を行った場合のリサイズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeThumbNailDetail(Optional ByVal FlagResizeDirection As Boolean = True)

        Dim HScrollHeight As Integer
        Dim NowMaxRow As Integer
        Dim TotalRow As Integer
        Dim pageNum As Integer

        Dim tabPage As TabPage
        Dim PaintWidth As Integer

        '全レコード数をカウント
        TotalRow = GetTotalRow()

        ' Unlike AddArrangeThumbNailDetail, there is no tab index check before this lookup.
        tabPage = TabControl2.TabPages(m_AlbumTabIndex)


        Try
            '描画停止
            FlagScroll = True
            FlagPaint = True

            HScroll1.Visible = False
            VScroll1.Visible = False


            '列幅更新
            SetThumbNailDetailColWidth()

            Dim DetailWidth As Integer

            With picThumbNailDetail


                '詳細の幅(バーを覗く）
                If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then

                    ' Same width rule as in AddArrangeThumbNailDetail, with column widths just
                    ' refreshed by SetThumbNailDetailColWidth.
                    DetailWidth = ThumbNailDetailColWidth(4) * CInt(m_FlagColStyle) + AddWidth

                    If DetailWidth > tabPage.ClientRectangle.Width Then

                        PaintWidth = ThumbNailDetailColWidth(4) * CInt(m_FlagColStyle) + AddWidth
                    Else

                        PaintWidth = tabPage.ClientRectangle.Width
                    End If

                Else
                    DetailWidth = ThumbNailDetailColWidth(3) + AddWidth

                    ' Outside picture style, the picture always takes the client width here, even
                    ' when the content is wider.
                    PaintWidth = tabPage.ClientRectangle.Width

                End If


                '********************************
                'スクロールのための設定91/10/15
                NowMaxRow = GetDetailRow()

                FlagScroll = True


                ' .Height is still the picture's height from the previous layout, because
                ' SetBounds runs only after both bars are decided.
                If (TotalRow + 2) * emRowHeight + AddHeight > .Height Then

                    VScroll1.Visible = True
                    ' During a live resize, only growth is handled. If the last row is visible and
                    ' more rows now fit, the top row moves up by the number of added rows so the
                    ' bottom stays in view. Example: old top 10, OldMaxRow 20, now 22 gives new
                    ' top 8.
                    If FlagResizing = True Then

                        '行数が少し変わった場合
                        If FlagResizeDirection Then


                            '行を増やす場合
                            If IsRowVisible(TotalRow) Then '下段が表示されている

                                '下段を表示しつつ、1段多く表示
                                If NowMaxRow > OldMaxRow Then

                                    '何行戻すか設定し、設定位置を求める
                                    m_ThumbNailDetailRow = SetValidThumbNailDetailRow(Oldm_ThumbNailDetailRow - (NowMaxRow - OldMaxRow))

                                    '2段増やした場合、基点位置は3段減らした場所になるため,0段目以前にはならない。
                                    If m_ThumbNailDetailRow < 0 Then
                                        ' A top row below zero is clamped to the first row.
                                        m_ThumbNailDetailRow = SetValidThumbNailDetailRow(0)
                                    End If

                                    VScroll1.Value = m_ThumbNailDetailRow

                                End If

                            End If

                        End If


                    Else

                        '列などの表示変更
                        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then

                            ' In picture style, the top row becomes the PicRowCol row of the item
                            ' that follows GetTotalKosu(m_PageNumL - 1).
                            pageNum = GetTotalKosu(m_PageNumL - 1) + 1

                            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(PicRowCol(pageNum).row)

                        Else
                            ' Outside picture style, m_PageNumL - 1 is used directly as the top
                            ' row, clamped to zero just below.
                            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(m_PageNumL - 1)
                            If m_ThumbNailDetailRow < 0 Then

                                m_ThumbNailDetailRow = SetValidThumbNailDetailRow(0)
                            End If

                        End If

                        ' Value is set before Maximum here, so an out-of-range row ends up in the
                        ' Catch block.
                        VScroll1.Value = m_ThumbNailDetailRow
                    End If

                    VScroll1.SmallChange = 1

                    ' Same Maximum rule as in AddArrangeThumbNailDetail: the highest top row is
                    ' TotalRow - NowMaxRow + 2.
                    VScroll1.Maximum = TotalRow - NowMaxRow + 2 + VScroll1.LargeChange - 1

                    VScroll1.BringToFront()
                    VScroll1.Refresh()

                Else
                    m_ThumbNailDetailRow = SetValidThumbNailDetailRow(0)
                    VScroll1.Value = VScroll1.Minimum

                End If

                If VScroll1.Visible = True Then

                    ' The vertical bar's width counts toward the overflow that decides the
                    ' horizontal bar.
                    DetailWidth = DetailWidth + VScroll1.Width
                End If

                If DetailWidth > tabPage.ClientRectangle.Width Then
                    HScroll1.Value = 0
                    HScroll1.Maximum = DetailWidth - tabPage.ClientRectangle.Width + HScroll1.LargeChange - 1
                    HScroll1.BringToFront()
                    HScroll1.Visible = True
                    HScrollHeight = HScroll1.Height
                    HScroll1.Refresh()

                Else
                    HScroll1.Value = HScroll1.Minimum
                    HScrollHeight = 0
                End If
                FlagScroll = False

                ' Only one SetBounds is done in this method, and it uses the final HScrollHeight.
                .SetBounds(0, 0, PaintWidth, tabPage.ClientRectangle.Height - HScrollHeight)

                VScroll1.Top = .Top
                VScroll1.Left = tabPage.ClientRectangle.Width - VScroll1.Width
                VScroll1.Height = .Height

                HScroll1.Top = tabPage.ClientRectangle.Height - HScroll1.Height
                HScroll1.Left = .Left
                If VScroll1.Visible = True Then
                    HScroll1.Width = tabPage.ClientRectangle.Width - VScroll1.Width
                Else
                    HScroll1.Width = tabPage.ClientRectangle.Width
                End If

            End With

            btnClose.Top = 0
            ' The close button sits at the top, two button widths in from the menu strip's right
            ' end. Example: strip 800, button 20 gives Left 760.
            btnClose.Left = MenuStrip1.Width - (btnClose.Width * 2)
            btnClose.Refresh()

            TabControl2.Refresh()
            ' DoEvents lets queued window messages, such as the paint messages from the Refresh
            ' calls, run while FlagScroll is still True and before FlagPaint is cleared.
            Application.DoEvents()
            FlagScroll = False

            FlagPaint = False
        Catch

            ' Same recovery as in AddArrangeThumbNailDetail: the top row is rebuilt from
            ' GetTotalKosu, the bar is reset, and both flags are cleared.
            NowMaxRow = GetDetailRow()

            FlagScroll = True

            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(GetTotalKosu(m_PageNumL - 1))
            VScroll1.Value = m_ThumbNailDetailRow
            VScroll1.SmallChange = 1
            VScroll1.Maximum = TotalRow - NowMaxRow + 2 + VScroll1.LargeChange - 1

            FlagPaint = False

            FlagScroll = False


        End Try

    End Sub

    ''' <summary>
    ''' サムネールビュー（詳細）の描画
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TextRefresh()


        Dim picGraphics As Graphics
        Dim hDC As Int32


        ' When FlagTextNotRefresh is set, nothing is drawn.
        If FlagTextNotRefresh Then
            Exit Sub

        End If

        picGraphics = picThumbNailDetail.CreateGraphics
        ' The Graphics object's HDC lets the GDI helpers draw straight onto the picture. It must
        ' go back through ReleaseHdc on the same Graphics, which both the normal path and the
        ' Catch path do.
        hDC = CInt(picGraphics.GetHdc)
        Try

            ' Text is only redrawn in picture style; in other styles, only the handle is taken and
            ' released.
            If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then


                Dim LastRow As Integer
                Dim DetailMaxRow As Integer

                Dim total As Integer

                Dim lastPicNum As Integer
                Dim topPicNum As Integer
                Dim NowTopNum As Integer
                Dim n As Integer

                '全データ数部分カウント
                total = GetTotalRow()
                ' Rows in PicRowCol are one greater than their offset from m_ThumbNailDetailRow,
                ' so the first visible row is NowTopNum + 1.
                NowTopNum = m_ThumbNailDetailRow

                '表示対象の先頭出力対象を取得
                topPicNum = GetTopLastPicNumofThisRow(NowTopNum + 1, EnumTopLast.MM_Top)


                '指定範囲下限算定
                DetailMaxRow = GetDetailMaxRow()

                '表示指定終了
                If NowTopNum + DetailMaxRow > total Then
                    ' The last row is the smaller of the row count and top + DetailMaxRow.
                    ' Example: top 10, 25 visible: 30 rows gives 30, and 50 rows gives 35.
                    LastRow = total
                Else
                    LastRow = NowTopNum + DetailMaxRow
                End If


                '最終行
                lastPicNum = GetTopLastPicNumofThisRow(LastRow, EnumTopLast.MM_Last)


                ' Selected items are skipped so their highlight-colored text, drawn by
                ' DrawSelected, is not overdrawn. With no page selection, items in
                ' SelectedDetailArray are skipped, or every item is drawn if none are selected.
                ' With a page selection, every item in a selected page is skipped.
                For n = topPicNum To lastPicNum

                    If SelectedPageNum = 0 Then
                        If SelectedDetailNum > 0 Then
                            If Not IsDetailSelected(n) Then
                                Call DrawDetailText(hDC, n)
                            End If
                        Else
                            Call DrawDetailText(hDC, n)
                        End If
                    Else
                        If Not SelectedPageContain(n) Then
                            Call DrawDetailText(hDC, n)
                        End If
                    End If

                Next

            End If

            picGraphics.ReleaseHdc(hDC)
            ' The handle is zeroed after release, and the Catch block only releases a non-zero
            ' handle.
            hDC = 0
        Catch
            If hDC <> 0 Then
                picGraphics.ReleaseHdc(hDC)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' アルバム画面の詳細表示モードを描画
    ''' </summary>
    ''' <param name="pHDC">使用デバイスコンテキストハンドル</param>
    ''' <remarks></remarks>
    Private Sub DrawTable(ByVal pHDC As Integer)
        ' Any exception stops the table drawing with nothing reported.
        Try

            Dim IntNum As Integer, i As Integer
            Dim startRow As Integer
            Dim lastRow As Integer
            Dim FirstIntNum As Integer
            Dim LastIntNum As Integer

            ' The order matters: column backgrounds first, then selection highlights, then the
            ' lattice, headers and detail text on top.
            FillDrawPageNum_PicNumCol(pHDC)
            If SelectedPageNum = 0 Then

                ' With no page selection, each SelectedDetailArray entry is one picture index,
                ' highlighted on its own.
                For IntNum = 1 To SelectedDetailNum
                    Call DrawSelected(pHDC, SelectedDetailArray(IntNum - 1))
                Next

            Else

                For i = 1 To SelectedPageNum

                    ' A page's items run from GetTotalKosu(page - 1) + 1 for GetKosu(page) items.
                    ' Example: GetTotalKosu(2) = 8 and GetKosu(3) = 4 gives items 9 to 12 for page
                    ' 3.
                    FirstIntNum = GetTotalKosu(SelectedPageArray(i - 1) - 1) + 1
                    LastIntNum = FirstIntNum + GetKosu(SelectedPageArray(i - 1)) - 1

                    startRow = PicRowCol(FirstIntNum).row
                    lastRow = PicRowCol(LastIntNum).row


                    ' The page plate covers the rows from the page's first item to its last, and
                    ' each item is then highlighted in turn.
                    Call DrawPageItemSelected(pHDC, SelectedPageArray(i - 1), startRow, lastRow)


                    For IntNum = FirstIntNum To LastIntNum

                        Call DrawSelected(pHDC, IntNum)

                    Next


                Next

            End If

            Call DrawLattice(pHDC) '格子
            Call DrawHeader(pHDC) '列タイトル
            Call DrawDetail(pHDC) '個別情報

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' アルバム画面のページアルバムビューの描画
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <remarks></remarks>
    Private Sub DrawPageTable(ByVal pHDC As Integer)

        ' Selection plates are drawn first, then the lattice, headers and page details over them.
        Call DrawPageSelected(pHDC)

        Call DrawPageLattice(pHDC)

        Call DrawPageHeader(pHDC)

        Call DrawPageDetail(pHDC)

    End Sub

    ''' <summary>
    ''' アルバム画面のページアルバムビューの選択プレート描画
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <param name="PageNum"></param>
    ''' <param name="UpperRow"></param>
    ''' <param name="DownRow"></param>
    ''' <remarks></remarks>
    Private Sub DrawPageItemSelected(ByVal pHDC As Integer, ByVal PageNum As Integer, ByVal UpperRow As Integer, ByVal DownRow As Integer)

        Dim rcSelect As RECTEx

        Dim OldBrush As Integer
        Dim NewBrush As Integer
        Dim Col As Integer
        Dim PicColWidth As Integer = ThumbNailDetailColWidth(4)

        ' The plate goes in the column of the page's first item.
        Col = PicRowCol(GetTotalKosu(PageNum - 1) + 1).col


        ' Absolute rows become screen rows by taking away the top row and one. Example: rows 12 to
        ' 14 with top 10 become screen rows 1 to 3.
        UpperRow = UpperRow - 1 - m_ThumbNailDetailRow
        DownRow = DownRow - 1 - m_ThumbNailDetailRow

        NewBrush = CreateSolidBrush(FromColor(System.Drawing.SystemColors.Highlight))
        ' The highlight brush is selected so RectangleEx fills with it. The old brush is put back
        ' before DeleteObject, because a brush still selected into a DC cannot be deleted.
        OldBrush = SelectObject(pHDC, NewBrush)

        ' The plate spans the page-number column (the group's left edge to offset 0) from the top
        ' of the upper row to the bottom of the lower row.
        SetRect(rcSelect, PicColWidth * (Col - 1), ThumbNailDetailHeaderHeight + emRowHeight * UpperRow, PicColWidth * (Col - 1) + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * (DownRow + 1))

        RectangleEx(pHDC, rcSelect.intLeft, rcSelect.intTop, rcSelect.intRight, rcSelect.intBottom)
        SelectObject(pHDC, OldBrush)
        DeleteObject(NewBrush)

        ' The page number is centered in the plate in the system highlight text color.
        DrawItem(pHDC, CStr(PageNum), rcSelect, 1, FromColor(System.Drawing.SystemColors.HighlightText), 9.0F, nAlignV.mm_vCenter, True, True)

    End Sub

    ''' <summary>
    ''' 選択されている位置の画像番号を取得
    ''' </summary>
    ''' <param name="Row">行位置（０ベース）</param>
    ''' <param name="Col">列位置（０ベース）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedPicNum(ByVal Row As Integer, ByVal Col As Integer) As Integer

        Dim i As Integer

        ' A linear search from index 1 returns the first index whose col and row both match. If
        ' nothing matches, or the array is empty, it returns -1.
        For i = 1 To cDrawPicture.GetUbound(PicRowCol, 0)

            If PicRowCol(i).col = Col And PicRowCol(i).row = Row Then

                Return i
            End If

        Next

        Return -1

    End Function

    ''' <summary>
    ''' 選択表示を描画（１画像単位）
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <param name="IntNum">対象画像インデックス</param>
    ''' <remarks></remarks>
    Private Sub DrawSelected(ByVal pHDC As Integer, ByVal IntNum As Integer)

        Dim NewBrush As Integer
        Dim OldBrush As Integer

        Dim rcSelect As RECTEx
        Dim StartX As Integer
        Dim DetailMaxRow As Integer
        Dim SelectedRow As Integer

        ' The left x of the item's column group; columns are one-based. Example: column 2 with a
        ' group width of 400 gives 400.
        StartX = ThumbNailDetailColWidth(4) * (PicRowCol(IntNum).col - 1)


        DetailMaxRow = GetDetailMaxRow()

        ' The screen row. The item is drawn only when it falls in rows 0 through DetailMaxRow of
        ' the view.
        SelectedRow = PicRowCol(IntNum).row - m_ThumbNailDetailRow - 1
        If SelectedRow >= 0 And SelectedRow <= DetailMaxRow Then

            Dim SelectUpperRow As Integer
            Dim SelectDownRow As Integer
            Dim PageNum As Integer

            ' The page's span in screen rows, from GetBeforePageNum and GetNextPageNum, taken
            ' relative to the top row.
            SelectUpperRow = GetBeforePageNum(IntNum) - m_ThumbNailDetailRow
            SelectDownRow = GetNextPageNum(IntNum) - m_ThumbNailDetailRow

            ' Only the item on the middle row of its page's span draws the page number. CInt
            ' rounds halves to even. Example: span 2 to 5 gives (2 + 1 + 5) / 2 = 4.
            If PicRowCol(IntNum).row = CInt((SelectUpperRow + 1 + SelectDownRow) / 2) + m_ThumbNailDetailRow Then

                '真ん中にページ番号の表示をする。
                PageNum = GetPicPageNum(IntNum)
                ' Pages that are themselves selected get their number from DrawPageItemSelected
                ' instead, so it is drawn here only for unselected pages, in black.
                If SelectedPageNum = 0 Or (SelectedPageNum > 0 And Not IsPageSelected(PageNum)) Then
                    SetRect(rcSelect, StartX, ThumbNailDetailHeaderHeight + emRowHeight * SelectUpperRow, StartX + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * (SelectDownRow))
                    DrawItem(pHDC, CStr(PageNum), rcSelect, 1, RGB(0, 0, 0), 9.0F, nAlignV.mm_vCenter, True, False)

                End If

            End If

            NewBrush = CreateSolidBrush(FromColor(System.Drawing.SystemColors.Highlight))
            OldBrush = SelectObject(pHDC, NewBrush)

            ' Two highlight blocks are drawn: the picture-number cell (offsets 0 to 1) and offsets
            ' 2 to 4. The span between offsets 1 and 2 is left as it is.
            SetRect(rcSelect, StartX + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * SelectedRow, StartX + ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * (SelectedRow + 1)) '１シート目

            RectangleEx(pHDC, rcSelect.intLeft, rcSelect.intTop, rcSelect.intRight, rcSelect.intBottom)
            SetRect(rcSelect, StartX + ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * SelectedRow, StartX + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * (SelectedRow + 1)) '１シート目
            RectangleEx(pHDC, rcSelect.intLeft, rcSelect.intTop, rcSelect.intRight, rcSelect.intBottom)

            SelectObject(pHDC, OldBrush)
            DeleteObject(NewBrush)

            DrawDetailContents(pHDC, IntNum, SelectedRow, FromColor(System.Drawing.SystemColors.HighlightText)) '詳細描画、文字

        End If

    End Sub

    ''' <summary>
    ''' 詳細表示の中身を１行描画
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <param name="IntNum">描画対象画像インデックス</param>
    ''' <param name="Row">行</param>
    ''' <param name="TextColor">文字色</param>
    ''' <remarks></remarks>
    Private Sub DrawDetailContents(ByVal pHDC As Integer, ByVal IntNum As Integer, ByVal Row As Integer, ByVal TextColor As Integer)

        ' Returns at once when PicRowCol is empty, since its upper bound is then -1.
        If cDrawPicture.GetUbound(PicRowCol, 0) = -1 Then
            Exit Sub

        End If

        Dim rcSelect As RECTEx
        Dim PicNumX As Integer
        Dim CommentStr As String

        PicNumX = ThumbNailDetailColWidth(4) * (PicRowCol(IntNum).col - 1)

        Try
            ' The picture number is centered between offsets 0 and 1. The title goes between
            ' offsets 2 and 3, and the comment between 3 and 4, both aligned to the top.
            SetRect(rcSelect, PicNumX + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * Row, PicNumX + ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * (Row + 1))
            DrawItem(pHDC, CStr(IntNum), rcSelect, 1, TextColor, 9.0F, nAlignV.mm_vCenter, True, False)

            SetRect(rcSelect, PicNumX + ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * Row, PicNumX + ThumbNailDetailColWidth(3), ThumbNailDetailHeaderHeight + emRowHeight * (Row + 1))
            DrawItem(pHDC, TitleArray(IntNum), rcSelect, 0, TextColor, 9.0F, nAlignV.mm_vUp, True, False)

            SetRect(rcSelect, PicNumX + ThumbNailDetailColWidth(3), ThumbNailDetailHeaderHeight + emRowHeight * Row, PicNumX + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * (Row + 1))
            CommentStr = CommentArray(IntNum)

            ' In VB, a Nothing string equals String.Empty, so a missing comment skips the
            ' trimming.
            If CommentStr <> String.Empty Then
                ' One leading LF is removed, then one leading CRLF. Example: LF + CRLF + "abc"
                ' becomes "abc". A comment starting with CRLF fails the first test, because its
                ' first character is CR, and is trimmed by the second.
                If CommentStr.Length >= 1 AndAlso CommentStr.Substring(0, 1) = vbLf Then
                    CommentStr = CommentStr.Substring(1)
                End If
                If CommentStr.Length >= 2 AndAlso CommentStr.Substring(0, 2) = vbCrLf Then
                    CommentStr = CommentStr.Substring(2)
                End If
            End If
            DrawItem(pHDC, CommentStr, rcSelect, 0, TextColor, 9.0F, nAlignV.mm_vUp, True, False)

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' アルバム画面の詳細表示モードの選択プレート描画
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <remarks></remarks>
    Private Sub DrawPageSelected(ByVal pHDC As Integer)

        Dim rcSelect As RECTEx
        Dim NewBrush As Integer
        Dim OldBrush As Integer
        Dim i As Integer

        Dim detailMaxRow As Integer
        Dim LayOutID As Integer
        Dim DetailRow As Integer

        Dim LayOutName As String
        Dim layOutObj As Object
        Dim layOutInfo As PageLayoutInfo
        Dim Pos As Integer

        detailMaxRow = GetDetailMaxRow()

        ' In the page album view, each SelectedDetailArray entry is a row of its own, numbered
        ' from one.
        For i = 1 To Me.SelectedDetailNum


            DetailRow = Me.SelectedDetailArray(i - 1) - m_ThumbNailDetailRow - 1
            If DetailRow >= 0 And DetailRow <= detailMaxRow Then

                With Me.picThumbNailDetail

                    NewBrush = CreateSolidBrush(FromColor(System.Drawing.SystemColors.Highlight))
                    OldBrush = SelectObject(pHDC, NewBrush)

                    ' Two highlight blocks are drawn: the number cell (0 to offset 0) and offset 1
                    ' to the picture's right edge.
                    SetRect(rcSelect, 0, ThumbNailDetailHeaderHeight + emRowHeight * DetailRow, ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * (DetailRow + 1)) '１シート目
                    RectangleEx(pHDC, rcSelect.intLeft, rcSelect.intTop, rcSelect.intRight, rcSelect.intBottom)


                    SetRect(rcSelect, ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * DetailRow, Me.picThumbNailDetail.Width, ThumbNailDetailHeaderHeight + emRowHeight * (DetailRow + 1)) '１シート目
                    RectangleEx(pHDC, rcSelect.intLeft, rcSelect.intTop, rcSelect.intRight, rcSelect.intBottom)


                    ' The old brush goes back into the DC before the new one is deleted.
                    SelectObject(pHDC, OldBrush)
                    DeleteObject(NewBrush)

                    SetRect(rcSelect, 0, ThumbNailDetailHeaderHeight + emRowHeight * DetailRow, ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * DetailRow + emRowHeight)
                    DrawItem(pHDC, CStr(Me.SelectedDetailArray(i - 1)), rcSelect, 1, FromColor(System.Drawing.SystemColors.HighlightText), 9.0F, nAlignV.mm_vCenter, True, False)

                    SetRect(rcSelect, ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * DetailRow, ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * (DetailRow + 1)) '１シート目


                    ' The lookup key combines layout style times 100, sheet number times
                    ' LABEL_EDGE, and the paper flag, all from tmPageInfo for this entry.
                    LayOutID = tmPageInfo(Me.SelectedDetailArray(i - 1)).tmLayoutStyle * 100 + tmPageInfo(Me.SelectedDetailArray(i - 1)).tmSelectedPicSheetNum * LABEL_EDGE + tmPageInfo(Me.SelectedDetailArray(i - 1)).tmFlagSelectedPaper

                    layOutObj = Me.colLayoutInfo.Item(CStr(LayOutID))
                    If layOutObj IsNot Nothing Then
                        layOutInfo = CType(layOutObj, PageLayoutInfo)
                        LayOutName = layOutInfo.tmLayoutName

                        ' A line break is added after the first "/" so the name wraps there.
                        ' Example: "A/B" becomes "A/", a new line, then "B".
                        Pos = LayOutName.IndexOf("/")

                        If Pos >= 0 Then
                            LayOutName = LayOutName.Insert(Pos + 1, vbNewLine)
                        End If

                        DrawItem(pHDC, LayOutName, rcSelect, 1, FromColor(System.Drawing.SystemColors.HighlightText), 9.0F, nAlignV.mm_vCenter, True, False)

                    End If


                    ' File names fill the row from offset 2 to the picture's right edge.
                    SetRect(rcSelect, ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * DetailRow, Me.picThumbNailDetail.Width, ThumbNailDetailHeaderHeight + emRowHeight * (DetailRow + 1)) '１シート目
                    DrawPagePicFileName(pHDC, Me.SelectedDetailArray(i - 1), rcSelect, FromColor(System.Drawing.SystemColors.HighlightText), 9.0F)


                End With

            End If

        Next

    End Sub

    ''' <summary>
    ''' Paints the backgrounds of the page-number column (darker gray) and the picture-number column
    ''' (lighter gray) in every column group, from below the header to the picture's bottom.
    ''' Example: group width 400, offsets 40 and 100, second group: 400 to 440 dark and 440 to 500
    ''' light. Both brushes are made once before the loop and deleted after it.
    ''' </summary>
    Private Sub FillDrawPageNum_PicNumCol(ByVal pHDC As Integer)

        Dim i As Integer
        Dim colorInBrush As Integer
        Dim colorOutBrush As Integer
        Dim DefBrush As Integer
        Dim rcSelect As RECTEx
        Dim picStartX As Integer
        Dim startH As Integer

        picStartX = ThumbNailDetailColWidth(4)

        startH = ThumbNailDetailHeaderHeight '行幅分（ヘッダー）


        colorInBrush = CreateSolidBrush(RGB(224, 224, 224))
        colorOutBrush = CreateSolidBrush(RGB(192, 192, 192))


        For i = 0 To CInt(m_FlagColStyle) - 1


            ' FillRect takes the brush directly. Each SelectObject is undone before the next one,
            ' so the DC holds its original brush when the loop ends.
            DefBrush = SelectObject(pHDC, colorOutBrush)

            SetRect(rcSelect, picStartX * i, startH, picStartX * i + ThumbNailDetailColWidth(0), Me.picThumbNailDetail.Height)

            FillRect(CType(pHDC, IntPtr), rcSelect, colorOutBrush)

            SelectObject(pHDC, DefBrush)

            DefBrush = SelectObject(pHDC, colorInBrush)

            SetRect(rcSelect, picStartX * i + ThumbNailDetailColWidth(0), startH, picStartX * i + ThumbNailDetailColWidth(1), Me.picThumbNailDetail.Height)

            FillRect(CType(pHDC, IntPtr), rcSelect, colorInBrush)
            SelectObject(pHDC, DefBrush)

        Next


        DeleteObject(colorInBrush)
        DeleteObject(colorOutBrush)


    End Sub

End Class
End Namespace
