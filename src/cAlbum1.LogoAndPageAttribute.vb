' Builds, paints and releases the GDI bitmaps that preview header and footer logos, and reshapes
' the album's shared page tables when the page layout changes. MakeHeaderFooterLogoPreviewhBitmap
' loads a logo into a handle owned by the caller. DrawHeaderFooterLogoPreview scales that handle
' into a PictureBox's Graphics. The Delete routines free it and reset it to zero, the value every
' routine here reads as "no logo". SetPageAttributeByLayoutChange first calls SetPageAttributeEx
' to store the new layout and recompute cPublicVar.m_TotalpageNum, then resizes the picture,
' title, comment, header and footer arrays in cPublicVar. When pages are removed,
' ReserveHeaderFooterArray parks the dropped pages' header and footer text before those arrays are
' cut.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1


    ''' <summary>
    ''' Loads the logo for the header or footer chosen by tmpPHFTCSelect into hBitmap, first freeing
    ''' any bitmap already held. With FlagTempParentFolderLogo set, the file from
    ''' GetHeaderFooterLogoFilePath is tried first; if that file is absent, or the flag is clear,
    ''' the registered logo under the settings folder is used. Whenever no file is found, hBitmap
    ''' stays at zero, which DrawHeaderFooterLogoPreview paints as the unregistered caption.
    ''' </summary>
    Sub MakeHeaderFooterLogoPreviewhBitmap(ByRef hBitmap As Integer, ByVal tmpPHFTCSelect As cPublicVar.EnumPHFTC, ByVal FlagTempParentFolderLogo As Boolean)
        Dim file_name As String, Height As Integer
        Dim r As Integer, OrgWidth As Integer, OrgHeight As Integer
        Dim SubFolderPath As String, RegHeaderFooterLogoFolder As String
        Dim LogoFolderPath As String

        '旧プレビューイメージを破棄
        DeleteHeaderFooterLogoPreviewhBitmap(hBitmap)

        ' When the flag is set and that file exists, the registered-folder lookup below is skipped
        ' entirely.
        If FlagTempParentFolderLogo = True Then
            file_name = GetHeaderFooterLogoFilePath(tmpPHFTCSelect)
            If My.Computer.FileSystem.FileExists(file_name) = True Then GoTo draw_logo
        End If

        SubFolderPath = cDrawPicture.GetSettingFileFolderPath & cPublicVar.m_strPathSeparatorChar

        ' Only the header selection reads the header logo folder; every other selection value,
        ' footer included, falls to the footer folder.
        If tmpPHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
            RegHeaderFooterLogoFolder = cPublicVar.RegHeaderLogoFolder
        Else
            RegHeaderFooterLogoFolder = cPublicVar.RegFooterLogoFolder
        End If
        LogoFolderPath = SubFolderPath & RegHeaderFooterLogoFolder
        ' GetRegLogoFileName gives a bare file name, so the folder path is prefixed below; an
        ' empty result means no logo is registered, and the routine ends with hBitmap at zero.
        file_name = GetRegLogoFileName(LogoFolderPath)
        If file_name = String.Empty Then Exit Sub

        file_name = LogoFolderPath & file_name
        If My.Computer.FileSystem.FileExists(file_name) = False Then Exit Sub

draw_logo:
        ' The caller receives the loaded image only through hBitmap.
        r = cDrawPicture.DrawPic(file_name, hBitmap, 0, 0, False, OrgWidth, OrgHeight, Height, True, False)

    End Sub

    ''' <summary>
    ''' Frees a GDI bitmap and zeroes the variable, so a second call, or a call with a zero handle,
    ''' does nothing; zero is the no-bitmap marker throughout this module.
    ''' </summary>
    Sub DeleteHeaderFooterLogoPreviewhBitmap(ByRef hBitmap As Integer)
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If
    End Sub

    '2008.01.23
    Sub DeleteHeaderFooterLogohBitmap(ByRef hBitmap As Integer)
        ' Same release as the preview version, followed by a repaint of the on-screen header and
        ' footer areas so they stop showing the freed logo.
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If

        'displayディバイスのヘッダーフッター描画関連をリフレッシュする
        HeaderFooterRefresh()
    End Sub

    'displayディバイスのヘッダーフッター描画関連領域をリフレッシュする
    Sub HeaderFooterRefresh()
        ' Either page panel may be missing, so each is checked for Nothing before its Refresh; the
        ' page view is renewed regardless of the panels' state.
        If m_AlbumForm.PagePanel(0) IsNot Nothing Then m_AlbumForm.PagePanel(0).Refresh()
        If m_AlbumForm.PagePanel(1) IsNot Nothing Then m_AlbumForm.PagePanel(1).Refresh()
        cAlbumPageViewLayout.RenewalPageView()
    End Sub

    'カレント選択のロゴ画像をPictureBoxに表示する
    Sub DrawHeaderFooterLogoPreview(ByVal pic As PictureBox, ByVal hBitmap As Integer, ByVal g As Graphics, _
                                ByVal FlagLogoShown As Boolean)
        ' Paints hBitmap into pic's client area through g. A zero handle yields only the gray
        ' unregistered caption. Otherwise the bitmap is drawn at natural size if it fits, or
        ' scaled with its aspect ratio kept. When FlagLogoShown is False, a dark badge with the
        ' hidden caption is laid on top.
        Dim file_name As String, Width As Single, Height As Single
        Dim ImageXOffset As Single, ImageYOffset As Single, ImageWidth As Single, ImageHeight As Single
        Dim r As Integer, OrgWidth As Integer, OrgHeight As Integer
        Dim source_dc As Integer, dest_dc As Integer, StringFromat As System.Drawing.StringFormat
        Dim fnt As System.Drawing.Font
        Dim r_bitmap As cPublicVar.BitmapEx, xx As Single
        Dim g_SCP_W As Single, g_SC_H As Single, old_bmp As Integer, W As Integer
        Dim SubFolderPath As String, RegHeaderFooterLogoFolder As String
        Dim r_pic_bitmap As cPublicVar.BitmapEx, hPicBitmap As Integer
        Dim old_bmp1 As Integer, old_bmp2 As Integer, old_bmp0 As Integer, PicWidth As Integer, PicHeight As Integer
        Dim StrCaption As String, Font As System.Drawing.Font, rc As System.Drawing.RectangleF
        Dim FontSize As System.Drawing.SizeF, BackBrush As System.Drawing.SolidBrush
        Dim ForeBrush As System.Drawing.SolidBrush

        Width = pic.ClientRectangle.Width
        Height = pic.ClientRectangle.Height

        If hBitmap = 0 Then
            GoTo no_file
        End If

        ' The device context must be released before g is used again for text, so all GDI work
        ' sits between this call and ReleaseHdc.
        dest_dc = g.GetHdc
        ' Only the pixel width and height are taken from the bitmap's GDI description; they drive
        ' the fit below.
        cAPIFunctions.GetBitmapObject(hBitmap, Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), r_pic_bitmap)
        PicWidth = r_pic_bitmap.bmWidth
        PicHeight = r_pic_bitmap.bmHeight

        '縮小率を求めるため、画像の幅を求める
        xx = 3
        ' Both sides must be strictly smaller than the box for the logo to be centred unscaled;
        ' e.g. 60x40 in a 120x80 box lands at (30, 20). An equal side sends it to the scaled path.
        If PicWidth < Width And PicHeight < Height Then
            ImageXOffset = (Width - PicWidth) / 2
            ImageYOffset = (Height - PicHeight) / 2
            ImageWidth = PicWidth
            ImageHeight = PicHeight
        Else
            ' Scale first to the box width less a 3-pixel margin each side. Example: 400x100 in
            ' 120x80 gives width 114, height 100*114/400 = 28.5, top (80-28.5)/2 = 25.75.
            ImageXOffset = xx
            ImageWidth = Width - 2 * xx
            ImageHeight = PicHeight * ImageWidth / PicWidth
            ImageYOffset = (Height - ImageHeight) / 2
            ' A negative top means the scaled height overflowed, so height is fitted instead.
            ' Example: 100x400 in 120x80 first gives height 456; refitting gives height 74, width
            ' 100*74/400 = 18.5 and left (120-18.5)/2 = 50.75.
            If ImageYOffset < 0 Then
                ImageYOffset = xx
                ImageHeight = Height - 2 * xx
                ImageWidth = PicWidth * ImageHeight / PicHeight
                ImageXOffset = (Width - ImageWidth) / 2
            End If
        End If
        ' A memory DC compatible with the target holds the bitmap as the copy source.
        source_dc = CreateCompatibleDC(dest_dc)
        old_bmp0 = SelectObject(source_dc, hBitmap)
        ' HALFTONE averages source pixels when shrinking; GDI requires the brush origin to be
        ' reset after choosing this mode, hence the next call.
        SetStretchBltMode(dest_dc, HALFTONE)
        SetBrushOrgEx(dest_dc, 0, 0, 0)
        W = StretchBlt(dest_dc, ImageXOffset, ImageYOffset, ImageWidth, ImageHeight, source_dc, 0, 0, PicWidth, PicHeight, SRC_COPY)
        ' The original bitmap is selected back before the DC is deleted, because a GDI bitmap can
        ' sit in only one DC at a time and hBitmap must stay usable for later paints and for
        ' DeleteObject.
        SelectObject(source_dc, old_bmp0)
        DeleteDC(source_dc)
        g.ReleaseHdc(dest_dc)

        '非表示の文字を出力する
        If FlagLogoShown = False Then
            ' The badge rectangle is the measured text size plus 2 pixels, centred in the box; the
            ' text is centred in the full box with the same alignment, so it falls inside the
            ' badge.
            StrCaption = "(非表示)"
            Font = New System.Drawing.Font("MS UI Gothic", 9)
            rc = New RectangleF(0, 0, Width, Height)
            FontSize = g.MeasureString(StrCaption, Font)
            FontSize.Width += 2
            FontSize.Height += 2

            StringFromat = New StringFormat
            StringFromat.Alignment = System.Drawing.StringAlignment.Center
            StringFromat.LineAlignment = System.Drawing.StringAlignment.Center '縦方向
            BackBrush = New SolidBrush(ToColor(RGB(64, 64, 64)))
            g.FillRectangle(BackBrush, New Rectangle((rc.Width - FontSize.Width) / 2, _
                                         (rc.Height - FontSize.Height) / 2, _
                                         FontSize.Width, FontSize.Height))
            ForeBrush = New SolidBrush(Color.White)
            g.DrawString(StrCaption, Font, ForeBrush, rc, StringFromat)
            ForeBrush.Dispose()
            BackBrush.Dispose()
            StringFromat.Dispose()
            Font.Dispose()
        End If
        ' Skips the unregistered caption, which belongs only to the zero-handle case.
        Exit Sub

' No device context was taken on this path, so g is drawn on directly and no image appears.
no_file:
        StrCaption = "未登録"
        Font = New System.Drawing.Font("MS UI Gothic", 9)
        StringFromat = New StringFormat
        StringFromat.Alignment = System.Drawing.StringAlignment.Center
        StringFromat.LineAlignment = System.Drawing.StringAlignment.Center '縦方向
        ForeBrush = New SolidBrush(Color.Gray)
        g.DrawString(StrCaption, Font, ForeBrush, New Rectangle(0, 0, Width, Height), StringFromat)
        ForeBrush.Dispose()
        StringFromat.Dispose()
        Font.Dispose()
    End Sub


    ''' <summary>
    ''' Applies a new layout (N, NN, emFlagSelectedPaper), then resizes every per-slot and per-page
    ''' array to the page count that SetPageAttributeEx computes. With no pictures, the count is
    ''' instead forced to one page for the single layout or two otherwise, and every page gets the
    ''' new layout. emFlagPaperSize is used only at the end to recompute the picture and mamezu
    ''' sizes.
    ''' </summary>
    Sub SetPageAttributeByLayoutChange(ByVal N As Integer, ByVal NN As Integer, ByVal emFlagSelectedPaper As Integer, ByVal emFlagPaperSize As Integer)
        Dim i As Integer, j As Integer, tmPageNum As Integer, c As Integer, tmY As Integer
        Dim tmKosu As Integer, tmKosu2 As Integer

        ' The old page count and old header upper bound are kept, because SetPageAttributeEx
        ' changes m_TotalpageNum and the later branches compare against the old values.
        tmPageNum = cPublicVar.m_TotalpageNum
        tmY = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)

        SetPageAttributeEx(N, NN, emFlagSelectedPaper, False)
        '写真数が０の場合、次の処理をスキップし、「(6)アルバムオブジェクトの設定」に続く
        With m_AlbumForm
            ' Single and single-double layouts start display at page 1, every other layout at 0;
            ' the selected page is reset to 1 in all cases.
            Select Case cPublicVar.LayoutType
                Case cPublicVar.LayoutPage.SinglePage : cPublicVar.m_PageNumL = 1
                Case cPublicVar.LayoutPage.Single_DoublePage : cPublicVar.m_PageNumL = 1
                Case Else : cPublicVar.m_PageNumL = 0
            End Select
            cPublicVar.m_SelectedPageNum = 1

            If cPublicVar.LastPicNum <> 0 Then
                ' Fewer pages than before: the surplus header and footer text is parked while
                ' HeaderArray still holds it, before the ReDim below cuts those entries off.
                If tmPageNum > cPublicVar.m_TotalpageNum Then
                    ReserveHeaderFooterArray()
                End If
                ' tmKosu is the slot count for all pages and sets the upper bound of the picture,
                ' title and comment arrays.
                tmKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                '写真情報、タイトル情報、コメント情報をREDIM　処理する
                j = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
                ReDim Preserve cPublicVar.PicArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.PicArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.TitleArray, 0)
                ReDim Preserve cPublicVar.TitleArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.TitleArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.CommentArray, 0)
                ReDim Preserve cPublicVar.CommentArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.CommentArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
                ' Header and footer arrays and their RTF twins are indexed by page, so they follow
                ' m_TotalpageNum rather than tmKosu.
                ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
                ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
                For i = j + 1 To cPublicVar.m_TotalpageNum
                    cPublicVar.HeaderArray(i) = String.Empty
                    cPublicVar.RTFHeaderArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.FooterArray, 0)
                ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
                ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
                For i = j + 1 To cPublicVar.m_TotalpageNum
                    cPublicVar.FooterArray(i) = String.Empty
                    cPublicVar.RTFFooterArray(i) = String.Empty
                Next

                ' More pages than before: AddHeaderFooterArray gets the old header upper bound,
                ' and by now the arrays already hold the new slots.
                If tmPageNum < cPublicVar.m_TotalpageNum Then
                    AddHeaderFooterArray(tmY)
                End If

            Else
                ' This overrides the page count SetPageAttributeEx produced, so an empty album
                ' always keeps one or two pages.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    cPublicVar.m_TotalpageNum = 1
                Else
                    cPublicVar.m_TotalpageNum = 2
                End If
                ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)
                i = 1
                cPublicVar.tmPageInfo(i).tmLayoutStyle = N
                cPublicVar.tmPageInfo(i).tmSelectedPicSheetNum = NN
                cPublicVar.tmPageInfo(i).tmFlagSelectedPaper = emFlagSelectedPaper
                ' Every page after the first takes the first page's layout values.
                For j = 2 To cPublicVar.m_TotalpageNum
                    cPublicVar.tmPageInfo(j) = cPublicVar.tmPageInfo(1)
                Next

                tmKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                j = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
                ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
                ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
                For i = j + 1 To cPublicVar.m_TotalpageNum
                    cPublicVar.HeaderArray(i) = String.Empty
                    cPublicVar.RTFHeaderArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.FooterArray, 0)
                ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
                ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
                For i = j + 1 To cPublicVar.m_TotalpageNum
                    cPublicVar.FooterArray(i) = String.Empty
                    cPublicVar.RTFFooterArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
                ReDim Preserve cPublicVar.PicArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.PicArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.CommentArray, 0)
                ReDim Preserve cPublicVar.CommentArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.CommentArray(i) = String.Empty
                Next

                j = cDrawPicture.GetUbound(cPublicVar.TitleArray, 0)
                ReDim Preserve cPublicVar.TitleArray(tmKosu)
                For i = j + 1 To tmKosu
                    cPublicVar.TitleArray(i) = String.Empty
                Next

            End If
            ' These run only after all arrays have their final sizes; the last call covers slots 1
            ' through the total slot count, passing both old and new picture and mamezu sizes.
            cAlbumObjectArray.SetAlbumObjectArray()
            cPageAttribute.SetRTFArray()

            Call mPicNum.TCShowSelectChangeFromTemp(tmKosu)

            SetPicMamezuSize(m_sPictureSize, m_sMamezuSize, emFlagPaperSize)
            cAlbumObjectArray.ObjectSizeAdjustByPicByPic(1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum), _
                                        cAlbum1.m_sPictureSize, cAlbum1.m_OldsPictureSize, cAlbum1.m_sMamezuSize, cAlbum1.m_OldsMamezuSize)
        End With

    End Sub

    ''' <summary>
    ''' Writes layout N1, picture-sheet number N2 and paper flag N3 into the page table, recomputes
    ''' the total page count and extends the table. Unless FlagOtherGroup is set, it then syncs the
    ''' form check boxes with the displayed page.
    ''' </summary>
    Sub SetPageAttributeEx(ByVal N1 As Integer, ByVal N2 As Integer, ByVal N3 As Integer, _
                      ByVal FlagOtherGroup As Boolean)
        Dim w As cPublicVar.PageInfo, i As Integer, tmPageNum As Integer, pp As Integer

        tmPageNum = cPublicVar.m_TotalpageNum

        ' Without FlagOtherGroup, only pages whose settings equal the selected page's current ones
        ' change, so a group of matching pages switches together. This comparison must run before
        ' the selected page is overwritten below, or no other page would match. With the flag, all
        ' pages change.
        If FlagOtherGroup = False Then
            If cPublicVar.m_SelectedPageNum > 0 And cPublicVar.m_SelectedPageNum <= cDrawPicture.GetUbound(cPublicVar.tmPageInfo, 0) Then
                For i = 1 To tmPageNum
                    If i <> cPublicVar.m_SelectedPageNum Then
                        If cPageAttribute.IsPageInfoEqual(cPublicVar.tmPageInfo(i), cPublicVar.tmPageInfo(cPublicVar.m_SelectedPageNum)) = True Then
                            pp = i
                            cPublicVar.tmPageInfo(pp).tmLayoutStyle = N1
                            cPublicVar.tmPageInfo(pp).tmSelectedPicSheetNum = N2
                            cPublicVar.tmPageInfo(pp).tmFlagSelectedPaper = N3
                        End If
                    End If
                Next
            End If
        Else
            For i = 1 To tmPageNum
                pp = i
                cPublicVar.tmPageInfo(pp).tmLayoutStyle = N1
                cPublicVar.tmPageInfo(pp).tmSelectedPicSheetNum = N2
                cPublicVar.tmPageInfo(pp).tmFlagSelectedPaper = N3
            Next
        End If

        ' The selected page is written last, in both branches.
        pp = cPublicVar.m_SelectedPageNum
        cPublicVar.tmPageInfo(pp).tmLayoutStyle = N1
        cPublicVar.tmPageInfo(pp).tmSelectedPicSheetNum = N2
        cPublicVar.tmPageInfo(pp).tmFlagSelectedPaper = N3

        ' The last existing page's settings are captured as the template for any pages added
        ' below.
        w = cPublicVar.tmPageInfo(tmPageNum)
        pp = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)
        ' Single layout uses the page count as given; single-double layout raises a count of 1 to
        ' 2; any other layout rounds up to an even count, e.g. 5 becomes 6 and 4 stays 4.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_TotalpageNum = pp
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            cPublicVar.m_TotalpageNum = pp
            If cPublicVar.m_TotalpageNum = 1 Then cPublicVar.m_TotalpageNum = 2
        Else
            If pp Mod 2 = 0 Then
                cPublicVar.m_TotalpageNum = pp
            Else
                cPublicVar.m_TotalpageNum = pp + 1
            End If
        End If

        ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)

        ' New pages copy the old last page; when the count shrank, this loop does not run and
        ' ReDim Preserve has already dropped the tail.
        For i = tmPageNum + 1 To cPublicVar.m_TotalpageNum
            cPublicVar.tmPageInfo(i) = w
        Next


        If FlagOtherGroup = False Then
            ' tmPageNum is reused here as the page whose flags drive the check boxes: the left
            ' page number in single layout, otherwise the selected page.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                tmPageNum = cPublicVar.m_PageNumL
            Else
                tmPageNum = cPublicVar.m_SelectedPageNum
            End If

            ' FlagCheck is raised around each set of check-box updates and lowered after. When the
            ' album form is not the thumbnail form, both this block and the frmAlbum block below
            ' run; when it is, only the Thumbnail block in the second test runs.
            If m_AlbumForm IsNot My.Forms.m_Thumbnail Then
                With Thumbnail
                    .FlagCheck = True
                    If cPageAttribute.GetFlagHeader(tmPageNum) = True Then .CheckHeader.Checked = True Else .CheckHeader.Checked = False
                    If cPageAttribute.GetFlagTitle(tmPageNum) = True Then .CheckTitle.Checked = True Else .CheckTitle.Checked = False
                    If cPageAttribute.GetFlagComment(tmPageNum) = True Then .CheckComment.Checked = True Else .CheckComment.Checked = False
                    If cPageAttribute.GetFlagFooter(tmPageNum) = True Then .CheckFooter.Checked = True Else .CheckFooter.Checked = False
                    If cPageAttribute.GetMamezuShow(tmPageNum) = True Then .CheckMamezu.Checked = True Else .CheckMamezu.Checked = False
                    If cPublicVar.m_FlagShowNumber = True Then .CheckPageNumber.Checked = True Else .CheckPageNumber.Checked = False
                    If cPublicVar.m_FlagCommentKeisenDraw = True Then .CheckCommentKeisen.Checked = True Else .CheckCommentKeisen.Checked = False
                    If cPublicVar.m_FlagYohakuShow = True Then .CheckYohaku.Checked = True Else .CheckYohaku.Checked = False
                    .FlagCheck = False
                End With
            End If

            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                With Thumbnail
                    .FlagCheck = True
                    If cPageAttribute.GetFlagHeader(tmPageNum) = True Then .CheckHeader.Checked = True Else .CheckHeader.Checked = False
                    If cPageAttribute.GetFlagTitle(tmPageNum) = True Then .CheckTitle.Checked = True Else .CheckTitle.Checked = False
                    If cPageAttribute.GetFlagComment(tmPageNum) = True Then .CheckComment.Checked = True Else .CheckComment.Checked = False
                    If cPageAttribute.GetFlagFooter(tmPageNum) = True Then .CheckFooter.Checked = True Else .CheckFooter.Checked = False
                    If cPageAttribute.GetMamezuShow(tmPageNum) = True Then .CheckMamezu.Checked = True Else .CheckMamezu.Checked = False
                    If cPublicVar.m_FlagShowNumber = True Then .CheckPageNumber.Checked = True Else .CheckPageNumber.Checked = False
                    If cPublicVar.m_FlagCommentKeisenDraw = True Then .CheckCommentKeisen.Checked = True Else .CheckCommentKeisen.Checked = False
                    If cPublicVar.m_FlagYohakuShow = True Then .CheckYohaku.Checked = True Else .CheckYohaku.Checked = False
                    .FlagCheck = False
                End With
            Else
                With frmAlbum
                    .FlagCheck = True
                    If cPageAttribute.GetFlagHeader(tmPageNum) = True Then .CheckHeader.Checked = True Else .CheckHeader.Checked = False
                    If cPageAttribute.GetFlagTitle(tmPageNum) = True Then .CheckTitle.Checked = True Else .CheckTitle.Checked = False
                    If cPageAttribute.GetFlagComment(tmPageNum) = True Then .CheckComment.Checked = True Else .CheckComment.Checked = False
                    If cPageAttribute.GetFlagFooter(tmPageNum) = True Then .CheckFooter.Checked = True Else .CheckFooter.Checked = False
                    If cPageAttribute.GetMamezuShow(tmPageNum) = True Then .CheckMamezu.Checked = True Else .CheckMamezu.Checked = False
                    If cPublicVar.m_FlagShowNumber = True Then .CheckPageNumber.Checked = True Else .CheckPageNumber.Checked = False
                    If cPublicVar.m_FlagCommentKeisenDraw = True Then .CheckCommentKeisen.Checked = True Else .CheckCommentKeisen.Checked = False
                    If cPublicVar.m_FlagYohakuShow = True Then .CheckYohaku.Checked = True Else .CheckYohaku.Checked = False
                    .FlagCheck = False
                End With
            End If
        End If

    End Sub

    '密着ページに含まれる写真枚数より、密着ページ数を減らす場合、ヘッダーフッター配列の余剰分を
    'ReserveHeaderFooterArray()　に退避させておく
    Sub ReserveHeaderFooterArray()
        ' Moves the header and footer entries of pages beyond the new page count into the reserve
        ' arrays, in front of what is already reserved. Example: with HeaderArray bound 6, 4 pages
        ' now and reserve bound 1, the surplus is 2. The reserve grows to bound 3, old entries 0
        ' and 1 move to 2 and 3, and pages 5 and 6 go to entries 0 and 1.
        Dim i As Integer, j As Integer, Y As Integer
        '「m_ReserveHeaderArray」の長さ　（クリア時は0)
        Y = cDrawPicture.GetUbound(cPublicVar.m_ReserveHeaderArray, 0)

        ' New reserve bound = old reserve bound plus the surplus (header upper bound minus page
        ' count); a negative result leaves everything unchanged.
        j = cDrawPicture.GetUbound(cPublicVar.m_ReserveHeaderArray, 0) + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum
        If j < 0 Then
            Exit Sub
        End If
        ReDim Preserve cPublicVar.m_ReserveHeaderArray(j)
        ReDim Preserve cPublicVar.m_ReserveRTFHeaderArray(j)
        ReDim Preserve cPublicVar.m_ReserveFooterArray(j)
        ReDim Preserve cPublicVar.m_ReserveRTFFooterArray(j)

        If Y >= 0 Then
            ' Walks downward so each old entry is moved up by the surplus before anything
            ' overwrites it; the guards keep both indices inside the reserve array.
            For i = Y To 0 Step -1
                If cDrawPicture.GetUbound(cPublicVar.m_ReserveHeaderArray, 0) >= (i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) And _
                 (i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) >= 0 And _
                 cDrawPicture.GetUbound(cPublicVar.m_ReserveHeaderArray, 0) >= i And _
                 i >= 0 Then
                    cPublicVar.m_ReserveHeaderArray(i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) = cPublicVar.m_ReserveHeaderArray(i)
                    cPublicVar.m_ReserveRTFHeaderArray(i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) = cPublicVar.m_ReserveRTFHeaderArray(i)
                    cPublicVar.m_ReserveFooterArray(i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) = cPublicVar.m_ReserveFooterArray(i)
                    cPublicVar.m_ReserveRTFFooterArray(i + cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum) = cPublicVar.m_ReserveRTFFooterArray(i)
                End If
            Next
        End If
        ' Reserve entry i receives page m_TotalpageNum + 1 + i, so entry 0 holds the first dropped
        ' page.
        For i = 0 To cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) - cPublicVar.m_TotalpageNum - 1
            If cDrawPicture.GetUbound(cPublicVar.m_ReserveHeaderArray, 0) >= i And _
             i >= 0 And _
             cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) >= (cPublicVar.m_TotalpageNum + 1 + i) And _
             (cPublicVar.m_TotalpageNum + 1 + i) >= 0 Then

                cPublicVar.m_ReserveHeaderArray(i) = cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum + 1 + i)
                cPublicVar.m_ReserveRTFHeaderArray(i) = cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum + 1 + i)
                cPublicVar.m_ReserveFooterArray(i) = cPublicVar.FooterArray(cPublicVar.m_TotalpageNum + 1 + i)
                cPublicVar.m_ReserveRTFFooterArray(i) = cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum + 1 + i)
            End If
        Next

    End Sub


End Module
End Namespace
