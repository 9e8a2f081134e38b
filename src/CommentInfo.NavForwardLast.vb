' Handles the next-picture and last-picture buttons of a form that edits a picture's title,
' comment and text fonts, and it pushes the form's edits back to the album. Each move does the
' same steps in order. It stores the current picture's font settings, changed image and
' title/comment text, moves emPicNum, loads the new picture's settings and text, and then
' refreshes the album form. Font settings live in the shared cPublicVar.tmStyle table, so
' SetFontStyle must run for the old picture before GetFontStyle overwrites the form's fields with
' the new picture's values. cAlbumLayout.m_FlagDraw is raised for each update and lowered when it
' ends.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Advances to the next picture. When that picture is on the page or spread already shown, only
    ''' the slot of the picture just left is redrawn on the album form. Otherwise the displayed page
    ''' or spread is switched.
    ''' </summary>
    Private Sub cmdForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnForward.Click
        Dim cnt As Integer
        Dim tmp_TotalKosu As Integer
        Dim PicNumTmp As Integer
        Dim tmpPageNum As Integer
        Dim tmpPicNum As Integer
        Dim cOffset As Integer

        ' Total picture count across all pages. It is read before On Error Resume Next, so a
        ' failure here still raises.
        tmp_TotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

        ' From here on, a failing statement is skipped and execution carries on with the next one,
        ' so an error leaves a partly applied update instead of stopping the handler.
        On Error Resume Next

        ' On the last picture, for example emPicNum 12 of 12, the button only stops the slide show
        ' and leaves everything else unchanged.
        If emPicNum + 1 > tmp_TotalKosu Then
            StopSlideShow()
            Exit Sub
        End If

        ResetReDoUnDo()
        ResetAllDrawMode()
        EndPolygonDraw()

        ' The current picture's font fields are saved before the next picture's are loaded into
        ' the same form fields; reversing these two calls would lose unsaved font edits.
        SetFontStyle(emPicNum)
        GetFontStyle(emPicNum + 1)
        InterruptProc()

        SetTrimEmpty()
        SetTrimPicPasted()


        Refresh()
        ResetObjectDrawMode(True)

        ' A pending image change is written back while emPicNum still names the picture being
        ' left, and the flag is cleared so the same change is not saved again.
        If cPublicVar.m_FlagGasituChange = True Then
            cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, hBitmap, emPicNum, IsSizeChanged(), True, False)
            cPublicVar.m_FlagGasituChange = False
        End If
        RegToAlbum()

        ' PicNumTmp keeps the picture being left, so its text can be stored and its album slot
        ' redrawn after emPicNum moves on.
        PicNumTmp = emPicNum
        emPicNum = emPicNum + 1

        If emPicNum > tmp_TotalKosu Then
            emPicNum = tmp_TotalKosu
            Exit Sub
        End If

        ' Stays raised through the album refresh below and is lowered at the end of the handler.
        cAlbumLayout.m_FlagDraw = True

        InitialAllReset(False)
        RegFromAlbum(False)

        Me.LabelPageNum.Text = emPicNum & "/" & tmp_TotalKosu
        emPageNum = cPageAttribute.GetPicPageNum(emPicNum)
        RenewalControlArrange(PicNumTmp)

        ' Picture count of the currently shown left page, read before m_PageNumL may change below;
        ' in spread layouts it is the slot offset for pictures on the right page.
        cnt = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        MakeAllPictureBitmap()

        StatusBarPicInfoShow()

        ' The old picture's edited text is copied into the shared arrays before RefreshTitleText
        ' and RefreshCommentText load the new picture's text into the form.
        If cPageAttribute.GetFlagTitle(cPageAttribute.GetPicPageNum(PicNumTmp)) = True Then
            cPublicVar.TitleArray(PicNumTmp) = strTitleText
            cPublicVar.RTFTitleArray(PicNumTmp) = strRTFTitleText
        End If
        'コメント
        If cPageAttribute.GetFlagComment(cPageAttribute.GetPicPageNum(PicNumTmp)) = True Then
            cPublicVar.CommentArray(PicNumTmp) = strCommentText
            cPublicVar.RTFCommentArray(PicNumTmp) = strRTFCommentText
        End If
        ' FlagTextChange is True only while the new picture's title and comment are being loaded.
        FlagTextChange = True

        RefreshTitleText(emPicNum)
        RefreshCommentText(emPicNum)

        FlagTextChange = False
        ExifInfoShow()


        ReDoUnDoEnableChange(False)

        Refresh()

        With cAlbum1.m_AlbumForm

            ' Single-page layout: a new page redraws the whole page; on the same page only the
            ' previous picture's slot is redrawn so its edits appear.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cOffset = 0

                If emPageNum <> cPublicVar.m_PageNumL Then
                    cPublicVar.m_PageNumL = emPageNum

                    .LayoutChange(False)

                    cAlbum1.PictureRenewal()

                    .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)

                Else

                    ' The position from GetPicPos is offset by -1 to index ExPic, ExTitle and
                    ' ExComment, so position 3 maps to slot 2.
                    tmpPicNum = cPageAttribute.GetPicPos(PicNumTmp)
                    cPictureShow.PictureShow(.ExPic(tmpPicNum - 1), cPublicVar.PicArray(PicNumTmp), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(tmpPicNum - 1, PicNumTmp, emPageNum)
                    'タイトル

                    If cPageAttribute.GetFlagTitle(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(PicNumTmp), .ExTitle(tmpPicNum - 1), tmpPicNum - 1, cPublicVar.TextBoxType.TitleType, -1, True)
                    End If
                    'コメント
                    If cPageAttribute.GetFlagComment(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(PicNumTmp), .ExComment(tmpPicNum - 1), tmpPicNum - 1, cPublicVar.TextBoxType.CommentType, -1, True)
                    End If
                End If
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                ' Spread layout whose left page is odd. The previous picture is on the left page
                ' when its page number is odd (offset 0), and otherwise on the right page, after
                ' the left page's cnt slots. For example, cnt 4 and position 2 on the right page
                ' give slot 2 - 1 + 4 = 5.
                tmpPageNum = cPageAttribute.GetPicPageNum(PicNumTmp)
                If tmpPageNum Mod 2 = 1 Then
                    cOffset = 0
                Else
                    cOffset = cnt
                End If
                cPublicVar.m_SelectedPageNum = emPageNum

                ' The new page lies outside the shown spread, so the left page becomes the odd
                ' page of its pair: page 6 gives left page 5, and page 7 stays 7.
                If emPageNum <> cPublicVar.m_PageNumL And emPageNum <> cPublicVar.m_PageNumL + 1 Then
                    If emPageNum Mod 2 = 0 Then
                        cPublicVar.m_PageNumL = emPageNum - 1
                    Else
                        cPublicVar.m_PageNumL = emPageNum
                    End If

                    .LayoutChange(False)

                    cAlbum1.PictureRenewal()

                    .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
                Else

                    tmpPicNum = cPageAttribute.GetPicPos(PicNumTmp)
                    cPictureShow.PictureShow(.ExPic(tmpPicNum - 1 + cOffset), cPublicVar.PicArray(PicNumTmp), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(tmpPicNum - 1 + cOffset, PicNumTmp, tmpPageNum)
                    'タイトル
                    If cPageAttribute.GetFlagTitle(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(PicNumTmp), .ExTitle(tmpPicNum - 1 + cOffset), tmpPicNum - 1 + cOffset, cPublicVar.TextBoxType.TitleType, -1, True)
                    End If
                    'コメント
                    If cPageAttribute.GetFlagComment(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(PicNumTmp), .ExComment(tmpPicNum - 1 + cOffset), tmpPicNum - 1 + cOffset, cPublicVar.TextBoxType.CommentType, -1, True)
                    End If
                End If
            Else
                ' Remaining layout has an even left page, so both parity tests are swapped: a
                ' previous picture on an odd page takes offset cnt, and page 5 gives left page 4.
                tmpPageNum = cPageAttribute.GetPicPageNum(PicNumTmp)
                If tmpPageNum Mod 2 = 0 Then
                    cOffset = 0
                Else
                    cOffset = cnt
                End If
                cPublicVar.m_SelectedPageNum = emPageNum
                If emPageNum <> cPublicVar.m_PageNumL And emPageNum <> cPublicVar.m_PageNumL + 1 Then
                    If emPageNum Mod 2 = 1 Then
                        cPublicVar.m_PageNumL = emPageNum - 1
                    Else
                        cPublicVar.m_PageNumL = emPageNum
                    End If

                    .LayoutChange(False)

                    cAlbum1.PictureRenewal()

                    .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
                Else

                    tmpPicNum = cPageAttribute.GetPicPos(PicNumTmp)
                    cPictureShow.PictureShow(.ExPic(tmpPicNum - 1 + cOffset), cPublicVar.PicArray(PicNumTmp), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    cAlbum1.SetOneMamezu(tmpPicNum - 1 + cOffset, PicNumTmp, tmpPageNum)
                    'タイトル
                    If cPageAttribute.GetFlagTitle(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(PicNumTmp), .ExTitle(tmpPicNum - 1 + cOffset), tmpPicNum - 1 + cOffset, cPublicVar.TextBoxType.TitleType, -1, True)
                    End If
                    'コメント
                    If cPageAttribute.GetFlagComment(emPageNum) = True Then
                        cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(PicNumTmp), .ExComment(tmpPicNum - 1 + cOffset), tmpPicNum - 1 + cOffset, cPublicVar.TextBoxType.CommentType, -1, True)
                    End If
                End If
            End If
            ' Whatever branch ran, selection, page attributes, menus, thumbnails and the page view
            ' are then refreshed for the new emPicNum.
            PicSelect()
            cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)

            cAlbum1.PagePanelRefresh()
            .MenuEnablePageHandle()
            .MenuEnablePicHandle(emPicNum)

            cAlbum1.frmAlbumThumbNailSelectChange()

            cAlbumPageViewLayout.RenewalPageView()
        End With
        cAlbum1.SetAlbumDirty()
        cAlbumLayout.m_FlagDraw = False
    End Sub

    ''' <summary>
    ''' Jumps straight to the last picture. Unlike the forward handler, it does not stop when
    ''' already on the last picture, and it always redraws the whole page or spread holding that
    ''' picture instead of a single slot.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLast.Click
        Dim cnt As Integer
        Dim cOffset As Integer
        Dim PicNumTmp As Integer
        Dim tmp_TotalKosu As Integer

        ' Read before On Error Resume Next, so a failure here still raises; later errors are
        ' skipped.
        tmp_TotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

        On Error Resume Next


        ResetReDoUnDo()
        ResetAllDrawMode()
        EndPolygonDraw()

        ' Saves the old picture's fonts first, then loads those of the last picture, whose number
        ' equals the total count.
        SetFontStyle(emPicNum)
        GetFontStyle(tmp_TotalKosu)

        SetTrimEmpty()
        SetTrimPicPasted()

        InterruptProc()
        cAlbumLayout.m_FlagDraw = True
        SetTrimEmpty()
        Refresh()
        ResetObjectDrawMode(True)

        ' A pending image change is saved under the old emPicNum before emPicNum is replaced
        ' below.
        If cPublicVar.m_FlagGasituChange = True Then
            cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, hBitmap, emPicNum, IsSizeChanged(), True, False)
            cPublicVar.m_FlagGasituChange = False
        End If
        RegToAlbum()

        PicNumTmp = emPicNum
        emPicNum = tmp_TotalKosu
        InitialAllReset(False)
        RegFromAlbum(False)

        Me.LabelPageNum.Text = emPicNum & "/" & tmp_TotalKosu
        emPageNum = cPageAttribute.GetPicPageNum(emPicNum)
        RenewalControlArrange(PicNumTmp)

        MakeAllPictureBitmap()

        StatusBarPicInfoShow()

        ' Text edited for the picture being left is stored before the last picture's text is
        ' loaded into the form.
        If cPageAttribute.GetFlagTitle(cPageAttribute.GetPicPageNum(PicNumTmp)) = True Then
            cPublicVar.TitleArray(PicNumTmp) = strTitleText
            cPublicVar.RTFTitleArray(PicNumTmp) = strRTFTitleText
        End If
        'コメント
        If cPageAttribute.GetFlagComment(cPageAttribute.GetPicPageNum(PicNumTmp)) = True Then
            cPublicVar.CommentArray(PicNumTmp) = strCommentText
            cPublicVar.RTFCommentArray(PicNumTmp) = strRTFCommentText
        End If

        FlagTextChange = True

        RefreshTitleText(emPicNum)
        RefreshCommentText(emPicNum)
        FlagTextChange = False
        ExifInfoShow()


        ReDoUnDoEnableChange(False)

        Me.Refresh()

        With cAlbum1.m_AlbumForm

            ' Single page: the displayed page becomes the last picture's page.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cnt = 0
                cPublicVar.m_PageNumL = emPageNum
                .LayoutChange(False)
                cAlbum1.PictureRenewal()

                .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                ' Odd left page: if the last picture is on page 8, the spread shown is 7 and 8.
                If emPageNum Mod 2 = 1 Then
                    cPublicVar.m_PageNumL = emPageNum
                Else
                    cPublicVar.m_PageNumL = emPageNum - 1
                End If
                cOffset = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                If emPageNum Mod 2 = 1 Then
                    cnt = 0
                Else
                    cnt = cOffset
                End If
                cPublicVar.m_SelectedPageNum = emPageNum

                .LayoutChange(False)
                cAlbum1.PictureRenewal()
                .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
            Else
                ' Even left page: if the last picture is on page 9, the spread shown is 8 and 9.
                If emPageNum Mod 2 = 0 Then
                    cPublicVar.m_PageNumL = emPageNum
                Else
                    cPublicVar.m_PageNumL = emPageNum - 1
                End If

                cOffset = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                If emPageNum Mod 2 = 0 Then
                    cnt = 0
                Else
                    cnt = cOffset
                End If
                cPublicVar.m_SelectedPageNum = emPageNum

                .LayoutChange(False)

                cAlbum1.PictureRenewal()

                .LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
            End If
            PicSelect()
            cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
            cAlbum1.PagePanelRefresh()
            .MenuEnablePageHandle()
            .MenuEnablePicHandle(emPicNum)

            cAlbum1.frmAlbumThumbNailSelectChange()

            cAlbumPageViewLayout.RenewalPageView()
        End With
        FlagProcessing = False
        cAlbum1.SetAlbumDirty()
        cAlbumLayout.m_FlagDraw = False
    End Sub

    ''' <summary>
    ''' Writes the form's title and comment font fields into the tmStyle entry chosen by the
    ''' picture's page: its layout style, selected sheet number and paper flag. Pages that share
    ''' those three values share one entry, so the values saved here also apply to the other pages.
    ''' Vertical alignment is stored for the title only.
    ''' </summary>
    Private Sub SetFontStyle(ByVal tmpPicNum As Integer)
        Dim tmpPageNum As Integer

        tmpPageNum = cPageAttribute.GetPicPageNum(tmpPicNum)

        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignH = CommentInfoTitleFontAlignH
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignH = CommentInfoCommentFontAlignH
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontName = CommentInfoTitleFontName
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontName = CommentInfoCommentFontName
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontSize = CommentInfoTitleFontSize
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontSize = CommentInfoCommentFontSize
        cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignV = CommentInfoTitleFontAlignV
    End Sub

    ''' <summary>
    ''' Reverse of SetFontStyle. It loads the same seven font fields from the tmStyle entry of the
    ''' given picture's page into the form's fields.
    ''' </summary>
    Private Sub GetFontStyle(ByVal tmpPicNum As Integer)
        Dim tmpPageNum As Integer

        tmpPageNum = cPageAttribute.GetPicPageNum(tmpPicNum)

        CommentInfoTitleFontAlignH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignH
        CommentInfoCommentFontAlignH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignH
        CommentInfoTitleFontName = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontName
        CommentInfoCommentFontName = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontName
        CommentInfoTitleFontSize = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontSize
        CommentInfoCommentFontSize = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontSize
        CommentInfoTitleFontAlignV = cPublicVar.tmStyle(cPublicVar.tmPageInfo(tmpPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(tmpPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(tmpPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignV
    End Sub

    ''' <summary>
    ''' Commits the current picture's pending edits (fonts, title, comment and changed image) to the
    ''' album without moving to another picture, using the same save steps as the navigation
    ''' handlers.
    ''' </summary>
    Public Sub SetAlbumData()

        SetFontStyle(emPicNum)

        ' While FlagBusy is set, a pending image change is dropped instead of saved, and the GDI
        ' bitmap in PicViewSubhBitmap is released; setting the handle to 0 stops a later call from
        ' deleting the same handle twice.
        If FlagBusy = True Then
            cPublicVar.m_FlagGasituChange = False
            If PicViewSubhBitmap <> 0 Then
                cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                PicViewSubhBitmap = 0
            End If
        End If

        ' The thumbnail panel is refreshed in every mode except the split mode.
        If cPublicVar.m_FlagMode <> cPublicVar.AlbumModeSelection.AlbumSplitMode Then
            Thumbnail.PicPanel.Refresh()
        End If

        cAlbumLayout.m_FlagDraw = True

        ' Text is stored under the current picture number, and only when the current page has a
        ' title or comment area.
        If cPageAttribute.GetFlagTitle(emPageNum) = True Then
            cPublicVar.TitleArray(emPicNum) = strTitleText
            cPublicVar.RTFTitleArray(emPicNum) = strRTFTitleText
        End If

        If cPageAttribute.GetFlagComment(emPageNum) = True Then
            cPublicVar.CommentArray(emPicNum) = strCommentText
            cPublicVar.RTFCommentArray(emPicNum) = strRTFCommentText
        End If

        ' When FlagBusy was set this flag was cleared above, so the overwrite only runs for a
        ' change made while not busy.
        If cPublicVar.m_FlagGasituChange = True Then

            cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, hBitmap, emPicNum, IsSizeChanged(), True, False)

            cPublicVar.m_FlagGasituChange = False
        End If
        ResetReDoUnDo()
        RegToAlbum()

        cAlbumLayout.m_FlagDraw = False

    End Sub


End Class
End Namespace
