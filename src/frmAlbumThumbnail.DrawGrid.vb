' Paints the detail (list) view of the album thumbnail form into a device context as grid lines,
' grey blind areas, column headers and row contents. It has two layouts: a list layout that
' repeats five columns across m_FlagColStyle side-by-side groups, and a page layout with a single
' set of columns. Every row calculation uses the header height, the row height emRowHeight, the
' scroll offset m_ThumbNailDetailRow and GetTotalRow, and turns absolute 1-based rows into view
' rows by subtracting the offset. Each pen or brush created here is selected, used, reselected
' back to the previous object and deleted within the same method. DrawLattice calls DrawBlindPage
' after the thin separators and before the thick group borders, so the grey fill covers the
' separators but not the borders.
#Region "Imports"

Imports System.Math
Imports FreePhotomasterPro.NET.cAPIFunctions
#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

#Region "プライベート変数宣言"

#End Region

#Region "定数宣言"

#End Region

#Region "罫線の描画"
    ''' <summary>
    ''' Draws the list-layout grid. ThumbNailDetailColWidth holds cumulative right edges of the five
    ''' columns, and group i is shifted right by i times the fifth edge. For example, with edges
    ''' {40, 80, 160, 300, 500}, the second boundary of group 1 sits at x = 500 + 80 = 580.
    ''' </summary>
    Private Sub DrawLattice(ByVal pHDC As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim oldBrush As Integer
        Dim curBrush As Integer
        Dim oldPen As Integer
        Dim curPen As Integer
        Dim pt As Point
        Dim TempRect As RECTEx
        Dim TempRowNum As Int32
        Dim TempColWidth As Integer
        Dim TempListRowNum As Integer

        ' The fifth cumulative edge is the width of one whole column group and serves as the
        ' horizontal stride between groups.
        TempColWidth = ThumbNailDetailColWidth(4)   ' 描画し直す列の幅を保存

        Dim TempHeaderHeight = Me.ThumbNailDetailHeaderHeight   ' ヘッダの高さを保存
        Dim TempRowHeight = Me.emRowHeight  ' 行の高さを保存

        'ヘッダーの描画

        With Me.picThumbNailDetail

            ' ヘッダーの背景描画
            TempRowNum = GetDetailMaxRow()  ' PictureBox内に描画できる最大行数

            ' Fills the header band from y = 0 to the header height across the full picture-box
            ' width with the system ButtonFace colour.
            curBrush = CreateSolidBrush(cAlbum2.FromColor(SystemColors.ButtonFace))
            oldBrush = SelectObject(pHDC, curBrush)    ' 標準の背景色
            RectangleEx(pHDC, 0, 0, .Width, TempHeaderHeight)     ' 背景描画
            ' The previous brush is reselected before DeleteObject because GDI will not delete an
            ' object that is still selected into a device context.
            SelectObject(pHDC, oldBrush)
            DeleteObject(curBrush)

            ' ヘッダーの下に直線を描画
            curPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))
            oldPen = SelectObject(pHDC, curPen)
            ' pt receives the previous current position and is not read afterwards.
            MoveToEx(pHDC, 0, TempHeaderHeight, pt)
            LineTo(pHDC, .Width, TempHeaderHeight)
            SelectObject(pHDC, oldPen)
            DeleteObject(curPen)

            ' 縦に直線を描画
            For i = 0 To cPublicVar.m_FlagColStyle - 1

                ' 列の区切り線
                curPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))
                oldPen = SelectObject(pHDC, curPen)
                ' 区切り線を描画
                For j = 1 To TempRowNum
                    ' Horizontal separators start at the first column edge, so the page column of
                    ' each group is left unsplit. They are drawn at y = header + j × row height
                    ' for j = 1..TempRowNum; with a header of 24 and rows of 20, that gives 44,
                    ' 64, 84 and so on.
                    MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(0), TempHeaderHeight + j * TempRowHeight, pt)
                    LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(4), TempHeaderHeight + j * TempRowHeight)
                Next

                ' 枠線を引く
                MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(0), 0, pt)
                ' Four vertical boundaries per group run from y = 0 to the full height, so they
                ' also divide the header labels.
                LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(0), .Height)
                MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(1), 0, pt)
                LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(1), .Height)
                MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(2), 0, pt)
                LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(2), .Height)
                MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(3), 0, pt)
                LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(3), .Height)
                SelectObject(pHDC, oldPen)
                DeleteObject(curPen)
            Next

            ' ブラインドの描画
            DrawBlindPage(pHDC)
            TempListRowNum = GetDetailMaxRow()  ' ブラインド描画後のリスト数を取得
            ' 縦に直線描画
            For i = 0 To cPublicVar.m_FlagColStyle - 1
                ' 枠線を引く
                curPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 2, RGB(128, 128, 128))
                oldPen = SelectObject(pHDC, curPen)
                MoveToEx(pHDC, TempColWidth * i + ThumbNailDetailColWidth(4), 0, pt)
                ' Each 2-pixel right border of a group stops at the bottom of the last listed row
                ' rather than at the control's full height.
                LineTo(pHDC, TempColWidth * i + ThumbNailDetailColWidth(4), TempHeaderHeight + TempRowHeight * TempListRowNum)
                SelectObject(pHDC, oldPen)
                DeleteObject(curPen)
            Next

            ' 下辺の描画フラグの立ち上げ
            Dim EdgeFlag As Integer = 5
            Dim CurrentRow As Integer

            Dim PageNum As Integer
            Dim KosuCount As Integer

            Dim TempTotalRow As Integer = GetTotalRow()
            ' From here TempListRowNum counts only fully visible rows, because GetDetailMaxRowEx
            ' does not round up a partial last row.
            TempListRowNum = GetDetailMaxRowEx()
            ' 1列ずつ描画
            For j = 1 To TempRowNum
                Dim PageTopPic As Integer
                Dim PageTopLastRow As Integer
                Dim PageEndLastRow As Integer

                ' CurrentRow is the absolute 1-based row for view row j.
                CurrentRow = j + m_ThumbNailDetailRow
                ' TopとLastが元ズレするノドが2列目以降ある場合、ノド側ページの再描画する
                PageTopPic = GetTopLastPicNumofThisRow(CurrentRow, EnumTopLast.MM_Top)
                PageNum = cPageAttribute.GetPicPageNum(PageTopPic)
                KosuCount = cPageAttribute.GetKosu(PageNum)
                ' Finds the row that holds the first picture of the page. GetTotalKosu(PageNum -
                ' 1) is the number of pictures before the page, so PageTopPic minus that minus 1
                ' is the picture's zero-based position within its page. For example, with 10
                ' pictures before the page, PageTopPic = 13 and CurrentRow = 7, the position is 2,
                ' so the page starts at row 5.
                PageTopLastRow = CurrentRow - (PageTopPic - cPageAttribute.GetTotalKosu(PageNum - 1) - 1)    ' 対象ページのTopがあるRow

                ' This relies on one picture per row within a page. With 4 pictures, a page
                ' starting at row 5 ends at row 8.
                PageEndLastRow = PageTopLastRow + cPageAttribute.GetKosu(PageNum) - 1

                ' A frame is drawn once per page, on the row where the page ends. If the page
                ' continues past the last visible row, the ElseIf branch draws the frame on that
                ' last row instead.
                If CurrentRow = PageEndLastRow Then
                    If PageTopLastRow >= m_ThumbNailDetailRow + 1 Then
                        EdgeFlag = EdgeFlag Or 2
                    End If
                    If PageEndLastRow <= TempListRowNum Then
                        EdgeFlag = EdgeFlag Or 8
                    End If

                    ' The rectangle spans from the page's first row to its last row, relative to
                    ' the scroll offset. Its top can lie above the header when the page began
                    ' before the first visible row; for example, a scroll of 3 and a top row of 5
                    ' give top = header + 1 × row height.
                    cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + (PageTopLastRow - m_ThumbNailDetailRow - 1) * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (PageEndLastRow - m_ThumbNailDetailRow) * TempRowHeight)
                    ' &HF is BF_RECT, so the edge is drawn on all four sides.
                    DrawEdge(pHDC, TempRect, LABEL_EDGE, &HF)
                ElseIf (j = TempRowNum And Not CurrentRow = PageEndLastRow) Then
                    ' ページ途中の場合で下辺が最終行の場合
                    If PageTopLastRow >= m_ThumbNailDetailRow + 1 Then
                        EdgeFlag = EdgeFlag Or 2
                    End If

                    If PageEndLastRow <= TempListRowNum Then
                        EdgeFlag = EdgeFlag Or 8
                    End If
                    ' Here the page ends below the view, so the rectangle's bottom extends past
                    ' the last visible row.
                    cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + (PageTopLastRow - m_ThumbNailDetailRow - 1) * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (PageEndLastRow - m_ThumbNailDetailRow) * TempRowHeight)
                    DrawEdge(pHDC, TempRect, LABEL_EDGE, &HF)
                End If

            Next

            ' When the visible rows reach exactly the last data row, only a top edge (&H2, BF_TOP)
            ' is drawn on the row after it, which closes the bottom of the list.
            If (TempRowNum + m_ThumbNailDetailRow = TempTotalRow) Then
                cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + TempRowNum * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (TempRowNum + 1) * TempRowHeight)
                DrawEdge(pHDC, TempRect, LABEL_EDGE, &H2)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Fills X1..X2 by Y1..Y2 with light grey using FillRect. When blnDrawLine is True, it also
    ''' draws a 1-pixel grey vertical line at X1 that marks the blind's left edge.
    ''' </summary>
    Private Sub DrawBlind(ByVal pHDC As Integer, ByVal X1 As Integer, ByVal X2 As Integer, ByVal Y1 As Integer, ByVal Y2 As Integer, Optional ByVal blnDrawLine As Boolean = True)
        Dim TmpBrush As Integer = CreateSolidBrush(RGB(230, 230, 230))
        Dim hRet As Integer = SelectObject(pHDC, TmpBrush)
        Dim TmpRect As RECTEx
        cAPIFunctions.SetRect(TmpRect, X1, Y1, X2, Y2)
        FillRect(pHDC, TmpRect, TmpBrush)
        SelectObject(pHDC, hRet)
        DeleteObject(TmpBrush)
        If blnDrawLine Then
            Dim TmpPenStyle As Integer = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))
            Dim Ret As Integer = SelectObject(pHDC, TmpPenStyle)
            Dim pt As Point
            MoveToEx(pHDC, X1, Y1, pt)
            LineTo(pHDC, X1, Y2)
            SelectObject(pHDC, Ret)
            DeleteObject(TmpPenStyle)
        End If
    End Sub

    ''' <summary>
    ''' Greys the cells that hold no picture. In the one-column style, it greys everything below the
    ''' last picture. Otherwise, it walks pages from the first visible one: consecutive pages for
    ''' which IsLayoutDifferent returns False fill adjacent groups as one band, and the groups to
    ''' the right of the band are greyed for the band's height. A layout change or a full set of
    ''' groups ends a band.
    ''' </summary>
    Private Sub DrawBlindPage(ByVal pHDC As Integer)
        Dim i As Integer
        Dim TmpBeforeRow As Integer
        Dim PageCount As Integer
        Dim TmpRemainder As Integer
        Dim Count As Integer = 1
        Dim RiarRow As Integer
        Dim TopPicNum As Integer
        Dim TopPageNum As Integer
        Dim TopPageRow As Integer

        ' This is the cumulative picture count up to the last page, which is the total number of
        ' pictures. In the one-column style each picture takes one row.
        Dim MaxPage As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        ' TmpBeforeRow is the number of view rows that fit, counting a partial row, without any
        ' cap from the data.
        TmpBeforeRow = GetDetailRow()
        Dim TmpCellWidth As Integer = ThumbNailDetailColWidth(4)
        ' RiarRow is the 1-based view row where the trailing blank area begins. Starting it past
        ' TmpBeforeRow means FUNC_EXIT greys nothing unless a branch lowers it.
        RiarRow = TmpBeforeRow + 1
        Dim TmpHeaderHeight As Integer = Me.ThumbNailDetailHeaderHeight ' ヘッダの高さを保存
        Dim TmpRowHeight As Integer = Me.emRowHeight    ' 行の高さを保存

        Select Case cPublicVar.m_FlagColStyle
            Case cPublicVar.EnumColStyle.MM_1Col '１列の処理
                ' Greys only when the pictures end inside the view. For example, with 30 pictures,
                ' a scroll of 25 and 10 fitting rows, 30 < 35, so the fill starts at header + 5 ×
                ' row height.
                If MaxPage < m_ThumbNailDetailRow + TmpBeforeRow Then
                    DrawBlind(pHDC, 0, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * (MaxPage - m_ThumbNailDetailRow), picThumbNailDetail.Height, False)
                End If
            Case Else
                ' ページのトップを求める
                TopPicNum = GetTopLastPicNumofThisRow(m_ThumbNailDetailRow + 1, EnumTopLast.MM_Top)
                TopPageNum = cPageAttribute.GetPicPageNum(TopPicNum)
                ' ページのトップが先頭写真かを調べる
                PageCount = cPageAttribute.GetKosu(TopPageNum)
                ' This gives the number of rows left on the first visible page. For a 4-picture
                ' page whose top visible picture is its 2nd, that is 4 - 2 + 1 = 3 rows.
                TopPageRow = PageCount - (TopPicNum - cPageAttribute.GetTotalKosu(TopPageNum - 1)) + 1
                ' Builds the first band. Count is the number of groups it fills, starting with the
                ' top page in group 1.
                For i = 1 To cPublicVar.m_FlagColStyle
                    If cPageAttribute.IsLayoutDifferent(TopPageNum, TopPageNum + 1) = False Then
                        Count = Count + 1
                        If Count > cPublicVar.m_FlagColStyle Then
                            ' Count exceeding the group count means every group is filled, so only
                            ' the area right of the last group is greyed.
                            DrawBlind(pHDC, TmpCellWidth * cPublicVar.m_FlagColStyle, picThumbNailDetail.Width, TmpHeaderHeight, TmpHeaderHeight + TmpRowHeight * TopPageRow)
                            TopPageNum += 1
                            Exit For
                        End If
                    Else
                        If Count < cPublicVar.m_FlagColStyle Then
                            ' A layout change ends the band after Count groups, and the groups
                            ' beyond it are greyed for the first band's height.
                            DrawBlind(pHDC, TmpCellWidth * Count, picThumbNailDetail.Width, TmpHeaderHeight, TmpHeaderHeight + TmpRowHeight * TopPageRow)
                        End If
                        TopPageNum += 1
                        Exit For
                    End If
                    TopPageNum += 1
                    ' Reaching the last page inside the first band greys the groups after it, puts
                    ' the trailing blank just below the band, and skips the remaining bands.
                    If TopPageNum = cPublicVar.m_TotalpageNum Then
                        DrawBlind(pHDC, TmpCellWidth * Count, picThumbNailDetail.Width, TmpHeaderHeight, TmpHeaderHeight + TmpRowHeight * TopPageRow)
                        RiarRow = TopPageRow + 1
                        GoTo FUNC_EXIT
                    End If
                Next
                If TopPageNum = cPublicVar.m_TotalpageNum Then
                    PageCount = cPageAttribute.GetKosu(TopPageNum)
                    ' The loop stopped on the last page, which sits alone in the first group below
                    ' the first band. Everything from the second group rightward is greyed for
                    ' that page's rows, with a left line.
                    DrawBlind(pHDC, TmpCellWidth, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * TopPageRow, TmpHeaderHeight + TmpRowHeight * (TopPageRow + PageCount), True)
                    RiarRow = TopPageRow + PageCount + 1
                Else
                    Count = 1
                    ' TmpRemainder is the 1-based view row where the current band starts; the
                    ' second band begins right after the first band's TopPageRow rows.
                    TmpRemainder = 1 + TopPageRow
                    PageCount = cPageAttribute.GetKosu(TopPageNum)
                    Do
                        If cPageAttribute.IsLayoutDifferent(TopPageNum, TopPageNum + 1) = False Then
                            Count = Count + 1
                            If Count > cPublicVar.m_FlagColStyle Then
                                ' Each band is greyed for PageCount rows, starting at view row
                                ' TmpRemainder.
                                DrawBlind(pHDC, TmpCellWidth * cPublicVar.m_FlagColStyle, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * (TmpRemainder - 1), TmpHeaderHeight + TmpRowHeight * (TmpRemainder + PageCount - 1))
                                TmpRemainder = TmpRemainder + PageCount
                                Count = 1
                            End If
                        Else
                            If Count < cPublicVar.m_FlagColStyle Then
                                DrawBlind(pHDC, TmpCellWidth * Count, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * (TmpRemainder - 1), TmpHeaderHeight + TmpRowHeight * (TmpRemainder + PageCount - 1))
                            End If
                            TmpRemainder = TmpRemainder + PageCount
                            Count = 1
                        End If
                        ' Stops once IsRowVisible reports that the absolute row at the next band's
                        ' start is not visible.
                        If IsRowVisible(m_ThumbNailDetailRow + TmpRemainder) = False Then Exit Do
                        TopPageNum += 1
                        PageCount = cPageAttribute.GetKosu(TopPageNum)
                        ' On the last page, the final band is greyed and RiarRow is set to the row
                        ' after it.
                        If TopPageNum = cPublicVar.m_TotalpageNum Then
                            DrawBlind(pHDC, TmpCellWidth * Count, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * (TmpRemainder - 1), TmpHeaderHeight + TmpRowHeight * (TmpRemainder + PageCount - 1))
                            TmpRemainder = TmpRemainder + PageCount
                            RiarRow = TmpRemainder
                            Exit Do
                        End If
                    Loop
                End If
        End Select
FUNC_EXIT:
        ' Greys the full width from RiarRow through the last fitting row, without a line. For
        ' example, RiarRow = 6 and TmpBeforeRow = 10 fill from header + 5 × row height to header +
        ' 10 × row height.
        If RiarRow <= TmpBeforeRow Then
            DrawBlind(pHDC, 0, picThumbNailDetail.Width, TmpHeaderHeight + TmpRowHeight * (RiarRow - 1), TmpHeaderHeight + TmpRowHeight * TmpBeforeRow, False)
        End If
    End Sub


    ''' <summary>
    ''' Draws the page-layout grid: the header background, a DrawEdge frame for each row and three
    ''' full-height column lines. The pen selected at the start is used only by the MoveToEx/LineTo
    ''' calls.
    ''' </summary>
    Private Sub DrawPageLattice(ByVal pHDC As Integer)

        Dim i As Integer
        Dim oldBrush As Integer
        Dim curBrush As Integer
        Dim oldPen As Integer
        Dim curPen As Integer
        Dim pt As Point
        Dim TempRect As RECTEx
        Dim TempRowNum As Int32
        Dim TempHeaderHeight As Integer = Me.ThumbNailDetailHeaderHeight ' ヘッダの高さを保存
        Dim TempRowHeight As Integer = Me.emRowHeight ' 行の高さを保存

        With Me.picThumbNailDetail

            ' ヘッダーの背景描画
            TempRowNum = GetDetailMaxRow()  ' PictureBox内に描画できる最大行数

            curBrush = CreateSolidBrush(cAlbum2.FromColor(SystemColors.ButtonFace))
            oldBrush = SelectObject(pHDC, curBrush)    ' 標準の背景色
            RectangleEx(pHDC, 0, 0, .Width, TempHeaderHeight)     ' 背景描画
            SelectObject(pHDC, oldBrush)
            DeleteObject(curBrush)

            curPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))
            oldPen = SelectObject(pHDC, curPen)

            ' 枠線描画

            Dim TempListRowNum As Integer = GetDetailMaxRowEx()
            ' The loop runs one past the visible rows. Rows before TempRowNum get a full frame.
            ' Row TempRowNum gets one only when it is also fully visible according to
            ' GetDetailMaxRowEx. All other rows get just a top edge, which closes the list.
            For i = 1 To TempRowNum + 1
                If i < TempRowNum Then
                    cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + (i - 1) * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (i) * TempRowHeight)
                    DrawEdge(pHDC, TempRect, LABEL_EDGE, &HF)

                ElseIf i = TempRowNum And i = TempListRowNum Then
                    cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + (i - 1) * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (i) * TempRowHeight)
                    DrawEdge(pHDC, TempRect, LABEL_EDGE, &HF)
                Else

                    cAPIFunctions.SetRect(TempRect, 0, TempHeaderHeight + (i - 1) * TempRowHeight, picThumbNailDetail.Width, TempHeaderHeight + (i) * TempRowHeight)
                    DrawEdge(pHDC, TempRect, LABEL_EDGE, &H2)
                End If

            Next

            ' Only the first three cumulative edges are drawn, because the page layout's fourth
            ' column runs to the control's width.
            MoveToEx(pHDC, ThumbNailDetailColWidth(0), 0, pt)
            LineTo(pHDC, ThumbNailDetailColWidth(0), .Height)
            MoveToEx(pHDC, ThumbNailDetailColWidth(1), 0, pt)
            LineTo(pHDC, ThumbNailDetailColWidth(1), .Height)
            MoveToEx(pHDC, ThumbNailDetailColWidth(2), 0, pt)
            LineTo(pHDC, ThumbNailDetailColWidth(2), .Height)

            SelectObject(pHDC, oldPen)
            DeleteObject(curPen)
        End With

    End Sub

#End Region

#Region "ヘッダーの描画"

    ' 各列のヘッダーの不要な文字を描画しないサブ
    Private Sub SetHeaderHorizontalAlign(ByRef HorizontalAlign() As Integer)
        ' Measures each list header label in 9-point MS Pゴシック and writes 1 into HorizontalAlign
        ' when it fits its column, otherwise 0. DrawHeader passes these values to DrawItem as the
        ' horizontal alignment.
        Dim g As Graphics
        Dim ft As Font
        ' The Graphics object is used only for text measurement. It and the font are disposed at
        ' the end of the method.
        g = Me.picThumbNailDetail.CreateGraphics()
        ft = New Font("MS Pゴシック", 9)

        ' １列目）ページ
        If TextRenderer.MeasureText(g, "ページ", ft).Width <= Me.ThumbNailDetailColWidth(0) Then
            HorizontalAlign(0) = 1
        Else
            HorizontalAlign(0) = 0
        End If

        '２列目）連番
        If TextRenderer.MeasureText(g, "連番", ft).Width <= Me.ThumbNailDetailColWidth(1) - Me.ThumbNailDetailColWidth(0) Then
            HorizontalAlign(1) = 1
        Else
            HorizontalAlign(1) = 0
        End If

        ' ３列目）画像
        If TextRenderer.MeasureText(g, "画像", ft).Width <= Me.ThumbNailDetailColWidth(2) - Me.ThumbNailDetailColWidth(1) Then
            HorizontalAlign(2) = 1
        Else
            HorizontalAlign(2) = 0
        End If

        ' ４列目）タイトル
        If TextRenderer.MeasureText(g, "タイトル", ft).Width <= Me.ThumbNailDetailColWidth(3) - Me.ThumbNailDetailColWidth(2) Then
            HorizontalAlign(3) = 1
        Else
            HorizontalAlign(3) = 0
        End If

        ' ５列目）コメント
        If TextRenderer.MeasureText(g, "コメント", ft).Width <= Me.ThumbNailDetailColWidth(4) - Me.ThumbNailDetailColWidth(3) Then
            HorizontalAlign(4) = 1
        Else
            HorizontalAlign(4) = 0
        End If
        ft.Dispose()
        g.Dispose()

    End Sub

    ' List用ヘッダー描画
    Private Sub DrawHeader(ByVal pHDC As Integer)
        Dim i As Integer
        Dim TmpColWidth As Integer
        Dim TmpRect As RECTEx
        ' TmpArray(4) declares five elements, indices 0..4, one per column.
        Dim TmpArray(4) As Integer


        ' The alignment flags are computed once and reused for every group, since all groups share
        ' the same widths.
        SetHeaderHorizontalAlign(TmpArray)

        TmpColWidth = ThumbNailDetailColWidth(4)

        ' データ未表示分を描画
        For i = 0 To cPublicVar.m_FlagColStyle - 1

            ' １列目）ページ
            cAPIFunctions.SetRect(TmpRect, i * TmpColWidth, 0, i * TmpColWidth + Me.ThumbNailDetailColWidth(0), Me.ThumbNailDetailHeaderHeight)
            DrawItem(pHDC, "ページ", TmpRect, TmpArray(0), RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

            '２列目）連番
            cAPIFunctions.SetRect(TmpRect, i * TmpColWidth + Me.ThumbNailDetailColWidth(0), 0, i * TmpColWidth + Me.ThumbNailDetailColWidth(1), Me.ThumbNailDetailHeaderHeight)
            DrawItem(pHDC, "連番", TmpRect, TmpArray(1), RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

            ' ３列目）画像
            cAPIFunctions.SetRect(TmpRect, i * TmpColWidth + Me.ThumbNailDetailColWidth(1), 0, i * TmpColWidth + Me.ThumbNailDetailColWidth(2), Me.ThumbNailDetailHeaderHeight)
            DrawItem(pHDC, "画像", TmpRect, TmpArray(2), RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)


            ' ４列目）タイトル
            cAPIFunctions.SetRect(TmpRect, i * TmpColWidth + Me.ThumbNailDetailColWidth(2), 0, i * TmpColWidth + Me.ThumbNailDetailColWidth(3), Me.ThumbNailDetailHeaderHeight)
            DrawItem(pHDC, "タイトル", TmpRect, TmpArray(3), RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)


            ' ５列目）コメント
            cAPIFunctions.SetRect(TmpRect, i * TmpColWidth + Me.ThumbNailDetailColWidth(3), 0, i * TmpColWidth + Me.ThumbNailDetailColWidth(4), Me.ThumbNailDetailHeaderHeight)
            DrawItem(pHDC, "コメント", TmpRect, TmpArray(4), RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

        Next

    End Sub

    ''' <summary>
    ''' Draws the four page-layout labels with fixed alignment values. The last label's rectangle
    ''' extends to the picture box's full width.
    ''' </summary>
    Private Sub DrawPageHeader(ByVal pHDC As Integer)

        Dim TmpRect As RECTEx

        ' １列目）ページ
        cAPIFunctions.SetRect(TmpRect, 0, 0, Me.ThumbNailDetailColWidth(0), Me.ThumbNailDetailHeaderHeight)
        DrawItem(pHDC, "ページ", TmpRect, 1, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

        ' ２列目）画像
        cAPIFunctions.SetRect(TmpRect, Me.ThumbNailDetailColWidth(0), 0, Me.ThumbNailDetailColWidth(1), Me.ThumbNailDetailHeaderHeight)
        DrawItem(pHDC, "画像", TmpRect, 1, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

        ' ３列目）レイアウト名
        cAPIFunctions.SetRect(TmpRect, Me.ThumbNailDetailColWidth(1), 0, Me.ThumbNailDetailColWidth(2), Me.ThumbNailDetailHeaderHeight)
        DrawItem(pHDC, "レイアウト名", TmpRect, 1, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

        ' ４列目）画像ファイル名
        cAPIFunctions.SetRect(TmpRect, Me.ThumbNailDetailColWidth(2), 0, Me.picThumbNailDetail.Width, Me.ThumbNailDetailHeaderHeight)
        DrawItem(pHDC, "画像ファイル名", TmpRect, 0, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, False, False)

    End Sub

#End Region

#Region "リスト描画"

    ' リスト描画に使用する行の数を返す（ただし、いらない行も含まれる）
    Private Function GetDetailMaxRow() As Int32
        ' Returns the number of rows that touch the view, rounded up, capped so that the scroll
        ' offset plus the count does not exceed the total. For example, a height of 224, a header
        ' of 24 and rows of 30 give 200 / 30 = 6.67, which becomes 7; with a scroll of 20 and a
        ' total of 25, the cap lowers it to 5.
        Dim TempRowNum As Int32
        Dim TempTotalRow As Int32
        Dim TempRow As Single

        TempTotalRow = GetTotalRow()

        TempRowNum = CInt(Int(CSng(Me.picThumbNailDetail.Height - Me.ThumbNailDetailHeaderHeight) / CSng(Me.emRowHeight)))
        TempRow = CSng(Me.picThumbNailDetail.Height - Me.ThumbNailDetailHeaderHeight) / CSng(emRowHeight)

        ' A non-zero fractional part means a partially visible row, which is counted.
        If TempRow - TempRowNum <> 0 Then
            TempRowNum += 1
        End If

        If TempRowNum + Me.m_ThumbNailDetailRow > TempTotalRow Then
            TempRowNum = TempTotalRow - Me.m_ThumbNailDetailRow
        End If

        Return TempRowNum

    End Function

    ''' <summary>
    ''' Same as GetDetailMaxRow but counts only whole rows, so the example there gives 6 before the
    ''' cap.
    ''' </summary>
    Private Function GetDetailMaxRowEx() As Int32
        Dim TempRowNum As Int32
        Dim TempTotalRow As Int32

        TempTotalRow = GetTotalRow()

        TempRowNum = CInt(Int(CSng(Me.picThumbNailDetail.Height - Me.ThumbNailDetailHeaderHeight) / CSng(Me.emRowHeight)))


        If TempRowNum + Me.m_ThumbNailDetailRow > TempTotalRow Then
            TempRowNum = TempTotalRow - Me.m_ThumbNailDetailRow
        End If

        Return TempRowNum

    End Function


    ' ブランク行を除外して描画できる最大行数を返す（ブラインドの描画に使用）
    Private Function GetDetailRow() As Int32
        Dim TempTotalRow As Int32
        Dim TempRow As Single

        TempTotalRow = CInt(Int(CSng(Me.picThumbNailDetail.Height - Me.ThumbNailDetailHeaderHeight) / CSng(Me.emRowHeight)))

        TempRow = CSng(Me.picThumbNailDetail.Height - Me.ThumbNailDetailHeaderHeight) / CSng(Me.emRowHeight)

        If TempRow - TempTotalRow <> 0 Then TempTotalRow += 1

        Return TempTotalRow
    End Function


    ''' <summary>
    ''' Linearly searches the first SelectedDetailNum entries of SelectedDetailArray. Any exception
    ''' raised during the search returns False.
    ''' </summary>
    Private Function IsDetailSelected(ByVal k As Int32) As Boolean
        Dim i As Integer
        Try
            For i = 1 To SelectedDetailNum
                If k = SelectedDetailArray(i - 1) Then
                    Return True
                End If
            Next
            Return False
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same search over SelectedPageArray with SelectedPageNum entries.
    ''' </summary>
    Private Function IsPageSelected(ByVal tmpPageNum As Int32) As Boolean
        Dim i As Integer
        Try
            For i = 1 To SelectedPageNum
                If tmpPageNum = SelectedPageArray(i - 1) Then
                    Return True
                End If
            Next
            Return False
        Catch
            Return False
        End Try
    End Function

    ' List用リスト描画
    Private Sub DrawDetail(ByVal pHDC As Integer)

        Dim TempTotalPic As Integer
        Dim TempStartRow As Integer
        Dim TempEndRow As Integer
        Dim i As Integer
        Dim TempStartPicNum As Integer
        Dim TempEndPicNum As Integer
        Dim TempListRowNum As Int32


        TempTotalPic = GetTotalRow() ' 写真の合計数
        TempStartRow = m_ThumbNailDetailRow
        TempStartPicNum = GetTopLastPicNumofThisRow(TempStartRow + 1, EnumTopLast.MM_Top)

        TempListRowNum = GetDetailMaxRow()
        ' The cap compares against GetTotalRow, which is a row count.
        If TempStartRow + TempListRowNum > TempTotalPic Then
            TempEndRow = TempTotalPic
        Else
            ' TempStartRow is the zero-based scroll offset, so the sum is the 1-based index of the
            ' last visible row.
            TempEndRow = TempStartRow + TempListRowNum
        End If

        TempEndPicNum = GetTopLastPicNumofThisRow(TempEndRow, EnumTopLast.MM_Last)
        For i = TempStartPicNum To TempEndPicNum

            ' ページの選択描画は常に行なう（コメントはバックに色を付けないため、これでいい）
            DrawDetailImage(pHDC, i)

            ' A SelectedPageNum of zero means individual picture selection is in effect.
            If Me.SelectedPageNum = 0 Then
                ' 選択フラグがTrueなら選択描画

                If Me.SelectedDetailNum > 0 Then
                    If Me.IsDetailSelected(i) = False Then
                        DrawDetailText(pHDC, i)
                    End If
                Else
                    DrawDetailText(pHDC, i)
                End If

                ' DropOver中なら枠描画
                If Me.FlagDropOver Then
                    If DropOverNum <> -1 AndAlso Me.IsDetailSelected(DropOverNum) = False Then
                        Me.DrawDropOverPicRectangle(pHDC)
                    End If
                End If
            Else
                ' ページ選択モードの場合
                ' コメントの選択描画は消す
                If Me.SelectedPageContain(i) = False Then
                    DrawDetailText(pHDC, i)
                End If

                ' DropOver中なら枠描画
                If Me.FlagDropOver Then
                    ' In page-select mode the target is tested by page: the drop-over picture's
                    ' page must not be among the selected pages.
                    If DropOverNum <> -1 AndAlso Me.IsPageSelected(cPageAttribute.GetPicPageNum(DropOverNum)) = False Then
                        Me.DrawDropOverPageRectangle(pHDC)
                    End If

                End If
            End If


        Next

    End Sub

    ' List用DropOver枠（赤枠）描画
    Private Sub DrawDropOverPicRectangle(ByVal pHDC As Integer)
        ' DropOverNum = -1 means no drop target.
        If DropOverNum = -1 Then Exit Sub

        Dim TempOldPen As Integer
        Dim TempPen As Integer
        Dim pt As Point
        Dim TempRow As Integer
        Dim TempLeft As Integer

        ' PicRowCol gives a picture's 1-based row and group column. The group column sets the x
        ' offset, and the row becomes a zero-based view row.
        TempLeft = ThumbNailDetailColWidth(4) * (PicRowCol(DropOverNum).col - 1)
        TempRow = PicRowCol(DropOverNum).row - 1 - m_ThumbNailDetailRow

        TempPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 3, RGB(255, 0, 0))
        TempOldPen = SelectObject(pHDC, TempPen)

        ' Draws a 3-pixel red box around the target row of its group, from the first column edge
        ' to the group's right edge, so the page column is excluded.
        MoveToEx(pHDC, TempLeft + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * TempRow, pt)
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * TempRow)
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * (TempRow + 1))
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * (TempRow + 1))
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * TempRow)

        SelectObject(pHDC, TempOldPen)
        DeleteObject(TempPen)
    End Sub
    ''' <summary>
    ''' Frames the whole page that contains the drop target, covering the full group width including
    ''' the page column.
    ''' </summary>
    Private Sub DrawDropOverPageRectangle(ByVal pHDC As Integer)
        If DropOverNum = -1 Then Exit Sub

        Dim TempOldPen As Integer
        Dim TempPen As Integer
        Dim pt As Point
        Dim TempStartRow As Integer
        Dim TempEndRow As Integer
        Dim TempLeft As Integer
        Dim DropOverPageNum As Integer

        DropOverPageNum = cPageAttribute.GetPicPageNum(DropOverNum)
        ' The page's first picture is the number of pictures before the page plus 1.
        Dim TempPicNum = cPageAttribute.GetTotalKosu(DropOverPageNum - 1) + 1
        TempLeft = ThumbNailDetailColWidth(4) * (PicRowCol(TempPicNum).col - 1)
        TempStartRow = PicRowCol(TempPicNum).row
        ' The end row is exclusive: start row plus the picture count.
        TempEndRow = TempStartRow + cPageAttribute.GetKosu(DropOverPageNum)

        ' Both rows become zero-based view rows. For example, first row 12 with a scroll of 5
        ' gives 6, and a 4-picture page gives an end of 16 - 6 = 10.
        TempStartRow -= 1 + m_ThumbNailDetailRow
        TempEndRow -= 1 + m_ThumbNailDetailRow

        TempPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 3, RGB(255, 0, 0))
        TempOldPen = SelectObject(pHDC, TempPen)

        MoveToEx(pHDC, TempLeft, ThumbNailDetailHeaderHeight + emRowHeight * TempStartRow, pt)
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * TempStartRow)
        LineTo(pHDC, TempLeft + ThumbNailDetailColWidth(4), ThumbNailDetailHeaderHeight + emRowHeight * TempEndRow)
        LineTo(pHDC, TempLeft, ThumbNailDetailHeaderHeight + emRowHeight * TempEndRow)
        LineTo(pHDC, TempLeft, ThumbNailDetailHeaderHeight + emRowHeight * TempStartRow)

        SelectObject(pHDC, TempOldPen)
        DeleteObject(TempPen)
    End Sub

    ''' <summary>
    ''' Returns True when the page containing PicNum is among the first SelectedPageNum entries of
    ''' SelectedPageArray. Unlike IsPageSelected, it has no exception handler.
    ''' </summary>
    Private Function SelectedPageContain(ByVal PicNum As Integer) As Boolean
        Dim SelectedPicPage As Integer
        Dim i As Integer

        ' 選択しているPicNumからページを求める

        SelectedPicPage = cPageAttribute.GetPicPageNum(PicNum)

        ' 選択ページリストに選択したPicNumのページが含まれている場合

        For i = 1 To SelectedPageNum
            If SelectedPicPage = SelectedPageArray(i - 1) Then
                Return True
            End If
        Next

        Return False

    End Function

    ' List用リスト描画
    Private Sub DrawPageDetail(ByVal pHDC As Integer)
        Dim TempTotalPic As Integer
        Dim TempStartRow As Integer
        Dim TempEndRow As Integer
        Dim i As Integer
        Dim TempListRowNum As Int32

        TempTotalPic = GetTotalRow() ' 写真の合計数

        ' Here the start row is 1-based, so TempEndRow becomes scroll + count + 1 unless it is
        ' capped at the total.
        TempStartRow = m_ThumbNailDetailRow + 1

        TempListRowNum = GetDetailMaxRow()
        If TempStartRow + TempListRowNum > TempTotalPic Then
            TempEndRow = TempTotalPic
        Else
            TempEndRow = TempStartRow + TempListRowNum
        End If
        For i = TempStartRow To TempEndRow
            DrawPageDetailImage(pHDC, i)

            If Me.SelectedDetailNum > 0 Then
                If Me.IsDetailSelected(i) = False Then
                    DrawPageDetailText(pHDC, i)
                End If
            Else
                DrawPageDetailText(pHDC, i)
            End If

            If Me.FlagDropOver Then
                If DropOverNum <> -1 AndAlso Me.IsDetailSelected(DropOverNum) = False Then
                    Me.DrawDropOverPicRectangle(pHDC)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the row of the first picture of IntNum's page, minus 1. The first picture is the
    ''' page's cumulative count minus its own count plus 1. When GetUbound reports PicRowCol as
    ''' empty (-1), the function returns 0.
    ''' </summary>
    Private Function GetBeforePageNum(ByVal IntNum As Integer) As Integer

        Dim TmpPage As Integer
        Dim TmpKosu As Integer
        Dim DrawRow As Integer

        TmpPage = cPageAttribute.GetPicPageNum(IntNum)
        TmpKosu = cPageAttribute.GetKosu(TmpPage)
        DrawRow = cPageAttribute.GetTotalKosu(TmpPage) - TmpKosu + 1
        ' For example, with 14 pictures up to the page, 4 of them on it, the first picture is 11,
        ' and the result is PicRowCol(11).row - 1.
        If cDrawPicture.GetUbound(PicRowCol, 0) <> -1 Then GetBeforePageNum = PicRowCol(DrawRow).row - 1


    End Function

    ''' <summary>
    ''' Returns the row of the last picture of IntNum's page, whose number is the page's cumulative
    ''' picture count, or 0 when PicRowCol is empty.
    ''' </summary>
    Private Function GetNextPageNum(ByVal IntNum As Integer) As Integer

        Dim TmpPage As Integer
        Dim DrawRow As Integer

        TmpPage = cPageAttribute.GetPicPageNum(IntNum)
        DrawRow = cPageAttribute.GetTotalKosu(TmpPage)
        If cDrawPicture.GetUbound(PicRowCol, 0) <> -1 Then
            GetNextPageNum = PicRowCol(DrawRow).row
        End If
    End Function

#End Region

End Class
End Namespace
