' Works out and applies the look of album page elements: whether a ruled line shows under a mamezu
' picture, border and focus frames on mamezu picture boxes, the selected-picture line, and text
' attributes for headers, footers, captions and comments. A position on the open spread is turned
' into an index in the whole album as GetTotalKosu(page - 1) + position + 1, minus GetKosu(0) when
' a two-page layout starts at page 0. That index is then checked against MamezuShowArray. The code
' relies on m_PageNumL, LayoutType, m_AlbumForm and m_AlbumAngleInfo. The attribute setters set
' m_FlagText to True while they move RichTextBox selections, and back to False afterwards.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports FreePhotomasterPro.NET.mObjectCommon
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
#Region "  Module Wide-Scope Variables  "

#End Region

#Region "  罫線下にマメ図表示するかを返す  "
    Private Function IsKeisenUnderMamezuVisible(ByVal Index As Integer, ByRef h As Single) As Boolean
        ' Any runtime error, such as a missing ExComment control, skips to the next statement
        ' instead of reaching the caller.
        On Error Resume Next
        Dim tmpWidth2, tmpWidth1, MarginWidth As Single
        Dim tmpPageNum, kosu, kosu1, tmpPageNumMamezu As Integer

        ' With a single-page layout, or a double layout not at page 0, no offset applies. At page
        ' 0 in a double layout, the left page's count is subtracted and counting starts from page
        ' 1.
        If LayoutType = LayoutPage.SinglePage Then
            tmpPageNum = m_PageNumL
            kosu = 0
        Else
            If m_PageNumL = 0 Then
                kosu1 = GetKosu(m_PageNumL)
                tmpPageNum = 1
                kosu = kosu1
            Else
                tmpPageNum = m_PageNumL
                kosu = 0
            End If
        End If
        ' Example: single page, m_PageNumL = 3, Index = 2, and GetTotalKosu(2) returns 10, so the
        ' album index is 10 + 2 + 1 - 0 = 13.
        tmpPageNumMamezu = GetTotalKosu(tmpPageNum - 1) + Index + 1 - kosu

        ' The line is reported visible with h = 0 whenever the page has mamezu display off, the
        ' index is outside MamezuShowArray, or that entry is False.
        If GetMamezuShow(GetPicPageNum(tmpPageNumMamezu)) = True Then
            If tmpPageNumMamezu >= 0 And tmpPageNumMamezu <= GetUbound(MamezuShowArray, 0) Then
                If MamezuShowArray(tmpPageNumMamezu) = True Then
                    With m_AlbumForm
                        ' If no ExMamezu exists at Index, or it is Nothing, the function keeps its
                        ' default False and h is left as the caller passed it.
                        If GetUbound(.ExMamezu(), 0) >= Index Then

                            If Not .ExMamezu(Index) Is Nothing Then
                                ' MarginWidth is the gap from the comment's left edge to the
                                ' mamezu's left edge. tmpWidth2 is the space left to the right of
                                ' the mamezu inside the comment.
                                MarginWidth = (.ExMamezu(Index).left - .ExComment(Index).left)
                                tmpWidth2 = .ExComment(Index).Width - MarginWidth - .ExMamezu(Index).Width
                                tmpWidth1 = .ExComment(Index).Width
                                ' Example: comment 300 wide, margin 20, mamezu 200 wide gives
                                ' tmpWidth2 = 80 and 300 / 80 = 3.75, so the line is hidden. A
                                ' mamezu 100 wide gives 180 and 300 / 180 ≈ 1.67, so the line
                                ' stays.
                                If tmpWidth1 / GetMax(MarginWidth, tmpWidth2) >= 2.5 Then
                                    IsKeisenUnderMamezuVisible = False
                                    ' h is the vertical distance from the mamezu's top to the
                                    ' comment's bottom edge.
                                    h = (.ExComment(Index).top + .ExComment(Index).Height) - .ExMamezu(Index).top
                                Else
                                    IsKeisenUnderMamezuVisible = True
                                    h = 0
                                End If
                            End If
                        End If
                    End With
                Else
                    IsKeisenUnderMamezuVisible = True
                    h = 0
                End If
            Else
                IsKeisenUnderMamezuVisible = True
                h = 0
            End If
        Else
            IsKeisenUnderMamezuVisible = True
            h = 0
        End If
    End Function
#End Region

#Region "  大きな値を返す "
    'Single型
    Private Function GetMax(ByVal c1 As Single, ByVal c2 As Single) As Single
        ' On a tie c1 is returned; the result is the same either way.
        If c1 >= c2 Then
            GetMax = c1
        Else
            GetMax = c2
        End If
    End Function
#End Region

#Region "  マメ図罫線を描画する  "
    'Pict描画下図罫線の描画を行う
    Public Sub DrawMamezuOuterLine(ByVal g As Graphics, ByVal Pict As PictureBox)
        ' Hidden picture boxes get no frame at all.
        If Pict.Visible = False Then Exit Sub
        Dim tmpWidth, tmpLineColor, tmpPenStyle As Integer
        Dim tmpLineWidthF As Single
        Dim tmpOldObj, tmpNewObj As Integer
        Dim tmpPicTag, tmpKosuL, tmpTotalKosu, tmpPageNumL, tmpPageNumR As Integer
        Dim tmpFlagRight As Integer
        Dim LineColor As Color
        Dim LinePen As Pen
        Dim LineStyle As Drawing2D.DashStyle
        Dim tmppoint As Point
        Dim hDC As Integer

        ' The Tag holds the picture's position on the open spread. Positions below the left page's
        ' count belong to the left page.
        tmpPicTag = CInt(Pict.Tag)
        tmpKosuL = GetKosu(m_PageNumL)
        If LayoutType = LayoutPage.SinglePage Then
            tmpPageNumL = m_PageNumL
            tmpPageNumR = m_PageNumL
            tmpTotalKosu = 0
            tmpFlagRight = 0
        Else
            ' In two-page layouts, drawing a frame also marks a page as selected.
            m_FlagPageSelected = True
            'ページアングル情報(右、左)
            If tmpPicTag < tmpKosuL Then
                'ページインデックスは左ページ
                tmpPageNumR = m_PageNumL
                ' tmpFlagRight picks the left (0) or right (1) entry of m_AlbumAngleInfo, so each
                ' page uses its own border style.
                tmpFlagRight = 0
            Else
                'ページインデックスは右ページ
                tmpPageNumR = m_PageNumL + 1
                tmpFlagRight = 1
            End If

            If m_PageNumL = 0 Then
                tmpPageNumL = 1
                tmpTotalKosu = tmpKosuL
            Else
                tmpPageNumL = m_PageNumL
                tmpTotalKosu = 0
            End If
        End If

        'マメ図位置
        Dim MamezuIndex As Integer = GetTotalKosu(tmpPageNumL - 1) + tmpPicTag + 1 - tmpTotalKosu
        ' Index 0 is excluded here, so the frame is drawn only for album indexes from 1 up to the
        ' upper bound of MamezuShowArray.
        If (MamezuIndex < 1) Or (MamezuIndex > GetUbound(MamezuShowArray, 0)) Then Exit Sub
        If MamezuShowArray(MamezuIndex) = False Then Exit Sub

        '罫線を書き込む
        With m_AlbumAngleInfo(tmpFlagRight)
            ' A style1 value of 1 turns the border on. style2 chooses 0 solid 1 px, 1 solid 2 px,
            ' 2 dotted, or 3 dashed.
            If .tmpMamezuStyle1 = 1 Then
                LineColor = ToColor(GetAlbumRGBColor(.tmpMamezuStyleColor))

                Select Case .tmpMamezuStyle2
                    Case 0
                        LineStyle = Drawing2D.DashStyle.Solid
                        tmpLineWidthF = 1
                        tmpWidth = 1
                    Case 1
                        LineStyle = Drawing2D.DashStyle.Solid
                        tmpLineWidthF = 2
                        tmpWidth = 1
                    Case 2
                        LineStyle = Drawing2D.DashStyle.Dot
                        tmpLineWidthF = 1
                        tmpWidth = 1
                    Case 3
                        LineStyle = Drawing2D.DashStyle.Dash
                        tmpLineWidthF = 1
                        tmpWidth = 1
                End Select

                LinePen = New Pen(LineColor, tmpLineWidthF)
                LinePen.DashStyle = LineStyle

                ' The rectangle is inset by tmpWidth on each side. For a 100 × 80 box it starts at
                ' (1,1) and is 98 × 78.
                g.DrawRectangle(LinePen, tmpWidth, tmpWidth, Pict.Width - 2 * tmpWidth, Pict.Height - 2 * tmpWidth)
                ' Each call creates a new Pen, so it is disposed right after use.
                LinePen.Dispose()
            End If
        End With

        '選択されたマメ図に罫線をひく
        If (CBool(m_AlbumForm.FlagMamezuGetFocus)) AndAlso (tmpPicTag = m_PicAddIndex) AndAlso (GetMamezuShow(tmpPageNumR) = True) Then
            ' The focus frame width follows PageScale: above 0.5 gives 4, above 0.3 gives 3,
            ' otherwise 2. For example, a scale of 0.4 gives a 3-pixel frame.
            With m_AlbumAngleInfo(tmpFlagRight)
                If .tmpMamezuStyle1 = 1 Then
                    If .tmpMamezuStyle2 = 1 Then
                        Select Case m_AlbumForm.PageScale
                            Case Is > 0.5
                                tmpLineWidthF = 4
                                tmpWidth = 1
                            Case Is > 0.3
                                tmpLineWidthF = 3
                                tmpWidth = 1
                            Case Else
                                tmpLineWidthF = 2
                                tmpWidth = 1
                        End Select
                    Else
                        Select Case m_AlbumForm.PageScale
                            Case Is > 0.5
                                tmpLineWidthF = 4
                                tmpWidth = 1
                            Case Is > 0.3
                                tmpLineWidthF = 3
                                tmpWidth = 1
                            Case Else
                                tmpLineWidthF = 2
                                tmpWidth = 1
                        End Select
                    End If
                Else
                    Select Case m_AlbumForm.PageScale
                        Case Is > 0.5
                            tmpLineWidthF = 4
                            tmpWidth = 1
                        Case Is > 0.3
                            tmpLineWidthF = 3
                            tmpWidth = 1
                        Case Else
                            tmpLineWidthF = 2
                            tmpWidth = 1
                    End Select
                End If
            End With
            ' Between GetHdc and ReleaseHdc the Graphics object must not be drawn on, so all GDI
            ' work sits between them.
            hDC = g.GetHdc.ToInt32
            tmpPenStyle = cPenStyle.mm_PS_SOLID
            tmpLineColor = RGB(0, 255, 0)
            tmpNewObj = SetPenStyle(tmpPenStyle, tmpLineWidthF, tmpLineColor)
            ' The old pen is kept so it can be selected back before the new pen is deleted. A GDI
            ' pen still selected into a DC should not be deleted.
            tmpOldObj = SelectObject(hDC, tmpNewObj)

            ' The frame is traced clockwise from (w, w). The right and bottom edges sit at size -
            ' 1 - w so the frame stays inside the box.
            MoveToEx(hDC, tmpWidth, tmpWidth, tmppoint)
            LineTo(hDC, Pict.Width - 1 - tmpWidth, tmpWidth)
            LineTo(hDC, Pict.Width - 1 - tmpWidth, Pict.Height - 1 - tmpWidth)
            LineTo(hDC, tmpWidth, Pict.Height - 1 - tmpWidth)
            LineTo(hDC, tmpWidth, tmpWidth)
            SelectObject(hDC, tmpOldObj)
            DeleteObject(tmpNewObj)
            g.ReleaseHdc(hDC)
        End If
    End Sub
#End Region

#Region "  選択された画像のサンプル部分に線を描く  "
    Public Sub PicSelectedLine(ByVal Index As Integer)
        On Error Resume Next
        Dim kosu As Integer
        Dim tmpPageIndex As Integer
        Dim tmpFlag As Integer

        ' The left page's picture count splits Index into left-page or right-page positions.
        kosu = GetKosu(m_PageNumL)
        If Index < kosu Then
            tmpPageIndex = m_PageNumL
        Else
            tmpPageIndex = m_PageNumL + 1
        End If
        ' tmpFlag selects PagePanel 0 for the left page and 1 for the right. A single-page layout
        ' always uses panel 0.
        If LayoutType = LayoutPage.SinglePage Then
            tmpFlag = 0
        Else
            If LayoutType = LayoutPage.Single_DoublePage Then
                '1ページモード及び1ページ目のみ2ページモード
                If Index < GetKosu(m_PageNumL) Then
                    '左ページのとき
                    tmpFlag = 0
                Else
                    '右ページのとき
                    tmpFlag = 1
                End If
            Else
                '2ページモード(0-1、2-3、･･･）
                If Index < GetKosu(m_PageNumL) Then
                    '左ページのとき
                    tmpFlag = 0
                Else
                    '右ページのとき
                    tmpFlag = 1
                End If
            End If
        End If
        With m_AlbumForm
            ' Without the panel there is nothing to paint on.
            If .PagePanel(tmpFlag) Is Nothing Then Exit Sub
            If GetUbound(.PicSelectedRect(), 0) >= Index Then
                ' The line is painted on a fresh Graphics from CreateGraphics rather than during a
                ' Paint event.
                PaintSelectedLine(.PagePanel(tmpFlag).CreateGraphics, .PagePanel(tmpFlag), .PicSelectedRect(Index), Index)
            End If
        End With
    End Sub
#End Region

#Region "  ２．見出し文字等の罫線と文字属性を設定する  "
    Public Sub AlbumFormatSetting()
        Dim ii, tmpKosuL, tmpKosuR, tmpPage As Integer
        ' Right-page controls follow the left ones in the same arrays, so tmpKosuL is also the
        ' offset for right-page indexes.
        tmpKosuL = GetKosu(m_PageNumL)
        tmpKosuR = GetKosu(m_PageNumL + 1)
        tmpPage = m_PageNumL
        '選択範囲変更済
        m_FlagText = True
        With m_AlbumForm
            'ヘッダー文字・罫線表示属性セット
            If GetFlagHeader(tmpPage) = True Then
                ' The left header is styled only when its page has headers enabled. The right
                ' header below is styled in every two-page layout, and SetHeaderAttri then sets
                ' its visibility from that page's flag.
                SetHeaderAttri(.TextHeader(0), tmpPage)
            End If
            If LayoutType = LayoutPage.DoublePage Or _
                                   LayoutType = LayoutPage.Single_DoublePage Then
                '２ページ表示モードのとき表示
                SetHeaderAttri(.TextHeader(1), tmpPage + 1)
            End If

            'フッター文字・罫線表示
            If GetFlagFooter(tmpPage) = True Then
                SetFooterAttri(.TextFooter(0), tmpPage)
            End If
            If LayoutType = LayoutPage.DoublePage Or _
                                   LayoutType = LayoutPage.Single_DoublePage Then
                '２ページ表示モードのとき表示
                SetFooterAttri(.TextFooter(1), tmpPage + 1)
            End If

            'キャプション
            '見出し表示
            If GetFlagTitle(tmpPage) = True Then
                ' Positions 1 to tmpKosuL map to controls 0 to tmpKosuL - 1.
                For ii = 1 To tmpKosuL
                    SetExTitleAttri(.ExTitle(ii - 1), tmpPage)
                Next
            End If
            If LayoutType = LayoutPage.DoublePage Or _
                                   LayoutType = LayoutPage.Single_DoublePage Then
                '２ページ表示のとき
                For ii = 1 To tmpKosuR
                    ' Example: tmpKosuL = 4 and tmpKosuR = 3 style ExTitle(4) through ExTitle(6)
                    ' with the right page's settings.
                    SetExTitleAttri(.ExTitle(ii - 1 + tmpKosuL), tmpPage + 1)
                Next
            End If


            'コメント
            If GetFlagComment(tmpPage) = True Then
                For ii = 1 To tmpKosuL
                    ' Comments follow the same layout as captions: left page first, then the right
                    ' page offset by tmpKosuL.
                    SetExCommentAttri(.ExComment(ii - 1), tmpPage)
                Next
            End If
            If LayoutType = LayoutPage.DoublePage Or _
                                               LayoutType = LayoutPage.Single_DoublePage Then
                For ii = 1 To tmpKosuR
                    SetExCommentAttri(.ExComment(ii - 1 + tmpKosuL), tmpPage + 1)
                Next
            End If


        End With
        '選択範囲変更済
        m_FlagText = False
    End Sub
#End Region

#Region "  ヘッダー文字の属性設定  "
    Public Sub SetHeaderAttri(ByVal TextHeader As RichTextBoxEx, ByVal tmpPageNum As Integer)
        Dim tmpstart As Integer
        Dim tmpflagHeader As Boolean
        Try
            tmpflagHeader = GetFlagHeader(tmpPageNum)
            Dim tmpFontStyle As FontStyle
            ' tmpFontStyle starts as Regular (0), and bold and underline are added with Or, so
            ' both can apply at once.
            If GetHeaderFontBold(tmpPageNum) = True Then tmpFontStyle = tmpFontStyle Or FontStyle.Bold
            If GetHeaderULine(tmpPageNum) = True Then tmpFontStyle = tmpFontStyle Or FontStyle.Underline
            '選択範囲変更済
            m_FlagText = True
            With TextHeader
                ' The caret position is saved because SelectAll below moves the selection.
                tmpstart = .SelectionStart

                .ForeColor = ToColor(GetAlbumRGBColor(GetHeaderFontColor(tmpPageNum)))
                ' Setting the control Font styles new text. The SelectAll and SelectionFont steps
                ' restyle the text already present while keeping the selection's current size.
                .Font = New Font(GetFontNameArray(GetHeaderFontName(tmpPageNum)), .Font.Size, tmpFontStyle)
                .SelectAll()
                .SelectionAlignment = GetHeaderAlignH(tmpPageNum)
                ' If the selection holds more than one font, SelectionFont is Nothing. The
                ' exception then goes to the Catch, and alignment and colour set so far stay in
                ' place.
                .SelectionFont = New Font(GetFontNameArray(GetHeaderFontName(tmpPageNum)), .SelectionFont.Size, tmpFontStyle)
                .SelectionColor = ToColor(GetAlbumRGBColor(GetHeaderFontColor(tmpPageNum)))
                ' Collapsing the selection and restoring the start puts the caret back where the
                ' user left it.
                .SelectionLength = 0
                .SelectionStart = tmpstart
                ' Visibility is applied last, from the page's header flag, so a hidden header
                ' still gets its formatting.
                .Visible = tmpflagHeader
            End With
            '選択範囲変更済
            m_FlagText = False
        Catch ex As Exception
            '選択範囲未変更
            m_FlagText = False
        End Try
    End Sub
#End Region

#Region "  フッター文字の属性設定  "
    Public Sub SetFooterAttri(ByVal TextFooter As RichTextBoxEx, ByVal tmpPageNum As Integer)
        Dim tmpstart As Integer
        Dim tmpflagFooter As Boolean
        Try
            ' Footer styling repeats the header steps using the footer getters. Visibility comes
            ' from the footer flag.
            tmpflagFooter = GetFlagFooter(tmpPageNum)
            Dim tmpFontStyle As FontStyle
            If GetFooterFontBold(tmpPageNum) = True Then tmpFontStyle = tmpFontStyle Or FontStyle.Bold
            If GetFooterULine(tmpPageNum) = True Then tmpFontStyle = tmpFontStyle Or FontStyle.Underline
            '選択範囲変更済
            m_FlagText = True
            With TextFooter
                tmpstart = .SelectionStart

                .ForeColor = ToColor(GetAlbumRGBColor(GetFooterFontColor(tmpPageNum)))
                .Font = New Font(GetFontNameArray(GetFooterFontName(tmpPageNum)), .Font.Size, tmpFontStyle)
                .SelectAll()
                ' Alignment applies to every paragraph because all the text is selected at this
                ' point.
                .SelectionAlignment = GetFooterAlignH(tmpPageNum)
                .SelectionFont = New Font(GetFontNameArray(GetFooterFontName(tmpPageNum)), .SelectionFont.Size, tmpFontStyle)
                .SelectionColor = ToColor(GetAlbumRGBColor(GetFooterFontColor(tmpPageNum)))
                .SelectionLength = 0
                .SelectionStart = tmpstart
                .Visible = tmpflagFooter
                '選択範囲未変更
            End With
            ' The flag is cleared on success and in the Catch, so a failed attribute lookup does
            ' not leave it set.
            m_FlagText = False
        Catch ex As Exception
            '選択範囲未変更
            m_FlagText = False
        End Try
    End Sub
#End Region

#Region "  キャプションの属性設定  "
    Public Sub SetExTitleAttri(ByVal ExTitle As RichTextBoxEx, ByVal tmpPageNum As Integer)
        Dim tmpstart As Integer
        Dim tmpFlagTitle As Boolean
        Try
            ' Captions use the same steps with the title getters. The caption's visibility follows
            ' the page's title flag.
            tmpFlagTitle = GetFlagTitle(tmpPageNum)
            Dim tmpFontStyle As FontStyle
            If GetTitleFontBold(tmpPageNum) = True Then tmpFontStyle = FontStyle.Bold Or FontStyle.Bold
            If GetTitleULine(tmpPageNum) = True Then tmpFontStyle = tmpFontStyle Or FontStyle.Underline
            '選択範囲変更済
            m_FlagText = True
            With ExTitle
                tmpstart = .SelectionStart
                ' ForeColor and SelectionColor both get the page colour: the first for new text,
                ' the second for existing text.
                .ForeColor = ToColor(GetAlbumRGBColor(GetTitleFontColor(tmpPageNum)))
                .Font = New Font(GetFontNameArray(GetTitleFontName(tmpPageNum)), .Font.Size, tmpFontStyle)
                .SelectAll()
                .SelectionAlignment = GetTitleAlignH(tmpPageNum)
                .SelectionFont = New Font(GetFontNameArray(GetTitleFontName(tmpPageNum)), .SelectionFont.Size, tmpFontStyle)
                .SelectionColor = ToColor(GetAlbumRGBColor(GetTitleFontColor(tmpPageNum)))
                .SelectionLength = 0
                .SelectionStart = tmpstart
                .Visible = tmpFlagTitle
                '選択範囲未変更
            End With
            m_FlagText = False
        Catch ex As Exception
            '選択範囲未変更
            m_FlagText = False
        End Try
    End Sub
#End Region

End Module
End Namespace
