' Handles the album page panels on this form: it completes a splitter-bar drag, paints each page
' panel, runs the toolbar page-mode and zoom buttons, tracks panel focus and reacts to drags
' entering or leaving picture boxes. A splitter drag edits one entry of the tmStyle layout table
' for the page under the bar, checks it with IsLayoutValid, and on success resizes objects,
' rebuilds the layout, redraws and records an undo step. Each page panel's Tag selects the side, 0
' for the left page m_PageNumL and otherwise the right page m_PageNumL + 1. The zoom handlers
' share ChangeIndex, a step kept between 0 and 6, and most handlers exit early while m_FlagDraw,
' m_FlagPrePrint or m_FlagAlbumSaveOrOpenBusy is set. m_FlagDraw stays set while PictureRenewal
' runs, so clicks during a redraw are ignored.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    '縮小ボタン対応 2007/10/16

    '行間スプライター関連Index


    Private Sub PagePanel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '===================================================================================
        'スプリッターバー（パネルSplitterBar）でマウスUPしたとき 追加 2016/01/08
        '===================================================================================

        'スプリッター（分割線）関連の処理

        Dim PageFusendplet As Integer = CType(sender, PanelEx).Tag
        Dim MouseX As Single = e.X
        Dim MouseY As Single = e.Y
        Dim intTotalMoveHeight As Single
        Dim PageLayoutStyle, PageSet, Flags As Integer
        Dim CharHeight As Object
        Dim IntCh As Integer
        Dim DwSelectedValue As Integer
        Dim orgSize, orgLogicalSize, newSize, newLogicalSize As SizeF


        ' Only a drag that set FlagPanelSplitterBarMove is completed. The flag is cleared and the
        ' bar hidden before any other work, so a second MouseUp, or an early Exit Sub below,
        ' leaves no drag pending.
        If Not FlagPanelSplitterBarMove Then Exit Sub

        FlagPanelSplitterBarMove = False
        PanelSplitterBar.Visible = False

        ' Vertical drag distance, converted from pixels with CPixelToMillY; it is positive when
        ' dragged down. For example, a 20 px drag down with a factor of 0.5 gives 10.
        intTotalMoveHeight = ((MouseY - PanelSplitterBarMouseDownY) * CPixelToMillY)  'Top Position Changed Value

        ' Picks the page whose style is edited. SinglePage always uses the left page, whatever the
        ' panel Tag.
        If LayoutType = LayoutPage.SinglePage Then
            IntCh = m_PageNumL
        Else
            If PageFusendplet = 0 Then
                IntCh = m_PageNumL   'Left
            Else
                IntCh = m_PageNumL + 1
            End If
        End If

        ' These three values index the tmStyle row edited below. Every page with the same layout
        ' style, sheet and paper flag shares that row, so the change reaches all of them.
        PageLayoutStyle = tmPageInfo(IntCh). _
            tmLayoutStyle
        PageSet = tmPageInfo(IntCh). _
            tmSelectedPicSheetNum
        Flags = tmPageInfo(IntCh). _
            tmFlagSelectedPaper

        ' Sizes before the change are captured here. ObjectSizeAdjustByPage later needs them,
        ' together with the new sizes, to rescale placed objects.
        Call GetAlbumPictureSize(IntCh, orgSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(IntCh, orgLogicalSize, m_FlagPaperSize)

        Dim mamezuH As Object
        Dim tmpVal As Single
        Dim tmpExH As Single

        '画像　罫線　文字　余白　などをMinから一番深部のレイアウトに組み込む

        If emExTitleIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetTitleCharHeight(IntCh)

            ' Only the first element index that is not -1 is handled, so one drag edits one value.
            ' The drag distance is divided by PageScale to get layout units. For example, a title
            ' height of 30, a move of 10 and PageScale 2 give 35.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                     tmTitleH + intTotalMoveHeight / PageScale

            ' The raised value goes through GetRoundedUp before it is compared with the title
            ' character height.
            DwSelectedValue = GetRoundedUp(tmpVal)

            ' A height below the character height is raised by one until it is strictly greater.
            ' For example, 8 with a character height of 12 ends at 13, while a value equal to 12
            ' is kept as is.
            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            'tmStyle() 変更前の値をtmpExHに退避する
            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmTitleH
            ' The new height is written before validation because IsLayoutValid checks the stored
            ' style. If it fails, the saved height is restored and the handler exits without
            ' redraw or undo.
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmTitleH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmTitleH = tmpExH
                Exit Sub
            End If

        ElseIf emExCommentTopIndex <> -1 Then
            'レイアウト設定 コメント文字の大きさと位置により設定 2018/06/04

            CharHeight = GetCommentCharHeight(IntCh)
            ' For the top comment the move is subtracted, so dragging the bar down by 10 at
            ' PageScale 1 shrinks tmCommentH by 10. The bottom-comment branch adds the move
            ' instead.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                     tmCommentH - intTotalMoveHeight / PageScale

            ' CharHeight is an Object. Under Option Strict Off the comparisons below are resolved
            ' at run time.
            DwSelectedValue = GetRoundedUp(tmpVal)

            ' Raised one unit at a time until strictly above the comment character height, as in
            ' the title branch.
            If DwSelectedValue < CharHeight Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until CharHeight < DwSelectedValue
            End If

            ' The old comment height is kept so a layout that fails validation can be put back.
            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmCommentH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmCommentH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmCommentH = tmpExH
                Exit Sub
            End If

        ElseIf emExCommentBottomIndex <> -1 Then
            'レイアウト設定 コメント文字の大きさと位置により設定 2018/06/04

            CharHeight = GetCommentCharHeight(IntCh)
            ' Bottom comment: dragging down enlarges the area, the opposite sign from the
            ' top-comment branch.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                      tmCommentH + intTotalMoveHeight / PageScale

            ' Rounded with GetRoundedUp, then raised above the character height as in the other
            ' text branches.
            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < CharHeight Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until CharHeight < DwSelectedValue
            End If

            ' Saves the old height, writes the new one, validates, and restores on failure.
            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmCommentH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmCommentH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmCommentH = tmpExH
                Exit Sub
            End If


        ElseIf emExPicLeftIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            ' Left picture edge: the horizontal drag is subtracted from the picture width, so
            ' dragging left widens it. The result is stored as a width/height ratio in raw pixels.
            ' For example, width 200 dragged 40 px left gives 240, and with height 120 the ratio
            ' is 2.0.
            PicW = ExPic(emExPicLeftIndex).Width - (MouseX - PanelSplitterBarMouseDownX)
            PicH = ExPic(emExPicLeftIndex).Height
            ratio = PicW / PicH

            ' tmnRatio is reused as the undo buffer here in place of tmpExH. A failed validation
            ' restores it.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emExPicRightIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            ' Right picture edge: dragging right adds to the width. For example, width 200 dragged
            ' 50 px right with height 100 gives a ratio of 2.5.
            PicW = ExPic(emExPicRightIndex).Width + (MouseX - PanelSplitterBarMouseDownX)
            PicH = ExPic(emExPicRightIndex).Height
            ratio = PicW / PicH

            ' Same save, write, validate and restore order as the left-edge branch.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emExPicBottomIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            ' Bottom picture edge: only the height changes, by the raw vertical pixel drag. For
            ' example, 200 wide and 100 high dragged 25 px down gives 125 and a ratio of 1.6.
            PicW = ExPic(emExPicBottomIndex).Width
            PicH = ExPic(emExPicBottomIndex).Height + (MouseY - PanelSplitterBarMouseDownY)
            ratio = PicW / PicH

            ' The previous ratio is saved so a layout that fails validation can be restored.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emTextHeaderIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetHeaderCharHeight(IntCh)

            ' Header height follows the same steps as the title: move divided by PageScale,
            ' rounded, raised above the header character height, then validated.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmHeadH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            ' The old header height is held in tmpExH and restored if IsLayoutValid rejects the
            ' new one.
            tmpExH = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmHeadH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmHeadH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmHeadH = tmpExH
                Exit Sub
            End If

        ElseIf emTextFooterIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetFooterCharHeight(IntCh)

            ' Footer height uses the footer character height as its floor and otherwise matches
            ' the header branch.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmFootH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            ' The old footer height is restored if validation fails.
            tmpExH = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmFootH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmFootH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmFootH = tmpExH
                Exit Sub
            End If
        End If

        ' Reached only after a successful edit, or when no element index was set. The new sizes
        ' are measured, then objects on pages 1 through m_TotalpageNum are scaled from the old
        ' sizes to the new ones.
        Call GetAlbumPictureSize(IntCh, newSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(IntCh, newLogicalSize, m_FlagPaperSize)

        ObjectSizeAdjustByPage(1, m_TotalpageNum, newSize, orgSize, newLogicalSize, orgLogicalSize, tmPageInfo(IntCh))


        ' The layout is rebuilt before PictureRenewal so the redraw uses the new geometry.
        LayoutChange(True)

        PictureRenewal()

        ' Every branch records the undo entry under the same MM_PicnRatio kind, including the
        ' text-height branches.
        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicnRatio, 0, 0)

    End Sub

    '=================================================================================
    '関数名等 : PagePanelSelectedRectVisibleFalse
    '=================================================================================
    Private Sub PagePanelSelectedRectVisibleFalse(ByVal Index As Integer)
        ' Hides the selection outlines of one panel. Header and footer rectangles are indexed by
        ' panel; picture rectangles are split at the left page's picture count.
        Dim ExKosu As Integer
        Dim Bcount As Integer
        Dim Ccount As Integer
        Dim Ecount As Integer
        Dim Fcount As Integer

        ' The outer bound is checked before indexing. Inner entries may be Nothing and are
        ' skipped.
        If GetUbound(HeaderSelectedRect, 0) >= Index Then
            For Bcount = 0 To GetUbound(HeaderSelectedRect(Index), 0)
                If Not HeaderSelectedRect(Index)(Bcount) Is Nothing Then
                    HeaderSelectedRect(Index)(Bcount).Visible = False
                End If
            Next
        End If

        If GetUbound(FooterSelectedRect, 0) >= Index Then
            For Ccount = 0 To GetUbound(FooterSelectedRect(Index), 0)
                If Not FooterSelectedRect(Index)(Ccount) Is Nothing Then
                    FooterSelectedRect(Index)(Ccount).Visible = False
                End If
            Next
        End If

        ' With ExKosu pictures on the left page, PicSelectedRect entries 0 to ExKosu - 1 belong to
        ' panel 0 and the rest to panel 1. For example, with 4 left pictures the left panel clears
        ' 0 to 3 and the right panel clears 4 and up.
        ExKosu = GetKosu((m_PageNumL))

        If Index = 0 Then
            For Ecount = 0 To ExKosu - 1

                ' Each left-page index is checked against the outer bound because ExKosu can
                ' exceed the array size.
                If GetUbound(PicSelectedRect, 0) >= Ecount Then
                    For Fcount = 0 To GetUbound(PicSelectedRect(Ecount), 0)
                        If Not PicSelectedRect(Ecount)(Fcount) Is Nothing Then
                            PicSelectedRect(Ecount)(Fcount).Visible = False
                        End If
                    Next
                End If
            Next
        Else
            ' The right panel runs from ExKosu up to the array's own bound. If ExKosu is past the
            ' bound, the loop body never runs.
            For Ecount = ExKosu To GetUbound(PicSelectedRect, 0)
                For Fcount = 0 To GetUbound(PicSelectedRect(Ecount), 0)
                    If Not PicSelectedRect(Ecount)(Fcount) Is Nothing Then
                        PicSelectedRect(Ecount)(Fcount).Visible = False
                    End If
                Next
            Next
        End If

    End Sub


    '=================================================================================
    '関数名等 : ThumbNailLabelRectVisibleFalse
    '=================================================================================
    Public Sub ThumbNailLabelRectVisibleFalse()
        ' Hides header, footer and picture outlines for both panels at once through
        ' LabelRectVisibleFalse.
        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)
    End Sub

    '=================================================================================
    '関数名等 : PagePanel_Paint
    '=================================================================================
    Private Sub PagePanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' One Paint handler serves both page panels. The panel's Tag picks the side, and every
        ' drawing call below is given that side.
        Dim Index As Integer
        Dim ExKosu As Integer
        Dim IX As Integer
        Dim ExIxL As Integer

        Dim Acount As Integer
        Dim ExSidx As Integer
        Dim Bcount As Integer

        '=================================================================================
        Dim tLeft As Integer
        Dim tTop As Integer
        Dim tRight As Integer
        Dim tBottom As Integer
        '=================================================================================

        Index = CType(sender, PanelEx).Tag


        ' Outlines and the drop-over rectangle for this paint are hidden first. The selection
        ' calls below then decide which outlines apply to the current selection.
        Call PagePanelSelectedRectVisibleFalse(Index)

        DragOverRectVisibleFalse(DragOverRect)  'テキストボックスドロップオーバー矩形 ヘッダーフッター文字列入力


        ' The background and album angle are drawn on every paint. When FlagPaint is set, the
        ' handler stops after them, so selection lines, page numbers, holes and drag rectangles
        ' are skipped.
        DrawPagePanelBackImage(e.Graphics, Index)

        Call DrawAlbumAngle(e.Graphics, Index)

        If FlagPaint Then Exit Sub
        '縮小ボタン対応 再描画のときはExitSub 2007/10/16

        Call DrawPagePanelSelectedLine(e.Graphics, Index, PageScale)

        'サムネイルヘッダーフッター行 2018/05/02
        If Not m_FlagHeaderSelectedIndex = -1 And m_FlagHeaderSelectedIndex = Index Then
            ' The header outline is painted only on the panel whose index matches the selected
            ' header index. The footer check below works the same way.
            Call PaintHeaderFooterSelectedLine(e.Graphics, sender, HeaderSelectedRect(Index), m_FlagHeaderSelectedIndex, EnumPHFTC.mm_TextHeader)
        End If

        If Not m_FlagFooterSelectedIndex = -1 And m_FlagFooterSelectedIndex = Index Then
            Call PaintHeaderFooterSelectedLine(e.Graphics, sender, FooterSelectedRect(Index), m_FlagFooterSelectedIndex, EnumPHFTC.mm_TextFooter)
        End If


        ' ExIxL, the right page's picture count, is filled only when a right page exists;
        ' otherwise it stays 0.
        ExKosu = GetKosu((m_PageNumL))
        If m_PageNumL + 1 <= m_TotalpageNum Then
            ExIxL = GetKosu((m_PageNumL + 1))
        End If

        ' An upper bound above 0 means at least two selected pictures. A single selection takes
        ' the Else branch.
        If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
            '複数枚選択 2015
            ExSidx = GetTotalKosu(m_PageNumL - 1) + 1 'VBの配列は0から始まるため
            ' ExSidx is the 1-based number of the left page's first picture, so Bcount becomes a
            ' page-relative index. For example, with 10 pictures on earlier pages ExSidx is 11,
            ' and selected picture 13 gives Bcount 2.
            For Acount = 0 To GetUbound(m_SelectedPicNumArray, 0)

                Bcount = m_SelectedPicNumArray(Acount) - ExSidx
                ' In SinglePage only indices on the left page count, and they are always painted
                ' on panel 0.
                If LayoutType = LayoutPage.SinglePage Then
                    If Bcount >= 0 And Bcount <= ExKosu - 1 Then
                        IX = 0

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    ' Single_DoublePage spans both pages. Indices below ExKosu go to panel 0, and
                    ' the rest up to ExKosu + ExIxL - 1 go to panel 1.
                    If Bcount >= 0 And Bcount <= _
                    ExKosu + ExIxL - 1 Then
                        If Bcount < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                Else
                    ' In DoublePage, when the left page is 0 the index is shifted by ExKosu so it
                    ' lands on the right panel. For example, with ExKosu 3, Bcount 0 becomes 3 and
                    ' is painted on panel 1.
                    If m_PageNumL = 0 Then
                        Bcount = Bcount + ExKosu
                    End If
                    If Bcount >= 0 And Bcount <= _
                    ExKosu + ExIxL - 1 Then
                        If Bcount < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                End If

            Next
        Else
            ' A single selection is drawn only when the picture's page m_PicAddPageNum is the
            ' current left page. The side is then chosen from m_PicAddIndex against ExKosu.
            If m_FlagPicSelected And m_PageNumL = m_PicAddPageNum Then
                If LayoutType = LayoutPage.SinglePage Then
                    IX = 0
                Else
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        If m_PicAddIndex < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If
                    Else
                        ' In DoublePage with left page 0, the single selection always goes to the
                        ' right panel, matching the shift used for multiple selection.
                        If m_PageNumL = 0 Then
                            IX = 1
                        Else

                            If m_PicAddIndex < ExKosu Then
                                IX = 0
                            Else
                                IX = 1
                            End If

                        End If


                    End If

                End If

                If Index = IX And GetUbound(PicSelectedRect, 0) >= m_PicAddIndex Then
                    Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(m_PicAddIndex), m_PicAddIndex)
                End If


            End If
        End If

        ' The left panel shows number m_PageNumL and the right panel m_PageNumL + 1.
        If m_FlagShowNumber Then
            If Index = 0 Then
                Call PageNumDrawL(Index, e.Graphics, m_PageNumL, PageScale)
            Else
                Call PageNumDrawR(Index, e.Graphics, m_PageNumL + 1, PageScale)
            End If
        End If

        ' Binding holes are drawn only in the DoublePage layout, one routine per side.
        If LayoutType = LayoutPage.DoublePage Then
            If Index = 0 Then
                Call RoundHoleDrawL(e.Graphics, PageScale)
            Else
                Call RoundHoleDrawR(e.Graphics, PageScale)
            End If
        End If


        ' The thumbnail drop-over rectangle uses the same split. Drag indices below ExKosu belong
        ' to the left page and the rest to the right page.
        If FlagDragOverDrawRectangle Then
            ExKosu = GetKosu((m_PageNumL))

            If Index = 0 Then
                If m_DragOverIndex <= ExKosu - 1 Then
                    Call DrawRectangleDropOverFromThumbnail(e.Graphics, Index, m_DragOverIndex, m_PageNumL)
                End If
            Else
                If m_DragOverIndex >= ExKosu Then
                    Call DrawRectangleDropOverFromThumbnail(e.Graphics, Index, m_DragOverIndex, m_PageNumL + 1)
                End If
            End If
        End If

        ' The side and page for the drag-drop marker follow the same rules as the single
        ' selection: page 0 in DoublePage always uses the right panel.
        If FlagAlbumDragDropPaint Then
            Dim pg, IX2 As Integer
            Dim TargetRect As cAPIFunctions.RECTEx
            Dim BX, Bd, BS, BY As Integer


            '青線を描画　ユーザー定義ページで追加時
            If LayoutType = LayoutPage.SinglePage Then
                IX2 = 0
                pg = m_PageNumL
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ExKosu = GetKosu((m_PageNumL))
                If DragDropPaintPicIndex < ExKosu Then
                    IX2 = 0
                    pg = m_PageNumL
                Else
                    IX2 = 1
                    pg = m_PageNumL + 1
                End If
            Else
                ExKosu = GetKosu((m_PageNumL))
                If m_PageNumL = 0 Then
                    IX2 = 1
                    pg = m_PageNumL + 1
                Else
                    If DragDropPaintPicIndex < ExKosu Then
                        IX2 = 0
                        pg = m_PageNumL
                    Else
                        IX2 = 1
                        pg = m_PageNumL + 1
                    End If
                End If
            End If

            If IX2 = Index Then
                ' GetWholeSelectedRect returns the picture rectangle and fills the margins BX, Bd,
                ' BS and BY. The rectangle is grown outward by those margins and moved into the
                ' parent's coordinates by adding the panel's Left and Top.
                TargetRect = GetWholeSelectedRect(pg, DragDropPaintPicIndex, BX, Bd, BS, BY)

                tLeft = TargetRect.intLeft
                tTop = TargetRect.intTop
                tRight = TargetRect.intRight
                tBottom = TargetRect.intBottom
                tLeft = tLeft - BX + CType(sender, System.Windows.Forms.Panel).Left
                tTop = tTop - BX + CType(sender, System.Windows.Forms.Panel).Top

                tRight = tRight + Bd + CType(sender, System.Windows.Forms.Panel).Left
                tBottom = tBottom + BS + CType(sender, System.Windows.Forms.Panel).Top

                ' DragOverRect is positioned here. The DragOverRectVisibleFalse call near the
                ' start of each paint hides it again before the next placement.
                Call SetLabelRect(DragOverRect, tLeft, tTop, tRight, tBottom, BY, BX, Bd, BS, ToColor(RGB(255, 0, 255)))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the layout dialog modally, marking the button as the source of the change.
    ''' PanelColorVisibleFalse runs before the busy, drawing and pre-print checks, so it runs even
    ''' when the dialog is refused.
    ''' </summary>
    Private Sub レイアウト設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レイアウト設定.Click
        'レイアウト設定　印刷中に行えない 2010/09/09

        Call PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub


        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton
        LayoutSetting.ShowDialog()

    End Sub

    ''' <summary>
    ''' The page-mode buttons come in pairs, one on each of ToolStrip2 and ToolStrip3, and both
    ''' members of a pair do the same thing. They are refused while pre-printing or drawing.
    ''' </summary>
    Private Sub 単ページ表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.SinglePage,
        False, True)

    End Sub

    ''' <summary>
    ''' Same action as the ToolStrip3 single-page button.
    ''' </summary>
    Private Sub 単ページ表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.SinglePage,
        False, True)
    End Sub

    ''' <summary>
    ''' Switches to Single_DoublePage with the same AlbumPageChange arguments as the single-page
    ''' buttons.
    ''' </summary>
    Private Sub 複ページ表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.Single_DoublePage,
        False, True)
    End Sub

    ''' <summary>
    ''' Same action as the ToolStrip3 Single_DoublePage button.
    ''' </summary>
    Private Sub 複ページ表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.Single_DoublePage,
        False, True)
    End Sub

    ''' <summary>
    ''' Switches to the DoublePage layout.
    ''' </summary>
    Private Sub 見開き表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.DoublePage,
        False, True)
    End Sub

    ''' <summary>
    ''' Same action as the ToolStrip3 DoublePage button.
    ''' </summary>
    Private Sub 見開き表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        Call AlbumPageChange(LayoutPage.DoublePage,
        False, True)
    End Sub


    ''' <summary>
    ''' The zoom buttons on both toolbars call the shared 拡大, 縮小 and 全体表示 routines. Those routines
    ''' repeat the drawing and pre-print checks and also check the busy flag.
    ''' </summary>
    Private Sub 拡大ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton2.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        拡大()
    End Sub

    Private Sub 拡大ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton3.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        拡大()

    End Sub

    Private Sub 縮小ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton2.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        縮小()
    End Sub

    Private Sub 縮小ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton3.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        縮小()
    End Sub


    Private Sub 全体表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全体表示ToolStripButton2.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        全体表示()
    End Sub

    Private Sub 全体表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全体表示ToolStripButton3.Click
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        Call PanelColorVisibleFalse()

        全体表示()
    End Sub




    '=================================================================================
    '関数名等 :　拡大()
    '=================================================================================
    Private Sub 拡大()

        ' Zooms in one step. ChangeIndex runs from 0 to 6.
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        ' From here on, run-time errors are ignored and execution continues with the next
        ' statement.
        On Error Resume Next

        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)


        ' The step is increased first. At 6 the zoom-in buttons are disabled; going past 6 undoes
        ' the increment and exits without redraw. For example, from 5 the step becomes 6, the
        ' buttons are disabled, and the view is redrawn.
        ChangeIndex = ChangeIndex + 1

        If ChangeIndex >= 6 Then
            拡大ToolStripButton2.Enabled = False
            拡大ToolStripButton3.Enabled = False
        End If

        If ChangeIndex > 6 Then
            ChangeIndex = ChangeIndex - 1
            Exit Sub
        Else
            縮小ToolStripButton2.Enabled = True
            縮小ToolStripButton3.Enabled = True
            Call ToolStrip2.Refresh()
            Call ToolStrip3.Refresh()

        End If

        ' FlagLayoutChange is false and m_FlagText true only while LayoutChange(False) runs, then
        ' both are restored, so later layout changes run normally.
        FlagLayoutChange = False
        m_FlagText = True
        LayoutChange(False)
        m_FlagText = False
        FlagLayoutChange = True

        ' m_FlagDraw is held during PictureRenewal so that the handlers and zoom routines that
        ' check it exit while the view redraws.
        m_FlagDraw = True
        PictureRenewal()

        m_FlagDraw = False
    End Sub
    ''' <summary>
    ''' Zooms out one step, the mirror of 拡大. At 0 the zoom-out buttons are disabled, and below 0
    ''' the step is put back and nothing is redrawn.
    ''' </summary>
    Private Sub 縮小()
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub


        On Error Resume Next

        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        ' The toolbar refresh runs before the range check. Stepping from 0 to -1 re-enables
        ' zoom-in because -1 is below 6, then restores 0 and exits.
        ChangeIndex = ChangeIndex - 1
        If ChangeIndex <= 0 Then
            縮小ToolStripButton2.Enabled = False
            縮小ToolStripButton3.Enabled = False
        End If
        If ChangeIndex < 6 Then
            拡大ToolStripButton2.Enabled = True
            拡大ToolStripButton3.Enabled = True
        End If
        Call ToolStrip2.Refresh()
        Call ToolStrip3.Refresh()

        If ChangeIndex < 0 Then
            ChangeIndex = ChangeIndex + 1
            Exit Sub
        End If
        ' The same flag sequence as in 拡大 wraps the layout rebuild and redraw.
        FlagLayoutChange = False  'レイアウト作成をしないという意味

        m_FlagText = True
        LayoutChange(False)
        m_FlagText = False
        FlagLayoutChange = True

        m_FlagDraw = True
        PictureRenewal()

        m_FlagDraw = False
    End Sub


    ''' <summary>
    ''' Resets the zoom to step 0 without a range check. Zoom-in is enabled and zoom-out disabled,
    ''' then the view is rebuilt and redrawn like the step routines.
    ''' </summary>
    Private Sub 全体表示()
        ' ／全体表示

        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        ChangeIndex = 0
        拡大ToolStripButton2.Enabled = True
        拡大ToolStripButton3.Enabled = True
        縮小ToolStripButton2.Enabled = False
        縮小ToolStripButton3.Enabled = False
        Call ToolStrip2.Refresh()
        Call ToolStrip3.Refresh()

        FlagLayoutChange = False

        m_FlagText = True
        LayoutChange(False)
        m_FlagText = False
        FlagLayoutChange = True

        m_FlagDraw = True
        PictureRenewal()

        m_FlagDraw = False
    End Sub


    ''' <summary>
    ''' The panel focus flag is set only when no ExPic picture box already holds focus. LostFocus
    ''' clears it unconditionally.
    ''' </summary>
    Private Sub PagePanel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '2014/02/19 ExPicからPicPanelExにフォーカスが移動してない不具合の修正 事前にExPicにフォーカスがあればPagePanelのフォーカスは処理しない

        If FlagExPicFocused Then
            Exit Sub
        Else
            FlagPagePanelGetFocus = True
        End If
    End Sub
    Private Sub PagePanel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '2014/02/19 ExPicからPicPanelExにフォーカスが移動してない不具合の修正 事前にExPicにフォーカスがあればPagePanelのフォーカスは処理しない

        FlagPagePanelGetFocus = False
    End Sub
    ''' <summary>
    ''' Drag entering a picture box. A save or open in progress refuses the drop; otherwise the
    ''' reaction depends on what is being dragged.
    ''' </summary>
    Private Sub ExPic_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        '=================================================================================
        'AV3.0 ドラッグドロップ サムネイルで写真域にドロップされたとき
        '=================================================================================

        If m_FlagAlbumSaveOrOpenBusy Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Dim Index As Integer
        Index = CType(sender, PictureBoxEx).Tag


        ' Reset on every enter. It is set again below only for album files or picture files from
        ' another application.
        m_FlagOtherAppDragDrop = False


        If m_FlagThumbNailPicDragDrop Then 'サムネイルでドラッグドロップ中True
            ' A thumbnail drag draws the enter-state drop rectangle on this picture.
            ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbEnter, EnumPHFTC.mm_ExPic)


        ElseIf FlagAlbumPicDragDrop Then 'アルバムの写真を移動の為ドラッグ中True
            AlbumDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbEnter)

        ElseIf FlagThumbNailFolderDragDrop Then
            ' Folder drags from the thumbnail view are refused.
            e.Effect = DragDropEffects.None

        Else


            Dim ListA() As String
            Dim strListA As String

            ' External drags are read as a file-drop list of paths.
            ListA = CType(e.Data.GetData(DataFormats.FileDrop, False), String())


            'アルバムファイルかどうか判別する
            If GetUbound(ListA, 0) >= 0 Then


                strListA = String.Empty

                ' An album file only marks the drag as external. No rectangle is drawn and the
                ' effect is left unchanged.
                If CheckALMFile(ListA, strListA) Then
                    m_FlagOtherAppDragDrop = True
                Else

                    'ここでPicファイルが入っているか否か判別する 2012/7/7
                    'm_FlagOtherAppDragDropはdragenter leave dropで自動でfalseにされるのであらかじめtrueで処理する必要ない
                    If DoesOtherAppPicFileInCludeProperPicFile(ListA) Then
                        ' When the list holds a suitable picture file, the drag is marked
                        ' external, the form is activated unless frmAlbum is shown, and the enter
                        ' rectangle is drawn like a thumbnail drag.
                        m_FlagOtherAppDragDrop = True
                        If IsFormShown("frmAlbum") = False Then
                            Call Activate()
                        End If

                        ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbEnter, EnumPHFTC.mm_ExPic)

                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            Else
                e.Effect = DragDropEffects.None
            End If

        End If

    End Sub

    Private Sub ExPic_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        '=================================================================================
        '関数名等 : ExPic_DragLeave
        '=================================================================================
        Dim Index As Integer
        Dim Effexct As DragDropEffects


        Index = CType(sender, PictureBoxEx).Tag

        Effexct = DragDropEffects.None


        If (m_FlagThumbNailPicDragDrop Or m_FlagOtherAppDragDrop) Then 'サムネイルでドラッグ中True

            ThumbnailDropOverDrawRectangle(Index, Effexct, DragOverState.mm_vbLeave, EnumPHFTC.mm_ExPic)

        ElseIf FlagAlbumPicDragDrop Then 'アルバムの写真を移動の為ドラッグしている 2015
            AlbumDropOverDrawRectangle(Index, Effexct, DragOverState.mm_vbLeave)

        End If
        'ファイルディレクトリのドロップも追加してる
        m_FlagOtherAppDragDrop = False
    End Sub

End Class
End Namespace
