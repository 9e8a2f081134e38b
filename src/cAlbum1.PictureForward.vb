' Moves the selected album picture one place earlier by exchanging it with the entry before it in
' the shared path, title and comment arrays. Only the on-screen slots those two entries occupy are
' repainted. It first works out, from the layout type and the current left page, which page
' control holds the selected picture and whether that slot is on the right-hand page. It then
' redraws the picture, title and comment boxes using the pre-swap indices, and swaps the array
' entries only afterwards; numbered title and comment boxes take a separate path through
' TCPicNumTextBoxRefresh and PicNumArrayRefresh. When the selected picture is the last one,
' LastPicNum is lowered if an empty entry ends up last, and the method closes by refreshing the
' derived arrays, menus, views and thumbnails, marking the album dirty and recording an undo step.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    '--------------------------------------------------------------------------------
    '    機能：写真前へ
    '--------------------------------------------------------------------------------
    Sub PictureForward()

        ' Index of the first slot that receives the moved-in entry when the selected picture
        ' starts its page: 0, or the left page's item count when that page is on the right, so
        ' that it points at the first control of the right page.
        Dim OverZero As Integer
        ' True when the selected picture's page is treated as the right-hand page of a two-page
        ' view: in Single_DoublePage that is an even page number, and in the other double layout
        ' an odd page number other than 1.
        Dim RightValue As Boolean
        Dim RightFixPage As Integer
        ' Item count of the current left page from GetKosu. Right-page controls follow the left
        ' page's controls, so this count is added to right-page positions, and GetPageNumL - 1 is
        ' the left page's last control.
        Dim GetPageNumL As Integer
        ' Page number that holds the selected picture; the code below only consults its parity and
        ' whether it equals 1.
        Dim GetPageNum As Integer
        ' Control index of the selected picture's slot on the visible spread, before JoGaiHaitichi
        ' is added. The earlier entry is drawn here and the selected entry one index lower.
        Dim FromPageNum As Integer
        ' Zero-based position of the selected picture within its page (GetPicPos minus one); 0
        ' selects the branches that handle a move across the start of the page.
        Dim FromPicPosition As Integer
        ' Extra offset added to every control index. It is set nonzero only in the double layout
        ' when m_PageNumL is 0, where it equals that page's item count.
        Dim JoGaiHaitichi As Integer
        Dim strPic As String
        ' Holding slot for the three two-element swaps of path, title and comment.
        Dim strTemp As String
        ' Running number passed to numbered text boxes, taken from PicNumCount over entries 1 to
        ' m_SelectedPicNum - 2; the last value computed is also handed to PicNumArrayRefresh after
        ' the swap.
        Dim PicNum As Integer

        ' With Resume Next, a failing call or an out-of-range control index is skipped instead of
        ' aborting. The swaps, the closing refresh, the dirty flag and the undo record therefore
        ' still run, and m_FlagDraw is still cleared at the end.
        On Error Resume Next

        ' The first picture has no earlier entry to swap with; returning here also leaves
        ' m_FlagDraw untouched.
        If cPublicVar.m_SelectedPicNum = 1 Then Exit Sub
        ' Raised for the duration of the move and cleared on the method's last line.
        cAlbumLayout.m_FlagDraw = True

        '従来プログラムとの引継ぎのため
        cAlbumObject.PseudSwapAlbumObjectByPic(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum)
        ' Paired with the album-object swap just above, this exchanges the per-picture RTF data of
        ' entries m_SelectedPicNum - 1 and m_SelectedPicNum before any repainting, so both
        ' structures follow the same pair as the string arrays swapped later.
        cPageAttribute.PseudSwapRTFArrayByPic(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum)

        ' Each branch fills GetPageNumL, RightValue, FromPicPosition, JoGaiHaitichi and
        ' FromPageNum; the drawing code below is shared by all layouts and is driven by these
        ' values.
        Select Case cPublicVar.LayoutType

            Case cPublicVar.LayoutPage.SinglePage

                ' With a single page in view, the slot index is just the position within the page
                ' and nothing is shifted onto a right page.
                GetPageNumL = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                RightValue = False
                OverZero = 0
                FromPicPosition = cPageAttribute.GetPicPos(cPublicVar.m_SelectedPicNum) - 1
                JoGaiHaitichi = 0
                GetPageNum = cPublicVar.m_PageNumL
                ' Example: a selected picture at GetPicPos 3 gives FromPicPosition 2, so the
                ' earlier entry is drawn into control 2 and the selected picture into control 1.
                FromPageNum = FromPicPosition

            Case cPublicVar.LayoutPage.Single_DoublePage

                ' Left page item count, used below to shift right-page positions past the left
                ' page's controls.
                GetPageNumL = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                RightFixPage = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                RightValue = False
                OverZero = 0
                '右が空の場合
                GetPageNum = cPageAttribute.GetPicPageNum(cPublicVar.m_SelectedPicNum)
                GetPageNum = GetPageNum
                ' Here the page number comes from the selected picture itself rather than from
                ' m_PageNumL.
                FromPicPosition = cPageAttribute.GetPicPos(cPublicVar.m_SelectedPicNum) - 1
                JoGaiHaitichi = 0

                ' Even page numbers count as the right page in this layout. Example: with 4 items
                ' on the left page and the picture third on page 2, FromPicPosition 2 becomes
                ' FromPageNum 6.
                If GetPageNum Mod 2 = 0 Then
                    RightValue = True
                    FromPageNum = FromPicPosition + GetPageNumL
                Else
                    RightValue = False
                    FromPageNum = FromPicPosition
                End If

            Case Else

                ' The double layout reads the item counts of page m_PageNumL and of the page after
                ' it.
                GetPageNumL = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                RightFixPage = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)

                ' The spread's left page number decides the case: 0 and m_TotalpageNum are handled
                ' specially, and any other value uses the picture's own page.
                Select Case cPublicVar.m_PageNumL
                    Case 0
                        ' With m_PageNumL at 0, every control index is shifted by that page's item
                        ' count, and the picture is treated as being on page 1 with RightValue
                        ' False.
                        JoGaiHaitichi = GetPageNumL
                        GetPageNum = 1
                        RightValue = False
                    Case cPublicVar.m_TotalpageNum
                        ' On the final page no shift is applied and the picture is treated as
                        ' being on the left.
                        JoGaiHaitichi = 0
                        GetPageNum = cPublicVar.m_TotalpageNum
                        RightValue = False
                    Case Else
                        JoGaiHaitichi = 0
                        GetPageNum = cPageAttribute.GetPicPageNum(cPublicVar.m_SelectedPicNum)
                        ' In this layout odd page numbers past 1 count as the right page, while
                        ' page 1 and even pages count as the left.
                        If GetPageNum Mod 2 = 1 Then
                            '右から勘定
                            If GetPageNum = 1 Then
                                RightValue = False
                            Else
                                RightValue = True
                            End If
                        Else
                            RightValue = False
                        End If
                        GetPageNum = GetPageNum
                End Select

                ' The position is computed after the inner Select, so it also holds for the two
                ' special cases above.
                FromPicPosition = cPageAttribute.GetPicPos(cPublicVar.m_SelectedPicNum) - 1
                ' Page 1 takes no offset, other odd pages add the left page's item count, and even
                ' pages use the position as is. Example: a left count of 3 and the picture second
                ' on page 5 give FromPicPosition 1 and FromPageNum 4.
                If GetPageNum = 1 Then
                    FromPageNum = FromPicPosition
                Else
                    If GetPageNum Mod 2 = 1 Then
                        '右から
                        FromPageNum = FromPicPosition + GetPageNumL
                    Else
                        '左から
                        FromPageNum = FromPicPosition
                    End If
                End If

        End Select

        ' Below the last picture, LastPicNum is not adjusted in this branch.
        If cPublicVar.m_SelectedPicNum < cPublicVar.LastPicNum Then

            '移動先が最後以外の場合
            If FromPicPosition = 0 Then
                OverZero = 0

                ' The earlier entry is on screen only when the selected picture's page is the
                ' right side of a spread, where that entry occupies the left page's last control.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    If RightValue = True Then
                        ' Example: 4 items on the left page give OverZero 4, so the selected
                        ' picture is drawn at control 3 and the earlier entry at control 4.
                        OverZero = GetPageNumL
                        ' Drawing happens before the array swap, so PicArray(m_SelectedPicNum) is
                        ' the picture that will end up at m_SelectedPicNum - 1.
                        strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                        Call cPictureShow.PictureShow(m_AlbumForm.ExPic(GetPageNumL - 1 + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                        ' Without numbering, each box is laid out with VerticalAlignment; with
                        ' numbering, TCPicNumTextBoxRefresh is given the number the box should
                        ' show.
                        If TitleShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExTitle(GetPageNumL - 1 + JoGaiHaitichi), GetPageNumL - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                        Else

                            ' Entries in front of the pair are counted up to m_SelectedPicNum - 2,
                            ' so PicNum is the number for the first of the two moved boxes.
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), GetPageNumL - 1 + JoGaiHaitichi, 0, PicNum)

                            ' The second box's number advances only when the entry now in front of
                            ' it has a picture path, because an empty text-box entry uses no
                            ' number. Example: PicNum 7 gives 8 after a picture and stays 7 after
                            ' an empty entry.
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 0, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 0, PicNum)
                            End If

                        End If

                        ' The fourth argument selects the box kind, 0 for titles and 1 for
                        ' comments, matching the title branch above.
                        If CommentShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExComment(GetPageNumL - 1 + JoGaiHaitichi), GetPageNumL - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                        Else
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), GetPageNumL - 1, 1, PicNum)
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 1, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 1, PicNum)
                            End If
                        End If

                    End If
                End If

                ' This draw runs in every layout: at OverZero plus JoGaiHaitichi it puts the
                ' earlier entry into the selected picture's own slot, which is the page's first
                ' control or the first right-page control.
                strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                Call cPictureShow.PictureShow(m_AlbumForm.ExPic(OverZero + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                ' Numbering follows the same rule as above: the box gets PicNum + 1 when the
                ' selected entry has a picture path, and PicNum otherwise.
                If TitleShowSelectIncludePicNum() = False Then
                    Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExTitle(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                Else
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum)
                    End If
                End If

                If CommentShowSelectIncludePicNum() = False Then
                    Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExComment(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                Else
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum)
                    End If
                End If

                ' The arrays are swapped only after all repainting, because every draw call above
                ' indexes the pre-swap order; swapping earlier would paint each entry back into
                ' its old slot.
                strTemp = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = strTemp

                strTemp = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = strTemp

                ' After the title swap, the stored numbers for the two entries are refreshed from
                ' PicNum, the value last computed above.
                If TitleShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 0, PicNum)
                End If

                ' Comment text moves with its picture in the same way, followed by the same
                ' renumbering with kind 1.
                strTemp = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = strTemp

                If CommentShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 1, PicNum)
                End If

            Else
                '移動先が0でない場合
                strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                ' Away from the page start, both entries lie on the same page: the selected
                ' picture moves to control FromPageNum - 1 and the earlier entry to FromPageNum.
                Call cPictureShow.PictureShow(m_AlbumForm.ExPic(FromPageNum - 1 + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                Call cPictureShow.PictureShow(m_AlbumForm.ExPic(FromPageNum + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                If TitleShowSelectIncludePicNum() = False Then
                    ' Title boxes use the same two control indices as the pictures.
                    Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExTitle(FromPageNum - 1 + JoGaiHaitichi), FromPageNum - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                    Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExTitle(FromPageNum + JoGaiHaitichi), FromPageNum + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                Else
                    ' PicNum again counts entries 1 to m_SelectedPicNum - 2. The first box gets
                    ' PicNum, and the second gets PicNum + 1 only if the selected entry has a
                    ' picture path.
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)

                    Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), FromPageNum - 1 + JoGaiHaitichi, 0, PicNum)

                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 0, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 0, PicNum)
                    End If
                End If

                If CommentShowSelectIncludePicNum() = False Then
                    Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExComment(FromPageNum - 1 + JoGaiHaitichi), FromPageNum - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                    Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExComment(FromPageNum + JoGaiHaitichi), FromPageNum + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                Else
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                    Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), FromPageNum - 1 + JoGaiHaitichi, 1, PicNum)

                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 1, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 1, PicNum)
                    End If
                End If

                ' This is the same post-draw swap as in the page-start case, which keeps the
                ' arrays in step with what was just painted.
                strTemp = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = strTemp

                strTemp = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = strTemp

                ' The title entries are renumbered only when numbering is shown.
                If TitleShowSelectIncludePicNum() = True Then PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 0, PicNum)

                strTemp = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = strTemp

                If CommentShowSelectIncludePicNum() = True Then PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 1, PicNum)
            End If
        Else
            '移動先が最後の場合 オレンジバー、枠の関係で移動方向が逆なので注意
            If FromPicPosition = 0 Then
                ' The last-picture branch repeats the page-start logic but also watches for an
                ' empty earlier entry, since after the swap that entry becomes the final one.
                OverZero = 0

                If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    If RightValue = True Then
                        OverZero = GetPageNumL
                        strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                        Call cPictureShow.PictureShow(m_AlbumForm.ExPic(GetPageNumL - 1 + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                        If TitleShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExTitle(GetPageNumL - 1 + JoGaiHaitichi), GetPageNumL - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                        Else
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), GetPageNumL - 1 + JoGaiHaitichi, 0, PicNum)
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 0, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 0, PicNum)
                            End If
                        End If

                        If CommentShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExComment(GetPageNumL - 1 + JoGaiHaitichi), GetPageNumL - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                        Else
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), GetPageNumL - 1, 1, PicNum)
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 1, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), GetPageNumL + JoGaiHaitichi, 1, PicNum)
                            End If
                        End If

                        strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                        ' An empty earlier entry will sit in the last position after the swap, so
                        ' LastPicNum is lowered by one. Example: LastPicNum 9, selected 9 and an
                        ' empty PicArray(8) give LastPicNum 8.
                        If strPic = vbNullString Then cPublicVar.LastPicNum = cPublicVar.LastPicNum - 1
                        Call cPictureShow.PictureShow(m_AlbumForm.ExPic(OverZero + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                        If TitleShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExTitle(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                        Else
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum)
                            End If
                        End If

                        If CommentShowSelectIncludePicNum() = False Then
                            Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExComment(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                        Else
                            PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                            If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum + 1)
                            Else                                '空のテキストボックスの場合
                                Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum)
                            End If
                        End If

                    End If
                End If

                ' When RightValue is False, OverZero is still 0 here, so the earlier entry is
                ' drawn at control 0 plus JoGaiHaitichi, with the same LastPicNum check.
                If RightValue = False Then
                    strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                    If strPic = vbNullString Then cPublicVar.LastPicNum = cPublicVar.LastPicNum - 1
                    Call cPictureShow.PictureShow(m_AlbumForm.ExPic(OverZero + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                    If TitleShowSelectIncludePicNum() = False Then
                        Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExTitle(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                    Else
                        PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                        If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum + 1)
                        Else                                '空のテキストボックスの場合
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 0, PicNum)
                        End If
                    End If

                    If CommentShowSelectIncludePicNum() = False Then
                        Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExComment(OverZero + JoGaiHaitichi), OverZero + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                    Else
                        PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                        If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum + 1)
                        Else                                '空のテキストボックスの場合
                            Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), OverZero + JoGaiHaitichi, 1, PicNum)
                        End If
                    End If

                End If

                ' The swap follows the drawing, as in the other branches.
                strTemp = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = strTemp

                strTemp = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = strTemp

                If TitleShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 0, PicNum)
                End If

                strTemp = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = strTemp

                If CommentShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 1, PicNum)
                End If
            Else
                ' Off the page start, the earlier entry is drawn at FromPageNum first and the
                ' selected picture at FromPageNum - 1 second. The control indices are the same as
                ' in the non-last branch; only the order of the two draws differs.
                strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                Call cPictureShow.PictureShow(m_AlbumForm.ExPic(FromPageNum + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                strPic = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                Call cPictureShow.PictureShow(m_AlbumForm.ExPic(FromPageNum - 1 + JoGaiHaitichi), strPic, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

                If TitleShowSelectIncludePicNum() = False Then
                    Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExTitle(FromPageNum - 1 + JoGaiHaitichi), FromPageNum - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                    Call VerticalAlignment(cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExTitle(FromPageNum + JoGaiHaitichi), FromPageNum + JoGaiHaitichi, cPublicVar.TextBoxType.TitleType, -1, True)
                Else
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)

                    ' Numbering follows the usual rule: PicNum for the selected entry at
                    ' FromPageNum - 1, and PicNum + 1 for the earlier entry if the selected entry
                    ' has a path.
                    Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum), FromPageNum - 1 + JoGaiHaitichi, 0, PicNum)

                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 0, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 0, PicNum)
                    End If
                End If

                If CommentShowSelectIncludePicNum() = False Then
                    Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), m_AlbumForm.ExComment(FromPageNum - 1 + JoGaiHaitichi), FromPageNum - 1 + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                    Call VerticalAlignment(cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), m_AlbumForm.ExComment(FromPageNum + JoGaiHaitichi), FromPageNum + JoGaiHaitichi, cPublicVar.TextBoxType.CommentType, -1, True)
                Else
                    PicNum = mPicNum.PicNumCount(1, cPublicVar.m_SelectedPicNum - 2)
                    Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum), FromPageNum - 1 + JoGaiHaitichi, 1, PicNum)

                    If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> vbNullString Then                                '空のテキストボックスでない場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 1, PicNum + 1)
                    Else                                '空のテキストボックスの場合
                        Call m_AlbumForm.TCPicNumTextBoxRefresh(cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1), cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1), FromPageNum + JoGaiHaitichi, 1, PicNum)
                    End If
                End If

                ' Swapped after drawing, as in the other branches.
                strTemp = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = strTemp

                strTemp = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = strTemp

                If TitleShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 0, PicNum)
                End If

                strTemp = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum - 1) = cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum)
                cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = strTemp

                If CommentShowSelectIncludePicNum() = True Then
                    PicNumArrayRefresh(cPublicVar.m_SelectedPicNum - 1, cPublicVar.m_SelectedPicNum, 1, PicNum)
                End If

                ' Checked after the swap, so PicArray(m_SelectedPicNum) now holds the former
                ' earlier entry; if that entry is empty, the final position is blank and
                ' LastPicNum drops by one.
                If cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = vbNullString Then cPublicVar.LastPicNum = cPublicVar.LastPicNum - 1
            End If
        End If

        ' Menu states are recomputed for the new order. The index passed is unchanged, since this
        ' method never assigns m_SelectedPicNum.
        Call m_AlbumForm.MenuEnablePageHandle()
        Call m_AlbumForm.MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)
        ' Called after all swaps, so the object and RTF arrays are set from the final order.
        Call SetAlbumObjectArray()

        Call SetRTFArray()

        Call AlbumStatusStripRefresh()
        ' The status strip and the current picture display are refreshed once the data is final.
        Call PictureChange()

        ' The thumbnail detail is refreshed only when that form is currently shown.
        If IsFormShown("frmAlbumThumbNail") Then
            Call frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        ' Redraws the page view after the slot-by-slot updates above.
        Call RenewalPageView()

        ' Marks the album as modified, then records one undo entry of kind MM_PicMove for the
        ' current album tab, with both extra arguments 0.
        Call SetAlbumDirty()

        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
        ' Cleared as the final step, which closes the span begun just after the early exit.
        cAlbumLayout.m_FlagDraw = False

    End Sub
End Module
End Namespace
