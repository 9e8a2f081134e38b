' Loads a page element's text into a rich text box and places it vertically for album title,
' comment, header and footer boxes. VerticalAlignment works out the page from the shared layout
' and page-number state, then fills the box from a stored RTF entry or from plain text with that
' page's font settings. When auto-size is on, it shrinks the font through
' GetMaintainOrgTotalLineFontSize, which wraps the text in a scratch box and compares against the
' hard line count from GetOrgTotalLines. For titles, headers and footers it then sends EM_SETRECT
' to move the formatting rectangle to the top, centre or bottom. The shared flags m_FlagText,
' m_FlagWordWrap and m_FlagKillWordWrap are raised around each edit and lowered afterwards.
Imports FreePhotomasterPro.NET.mObjectCommon

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    '垂直方向の位置設定
    Public Sub VerticalAlignment(ByVal strText As String, ByVal myText As RichTextBoxEx, _
    ByVal Index As Integer, ByVal emType As cPublicVar.TextBoxType, _
    Optional ByVal tmpSize As Integer = -1, Optional ByVal CP As Boolean = True)

        ' A missing box returns at once, so everything below can assume myText exists.
        If myText Is Nothing Then Exit Sub

        ' From here on, any statement that raises an error is skipped and the next one runs. A
        ' failed font lookup or API call therefore never aborts the method partway.
        On Error Resume Next

        Dim emAlignV As nAlignV

        Dim lngFormHdc As Integer
        Dim lngDrawRect As Integer
        Dim dc As Graphics

        Dim j As Integer
        Dim k As Integer
        Dim lPos As Integer
        Dim sPage As Integer
        Dim ePage As Integer
        Dim ret As Integer
        Dim GraphWidth As Integer
        Dim GraphHeight As Integer
        Dim rc As cAPIFunctions.RECTEx
        Dim InRect As cAPIFunctions.RECTEx
        Dim intTop As Integer, strLeft As Integer, intRight As Integer, intBottom As Integer
        Dim fTextHeight As Integer
        Dim intAutoLine As Integer
        Dim Width As Integer
        Dim rtb As RichTextBoxEx
        Dim Buf As String
        Dim intFont As Single
        Dim PicID As Integer
        Dim pg As Integer

        ' Titles and comments need both a page and sPage/ePage, which later build the array index
        ' j. PicID is GetKosu of the left page and splits Index between the left and right page of
        ' a spread.
        If emType = cPublicVar.TextBoxType.TitleType _
        Or emType = cPublicVar.TextBoxType.CommentType Then
            PicID = GetKosu(cPublicVar.m_PageNumL)

            ' In single-page layout the current page is used unchanged, and ePage 0 means nothing
            ' is subtracted from Index.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                pg = cPublicVar.m_PageNumL
                sPage = pg
                ePage = 0
            Else
                ' In spread layout the current number is the left page of the pair, so each case
                ' decides which page the element really sits on.
                Select Case cPublicVar.m_PageNumL
                    ' Page 0 shows only page 1 on the right. ePage = GetKosu(1) is subtracted from
                    ' Index so that page 1's first element still maps to its own slot.
                    Case 0
                        pg = 1
                        sPage = 1
                        ePage = GetKosu(1)
                    ' On the last page only that page is shown, so no right-hand page exists to
                    ' move to.
                    Case cPublicVar.m_TotalpageNum
                        pg = cPublicVar.m_TotalpageNum
                        sPage = pg
                        ePage = 0
                    Case Else
                        ' Indexes below the left page's count stay on the left page; the rest
                        ' belong to the next page.
                        If Index < PicID Then
                            pg = cPublicVar.m_PageNumL
                        Else
                            pg = cPublicVar.m_PageNumL + 1
                        End If
                        sPage = cPublicVar.m_PageNumL
                        ePage = 0
                End Select
            End If
        Else
            ' Headers and footers have one element per page. Index 0 is the left page and any
            ' other Index is the right page, except that page 0 always maps to page 1.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                pg = cPublicVar.m_PageNumL
            Else
                If cPublicVar.m_PageNumL = 0 Then
                    pg = 1
                ElseIf Index = 0 Then
                    pg = cPublicVar.m_PageNumL
                Else
                    pg = cPublicVar.m_PageNumL + 1
                End If
            End If
        End If

        ' These two system metrics become the left and top inset of the formatting rectangle
        ' inside the control's client area.
        GraphWidth = cAPIFunctions.GetSystemMetrics(45)
        GraphHeight = cAPIFunctions.GetSystemMetrics(46)

        Select Case emType
            ' The comment branch works out pg again in the same way as above. It loads the text
            ' and exits without any vertical placement.
            Case cPublicVar.TextBoxType.CommentType
                If cPublicVar.m_PageNumL = 0 Then
                    pg = 1
                Else
                    If Index < PicID Then
                        pg = cPublicVar.m_PageNumL
                    Else
                        pg = cPublicVar.m_PageNumL + 1
                    End If
                End If

                ' j is the 1-based slot in the global comment array. If GetTotalKosu(0) returned 0
                ' and GetKosu(1) returned 3, page 0 with Index 4 gives 0 + 4 − 3 + 1 = 2.
                j = GetTotalKosu(sPage - 1) + Index - ePage + 1

                '最大フォントサイズ
                If tmpSize < 6 Then
                    ' Any tmpSize below 6, including the default −1, means no size was passed. A
                    ' box whose selection spans mixed fonts has no SelectionFont, so the page's
                    ' stored comment size is used; otherwise the current selection size is kept.
                    If myText.SelectionFont Is Nothing Then
                        tmpSize = GetCommentFontSize(pg)
                        ' Called only for its effect before the album comment size is computed;
                        ' its return value is discarded. The same order is kept in the
                        ' explicit-size branch.
                        cAlbumLayout.GetCommentLineStrMaxLength(pg)
                        intFont = cAlbumLayout.GetAlbumCommentFontSize(Index, tmpSize)
                    Else
                        intFont = myText.SelectionFont.Size
                    End If
                Else
                    cAlbumLayout.GetCommentLineStrMaxLength(pg)
                    intFont = cAlbumLayout.GetAlbumCommentFontSize(Index, tmpSize)
                End If
                cAlbum1.m_FlagText = True
                ' An index past the array's upper bound, or an empty strText, leaves Buf empty and
                ' sends the box down the plain-text path.
                If j <= GetUbound(cPublicVar.RTFCommentArray, 0) Then
                    If strText <> String.Empty Then
                        Buf = cPublicVar.RTFCommentArray(j)
                    Else
                        Buf = String.Empty
                    End If
                Else
                    Buf = String.Empty
                End If
                ' A stored RTF entry keeps its own per-character formatting. Only the base font,
                ' alignment and line spacing are set before the entry is written into the box.
                If Buf <> String.Empty Then
                    ':RTPで設定した文字列をRTBにコピー
                    ':RTBでSELECTしてフォントの設定を行う
                    With myText
                        'set font style and selected font format
                        SetRichTextSelFontAttri(myText, GetFontNameArray(GetCommentFontName(pg)), intFont, GetCommentAlignH(pg), GetFlagComment(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.CommentType)
                        cAlbum1.OutPutRTFCommentArray(myText, j, cAlbum1.m_AlbumForm.PageScale)
                    End With
                Else
                    With myText
                        ' Replacing Text resets the caret, so its position is saved here and
                        ' restored after the new text and fonts are applied.
                        lPos = .SelectionStart
                        .Text = String.Empty
                        .Text = strText
                        .Font = New Font(GetFontNameArray(GetCommentFontName(pg)), intFont, FontStyle.Regular)
                        SetRichTextSelFontInitialAttri(myText, GetFontNameArray(GetCommentFontName(pg)), intFont, GetCommentAlignH(pg), GetCommentFontBold(pg), GetCommentULine(pg), GetCommentFontColor(pg), GetFlagComment(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.CommentType)
                        .SelectionStart = lPos
                    End With
                End If

                ' CP lets a caller batch several updates and skip the repaint.
                If CP Then
                    myText.Refresh()
                End If

                cAlbum1.m_FlagText = False

                ' Comment boxes leave here, so their formatting rectangle is never moved by the
                ' code below.
                Exit Sub
            Case cPublicVar.TextBoxType.TitleType
                If cPublicVar.m_PageNumL = 0 Then
                    pg = 1
                Else
                    If Index < PicID Then
                        pg = cPublicVar.m_PageNumL
                    Else
                        pg = cPublicVar.m_PageNumL + 1
                    End If
                End If

                ' Same slot formula as for comments, so a title and a comment on the same element
                ' share j.
                j = GetTotalKosu(sPage - 1) + Index - ePage + 1

                ' The same bounds and empty-text rules as for comments decide between stored RTF
                ' and plain text.
                If j <= GetUbound(cPublicVar.RTFTitleArray, 0) Then
                    If strText <> String.Empty Then
                        Buf = cPublicVar.RTFTitleArray(j)
                    Else
                        Buf = String.Empty
                    End If
                Else
                    Buf = String.Empty
                End If

                '文字フォントサイズ
                If tmpSize < 6 Then
                    ' With no size passed, the page's title size is scaled by the page zoom
                    ' through GetFontSize. Mixed formatting in the box keeps the current selection
                    ' size instead.
                    If myText.SelectionFont Is Nothing Then
                        tmpSize = GetTitleFontSize(pg)
                        intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                    Else
                        intFont = myText.SelectionFont.Size
                    End If
                Else
                    intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                End If

                'Text要素の文字書き込み許可
                cAlbum1.m_FlagText = True

                ' m_FlagWordWrap stays raised while wrapping is changed and is lowered again once
                ' the title's wrap mode is settled.
                cPublicVar.m_FlagWordWrap = True

                ' Auto-size turns wrapping off and picks the largest size, in 0.1-point steps from
                ' the page's title size, at which the wrapped text needs no more lines than it has
                ' hard breaks. Empty text leaves the font unchanged.
                If GetTitleAutoSize(pg) = True Then
                    If strText <> String.Empty Then
                        ' m_FlagKillWordWrap brackets only the WordWrap assignment.
                        cAlbum1.m_FlagKillWordWrap = True

                        'execute WordWrap
                        myText.WordWrap = False

                        cAlbum1.m_FlagKillWordWrap = False

                        'with WordWrap False and MaintainOrgLinCount calculate FontSize
                        intFont = cAlbumLayout.GetFontSize(GetTitleFontSize(pg), cAlbum1.m_AlbumForm.PageScale)
                        rtb = Thumbnail.rtb
                        ' The shared Thumbnail.rtb is the scratch box used for measuring; its
                        ' font, size and contents are overwritten by the call.
                        intFont = GetMaintainOrgTotalLineFontSize(myText, rtb, intFont, strText, Buf)

                        Dim fnt As Object
                        ' The shrunk size is applied to both the box font and the selection font
                        ' so that new typing uses it too.
                        fnt = New Drawing.Font(myText.Font.FontFamily, intFont, myText.Font.Style)

                        With myText
                            .Font = fnt
                            .SelectionFont = fnt
                            SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.TitleType)
                            .Select()
                        End With
                    End If
                Else
                    ' Without auto-size the title wraps at the box width and keeps its computed
                    ' font size.
                    cAlbum1.m_FlagKillWordWrap = True

                    myText.WordWrap = True

                    myText.Select()

                    cAlbum1.m_FlagKillWordWrap = False
                End If

                cPublicVar.m_FlagWordWrap = False

                ' m_FlagText is raised again before the content is written, because the wrap step
                ' above may already have changed the box.
                cAlbum1.m_FlagText = True

                ' Same stored-RTF versus plain-text choice as for comments, using the title
                ' settings of page pg.
                If Buf <> String.Empty Then
                    ':RTP設定した文字列をRTBにコピー
                    ':Rtbでスクラッチしてフォントの設定を行う
                    With myText
                        'set font style and selected font format
                        SetRichTextSelFontAttri(myText, GetFontNameArray(GetTitleFontName(pg)), intFont, GetTitleAlignH(pg), GetFlagTitle(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.TitleType)
                        cAlbum1.OutPutRTFTitleArray(myText, j, cAlbum1.m_AlbumForm.PageScale)
                    End With
                Else
                    With myText
                        lPos = .SelectionStart
                        .Text = String.Empty
                        .Text = strText
                        .Font = New Font(GetFontNameArray(GetTitleFontName(pg)), intFont, FontStyle.Regular)
                        SetRichTextSelFontInitialAttri(myText, GetFontNameArray(GetTitleFontName(pg)), intFont, GetTitleAlignH(pg), GetTitleFontBold(pg), GetTitleULine(pg), GetTitleFontColor(pg), GetFlagTitle(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.TitleType)
                        .SelectionStart = lPos
                    End With
                End If

                ' intAutoLine is the extra pixel gap per line break added to the measured text
                ' height below.
                cAlbum1.m_FlagText = False

                'Rectangleを使って文字をＴＯＰ、ＢＯＴＴＯＭ、ＣＥＮＴＥＲ、
                'の指定された場所に移動する
                intAutoLine = 2
                ' The page's vertical alignment for titles decides where the rectangle's top is
                ' placed further down.
                emAlignV = GetTitleAlignV(pg)
            ' Header and footer arrays hold one entry per page, so pg is the index itself rather
            ' than a slot computed from Index.
            Case cPublicVar.TextBoxType.HeaderType
                ' A page number past the array's bound, or empty text, sends the header down the
                ' plain-text path.
                If pg <= GetUbound(cPublicVar.RTFHeaderArray, 0) Then
                    If strText <> String.Empty Then
                        Buf = cPublicVar.RTFHeaderArray(pg)
                    Else
                        Buf = String.Empty
                    End If
                Else
                    Buf = String.Empty
                End If

                ' Same default-size rule as for titles, using the header size of page pg.
                If tmpSize < 6 Then
                    If myText.SelectionFont Is Nothing Then
                        tmpSize = GetHeaderFontSize(pg)
                        intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                    Else
                        intFont = myText.SelectionFont.Size
                    End If
                Else
                    intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                End If

                'Text要素の文字書き込み許可
                cAlbum1.m_FlagText = True

                cPublicVar.m_FlagWordWrap = True

                ' Header auto-size follows the title steps: wrap off, then shrink until the
                ' wrapped line count fits the hard line count.
                If GetHeaderAutoSize(pg) = True Then
                    If strText <> String.Empty Then
                        cAlbum1.m_FlagKillWordWrap = True

                        'execute WordWrap
                        myText.WordWrap = False

                        cAlbum1.m_FlagKillWordWrap = False

                        intFont = cAlbumLayout.GetFontSize(GetHeaderFontSize(pg), cAlbum1.m_AlbumForm.PageScale)
                        rtb = Thumbnail.rtb
                        intFont = GetMaintainOrgTotalLineFontSize(myText, rtb, intFont, strText, Buf)

                        Dim fnt As Object
                        fnt = New Drawing.Font(myText.Font.FontFamily, intFont, myText.Font.Style)

                        With myText
                            .Font = fnt
                            .SelectionFont = fnt
                            SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.HeaderType)
                            .Select()
                        End With
                    End If
                Else
                    cAlbum1.m_FlagKillWordWrap = True

                    myText.WordWrap = True

                    myText.Select()

                    cAlbum1.m_FlagKillWordWrap = False
                End If

                cPublicVar.m_FlagWordWrap = False

                'Text要素の文字書き込み許可
                cAlbum1.m_FlagText = True

                ' Stored header RTF is written with OutPutRTFHeaderArray at index pg after the
                ' base font and spacing are set.
                If Buf <> String.Empty Then
                    ':RTP設定した文字列をRTBにコピー
                    ':Rtbでスクラッチしてフォントの設定を行う
                    With myText
                        'set font style and selected font format
                        SetRichTextSelFontAttri(myText, GetFontNameArray(GetHeaderFontName(pg)), intFont, GetHeaderAlignH(pg), GetFlagHeader(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.HeaderType)
                        cAlbum1.OutPutRTFHeaderArray(myText, pg, cAlbum1.m_AlbumForm.PageScale)
                    End With
                Else
                    With myText
                        lPos = .SelectionStart
                        .Text = String.Empty
                        .Text = strText
                        .Font = New Font(GetFontNameArray(GetHeaderFontName(pg)), intFont, FontStyle.Regular)
                        SetRichTextSelFontInitialAttri(myText, GetFontNameArray(GetHeaderFontName(pg)), intFont, GetHeaderAlignH(pg), GetHeaderFontBold(pg), GetHeaderULine(pg), GetHeaderFontColor(pg), GetFlagHeader(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.HeaderType)
                        .SelectionStart = lPos
                    End With
                End If

                cAlbum1.m_FlagText = False

                intAutoLine = 2
                ' The header's own vertical alignment setting is used for placement.
                emAlignV = GetHeaderAlignV(pg)
            ' The footer branch repeats the header steps with the footer array and footer page
            ' settings.
            Case cPublicVar.TextBoxType.FooterType
                ' Same bounds and empty-text test as for headers.
                If pg <= GetUbound(cPublicVar.RTFFooterArray, 0) Then
                    If strText <> String.Empty Then
                        Buf = cPublicVar.RTFFooterArray(pg)
                    Else
                        Buf = String.Empty
                    End If
                Else
                    Buf = String.Empty
                End If

                If tmpSize < 6 Then
                    If myText.SelectionFont Is Nothing Then
                        tmpSize = GetFooterFontSize(pg)
                        intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                    Else
                        intFont = myText.SelectionFont.Size
                    End If
                Else
                    intFont = cAlbumLayout.GetFontSize(tmpSize, cAlbum1.m_AlbumForm.PageScale)
                End If

                'Text要素の文字書き込み許可
                cAlbum1.m_FlagText = True

                cPublicVar.m_FlagWordWrap = True

                ' Footer auto-size, with the same shrink-to-line-count rule.
                If GetFooterAutoSize(pg) = True Then
                    If strText <> String.Empty Then
                        cAlbum1.m_FlagKillWordWrap = True

                        'execute WordWrap
                        myText.WordWrap = False

                        cAlbum1.m_FlagKillWordWrap = False

                        intFont = cAlbumLayout.GetFontSize(GetFooterFontSize(pg), cAlbum1.m_AlbumForm.PageScale)
                        rtb = Thumbnail.rtb
                        intFont = GetMaintainOrgTotalLineFontSize(myText, rtb, intFont, strText, Buf)

                        Dim fnt As Object
                        fnt = New Drawing.Font(myText.Font.FontFamily, intFont, myText.Font.Style)

                        With myText
                            .Font = fnt
                            .SelectionFont = fnt
                            SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.FooterType)
                            .Select()
                        End With
                    End If
                Else
                    cAlbum1.m_FlagKillWordWrap = True

                    myText.WordWrap = True

                    myText.Select()

                    cAlbum1.m_FlagKillWordWrap = False
                End If

                cPublicVar.m_FlagWordWrap = False

                'Text要素の文字書き込み許可
                cAlbum1.m_FlagText = True

                ' Stored footer RTF path, indexed by pg.
                If Buf <> String.Empty Then
                    ':RTP設定した文字列をRTBにコピー
                    ':Rtbでスクラッチしてフォントの設定を行う
                    With myText
                        'set font style and selected font format
                        SetRichTextSelFontAttri(myText, GetFontNameArray(GetFooterFontName(pg)), intFont, GetFooterAlignH(pg), GetFlagFooter(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.FooterType)
                        cAlbum1.OutPutRTFFooterArray(myText, pg, cAlbum1.m_AlbumForm.PageScale)
                    End With
                Else
                    With myText
                        lPos = .SelectionStart
                        .Text = String.Empty
                        .Text = strText
                        .Font = New Font(GetFontNameArray(GetFooterFontName(pg)), intFont, FontStyle.Regular)
                        SetRichTextSelFontInitialAttri(myText, GetFontNameArray(GetFooterFontName(pg)), intFont, GetFooterAlignH(pg), GetFooterFontBold(pg), GetFooterULine(pg), GetFooterFontColor(pg), GetFlagFooter(pg))
                        SetLineSpace(myText, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.FooterType)
                        .SelectionStart = lPos
                    End With
                End If

                cAlbum1.m_FlagText = False

                intAutoLine = 2
                ' The footer alignment feeds the same placement code as titles and headers.
                emAlignV = GetFooterAlignV(pg)
        End Select

        'Rectangleを使って文字をＴＯＰ、ＢＯＴＴＯＭ、ＣＥＮＴＥＲ、
        'の指定された場所に移動する
        lngFormHdc = myText.Handle.ToInt32
        ' The client rectangle of the box is the base for both rectangles sent below. Only its
        ' right and bottom values are used.
        ret = cAPIFunctions.GetClientRect(lngFormHdc, rc)
        intTop = rc.intTop
        strLeft = rc.intLeft
        intRight = rc.intRight
        intBottom = rc.intBottom

        '初期のRectをコントロールの外枠「GraphHeight」の幅に縮小する
        InRect.intTop = GraphHeight
        ' The first rectangle is inset by the system metrics on the left, top and right. Its
        ' bottom is one pixel past the client area.
        InRect.intLeft = GraphWidth
        InRect.intRight = intRight - GraphWidth
        InRect.intBottom = intBottom + 1

        ' Setting the rectangle before counting lines makes the line count reflect the final wrap
        ' width.
        lngDrawRect = cAPIFunctions.SendMessageRectangle(lngFormHdc, cAPIFunctions.EM_SETRECT, _
        0, InRect)

        'THE TOTAL of the number of lines
        ret = cAPIFunctions.SendMessageByRefInt(lngFormHdc, cAPIFunctions.EM_GETLINECOUNT, _
        0, 0)

        ' An empty box still counts as one line, so the height maths below always has at least one
        ' line.
        If ret < 1 Then ret = 1

        ' Alignment values above 2 keep the rectangle just set and return. Only values up to 2 go
        ' on to vertical placement.
        If CInt(emAlignV) > 2 Then
            cAlbum1.m_FlagText = False

            Exit Sub
        End If

        dc = myText.CreateGraphics()

        Dim fsize As Drawing.SizeF
        Dim mFnt As New Drawing.Font(myText.SelectionFont.Name, myText.SelectionFont.Size)
        fsize = TextRenderer.MeasureText(dc, _
        "A", mFnt)
        mFnt.Dispose()
        dc.Dispose()
        ' Height of one line is taken from drawing "A" in the selection font, converted to a whole
        ' number.
        fTextHeight = fsize.Height
        Width = 2

        '// get the total # of lines of text in the repaired  Text box, then
        '// multiply the lines by the calculated text height to get the total
        '// height of the final text.
        fTextHeight = fTextHeight * ret
        ' Text height is line height times lines, plus intAutoLine for each gap. For example,
        ' 20-pixel lines over 3 lines give 60 + 2 × 2 = 64.
        fTextHeight = fTextHeight + intAutoLine * (ret - 1)

        ' k is the free space below the text. With intBottom 100 and height 64, k = 36. Centre
        ' then puts the top at 18, up puts it at the inset, and any other value puts it at 36
        ' minus the inset.
        k = intBottom - fTextHeight
        ' Text as tall as the box or taller is pinned to the top inset whatever the alignment.
        If k > 0 Then
            If emAlignV = nAlignV.mm_vCenter Then
                'センタリング
                InRect.intTop = k / 2
            ElseIf emAlignV = nAlignV.mm_vUp Then
                'INDENT
                InRect.intTop = GraphHeight
            ElseIf k - GraphHeight > 0 Then
                'INDENT　＋
                InRect.intTop = k - GraphHeight
            Else
                ' Bottom placement falls back to the top inset when the free space is not larger
                ' than the inset.
                InRect.intTop = GraphHeight
            End If
        Else
            ' When the text fills the box, there is no room to shift it.
            InRect.intTop = GraphHeight
        End If

        '初期のRectの左端
        InRect.intLeft = GraphWidth
        '初期のRectの右端
        InRect.intRight = intRight - GraphWidth
        '初期のRectの下端
        InRect.intBottom = intBottom + 1

        '初期のRectをコントロールの外枠「GraphHeight」の幅に縮小する
        lngDrawRect = cAPIFunctions.SendMessageRectangle(lngFormHdc, cAPIFunctions.EM_SETRECT, _
        0, InRect)

        ' Repaints only when CP is set, after the second rectangle with the new top is sent.
        If CP Then
            myText.Refresh()
        End If

        ' The write flag is lowered on the normal exit path as well as the early one above.
        cAlbum1.m_FlagText = False
    End Sub

    '行数のカウント
    Private Function GetOrgTotalLines(ByVal strText As String) As Integer
        ' Empty text returns 0, although text with no break counts as 1.
        If strText = String.Empty Then Return 0

        Dim buf As String
        ' Each line-feed character adds one line: "a", LF, "b", LF gives 3. Each single-character
        ' piece is compared, so a CR+LF pair counts once through its LF, and a lone CR adds
        ' nothing.
        Dim lngTotalLines As Integer = 1
        Dim intText As Integer

        For intText = 0 To strText.Length - 1
            buf = strText.Substring(intText, 1)
            If buf = ControlChars.Lf _
            Or buf = ControlChars.CrLf Then
                lngTotalLines = lngTotalLines + 1
            End If
        Next

        Return lngTotalLines
    End Function

    ''' <summary>
    ''' Sets the scratch box to the width, font and text of myText, then lowers the size in
    ''' 0.1-point steps until the wrapped line count is no more than the hard line count. It returns
    ''' that size, or FontSize unchanged if anything throws.
    ''' </summary>
    Private Function GetMaintainOrgTotalLineFontSize(ByVal myText As RichTextBoxEx, _
    ByVal rtb As RichTextBoxEx, _
    ByVal FontSize As Single, ByVal strText As String, ByVal strRTFText As String) As Single
        Dim CF As New cAPIFunctions.CharFormat

        ' The target is the count of hard lines in the plain text, even when the box is filled
        ' from RTF.
        Dim orgline As Integer = GetOrgTotalLines(strText)
        Dim fnt As Drawing.Font
        Dim bln As Boolean
        Dim ulin As Boolean
        Dim sz As Single
        Dim name As String
        Dim line As Integer

        Try
            With rtb
                ' The scratch box starts with the visible box's current font, so the RTF or plain
                ' text is loaded under the same base formatting.
                fnt = New Drawing.Font(myText.Font.Name, myText.Font.Size, myText.Font.Style)
                .Font = fnt
                .SelectionFont = fnt
                fnt = Nothing

                ' Line spacing is always set with the title setting, whichever element type is
                ' being sized.
                SetLineSpace(rtb, cAlbum1.m_AlbumForm.PageScale, cPublicVar.TextBoxType.TitleType)

                .Width = myText.Width

                'Comment以外
                .Height = myText.Height * 10

                .ScrollBars = RichTextBoxScrollBars.None
                .BorderStyle = BorderStyle.None
                ' Wrapping must be on here, because the wrapped line count is the quantity being
                ' measured.
                .WordWrap = True
                .Visible = True
                'set the text
                If strRTFText <> String.Empty Then
                    ' Stored RTF is preferred so that mixed formatting affects wrapping just as it
                    ' would in the real box.
                    .Rtf = strRTFText
                Else
                    .Text = strText
                End If

                sz = FontSize
                fnt = New Drawing.Font(myText.Font.FontFamily, sz, myText.Font.Style)
                bln = False
                ' Bold and underline are kept if either the box font or the selection font has
                ' them. This stops the probe from dropping those effects while it changes only the
                ' size.
                If myText.Font.Bold = True _
                Or myText.SelectionFont.Bold = True Then
                    bln = True
                End If
                ulin = False
                If myText.Font.Underline = True _
                Or myText.SelectionFont.Underline = True Then
                    ulin = True
                End If
                name = myText.Font.Name
                .Width = myText.Width

                Do While True
                    '/* get our CHARFORMAT structure */
                    CF.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(CF)
                    CF.dwMask = &HA0000005
                    CF.dwEffects = 0
                    If bln = True Then
                        ' Effects are rebuilt on each pass so the bold and underline flags are
                        ' sent fresh with every size.
                        CF.dwEffects = cAPIFunctions.CFE_BOLD
                    End If
                    If ulin = True Then
                        CF.dwEffects = CF.dwEffects Or cAPIFunctions.CFE_UNDERLINE
                    End If
                    CF.szFaceName = name
                    ' The size is converted from points to twips with CPointToTwip before being
                    ' sent.
                    CF.yHeight = sz * cPublicVar.CPointToTwip
                    cAPIFunctions.SendMessageCharFormat(.Handle.ToInt32, cAPIFunctions.EM_SETCHARFORMAT, _
                    4, CF)
                    ' The line holding the last character, plus one, is the wrapped line count at
                    ' the current size.
                    line = rtb.GetLineFromCharIndex(rtb.TextLength) + 1

                    ' Stops at the first size that fits.
                    If line <= orgline Then
                        Exit Do
                    Else
                        ' Example: 12 pt text that wraps to 4 lines while holding 2 hard lines is
                        ' tried at 11.9, 11.8 and so on until it needs 2 lines or fewer.
                        sz = sz - 0.1
                        ' The size never goes below 0.1. If text still overflows at that size, 0.1
                        ' is returned.
                        If sz <= 0.1 Then
                            sz = 0.1
                            Exit Do
                        End If
                    End If
                Loop

                Return sz
            End With
        Catch ex As Exception
            ' Any exception while sizing returns the size that was passed in, so the caller keeps
            ' its unshrunk font.
            Return FontSize
        End Try
    End Function

End Module
End Namespace
