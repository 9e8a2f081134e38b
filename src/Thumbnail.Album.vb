' Drives the album pane of the thumbnail window: painting the page-view strip, showing or hiding
' its boxes around the current page, checking drags onto pages and pictures, keeping header text
' edits, font toolbars and undo in step, and running the comment-align and group menu commands.
' m_SelectedPicNumArray and m_SelectedPicNum hold the current selection, and m_PageNumL is the
' left page shown. m_PicPageViewDropTargetPicNum is written by the DragOver handlers and read by
' PicPageView_Paint, so each drag step ends with a repaint. Flags such as cAlbumLayout.m_FlagDraw,
' m_FlagPrePrint and cAlbum1.m_FlagText make the text and menu handlers skip work while the album
' is being redrawn or reset by code.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "アルバム欄: frmAlbum と同じ処理"
    ' The album pane of this window and frmAlbum's share their handlers; these are the twins of
    ' frmAlbum.PageSlideBar/PictureDrop/CloseAndTabs/CommentEvents/TitleHeaderEvents/
    ' FooterMamezuEvents.vb for this window's controls.

    Private Sub PicPageView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The box's Tag holds its index in the strip, and the layout code uses it to pick the page
        ' that box shows.
        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)

        Call cAlbumPageViewLayout.DrawPicPageView(DirectCast(sender, PictureBox), e.Graphics, PicBoxIndex)

        ' An upper bound above zero means at least two selected pictures, so each one gets a blue
        ' frame; a single selection falls through to the next branch.
        If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
            '複数選択になっている場合
            For i As Integer = 0 To cDrawPicture.GetUbound(m_SelectedPicNumArray, 0)
                '選択されたPicBox上のピクチャを水色枠で囲む
                Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_SelectedPicNumArray(i), e.Graphics, PicBoxIndex, Color.Blue)
            Next i

            '単体選択の場合
        ElseIf m_FlagPicSelected = True And m_SelectedPicNum > 0 Then
            ' A picture number of zero or below means nothing is selected, so no frame is drawn
            ' even when the flag is set.
            Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_SelectedPicNum, e.Graphics, PicBoxIndex, Color.Blue)
        End If

        ' The drop target gets a magenta frame only while DragOver has found one (above zero) that
        ' is not the dragged picture itself; DragOver writes -1 to clear it.
        If m_PicPageViewDropTargetPicNum > 0 And m_PicPageViewDropTargetPicNum <> m_SelectedPicNum Then
            Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_PicPageViewDropTargetPicNum, e.Graphics, PicBoxIndex, cAlbum2.ToColor(RGB(255, 0, 255)))

        End If
    End Sub

    ''' <summary>
    ''' Shows or hides each page-view box so the strip is centred on m_PageNumL, hides boxes that
    ''' fall before the first page or past m_TotalpageNum, and repaints them.
    ''' </summary>
    Public Sub PicPageViewVisibleChange()

        ' Half the row count is the slot of the current page, e.g. 5 rows gives 2, so box 2 shows
        ' m_PageNumL.
        Dim PageSlideButtonCount As Integer = m_PicPageViewRow \ 2
        If LayoutType = LayoutPage.SinglePage Then
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Box i shows page m_PageNumL - 2 + i when the half count is 2; with
                    ' m_PageNumL = 1, boxes 0 and 1 map to pages -1 and 0 and are hidden.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - PageSlideButtonCount + i And m_PageNumL - PageSlideButtonCount + i > 0
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Each box stands for a spread, so pages step by two: with m_PageNumL = 6 and
                    ' a half count of 2, box 0 is page 2 and box 4 is page 10, hidden if that
                    ' passes m_TotalpageNum.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) And m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) > 0
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        Else
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Same two-page step, but page 0 counts as visible here, matching the layout
                    ' where the first spread starts at page 0.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) And m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) >= 0
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        End If
        ' The slide bar is repainted after the boxes so it matches their new visibility.
        If PanelSlideBar IsNot Nothing Then
            PanelSlideBar.Refresh()
        End If

        If PicSlideBar IsNot Nothing Then
            PicSlideBar.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Nothing can be dropped on the slide bar; clearing the target stops the next paint of the
    ''' page view from drawing a magenta frame.
    ''' </summary>
    Private Sub PicSlideBar_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.None
        m_PicPageViewDropTargetPicNum = -1
    End Sub

    ''' <summary>
    ''' Decides whether an album picture dragged over a page-view box may be dropped, stores the
    ''' target picture number for Paint, and repaints the box so the frame follows the pointer.
    ''' </summary>
    Private Sub PicPageView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)

        Dim ScreenPos As Point


        ' DragEventArgs gives screen coordinates, so they are turned into the box's client
        ' coordinates below.
        ScreenPos = New Point(e.X, e.Y)
        If FlagAlbumPicDragDrop = True Then
            'コントロールの座標に変換
            Dim ClientPos As Point = DirectCast(sender, PictureBox).PointToClient(ScreenPos)

            ' The layout code maps the client point to the picture number under it, or -1.
            m_PicPageViewDropTargetPicNum = cAlbumPageViewLayout.GetPicPageViewDropTargetPicNum(DirectCast(sender, PictureBox), PicBoxIndex, ClientPos)

            '結論
            'PicPageViewのPoint座標に対するピクチャ番号を求め、その部分に枠を描く
            '移動元のピクチャ欄には移動不可、それ以外の部分に移動可能である
            'ただし、前後に動かすドラッグドロップであり、移動元のピクチャ欄と
            'その後部分には移動不可、それ以外の部分に移動可能である

            '-1は概要差枚を考慮していないとき返る可能性あり
            If m_PicPageViewDropTargetPicNum = -1 Then
                e.Effect = DragDropEffects.None
            End If
            '選択がある場合
            '現ページからの移動は禁止しない
            If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
                ' A single picture dropped on its own slot would not move, so the drop is refused
                ' and the frame cleared.
                If m_PicPageViewDropTargetPicNum = m_SelectedPicNum Then
                    e.Effect = DragDropEffects.None
                    m_PicPageViewDropTargetPicNum = -1
                Else
                    e.Effect = DragDropEffects.Move
                End If
            Else
                '連番になっていなければ意味がない
                If GetSelectedPicNumArrayAttri() = EnumSelectedPicNumArrayAttri.mm_Sequence Then
                    ' With a run of consecutive pictures, a target inside that run is refused.
                    If m_SelectedPicNumArray.Contains(m_PicPageViewDropTargetPicNum) = True Then
                        e.Effect = DragDropEffects.None
                        m_PicPageViewDropTargetPicNum = -1
                        Exit Sub
                    Else
                        e.Effect = DragDropEffects.Move
                    End If
                Else
                    ' A selection that is not one consecutive run cannot be moved as a block, so
                    ' every target is refused.
                    e.Effect = DragDropEffects.None
                    m_PicPageViewDropTargetPicNum = -1
                End If
            End If
        Else
            ' Drags that are not album-picture drags are never accepted by the page view.
            e.Effect = DragDropEffects.None
            m_PicPageViewDropTargetPicNum = -1
        End If
        'ここで再描画
        DirectCast(sender, PictureBox).Refresh()
    End Sub

    ''' <summary>
    ''' Checks a drag over album picture slot Index and sets Effect; on enter it puts the magenta
    ''' DragOverRect around that picture in form coordinates, and on leave it hides it and disables
    ''' the menus.
    ''' </summary>
    Private Sub AlbumDropOverDrawRectangle(ByVal Index As Integer, _
                                           ByRef Effect As DragDropEffects, _
                                       ByVal State As cPublicVar.DragOverState)
        ' Thumbnail picture, thumbnail folder and tree-item drags are refused here before any
        ' rectangle is drawn.
        If m_FlagThumbNailPicDragDrop Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        If Me.FlagThumbNailFolderDragDrop = True Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        '2008/4/23追加
        If Me.FlagTV1ItemDragDrop = True Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        'ドラック単独アイテムの場合
        If cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            ' A single dragged picture cannot be dropped on its own slot.
            If DragIndex = Index Then
                Effect = DragDropEffects.None
                Exit Sub
            End If
        Else
            '複数選択の場合の連続かどうか判定
            Select Case GetSelectedPicNumArrayAttri()
                Case EnumSelectedPicNumArrayAttri.mm_Sequence   '連続している
                    ' Converts the slot index to its picture number so it can be compared with the
                    ' selected picture numbers.
                    Dim TmpPicNum As Integer = GetPicNum(Index)
                    If System.Array.IndexOf(m_SelectedPicNumArray, TmpPicNum) <> -1 Then
                        Effect = DragDropEffects.None
                        Exit Sub
                    Else
                        Effect = DragDropEffects.Move
                    End If
                ' Non-consecutive multiple selections are refused, as in the page view.
                Case Else
                    Effect = DragDropEffects.None
                    Exit Sub
            End Select
        End If
        Dim CurPageIndex As Integer
        Dim CurPageNum As Integer
        ' One page per view, so the slot is always on panel 0 and the current page.
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            CurPageIndex = 0
            CurPageNum = m_PageNumL
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            ' GetKosu gives the number of slots on the left page; e.g. with 4, Index 5 falls on
            ' panel 1, page m_PageNumL + 1.
            Dim FixedKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
            If Index < FixedKosu Then
                CurPageIndex = 0
                CurPageNum = m_PageNumL
            Else
                CurPageIndex = 1
                CurPageNum = m_PageNumL + 1
            End If
        Else
            Dim FixedKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
            ' When the left page number is 0, every slot belongs to the right panel, which shows
            ' page 1.
            If m_PageNumL = 0 Then
                CurPageIndex = 1
                CurPageNum = m_PageNumL + 1
            Else
                If Index < FixedKosu Then
                    CurPageIndex = 0
                    CurPageNum = m_PageNumL
                Else
                    CurPageIndex = 1
                    CurPageNum = m_PageNumL + 1
                End If
            End If
        End If
        Dim currpicpos As Integer
        Dim currpicsize As Integer
        Dim currpictitleline As Integer
        Dim currlinewidth As Integer
        With ExPic(Index)
            If State = cPublicVar.DragOverState.mm_vbEnter Then
                Dim SelectedRect As cAPIFunctions.RECTEx
                ' GetWholeSelectedRect returns the picture's rectangle in page coordinates and
                ' fills the four ByRef sizes used to widen it.
                SelectedRect = cAlbum2.GetWholeSelectedRect(CurPageNum, Index, currpicpos, currpicsize, currpictitleline, currlinewidth)
                Dim tmpLeft As Integer = SelectedRect.intLeft
                Dim tmpTop As Integer = SelectedRect.intTop
                Dim tmpRight As Integer = SelectedRect.intRight
                Dim tmpBottom As Integer = SelectedRect.intBottom
                Effect = DragDropEffects.Move

                ' Adds the panel offset to move from page to form coordinates and widens the box
                ' by the picture margin; e.g. left 100, margin 5, panel left 20 gives 115.
                tmpLeft = tmpLeft - currpicpos + PagePanel(CurPageIndex).Left
                tmpTop = tmpTop - currpicpos + PagePanel(CurPageIndex).Top
                tmpRight = tmpRight + currpicsize + PagePanel(CurPageIndex).Left
                ' The bottom is extended by the title line height so the frame also encloses the
                ' caption.
                tmpBottom = tmpBottom + currpictitleline + PagePanel(CurPageIndex).Top

                cAlbum2.SetLabelRect(DragOverRect, tmpLeft, tmpTop, tmpRight, tmpBottom, _
                                           currlinewidth, currpicpos, currpicsize, currpictitleline, _
                                           cAlbum2.ToColor(RGB(255, 0, 255)))
            ElseIf State = cPublicVar.DragOverState.mm_vbLeave Then
                ' On leave the rectangle is hidden and the page panels repainted to erase it.
                cAlbum2.DragOverRectVisibleFalse(DragOverRect)
                cAlbum1.PagePanelRefresh()
                MenuEnableFalse()
            End If
        End With
    End Sub

    Private Sub TextHeader_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

    End Sub

    Private Sub TextHeader_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

    End Sub

    Private Sub TextHeader_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Either kill flag makes entering a header do nothing, so code that sets them can move
        ' focus without changing toolbars.
        If m_FlagKillEnter Then Exit Sub
        If m_FlagKillWordWrap Then Exit Sub

        Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam

        TextHeaderGotFocus(Index)

        ' Cleared on entry, so the Leave handler reserves an undo step only for a change made
        ' during this visit.
        m_FlagTextFormatChanged = False

    End Sub

    Private Sub TextHeader_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
        Dim IntWk As Integer

        If m_FlagKillLeave Then Exit Sub
        If m_FlagKillWordWrap Then Exit Sub

        ' Maps the header index to its page number; the undo entry covers just that page, so start
        ' and end are equal.
        IntWk = GetHeaderFooterPageNum(Index)
        If m_FlagTextFormatChanged Then
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, IntWk, IntWk)
            m_FlagTextFormatChanged = False
            ' While word wrap is being applied, leaving keeps the toolbars as they are.
            If m_FlagWordWrap Then Exit Sub
            ' The font toolbars are disabled only when focus has gone to neither an album control
            ' nor a tool strip, so clicking a toolbar button keeps them usable.
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()
                Exit Sub
            End If
        Else
            If m_FlagWordWrap Then Exit Sub
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()
            End If
        End If

    End Sub

    Private Sub TextHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' Text set by drawing, pre-print or code is ignored, so it neither stores RTF nor marks
        ' the album dirty.
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If cAlbum1.m_FlagText Then
            Exit Sub
        End If

        ' Only after a key press; the undo button text is set on the first change alone, since the
        ' flag is then raised and later changes skip it.
        If mAlbumReDoUnDoDef.m_FlagKeyDown Then
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            If Not mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True                 'フォントサイズ、フォント名、Byte、Italic,カラーインデックス
        End If

        cAlbum2.emFontSettingFrom = FontSettingFrom.MM_FromAlbum

        Dim PageNum As Integer

        ' Single-page layout uses m_PageNumL; otherwise a left page of 0 means page 1, header 0 is
        ' the left page and any other header the right page.
        If LayoutType = LayoutPage.SinglePage Then
            PageNum = m_PageNumL
        Else
            If m_PageNumL = 0 Then
                PageNum = 1
            Else
                If Index = 0 Then
                    PageNum = m_PageNumL
                Else
                    PageNum = m_PageNumL + 1

                End If

            End If

        End If

        ' The header's RTF is stored for that page only when CheckShiftJIS returns False.
        If cCheckShiftJIF.CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            RTFHeaderArray(PageNum) = CType(sender, RichTextBoxEx).Rtf
        End If

        cAlbum2.TextHeaderChange(CType(sender, RichTextBoxEx))

        ' The page view is rebuilt so its thumbnails show the new header, and the album is marked
        ' dirty.
        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

    End Sub

    Private Sub TextHeader_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        ' Draws the header's logo or lines through cAlbum1 for the given window handle.
        cAlbum1.DrawHeaderFooterLogo(CType(sender, RichTextBoxEx), cPublicVar.EnumPHFTC.mm_TextHeader, hWnd)
    End Sub

    ''' <summary>
    ''' Copies the header's selection start, length, colour, bold and underline into cAlbum2 and
    ''' sets the font buttons to match.
    ''' </summary>
    Private Sub SetTextHeaderSel(ByVal Index As Integer)

        Try

            With TextHeader(Index)

                cAlbum2.m_SelectedStart = .SelectionStart

                ' m_SelectedEnd receives the selection length, not an end position.
                cAlbum2.m_SelectedEnd = .SelectionLength


            End With


            ' The selection colour is turned into an album colour index, and both colour buttons
            ' show that colour.
            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(TextHeader(Index).SelectionColor))

            m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            PicFontButton2.Refresh()
            PicFontButton3.Refresh()

            ' With only a caret every font control is enabled; with a range selected, font size,
            ' font name and alignment are disabled while bold, underline and colour stay enabled.
            If cAlbum2.m_SelectedEnd = 0 Then
                PicFontButton2.Enabled = True
                PicFontButton3.Enabled = True

                ComboFontSize2.Enabled = True
                ComboFontName2.Enabled = True

                左寄せToolStripButton2.Enabled = True

                左右中央揃えToolStripButton2.Enabled = True

                右寄せToolStripButton2.Enabled = True

                下線ToolStripButton2.Enabled = True

                文字太さToolStripButton2.Enabled = True

                フォントの色ToolStripSplitButton2.Enabled = True

                下線ToolStripButton3.Enabled = True

                文字太さToolStripButton3.Enabled = True

                フォントの色ToolStripSplitButton3.Enabled = True

            Else
                PicFontButton2.Enabled = True
                PicFontButton3.Enabled = True

                PicFontButton2.Refresh()
                PicFontButton3.Refresh()

                ComboFontSize2.Enabled = False
                ComboFontName2.Enabled = False

                左寄せToolStripButton2.Enabled = False

                左右中央揃えToolStripButton2.Enabled = False

                右寄せToolStripButton2.Enabled = False

                下線ToolStripButton2.Enabled = True

                文字太さToolStripButton2.Enabled = True

                フォントの色ToolStripSplitButton2.Enabled = True

                下線ToolStripButton3.Enabled = True

                文字太さToolStripButton3.Enabled = True

                フォントの色ToolStripSplitButton3.Enabled = True

            End If


            ' RichTextBox returns no SelectionFont when the selection mixes fonts; the exception
            ' that follows ends the method in the empty Catch, leaving the Checked states as they
            ' were.
            cAlbum2.m_FontBold = TextHeader(Index).SelectionFont.Bold            '太さ

            cAlbum2.m_FontULine = TextHeader(Index).SelectionFont.Underline      'アンダーライン

            文字太さToolStripButton2.Checked = cAlbum2.m_FontBold
            下線ToolStripButton2.Checked = cAlbum2.m_FontULine

            ' The second toolbar's buttons are updated only when it is shown.
            If FlagToolBar3 = True Then
                文字太さToolStripButton3.Checked = cAlbum2.m_FontBold                  'Bold

                下線ToolStripButton3.Checked = cAlbum2.m_FontULine      'アンダーライン

            End If

        Catch

        End Try

    End Sub

    Private Sub SetSelectionLength(ByVal sender As Object)

        ' For an empty centred header the selection is collapsed to a caret.
        If CType(sender, RichTextBoxEx).Text = String.Empty Then
            If CType(sender, RichTextBoxEx).SelectionAlignment = HorizontalAlignment.Center Then
                CType(sender, RichTextBoxEx).SelectionLength = 0
            End If
        End If

    End Sub

    Private Sub mnuCommentAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCommentAlign.Click
        Application.DoEvents()
        cPublicVar.m_FlagCommentAlign = Not cPublicVar.m_FlagCommentAlign
        ' Layout changes are held off and cAlbum1.m_FlagText is raised during the relayout, so
        ' TextHeader_TextChanged ignores the header text that the layout resets.
        FlagLayoutChange = False
        cAlbum1.m_FlagText = True
        LayoutChange(True)
        cAlbum1.m_FlagText = False
        FlagLayoutChange = True
        ' DoEvents lets pending paints finish before the pictures are redrawn with the new
        ' alignment.
        Application.DoEvents()
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub mnuGroupMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupMove.Click

        Dim Message As String
        Dim DialogMessage As String

        ' Group commands are ignored while the album is being drawn or prepared for printing.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' The operation is set to a move before the dialog is shown.
        m_GroupOperation = EnumGroupOperation.MM_Move
        frmGroupMove.ShowDialog()

        Application.DoEvents()

        ' m_ReturnDialog is checked after the dialog closes; Cancel leaves the album unchanged.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The source range is always the whole album, page 1 to the last page.
        m_PageMoveInfo.PageSrcFrom = 1
        m_PageMoveInfo.PageSrcTo = m_TotalpageNum

        Me.Cursor = Cursors.Default

        PageMoveToOtherAlbumPage(m_GroupCopyDestIndex)

        Me.Cursor = Cursors.Default

        ' The message says the data went before ("の前方") or after ("の後方") the destination group, by
        ' the chosen direction.
        If m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward Then
            Message = "の前方"
        Else
            Message = "の後方"
        End If
        ' The message names the current tab's group as the source and m_GroupCopyDestIndex as the
        ' destination.
        DialogMessage = _
               """" & GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex) & _
               """のアルバムデータを""" & _
               GetAlbumGroupName(m_GroupCopyDestIndex) & _
               """" & Message & _
               "へ移動しました。"
        System.Windows.Forms.MessageBox.Show(DialogMessage, "フリー版フォトマスターII Pro", _
                                             System.Windows.Forms.MessageBoxButtons.OK, _
                                             System.Windows.Forms.MessageBoxIcon.Information)

    End Sub

    Private Sub mnuGroupShowOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupShowOrder.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        frmGroupShowOrderSetting.ShowDialog()

        Application.DoEvents()

        ' After OK the current page's attributes are read again and the layout, pictures and
        ' series arrays are rebuilt under the new group order.
        If m_ReturnDialog = DialogResult.OK Then

            m_SelectedPageNum = m_PageNumL

            cAlbum1.SetAlbumAttribute(Me, m_PageNumL)

            FlagLayoutChange = True
            LayoutChange(True)

            cAlbum1.PictureRenewal()

            GroupSeriesPicNumArrayRefresh()

            ' Every tab caption is rewritten, since a new order can change the text of any tab.
            For Index As Integer = 0 To m_AlbumTabNum - 1
                cAlbumMultiShow.SetTabPageText(Me.TabControl2, Index, m_FlagMode, True, False)
            Next

            ' The album thumbnail window is updated only if it is open.
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.SetTabPageText(m_AlbumTabIndex)
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If

        End If

    End Sub
#End Region

End Class
End Namespace
