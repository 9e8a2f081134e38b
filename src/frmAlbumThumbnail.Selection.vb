' Handles mouse and keyboard work on the thumbnail detail grid. It maps clicks to picture or page
' numbers, keeps the selected-picture and selected-page lists, resizes header columns by dragging,
' picks and enables context menus, and inserts or deletes pages. GetIndex turns a point into a row
' and column using emRowHeight, ThumbNailDetailHeaderHeight and the boundaries in
' ThumbNailDetailColWidth, where index 4 is also the stride between repeated column groups.
' MouseUp feeds that result into SelectedDetailArray/SelectedPageArray and their counts, then
' calls SelectPicPage to bring the album view in line. Header resizing takes two steps: a
' PtOn…Header call records HeaderLineCol/HeaderLineNo, and the matching Set…Header call reads
' them, so the test must run first.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cPublicVar
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Opens the comment dialog for one picture. It does nothing while the album is drawing or
    ''' pre-printing, in page style, when the hit lands in a page strip, or when GetIndex finds no
    ''' valid picture.
    ''' </summary>
    Private Sub picThumbNailDetail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picThumbNailDetail.DoubleClick
        Dim PicNum As Integer = -1
        Dim Position As Point 'マウスの位置
        Dim SelectStyle As EnumSelectStyle
        ' The total count from GetTotalKosu is the upper bound for a valid picture number in the
        ' range check below.
        Dim TotalPageKosu As Integer = cPageAttribute.GetTotalKosu(m_TotalpageNum)
        'アルバムを描画するため、リターン
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If
        'プリント中のため、リターン
        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            'マウスのあったPicNumを算出する。
            Position = picThumbNailDetail.PointToClient(Cursor.Position)
            ' DoubleClick carries no coordinates, so the screen cursor position is converted to
            ' the control's client space before the hit test.
            PicNum = GetIndex(Position.X, Position.Y, SelectStyle)
            'ページ選択の場合は、リターン
            If SelectStyle = EnumSelectStyle.MM_Page Then
                Exit Sub
            End If

            ' The range check rejects the -1 that GetIndex returns for a miss or an empty cell,
            ' and any number above the album's total.
            If PicNum > 0 And PicNum <= TotalPageKosu Then
                CommentInfo.ShowDialog(Me)
                ' After the modal dialog closes, the album form updates its menu state for the
                ' picture that was edited.
                cAlbum1.m_AlbumForm.MenuEnablePicHandle(PicNum)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Works like GetIndex but skips the PicRowCol occupancy check and returns no select style. In
    ''' picture style, both the page strip and the detail area of a group give the same
    ''' GetSelectedPicNum result. Example: emRowHeight 20 and header 24 give row 1 as Y 24..44 and
    ''' row 2 as Y 44..64. Y=50 is row 2, and with m_ThumbNailDetailRow 3 that becomes grid row 5.
    ''' Y=44 sits on both edges and matches row 1, because rows are tried in order.
    ''' </summary>
    Private Function GetDragIndex(ByVal X As Single, ByVal Y As Single) As Integer
        Dim ColNum As Integer
        Dim Col As Integer
        Dim Row As Integer
        Dim maxEnd As Integer
        Dim TateW As Integer
        ' Boundary 4 is the right edge of one column group, so it doubles as the width that
        ' offsets group Col to TateW*Col.
        TateW = Me.ThumbNailDetailColWidth(4)

        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            ' In picture style the column style value is used directly as the number of column
            ' groups to scan, and page style always has one column.
            ColNum = m_FlagColStyle
        Else
            ColNum = 1
        End If
        ' Only the visible rows are scanned, and m_ThumbNailDetailRow adds the scroll offset to
        ' turn a visible row into a grid row.
        maxEnd = GetDetailMaxRow()

        For Col = 0 To ColNum - 1
            For Row = 1 To maxEnd
                If Y >= emRowHeight * (Row - 1) + ThumbNailDetailHeaderHeight And Y <= emRowHeight * Row + ThumbNailDetailHeaderHeight Then
                    If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                        If X > TateW * (Col) + ThumbNailDetailColWidth(0) And X < TateW * (Col) + ThumbNailDetailColWidth(4) Then
                            ' This is the detail area, from the group start plus boundary 0 to the
                            ' group start plus boundary 4, with both ends excluded.
                            Return GetSelectedPicNum(Row + m_ThumbNailDetailRow, Col + 1)
                        End If
                        ' This is the page strip at the left of the group, from the group start to
                        ' boundary 0.
                        If X > TateW * (Col) And X < TateW * (Col) + ThumbNailDetailColWidth(0) Then
                            Return GetSelectedPicNum(Row + m_ThumbNailDetailRow, Col + 1)
                        End If
                    Else
                        ' In page style each grid row is one page, so the scrolled row number is
                        ' returned as is.
                        Return Row + m_ThumbNailDetailRow
                    End If
                End If
            Next
        Next
        ' A point in the header (Y below the header height), below the last visible row, or on an
        ' exact column edge lands here.
        Return -1
    End Function

    ''' <summary>
    ''' Tests whether the point lies in the header within 5 pixels either side of boundary 3 or
    ''' boundary 4 in any column group. On a hit it records the group in HeaderLineCol and the
    ''' boundary in HeaderLineNo for SetPictureStyleHeader. Both are reset to -1 first, so a miss
    ''' leaves no stale target. Boundary 3 is tested across all groups before boundary 4, so it wins
    ''' where the two bands overlap. Example: TateW 300 and boundary 3 at 250 put group 1's band at
    ''' 545..555.
    ''' </summary>
    Private Function PtOnPictureStyleHeader(ByVal x As Single, ByVal y As Single) As Boolean
        Dim ColCount As Integer
        Dim TateW As Integer
        Dim RangeRect As cAPIFunctions.RECTEx
        TateW = Me.ThumbNailDetailColWidth(4)
        'まず、線の上にマウスがのっているかをチェックする。
        Me.HeaderLineCol = -1
        Me.HeaderLineNo = -1
        For ColCount = 0 To m_FlagColStyle - 1
            cAPIFunctions.SetRect(RangeRect, TateW * ColCount + Me.ThumbNailDetailColWidth(3) - 5, 0, TateW * ColCount + Me.ThumbNailDetailColWidth(3) + 5, ThumbNailDetailHeaderHeight)
            If cAPIFunctions.PtInRect(RangeRect, CInt(x), CInt(y)) <> 0 Then
                Me.HeaderLineCol = ColCount
                Me.HeaderLineNo = 3
                Return True
            End If
        Next
        For ColCount = 0 To m_FlagColStyle - 1
            cAPIFunctions.SetRect(RangeRect, TateW * ColCount + Me.ThumbNailDetailColWidth(4) - 5, 0, TateW * ColCount + Me.ThumbNailDetailColWidth(4) + 5, ThumbNailDetailHeaderHeight)
            If cAPIFunctions.PtInRect(RangeRect, CInt(x), CInt(y)) <> 0 Then
                Me.HeaderLineCol = ColCount
                Me.HeaderLineNo = 4
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Moves the boundary picked by PtOnPictureStyleHeader to X, which is measured from the
    ''' control's left edge. The same difference is added to that boundary and to every later
    ''' boundary up to 4, so the columns to its right keep their widths while the group stride
    ''' grows. Example: HeaderLineCol 1, HeaderLineNo 3, TateW 300 and boundary 3 at 250 give
    ''' BasicWidth 550. With X=570, DiffWidth is 20, boundary 3 becomes 270 and boundary 4 becomes
    ''' 320.
    ''' </summary>
    Private Sub SetPictureStyleHeader(ByVal X As Single, ByVal Y As Single)
        Dim ColCount As Integer
        Dim TateW As Integer
        Dim BasicWidth As Integer
        Dim DiffWidth As Integer
        TateW = Me.ThumbNailDetailColWidth(4)
        ' BasicWidth is the boundary's current position measured from the control's left edge, so
        ' X minus it is how far the user dragged.
        BasicWidth = TateW * Me.HeaderLineCol + Me.ThumbNailDetailColWidth(Me.HeaderLineNo)

        '前回の差分を調べて、それを加減することで高速化する
        picThumbNailDetail.Cursor = Cursors.VSplit
        DiffWidth = CInt(X - BasicWidth)
        For ColCount = Me.HeaderLineNo To 4
            ThumbNailDetailColWidth(ColCount) = ThumbNailDetailColWidth(ColCount) + DiffWidth
        Next

        ' The title width (boundary 3 minus 2) and comment width (boundary 4 minus 3) are kept
        ' separately for each column style, so each style remembers its own layout.
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If m_FlagColStyle = cPublicVar.EnumColStyle.MM_1Col Then
                m_Col1TitleWidth = Me.ThumbNailDetailColWidth(3) - Me.ThumbNailDetailColWidth(2)
                m_Col1CommentWidth = Me.ThumbNailDetailColWidth(4) - Me.ThumbNailDetailColWidth(3)
            ElseIf m_FlagColStyle = cPublicVar.EnumColStyle.MM_3Col Then
                m_Col3TitleWidth = Me.ThumbNailDetailColWidth(3) - Me.ThumbNailDetailColWidth(2)
                m_Col3CommentWidth = Me.ThumbNailDetailColWidth(4) - Me.ThumbNailDetailColWidth(3)
            ElseIf m_FlagColStyle = cPublicVar.EnumColStyle.MM_5Col Then
                cPublicVar.m_Col5TitleWidth = Me.ThumbNailDetailColWidth(3) - Me.ThumbNailDetailColWidth(2)
                cPublicVar.m_Col5CommentWidth = Me.ThumbNailDetailColWidth(4) - Me.ThumbNailDetailColWidth(3)
            End If
        End If
        ' The layout is rebuilt from the new boundaries before the repaint, because Refresh only
        ' redraws what the arrangement holds.
        AddArrangeThumbNailDetail()
        picThumbNailDetail.Refresh()
    End Sub

    ''' <summary>
    ''' Page style has a single column and one draggable boundary, index 2. A hit within 5 pixels of
    ''' it in the header records HeaderLineNo 2.
    ''' </summary>
    Private Function PtOnPageStyleHeader(ByVal x As Single, ByVal y As Single) As Boolean
        Dim RangeRect As cAPIFunctions.RECTEx
        ''まず、線の上にマウスがのっているかをチェックする。
        Me.HeaderLineNo = -1
        cAPIFunctions.SetRect(RangeRect, Me.ThumbNailDetailColWidth(2) - 5, 0, Me.ThumbNailDetailColWidth(2) + 5, ThumbNailDetailHeaderHeight)
        If cAPIFunctions.PtInRect(RangeRect, CInt(x), CInt(y)) <> 0 Then
            Me.HeaderLineNo = 2
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves boundary 2 to X and stores the resulting width for page style. A drag that would put
    ''' the boundary left of boundary 1 plus AddHeight is ignored, which keeps a minimum width for
    ''' the column.
    ''' </summary>
    Private Sub SetPageStyleHeader(ByVal X As Single, ByVal Y As Single)
        Dim BasicWidth As Integer
        Dim DiffWidth As Integer
        '最小幅を越えていたら、リターン
        If Me.HeaderLineNo = 2 AndAlso X < (ThumbNailDetailColWidth(1) + AddHeight) Then
            Exit Sub
        End If
        BasicWidth = Me.ThumbNailDetailColWidth(Me.HeaderLineNo)

        '前回の差分を調べて、それを加減することで高速化する
        DiffWidth = CInt(X - BasicWidth)
        picThumbNailDetail.Cursor = Cursors.VSplit
        ' Only boundary 2 moves here, since page style has no boundaries after it that would need
        ' shifting.
        Me.ThumbNailDetailColWidth(2) = ThumbNailDetailColWidth(2) + DiffWidth
        ' The moved boundary is also kept in a page-style copy, and the name column width is saved
        ' as boundary 2 minus boundary 1.
        Me.ThumbNailDetailColWidth2PageStyle = Me.ThumbNailDetailColWidth(2)

        cPublicVar.m_ColPageLayoutNameWidth = Me.ThumbNailDetailColWidth(2) - Me.ThumbNailDetailColWidth(1)

        AddArrangeThumbNailDetail()
        picThumbNailDetail.Refresh()
    End Sub

    ''' <summary>
    ''' Delete removes the current selection, and the Apps key builds the context menu for the
    ''' current selection. Insert depends on what is selected. Selected pictures in picture style
    ''' get a space inserted. A page selection (or any selection in page style) inserts a page
    ''' ahead: at m_PageNumL in single-page layout, otherwise at the page chosen through
    ''' PresentPageSelect.
    ''' </summary>
    Private Sub frmAlbumThumbnail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys
        Dim errStr As String

        KeyCode = e.KeyCode

        Select Case KeyCode
            Case Keys.Delete
                MultiDelete()
            Case Keys.Insert
                If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                    If SelectedDetailNum > 0 Then
                        cAlbum1.PictureInsertSpace()
                    ElseIf SelectedPageNum > 0 Then
                        If LayoutType = LayoutPage.SinglePage Then
                            cAlbum1.PageInsertForward(m_PageNumL)
                        Else
                            ' PresentPageSelect must run before m_FlagPageSelected is read,
                            ' because the flag and m_SelectedPageNum are read right after it. If
                            ' no page was chosen, a warning is shown and nothing is inserted.
                            cAlbum1.PresentPageSelect()
                            If m_FlagPageSelected = False Then
                                errStr = "挿入するページを指定してください。"
                                MessageBox.Show(errStr, "ページ挿入", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                            cAlbum1.PageInsertForward(m_SelectedPageNum)
                        End If
                    End If
                Else
                    ' In page style a selected row is a page, so any selection leads to page
                    ' insertion and never to picture insertion.
                    If SelectedDetailNum > 0 Then
                        If LayoutType = LayoutPage.SinglePage Then
                            cAlbum1.PageInsertForward(m_PageNumL)
                        Else
                            cAlbum1.PresentPageSelect()
                            If m_FlagPageSelected = False Then
                                errStr = "挿入するページを指定してください。"
                                MessageBox.Show(errStr, "ページ挿入", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                            cAlbum1.PageInsertForward(m_SelectedPageNum)
                        End If
                    End If
                End If
            Case Keys.Apps
                SetpicThumbNailDetailMenu()
        End Select
    End Sub

    ''' <summary>
    ''' Deletes a page after a Yes/No confirmation. In single-page layout it deletes m_PageNumL;
    ''' otherwise it deletes the page chosen through PresentPageSelect, and it stops with a warning
    ''' if none was chosen. The album must keep at least one page in single-page layout and two in
    ''' spread layout, so a delete at exactly those totals is refused.
    ''' </summary>
    Private Sub AlbumThumNailPageDelete()
        '特に的選択時、ページ数が見開きで2以下であれば、ページデリートできない
        If LayoutType = LayoutPage.SinglePage Then
            If m_TotalpageNum = 1 Then
                Exit Sub
            End If
        Else
            If m_TotalpageNum = 2 Then
                Exit Sub
            End If
        End If

        Dim Message As String
        Dim msg1 As DialogResult
        If LayoutType = LayoutPage.SinglePage Then
            Message = "現在のページを削除します。よろしいですか？"
            msg1 = MessageBox.Show(Message, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If msg1 = DialogResult.No Then
                Exit Sub
            End If
            cAlbum1.PageDelete(m_PageNumL, True, True, True)
        Else
            cAlbum1.PresentPageSelect()
            If m_FlagPageSelected = False Then
                Message = "削除するページを指定してください。"
                MessageBox.Show(Message, "ページ削除", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The confirmation names the chosen page number, so the user can check the page before
            ' it is removed.
            Message = m_SelectedPageNum.ToString & "ページ目を削除します。よろしいですか？"
            msg1 = MessageBox.Show(Message, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If msg1 = DialogResult.No Then
                Exit Sub
            End If
            cAlbum1.PageDelete(m_SelectedPageNum, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Searches PicRowCol in order for the entry placed at this grid row and column. The entry's
    ''' index is returned as the picture number, and the first match wins. Example: if entry 7 has
    ''' row 3 and column 2, then (3, 2) returns True with PicNum 7. With no match, PicNum is set to
    ''' -1 and False is returned.
    ''' </summary>
    Private Function IsPicRowColValid(ByVal PicRow As Integer, ByVal Col As Integer, ByRef PicNum As Integer) As Boolean
        Dim ColCount As Integer
        For ColCount = 0 To cDrawPicture.GetUbound(PicRowCol, 0)
            If PicRowCol(ColCount).row = PicRow And PicRowCol(ColCount).col = Col Then
                PicNum = ColCount
                Return True
            End If
        Next
        PicNum = -1
        Return False
    End Function

    ''' <summary>
    ''' Takes the total count for all pages before PageRow and checks whether PicRowCol holds an
    ''' entry at the row just after that count in the given column.
    ''' </summary>
    Private Function IsPageRowColValid(ByVal PageRow As Integer, ByVal Col As Integer) As Boolean
        Dim ColCount As Integer
        Dim TotalPageKosu As Integer

        TotalPageKosu = cPageAttribute.GetTotalKosu((PageRow - 1))

        For ColCount = 0 To cDrawPicture.GetUbound(PicRowCol, 0)
            If PicRowCol(ColCount).row = (TotalPageKosu + 1) And PicRowCol(ColCount).col = Col Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' The hit test used for selection. It uses the same geometry as GetDragIndex but also requires
    ''' a PicRowCol entry at the cell, so empty cells return -1. A hit in the detail area gives
    ''' MM_Detail and the picture number. A hit in the left strip of width boundary 0 gives MM_Page
    ''' and the page that holds the picture in that cell. In page style it gives MM_Detail with the
    ''' page number. SelectStyle is left untouched when -1 is returned.
    ''' </summary>
    Private Function GetIndex(ByVal X As Single, ByVal Y As Single, ByRef SelectStyle As EnumSelectStyle) As Integer
        Dim ColNum As Integer
        Dim Col As Integer
        Dim Row As Integer
        Dim maxEnd As Integer
        Dim TateW As Integer
        Dim PicNum As Integer

        maxEnd = GetDetailMaxRow()
        TateW = Me.ThumbNailDetailColWidth(4)
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            ColNum = m_FlagColStyle
        Else
            ColNum = 1
        End If

        For Col = 0 To ColNum - 1
            For Row = 1 To maxEnd
                If Y >= emRowHeight * (Row - 1) + ThumbNailDetailHeaderHeight And Y <= emRowHeight * (Row) + ThumbNailDetailHeaderHeight Then
                    If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                        If X > TateW * (Col) + ThumbNailDetailColWidth(0) And X < TateW * (Col) + ThumbNailDetailColWidth(4) Then
                            '詳細の場合
                            If IsPicRowColValid(Row + m_ThumbNailDetailRow, Col + 1, PicNum) Then
                                SelectStyle = EnumSelectStyle.MM_Detail
                                Return GetSelectedPicNum(Row + m_ThumbNailDetailRow, Col + 1)
                            End If
                        ElseIf X > TateW * (Col) And X < TateW * (Col) + ThumbNailDetailColWidth(0) Then
                            'ページの場合
                            If IsPicRowColValid(Row + m_ThumbNailDetailRow, Col + 1, PicNum) Then
                                SelectStyle = EnumSelectStyle.MM_Page
                                ' The page strip returns a page number rather than a picture
                                ' number, so the caller must read SelectStyle to know which list
                                ' the value belongs to.
                                Return cPageAttribute.GetPicPageNum(PicNum)
                            End If
                        End If
                    Else
                        'ページ単独はページのみ
                        SelectStyle = EnumSelectStyle.MM_Detail
                        Return Row + m_ThumbNailDetailRow
                    End If
                End If
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The menu is cleared first, so no menu appears when nothing is selected. In picture style a
    ''' picture selection takes priority over a page selection, and one item gets the single-item
    ''' menu while several get the multi-selection menu. In page style SelectedDetailNum counts
    ''' selected pages, so the page menus are used.
    ''' </summary>
    Private Sub SetpicThumbNailDetailMenu()

        Me.picThumbNailDetail.ContextMenuStrip = Nothing
        If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
            If SelectedDetailNum > 0 Then
                If SelectedDetailNum = 1 Then
                    PopUpMenuEnableHandle(SelectedDetailArray(0))
                    picThumbNailDetail.ContextMenuStrip = Me.mnuPicture
                ElseIf SelectedDetailNum > 1 Then
                    SetMultiPicSelectMenuEnabled(SelectedDetailArray)
                    picThumbNailDetail.ContextMenuStrip = Me.mnuMultiPicSelect
                End If
            ElseIf SelectedPageNum > 0 Then
                If SelectedPageNum = 1 Then
                    PopUpPageMenuEnableHandle()
                    picThumbNailDetail.ContextMenuStrip = Me.mnuPageEdit
                Else
                    SetMultiPageSelectMenuEnabled(SelectedPageArray)
                    picThumbNailDetail.ContextMenuStrip = Me.mnuMultiPageSelect
                End If
            End If
        Else
            If SelectedDetailNum = 1 Then
                PopUpPageMenuEnableHandle()
                picThumbNailDetail.ContextMenuStrip = Me.mnuPageEdit
            ElseIf SelectedDetailNum > 1 Then
                SetMultiPageSelectMenuEnabled(SelectedDetailArray)
                picThumbNailDetail.ContextMenuStrip = Me.mnuMultiPageSelect
            End If
        End If
    End Sub

    '選択されているページまで移動する
    '全ての選択状態から、選択状態をクリアする
    Private Sub SelectPicPage(ByVal emNum As Integer)
        FlagThumbnailNotRefresh = True
        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedPageNum = 0 Then
                '選択されているページが範囲外であれば移動する
                If SelectedDetailNum > 0 Then
                    If Not IsPicVisible(GetMinDetailNum()) Then
                        cAlbum1.ShowIndicatedPage(cPageAttribute.GetPicPageNum(GetMinDetailNum()), False, True)
                    End If
                End If
                If SelectedDetailNum = 1 Then
                    ThisPicSelect(True, SelectedDetailArray(0), True)
                Else
                    ThisPicSelect(False, 0, True)
                End If
            Else
                If Not IsPageVisible(emNum) Then
                    cAlbum1.ShowIndicatedPage(emNum, True, True)
                End If
                ThisPicSelect(False, 0, True)
                ThisPageSelect(True, emNum)
            End If
        Else
            If Not IsPageVisible(GetMinDetailNum()) Then
                cAlbum1.ShowIndicatedPage(GetMinDetailNum(), True, True)
            End If
            ThisPicSelect(False, 0, True)
            ' The page is marked as selected only when at least one row is selected; otherwise the
            ' call runs with False to clear the mark.
            ThisPageSelect((SelectedDetailNum > 0), GetMinDetailNum())
        End If
        FlagThumbnailNotRefresh = False
    End Sub

    '再描画しない
    Private Sub Select_Pic_PageChange()
        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedDetailNum = 1 Then
                ThisPicSelect(True, GetMinDetailNum(), True)
            Else
                ThisPicSelect(False, 0, True)
            End If

            If SelectedPageNum > 0 Then
                ThisPageSelect(True, GetMinPageNum())
            End If
        Else
            If SelectedDetailNum > 0 Then
                ThisPageSelect(True, GetMinDetailNum())
            End If
        End If
    End Sub

    '引数の配列がシーケンスであればTrueを返す
    Private Function IsSequence(ByVal tmpSrcSelectedArray() As Integer) As Boolean
        Dim tmpArray() As Integer
        Dim ColCount As Integer
        ReDim tmpArray(tmpSrcSelectedArray.Length - 1)

        IsSequence = True
        System.Array.Copy(tmpSrcSelectedArray, tmpArray, tmpSrcSelectedArray.Length)
        System.Array.Sort(tmpArray)

        For ColCount = 0 To tmpArray.Length - 2
            If tmpArray(ColCount) + 1 <> tmpArray(ColCount + 1) Then
                Return False
            End If
        Next
        Return True
    End Function


    '引数の配列がシーケンスであれば、Cut/Copyメニューをイネーブルにする
    '他の場合、ディセーブルにする
    Private Sub SetMultiPicSelectMenuEnabled(ByVal tmpSrcSelectedArray() As Integer)
        Dim IsSequenceFlag As Boolean

        Dim minNum As Integer
        Dim maxNum As Integer

        IsSequenceFlag = IsSequence(tmpSrcSelectedArray)
        minNum = GetMinDetailNum()
        maxNum = GetMaxDetailNum()

        If IsSequenceFlag Then
            mnuMultiPicCut.Enabled = True
            mnuMultiPicCopy.Enabled = True

            If minNum = 1 Then
                mnuMultiPicForward.Enabled = False
            Else
                mnuMultiPicForward.Enabled = True
            End If

            If maxNum = cPageAttribute.GetTotalKosu(m_TotalpageNum) Then
                mnuMultiPicBackward.Enabled = False
            Else
                mnuMultiPicBackward.Enabled = True
            End If
            mnuMultiPicDelete.Enabled = True
        Else
            mnuMultiPicCut.Enabled = False
            mnuMultiPicCopy.Enabled = False
            mnuMultiPicForward.Enabled = False
            mnuMultiPicBackward.Enabled = False
            mnuMultiPicDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rules for pages. The run's ends come from the page list in picture style and
    ''' from the row list in page style, because page style keeps selected pages there. Example:
    ''' pages {4,5,6} of 6 enable Forward and disable Backward. A gap such as {4,6} disables move,
    ''' cut, forward and backward but keeps Delete.
    ''' </summary>
    Private Sub SetMultiPageSelectMenuEnabled(ByVal tmpSrcSelectedArray() As Integer)
        Dim IsSequenceFlag As Boolean

        Dim minNum As Integer
        Dim maxNum As Integer

        IsSequenceFlag = IsSequence(tmpSrcSelectedArray)

        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            minNum = GetMinPageNum()
            maxNum = GetMaxPageNum()
        Else
            minNum = GetMinDetailNum()
            maxNum = GetMaxDetailNum()
        End If

        If IsSequenceFlag Then
            If minNum = 1 Then
                Me.mnuMultiPageForward.Enabled = False
            Else
                Me.mnuMultiPageForward.Enabled = True
            End If

            If maxNum = cPublicVar.m_TotalpageNum Then
                Me.mnuMultiPageBackward.Enabled = False
            Else
                Me.mnuMultiPageBackward.Enabled = True
            End If
            Me.mnuPageMove5.Enabled = True
            Me.mnuPageCut4.Enabled = True
            Me.mnuMultiPageDelete.Enabled = True
        Else
            Me.mnuPageMove5.Enabled = False
            Me.mnuPageCut4.Enabled = False
            Me.mnuMultiPageForward.Enabled = False
            Me.mnuMultiPageBackward.Enabled = False
            Me.mnuMultiPageDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to the left button. An active header drag in picture style ends here and applies
    ''' the new widths instead of changing the selection. Without a modifier key, a click on an item
    ''' inside a multiple selection collapses the selection to that item. With Ctrl, the clicked
    ''' item is added or removed. The plain-click path never adds a new item to an empty selection.
    ''' </summary>
    Private Sub picThumbNailDetail_MouseUp(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.MouseEventArgs) _
                                           Handles picThumbNailDetail.MouseUp
        Dim Button As MouseButtons
        Dim Shift As Keys
        Dim ColCount As Integer
        Dim PicNum As Integer
        Dim SelectStyle As EnumSelectStyle

        Shift = System.Windows.Forms.Control.ModifierKeys
        Button = e.Button
        ' The hit test runs before the button check, so SelectStyle and PicNum are ready for every
        ' branch below.
        PicNum = GetIndex(e.X, e.Y, SelectStyle)
        If Button = MouseButtons.Left Then
            If FlagLineMove AndAlso m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                FlagLineMove = False
                Call SetPictureStyleHeader(e.X, e.Y)
                Exit Sub
            End If

            Select Case PicNum
                Case -1
                    '何も選択されていない場合
                    Exit Sub
                Case Else
                    Select Case Shift
                        Case Keys.None
                            If SelectStyle = EnumSelectStyle.MM_Detail Then
                                ' A plain click on a picture drops the page selection, so only one
                                ' of the two lists stays active.
                                SelectedPageNum = 0
                                '選択画素が1画素以上の場合は、現在の選択を解除する
                                If SelectedDetailNum > 1 Then
                                    ' When the loop exits early, ColCount is the 1-based position
                                    ' of the match; with no match it ends at count+1. Example:
                                    ' with 3 selected and the match at index 1, ColCount is 2,
                                    ' which passes the check below.
                                    For ColCount = 1 To SelectedDetailNum
                                        If PicNum = SelectedDetailArray(ColCount - 1) Then Exit For
                                    Next
                                    If ColCount <= SelectedDetailNum Then
                                        SelectedDetailNum = 1
                                        ReDim SelectedDetailArray(0)
                                        SelectedDetailArray(0) = PicNum
                                        cAlbum1.m_LastSelectedNum = PicNum
                                        ' The picture selection is copied out and the page panel
                                        ' refreshed so the other view shows the same pictures. The
                                        ' page branch below makes no such calls.
                                        Me.CopySelectedDetailArray()
                                        cAlbum1.PagePanelRefresh()
                                    End If
                                End If
                                picThumbNailDetail.Refresh()
                                '1画素選択されている場合はPage/Editへ
                                If SelectedDetailNum = 1 Then
                                    SelectPicPage(PicNum)
                                End If
                            Else
                                ' A plain click in a page strip drops the picture selection and
                                ' then handles the page list the same way.
                                SelectedDetailNum = 0
                                If SelectedPageNum > 1 Then
                                    For ColCount = 1 To SelectedPageNum
                                        If PicNum = SelectedPageArray(ColCount - 1) Then Exit For
                                    Next
                                    If ColCount <= SelectedPageNum Then
                                        SelectedPageNum = 1
                                        ReDim SelectedPageArray(0)
                                        SelectedPageArray(0) = PicNum
                                        cAlbum1.m_LastSelectedNum = PicNum
                                    End If
                                End If
                                picThumbNailDetail.Refresh()
                                '1画素選択されている場合はPage/Editへ
                                If SelectedPageNum = 1 Then
                                    SelectPicPage(PicNum)
                                End If
                            End If

                        Case Keys.Control   'Ctrlキー
                            If SelectStyle = EnumSelectStyle.MM_Detail Then
                                For ColCount = 1 To SelectedDetailNum
                                    If PicNum = SelectedDetailArray(ColCount - 1) Then Exit For
                                Next

                                '未選択画素の選択
                                If ColCount = SelectedDetailNum + 1 Then
                                    SelectedDetailNum = SelectedDetailNum + 1
                                    ReDim Preserve SelectedDetailArray(SelectedDetailNum - 1)
                                    SelectedDetailArray(SelectedDetailNum - 1) = PicNum
                                    cAlbum1.m_LastSelectedNum = PicNum
                                Else
                                    '画素選択
                                    For ColCount = ColCount To SelectedDetailNum - 1
                                        SelectedDetailArray(ColCount - 1) = SelectedDetailArray(ColCount)
                                    Next
                                    SelectedDetailNum = SelectedDetailNum - 1
                                    ReDim Preserve SelectedDetailArray(SelectedDetailNum - 1)
                                End If
                                Me.CopySelectedDetailArray()
                                cAlbum1.PagePanelRefresh()
                                picThumbNailDetail.Refresh()
                                If SelectedDetailNum = 1 Then
                                    SelectPicPage(GetMinPageNum())
                                End If
                            Else
                                For ColCount = 1 To SelectedPageNum
                                    If PicNum = SelectedPageArray(ColCount - 1) Then Exit For
                                Next

                                '未選択ページの選択
                                If ColCount = SelectedPageNum + 1 Then
                                    SelectedPageNum = SelectedPageNum + 1
                                    ReDim Preserve SelectedPageArray(SelectedPageNum - 1)
                                    SelectedPageArray(SelectedPageNum - 1) = PicNum
                                    cAlbum1.m_LastSelectedNum = PicNum
                                Else
                                    'ページ選択
                                    For ColCount = ColCount To SelectedPageNum - 1
                                        SelectedPageArray(ColCount - 1) = SelectedPageArray(ColCount)
                                    Next
                                    SelectedPageNum = SelectedPageNum - 1
                                    ReDim Preserve SelectedPageArray(SelectedPageNum - 1)
                                End If
                                picThumbNailDetail.Refresh()
                                If SelectedPageNum = 1 Then
                                    SelectPicPage(SelectedPageArray(0))
                                End If
                            End If
                    End Select
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Returns 10000 when nothing is selected, so callers must check the count first, and picture
    ''' numbers are assumed to stay below that value. Example: {8,3,5} gives 3.
    ''' </summary>
    Private Function GetMinDetailNum() As Integer
        Dim ColCount As Integer
        GetMinDetailNum = 10000
        For ColCount = 1 To SelectedDetailNum
            If GetMinDetailNum > SelectedDetailArray(ColCount - 1) Then
                GetMinDetailNum = SelectedDetailArray(ColCount - 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns -1 when nothing is selected; otherwise it returns the largest selected picture
    ''' number.
    ''' </summary>
    Private Function GetMaxDetailNum() As Integer
        Dim ColCount As Integer
        GetMaxDetailNum = -1
        For ColCount = 1 To SelectedDetailNum
            If GetMaxDetailNum < SelectedDetailArray(ColCount - 1) Then
                GetMaxDetailNum = SelectedDetailArray(ColCount - 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' The same minimum scan over the page list, also returning 10000 when the list is empty.
    ''' </summary>
    Private Function GetMinPageNum() As Integer
        Dim ColCount As Integer
        GetMinPageNum = 10000
        For ColCount = 1 To SelectedPageNum
            If GetMinPageNum > SelectedPageArray(ColCount - 1) Then
                GetMinPageNum = SelectedPageArray(ColCount - 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' The same maximum scan over the page list, also returning -1 when the list is empty.
    ''' </summary>
    Private Function GetMaxPageNum() As Integer
        Dim ColCount As Integer
        GetMaxPageNum = -1
        For ColCount = 1 To SelectedPageNum
            If GetMaxPageNum < SelectedPageArray(ColCount - 1) Then
                GetMaxPageNum = SelectedPageArray(ColCount - 1)
            End If
        Next
    End Function

    '----------------------------------------------------

    Private Sub DrawSeparator(ByVal pHDC As Integer)
        Dim pUniqPen As Integer
        Dim pDefaultPen As Integer
        Dim pErase As Integer
        Dim pTmpPt As Point
        Dim emTmpPenWidth As Integer
        Dim ColCount As Integer
        Dim emPicWinLeft As Integer
        Dim emPicWinHeight As Integer

        If FlagLineMove = False Then Exit Sub

        Try
            emPicWinLeft = SeparatorLeft
            emTmpPenWidth = 3
            emPicWinHeight = Me.picThumbNailDetail.Height
            'PS_SOLID
            pUniqPen = cAPIFunctions.CreatePen(0, 1, RGB(0, 0, 0))
            pDefaultPen = cAPIFunctions.SelectObject(pHDC, pUniqPen)

            ' The diagonals start 3 pixels above the top so the first one reaches the top edge. A
            ' step of 2 with a 3-pixel drop makes neighbouring segments overlap into one band.
            For ColCount = -emTmpPenWidth To emPicWinHeight Step 2
                '分割線の描画
                Call cAPIFunctions.MoveToEx(pHDC, emPicWinLeft, ColCount, pTmpPt)
                Call cAPIFunctions.LineTo(pHDC, emPicWinLeft + emTmpPenWidth, ColCount + emTmpPenWidth)
            Next ColCount
            pErase = cAPIFunctions.SelectObject(pHDC, pDefaultPen)
            pErase = cAPIFunctions.DeleteObject(pUniqPen)
        Catch
        End Try
    End Sub

End Class
End Namespace
