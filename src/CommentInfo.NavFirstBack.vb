' Moves the picture editor to the first or the previous picture of the album and brings the album
' form's page view into step with it. Both click handlers follow the same order: close pending
' editing state, write the current picture back to the album, change emPicNum, reload from the
' album, store the old picture's title and comment text, refresh the new text, and then update the
' album form. PicSelect runs near the end of each handler, recording the new picture as the only
' selection together with its slot index. m_FlagDraw stays True while this update is in progress
' and is cleared at the end.
Option Strict Off
Option Explicit On


Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Jumps straight to picture 1, whatever picture is current. Because of On Error Resume Next,
    ''' any failing call after that statement is skipped and the handler carries on; GetTotalKosu
    ''' runs before it, so its errors are not suppressed.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        Dim iZ As Integer
        Dim iPageNumOld As Integer
        Dim iTotalPage As Integer

        iTotalPage = GetTotalKosu(m_TotalPageNum)

        On Error Resume Next

        ' Already on the first picture, so nothing is reset, saved or redrawn.
        If emPicNum = 1 Then Exit Sub

        ResetReDoUnDo()
        ResetAllDrawMode()
        EndPolygonDraw()
        SetFontStyle(emPicNum)
        GetFontStyle(1)
        SetTrimEmpty()
        SetTrimPicPasted()
        InterruptProc()
        m_FlagDraw = True
        ' The save-over runs while emPicNum still names the picture being left, and its flag is
        ' cleared so the next navigation does not write it again.
        If m_FlagGasituChange Then
            ViewSaveOverWrite(m_AlbumTabIndex, hBitmap, emPicNum, IsSizeChanged, True, False)
            m_FlagGasituChange = False
        End If
        RegToAlbum()
        SetTrimEmpty()
        Me.Refresh()
        ResetObjectDrawMode(True)

        ' iPageNumOld keeps the outgoing picture number for the text arrays and for
        ' RenewalControlArrange after emPicNum changes.
        iPageNumOld = emPicNum
        emPicNum = 1

        LabelPageNum.Text = CStr(emPicNum) & "/" & iTotalPage
        InitialAllReset(False)
        RegFromAlbum(False)

        emPageNum = GetPicPageNum(emPicNum)

        Call RenewalControlArrange(iPageNumOld)
        MakeAllPictureBitmap()
        StatusBarPicInfoShow()

        ' The outgoing picture's title and comment are stored under its old index before
        ' RefreshTitleText and RefreshCommentText run for the new picture.
        If GetFlagTitle(GetPicPageNum(iPageNumOld)) = True Then
            TitleArray(iPageNumOld) = strTitleText
            RTFTitleArray(iPageNumOld) = strRTFTitleText
        End If
        If GetFlagComment(GetPicPageNum(iPageNumOld)) = True Then
            CommentArray(iPageNumOld) = strCommentText
            RTFCommentArray(iPageNumOld) = strRTFCommentText
        End If

        ' FlagTextChange is True only around the two refresh calls.
        FlagTextChange = True
        Call RefreshTitleText(emPicNum)
        Call RefreshCommentText(emPicNum)
        FlagTextChange = False

        Call ExifInfoShow()
        Call ReDoUnDoEnableChange(False)

        Me.Refresh()
        ' For a first-picture jump, the single-page and single/double layouts show page 1, while
        ' the other layout starts its left page at 0. The whole layout is then rebuilt rather than
        ' a single slot.
        With cAlbum1.m_AlbumForm
            If LayoutType = LayoutPage.SinglePage Then
                m_PageNumL = 1
                iZ = 0
                .LayoutChange(False)
                cAlbum1.PictureRenewal()
                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                m_PageNumL = 1
                iZ = 0
                m_SelectedPageNum = 1
                .LayoutChange(False)
                cAlbum1.PictureRenewal()
                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
            Else
                m_PageNumL = 0
                iZ = GetKosu(m_PageNumL)
                m_SelectedPageNum = 1
                .LayoutChange(False)
                cAlbum1.PictureRenewal()

                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
            End If
            Call PicSelect()
        End With
        ' After the layout is settled, page attributes, the page panel, menus and the thumbnail
        ' selection are refreshed, and the album is marked dirty.
        cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
        cAlbum1.PagePanelRefresh()

        With cAlbum1.m_AlbumForm
            .MenuEnablePageHandle()
            .MenuEnablePicHandle(emPicNum)
        End With
        cAlbum1.frmAlbumThumbNailSelectChange()
        RenewalPageView()

        cAlbum1.SetAlbumDirty()

        m_FlagDraw = False

    End Sub

    ''' <summary>
    ''' Steps back one picture. Unlike cmdFirst, it redraws only one slot when the target picture is
    ''' on a page already displayed.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Dim iZ As Integer
        Dim ii As Integer
        Dim iPageNumN_R As Integer
        Dim iPageNumOld As Integer
        Dim iTotalPage As Integer
        Dim iKosu As Integer

        iTotalPage = GetTotalKosu(m_TotalPageNum)

        On Error Resume Next

        ' On picture 1, emPicNum - 1 is 0, so a running slide show is stopped and nothing else
        ' changes.
        If emPicNum - 1 < 1 Then
            StopSlideShow()
            Exit Sub
        End If

        ResetReDoUnDo()
        ResetAllDrawMode()
        EndPolygonDraw()
        SetFontStyle(emPicNum)
        ' The current picture's font style is stored, and the style of the picture about to be
        ' shown is loaded.
        GetFontStyle(emPicNum - 1)

        InterruptProc()
        SetTrimEmpty()
        SetTrimPicPasted()
        ResetObjectDrawMode(True)
        Me.Refresh()
        If m_FlagGasituChange Then
            ViewSaveOverWrite(m_AlbumTabIndex, hBitmap, emPicNum, IsSizeChanged, True, False)
            m_FlagGasituChange = False
        End If
        RegToAlbum()
        iPageNumOld = emPicNum
        emPicNum = emPicNum - 1

        ' Repeats the lower bound after the save calls. If emPicNum has dropped below 1, it is
        ' clamped to 1 and the handler exits without setting m_FlagDraw.
        If emPicNum < 1 Then
            emPicNum = 1
            Exit Sub
        End If
        m_FlagDraw = True
        InitialAllReset(False)
        RegFromAlbum(False)
        LabelPageNum.Text = CStr(emPicNum) & "/" & iTotalPage
        emPageNum = GetPicPageNum(emPicNum)

        Call RenewalControlArrange(iPageNumOld)

        ' Picture count of the left page as currently displayed. It is the slot offset for
        ' pictures on the right-hand page.
        iKosu = GetKosu(m_PageNumL)

        MakeAllPictureBitmap()
        StatusBarPicInfoShow()

        If GetFlagTitle(GetPicPageNum(iPageNumOld)) = True Then
            TitleArray(iPageNumOld) = strTitleText
            RTFTitleArray(iPageNumOld) = strRTFTitleText
        End If
        If GetFlagComment(GetPicPageNum(iPageNumOld)) = True Then
            CommentArray(iPageNumOld) = strCommentText
            RTFCommentArray(iPageNumOld) = strRTFCommentText
        End If

        FlagTextChange = True
        Call RefreshTitleText(emPicNum)
        Call RefreshCommentText(emPicNum)
        FlagTextChange = False

        Call ExifInfoShow()
        Call ReDoUnDoEnableChange(False)

        Me.Refresh()
        With cAlbum1.m_AlbumForm
            ' If the picture's page is not the displayed page, the layout is rebuilt for that
            ' page. Otherwise only its slot is redrawn, at GetPicPos - 1; for example, position 3
            ' gives ExPic(2).
            If LayoutType = LayoutPage.SinglePage Then
                ii = 0
                If emPageNum <> m_PageNumL Then
                    m_PageNumL = emPageNum
                    .LayoutChange(False)
                    cAlbum1.PictureRenewal()
                    .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Else
                    ii = GetPicPos(emPicNum)
                    cPictureShow.PictureShow(.ExPic(ii - 1), PicArray(emPicNum), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(CInt(ii - 1), emPicNum, emPageNum)
                    If GetFlagTitle(emPageNum) = True Then VerticalAlignment(TitleArray(emPicNum), .ExTitle(ii - 1), ii - 1, TextBoxType.TitleType, -1, True)
                    If GetFlagComment(emPageNum) = True Then VerticalAlignment(CommentArray(emPicNum), .ExComment(ii - 1), ii - 1, TextBoxType.CommentType, -1, True)
                End If
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ' In this layout, odd pages sit on the left (offset 0) and even pages on the right
                ' (offset iKosu). For example, page 4 with 2 pictures on page 3 and position 1
                ' gives slot 2 - 1 + 1 = 2.
                iPageNumN_R = GetPicPageNum(emPicNum)
                If iPageNumN_R Mod 2 = 1 Then
                    ii = 0
                Else
                    ii = iKosu
                End If

                m_SelectedPageNum = emPageNum
                ' For a page outside the displayed pair, the left page becomes the pair's odd
                ' page: page 6 gives 5 and page 7 stays 7.
                If emPageNum <> m_PageNumL And emPageNum <> m_PageNumL + 1 Then
                    If emPageNum Mod 2 = 0 Then
                        m_PageNumL = emPageNum - 1
                    Else
                        m_PageNumL = emPageNum
                    End If

                    .LayoutChange(False)
                    cAlbum1.PictureRenewal()
                    .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Else
                    iZ = GetPicPos(emPicNum)
                    cPictureShow.PictureShow(.ExPic(ii - 1 + iZ), PicArray(emPicNum), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(CInt(ii - 1 + iZ), emPicNum, iPageNumN_R)
                    If GetFlagTitle(emPageNum) = True Then VerticalAlignment(TitleArray(emPicNum), .ExTitle(ii - 1 + iZ), ii - 1 + iZ, TextBoxType.TitleType, -1, True)
                    If GetFlagComment(emPageNum) = True Then VerticalAlignment(CommentArray(emPicNum), .ExComment(ii - 1 + iZ), ii - 1 + iZ, TextBoxType.CommentType, -1, True)
                End If

            Else
                ' Here parity is reversed, so pairs start on an even page. Page 5 gives a left
                ' page of 4, and an odd page takes the iKosu offset.
                iPageNumN_R = GetPicPageNum(emPicNum)
                If iPageNumN_R Mod 2 = 0 Then
                    ii = 0
                Else
                    ii = iKosu
                End If

                m_SelectedPageNum = emPageNum
                If emPageNum <> m_PageNumL And emPageNum <> m_PageNumL + 1 Then
                    If emPageNum Mod 2 = 1 Then
                        m_PageNumL = emPageNum - 1
                    Else
                        m_PageNumL = emPageNum
                    End If
                    .LayoutChange(False)
                    cAlbum1.PictureRenewal()
                    .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Else
                    iZ = GetPicPos(emPicNum)
                    cPictureShow.PictureShow(.ExPic(ii - 1 + iZ), PicArray(emPicNum), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(CInt(ii - 1 + iZ), emPicNum, iPageNumN_R)
                    If GetFlagTitle(emPageNum) = True Then VerticalAlignment(TitleArray(emPicNum), .ExTitle(ii - 1 + iZ), ii - 1 + iZ, TextBoxType.TitleType, -1, True)
                    If GetFlagComment(emPageNum) = True Then VerticalAlignment(CommentArray(emPicNum), .ExComment(ii - 1 + iZ), ii - 1 + iZ, TextBoxType.CommentType, -1, True)
                End If
            End If
            Call PicSelect()
        End With
        cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
        cAlbum1.PagePanelRefresh()

        With cAlbum1.m_AlbumForm
            .MenuEnablePageHandle()
            .MenuEnablePicHandle(emPicNum)
        End With
        cAlbum1.frmAlbumThumbNailSelectChange()
        Call RenewalPageView()

        cAlbum1.SetAlbumDirty()

        ' Cleared only on the normal path; the early exits above leave it as it was.
        m_FlagDraw = False

    End Sub

    ''' <summary>
    ''' Makes emPicNum the sole selected picture and computes m_PicAddIndex, its slot index counted
    ''' across the displayed pages, with the left page first.
    ''' </summary>
    Private Sub PicSelect()
        Dim iPageKosuT As Integer

        If LayoutType = LayoutPage.SinglePage Then
            iPageKosuT = 0
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            iPageKosuT = 0
        Else
            ' Only the double-page layout adds the left page's count here, and it is used only
            ' when that left page is 0.
            iPageKosuT = GetKosu(m_PageNumL)
        End If

        m_FlagPicSelected = True
        ReDim m_SelectedPicNumArray(0)
        m_SelectedPicNumArray(0) = emPicNum

        Dim iPicPos As Integer = GetPicPos(emPicNum)
        m_PicAddPageNum = m_PageNumL
        Dim iPageKosu As Integer = GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.DoublePage Then
            ' With page 0 on the left, the index is position - 1 plus page 0's count. For example,
            ' 3 pictures on page 0 and position 2 give 4.
            If m_PageNumL = 0 Then
                m_PicAddIndex = iPicPos - 1 + iPageKosuT
            ElseIf emPageNum = m_PageNumL Then
                m_PicAddIndex = iPicPos - 1
            Else
                ' A picture on the right page comes after all the left page's slots. For example,
                ' 4 pictures on the left and position 2 give 5.
                m_PicAddIndex = iPageKosu + iPicPos - 1
            End If
        Else
            If emPageNum = m_PageNumL Then
                m_PicAddIndex = iPicPos - 1
            Else
                m_PicAddIndex = iPageKosu + iPicPos - 1
            End If
        End If
        m_SelectedPicNum = emPicNum

        ' Picture info goes to the album form's status strip while frmAlbum is shown, and
        ' otherwise to the thumbnail window's strip.
        If cAlbum1.IsFormShown("frmAlbum") = True Then
            Thumbnail.StatusStripPicInfoShow(frmAlbum.StatusStrip1, emPicNum)
        Else
            Thumbnail.StatusStripPicInfoShow(Thumbnail.StatusStrip1, emPicNum)
        End If
    End Sub
End Class
End Namespace
