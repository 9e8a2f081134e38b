' Adds photos to album pages, clears one of two secondary formatting toolbars, puts focus back on
' the selected page item, and moves between pages in three page layouts. Adding a photo either
' drops a thumbnail onto a slot or runs the add command; both end in the PicAdd dialog or a direct
' add, then refresh the menus. Each page move follows the same order: check the busy flags, hide
' the selection rectangles, and change cPublicVar.m_PageNumL. It calls LayoutChange only when the
' old and new pages differ in layout, then redraws, refocuses through HFTCGetFocus and clears the
' redo/undo flag. All shared state lives in cPublicVar, cAlbumLayout and the form's focus flags.
Namespace FreePhotomasterPro.NET
''' <summary>
''' サムネイルフォーム
''' </summary>
''' <remarks></remarks>
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' サムネイルエクスプローラーからの写真の直接Drop
    ''' </summary>
    ''' <param name="Index">ドラッグソースの写真のインデックス</param>
    ''' <remarks></remarks>
    Public Sub DropThumbnailPictureToAlbum(ByVal Index As Integer) 'OK

        ' TotalIndex is the 1-based slot in cPublicVar.PicArray. KosuIndex is the slot within
        ' CalcPage, and KosuPage is the slot count of the left page on screen.
        Dim TotalIndex As Integer
        Dim KosuIndex As Integer
        Dim KosuPage As Integer
        Dim CalcPage As Integer

        Try

            ' With nothing selected, the jump goes straight to the cleanup at the NoSelected
            ' label. That label clears the drag flags but does not mark the album dirty.
            If cPublicVar.m_SelectedTotalNum = 0 Then
                GoTo DropThumbnailPictureToAlbumNoSelected  'エラー処理があるので戻ることを考えないので残す 2008/02/08
            End If

            '2007/06/16 初めての写真である場合のDrop
            If cPublicVar.LastPicNum = 0 Then
                ' An album with no photos yet skips the slot arithmetic and lets PictureFirstAdd
                ' place the photo. A failure there takes the same cleanup as having no selection.
                If cAlbum1.PictureFirstAdd(Index) = False Then
                    '2007/06
                    GoTo DropThumbnailPictureToAlbumNoSelected
                End If
                FlagDragOverDrawRectangle = False
            Else
                FlagExPicDrop = True

                ' In the two-page layouts, Index counts across both visible pages, left page
                ' first. So the left page's slot count is needed to split Index between the two
                ' pages.
                KosuPage = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

                ' A single page shows one page only, so Index is already the slot on the current
                ' page.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    CalcPage = cPublicVar.m_PageNumL
                    KosuIndex = Index
                Else
                    Select Case cPublicVar.m_PageNumL
                        ' Left page 0 is the spread where only page 1 holds slots, so the left
                        ' page's count is taken off. Example: KosuPage 2 and Index 3 give slot 1
                        ' of page 1.
                        Case 0
                            CalcPage = 1
                            KosuIndex = Index - KosuPage
                        ' On the last page no right page follows, so Index stays on the current
                        ' page.
                        Case cPublicVar.m_TotalpageNum
                            CalcPage = cPublicVar.m_PageNumL
                            KosuIndex = Index
                        Case Else
                            ' Example: KosuPage 4, left page 3, Index 6. Index is not below 4, so
                            ' KosuIndex is 2 and CalcPage is 4.
                            If Index < KosuPage Then
                                KosuIndex = Index
                                CalcPage = cPublicVar.m_PageNumL
                            Else
                                KosuIndex = Index - KosuPage
                                CalcPage = cPublicVar.m_PageNumL + 1
                            End If
                    End Select
                End If

                ' Offsets the page's slot by what GetTotalKosu gives for the page before CalcPage,
                ' then adds 1 for 1-based PicArray. With CalcPage 4 and KosuIndex 2, this gives
                ' GetTotalKosu(3) + 3.
                TotalIndex = cPageAttribute.GetTotalKosu(CalcPage - 1) + KosuIndex + 1

                ' These two values tell the PicAdd dialog, or DropToBlankPic, which slot the drop
                ' targets and that it came from a drag.
                cPublicVar.m_PicAddIndex = Index
                cPublicVar.m_FlagPicDragDrop = True

                ' A filled slot opens PicAdd with m_FlagPicAdd False, which marks the drop path;
                ' the add command sets it True. Cancel takes the NoSelected cleanup and any other
                ' result takes the normal end. An empty slot is filled directly.
                If cPublicVar.PicArray(TotalIndex) <> String.Empty Then
                    cPublicVar.m_FlagPicAdd = False
                    PicAdd.ShowDialog()
                    FlagDragOverDrawRectangle = False
                    cAlbum1.PagePanelRefresh()
                    If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                        GoTo DropThumbnailPictureToAlbumNoSelected
                    Else
                        GoTo DropThumbnailPictureToAlbumEnd
                    End If
                Else
                    cAlbum2.DropToBlankPic()
                End If
            End If

            'Rectangleをクリアする フラグをクリア
DropThumbnailPictureToAlbumEnd:
            ' The success path and the non-cancelled dialog path both meet here. This resets the
            ' drag state, updates the menus and marks the album as changed.
            FlagDragOverDrawRectangle = False
            If cPublicVar.LastPicNum > 0 Then
                mnuSubAlbum12.Enabled = True
            End If
            MenuEnableFalse()
            MenuEnablePageHandle()
            cPublicVar.m_FlagPicDragDrop = False
            DragIndex = -1
            '2008/12/19 サムネイルエクスプローラー以外からのドラッグドロップ追加
            If emFlagReserveThumbNailPicDragDrop = True Then
                SetThumbAdded()
            End If
            'ファイルのコピーが終わったのでサムネイルタグサービスを復活する
            If cPublicVar.m_FlagOtherAppDragDrop = True Then
                cAlbum1.RestoreThumbNailPicFile()
            End If
            cPublicVar.m_FlagOtherAppDragDrop = False

            cAlbum1.SetAlbumDirty()

        Catch ex As System.Exception
            If cPublicVar.m_FlagOtherAppDragDrop = True Then
                cAlbum1.RestoreThumbNailPicFile()
            End If
            cPublicVar.m_FlagOtherAppDragDrop = False
            cAlbumLayout.m_FlagDraw = False
            cPublicVar.m_FlagPicDragDrop = False
            DragIndex = -1
            Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo DropThumbnailPictureToAlbumStrange
        End Try
        ' The success path ends at the shared label below. The labels below are reached only by
        ' GoTo, and every path clears m_FlagThumbNailPicDragDrop.
        GoTo DropThumbnailPictureToAlbumEndProc

        '2007/06/16
DropThumbnailPictureToAlbumStrange:
' Two labels at one spot: the error path and the success path both clear the thumbnail drag flag
' and leave. Exit Sub keeps them from running on into the NoSelected cleanup.
DropThumbnailPictureToAlbumEndProc:
        cPublicVar.m_FlagThumbNailPicDragDrop = False        '回りから呼ばれているがまとめて扱う
        Exit Sub
' Reached only for an empty selection, a failed first add or a cancelled dialog. It undoes the
' drag state but changes no menus and does not mark the album dirty.
DropThumbnailPictureToAlbumNoSelected:
        DragIndex = -1
        cPublicVar.m_FlagPicDragDrop = False
        If cPublicVar.m_FlagOtherAppDragDrop = True Then
            cAlbum1.RestoreThumbNailPicFile()
        End If
        cPublicVar.m_FlagOtherAppDragDrop = False
        FlagDragOverDrawRectangle = False
        cPublicVar.m_FlagThumbNailPicDragDrop = False        '回りから呼ばれているがまとめて扱う

    End Sub

    ''' <summary>ツールバー2使用不能</summary>
    ''' <remarks></remarks>
    Public Sub ToolBar2_Enabled_False() 'OK
        ' On Error Resume Next skips any control that throws, so every later reset is still tried.
        ' The two early exits skip all resets while header/footer contents are being edited or
        ' after the thumbnail form has closed.
        On Error Resume Next
        If cAlbum1.m_FlagBusyHFContentsEdit = True Then
            Exit Sub
        End If
        If cAlbum1.m_FlagThumbNailFormClosed = True Then
            Exit Sub
        End If

        左寄せToolStripButton2.Checked = False
        左右中央揃えToolStripButton2.Checked = False
        右寄せToolStripButton2.Checked = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        下線ToolStripButton2.Checked = False
        文字太さToolStripButton2.Checked = False

        左寄せToolStripButton2.Enabled = False
        左右中央揃えToolStripButton2.Enabled = False
        右寄せToolStripButton2.Enabled = False
        上詰めToolStripButton2.Enabled = False
        上下中央揃えToolStripButton2.Enabled = False
        下詰めToolStripButton2.Enabled = False
        下線ToolStripButton2.Enabled = False
        文字太さToolStripButton2.Enabled = False

        フォントの色ToolStripSplitButton2.Enabled = False

        枠線の色ToolStripSplitButton2.Enabled = False
        ' The line and font color buttons are disabled here and repainted below with the album
        ' color from GetAlbumRGBColor(27).
        PicLineButton2.Enabled = False
        PicFontButton2.Enabled = False

        PicLineButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))
        PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))

        ComboFontName2.Enabled = False
        ComboFontSize2.Enabled = False

        ComboOuterLine2.Enabled = False
        PanelColor.Visible = False

        ' Clearing every focus flag means a later HFTCGetFocus selects no control.
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False

        cAlbum1.IsFormShown("frmRegWordList")
        ' Font setting and all-control format change are reset so later formatting actions start
        ' from no pending setting.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
        cPublicVar.m_FlagAllCtrlFormatChange = False

        ResetCtrlBackColor()


    End Sub

    ''' <summary>ツールバー3使用不能</summary>
    ''' <remarks></remarks>
    Public Sub ToolBar3_Enabled_False() 'OK
        ' A smaller form of ToolBar2_Enabled_False for the third toolbar. It has only the
        ' form-closed guard, does not reset m_FlagAllCtrlFormatChange and does not call
        ' ResetCtrlBackColor.
        On Error Resume Next
        If cAlbum1.m_FlagThumbNailFormClosed = True Then
            Exit Sub
        End If

        下線ToolStripButton3.Enabled = False
        下線ToolStripButton3.Checked = False
        文字太さToolStripButton3.Enabled = False
        文字太さToolStripButton3.Checked = False
        フォントの色ToolStripSplitButton3.Enabled = False
        枠線の色ToolStripSplitButton3.Enabled = False
        PicLineButton3.Enabled = False
        PicFontButton3.Enabled = False

        ' Same album color as toolbar 2 uses, so both toolbars' color buttons look alike when
        ' disabled.
        PicLineButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27)) 'BackColor
        PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27)) 'BackColor

        ComboOuterLine3.Enabled = False
        PanelColor.Visible = False

        ' Clears the same focus flags as toolbar 2, so HFTCGetFocus selects nothing afterwards.
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False

        cAlbum1.IsFormShown("frmRegWordList")
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None

    End Sub

    ''' <summary>
    ''' 写真追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 写真追加_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        ' The add command does nothing while drawing, saving or opening, print preview, the
        ' recycle bin view or the temp folder view is active.
        PanelColorVisibleFalse()
        '2007/06

        If cAlbumLayout.m_FlagDraw = True Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        If cPublicVar.m_FlagRecycleBin = True Then
            Exit Sub
        End If

        If cPublicVar.m_FlagTempFolder = True Then
            Exit Sub
        End If

        ' HEIC files only trigger a notice; the add still goes ahead.
        If CheckIfHEICFileInclude() = True Then
            mWPD.ShowHEICMessage()
        End If

CheckSelected:
        ' An empty selection ends here; otherwise control falls to PictureAdd.
        If cPublicVar.m_SelectedTotalNum = 0 Then
            Exit Sub
        Else
            GoTo PictureAdd
        End If
PictureAdd:
        Try
            ' Any multi-picture selection on the album is cleared and the panels redrawn before
            ' adding, so the add starts with no album selection.
            If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
                '2008/06
                cAlbum1.ReSetAlbumSelectedFlag()
                cAlbum1.PagePanelRefresh()
            End If

            If cPublicVar.LastPicNum = 0 Then
                ' -1 lets PictureFirstAdd choose the slot itself. The remembered slot is passed
                ' only if a picture is selected on the current left page and the index is within
                ' ExPic's bounds.
                Dim Index As Integer = -1
                If cPublicVar.m_FlagPicSelected = True AndAlso cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL AndAlso (cPublicVar.m_PicAddIndex >= 0 And cPublicVar.m_PicAddIndex <= cDrawPicture.GetUbound(ExPic, 0)) Then
                    Index = cPublicVar.m_PicAddIndex
                End If
                If cAlbum1.PictureFirstAdd(Index) = False Then
                    Exit Sub
                End If
            Else
                ' True marks the menu path for PicAdd, as opposed to False on the drop path.
                ' Cancel leaves before any menu updates.
                cPublicVar.m_FlagPicAdd = True
                PicAdd.ShowDialog()
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    cAlbum1.PagePanelRefresh()
                End If
            End If
            If cPublicVar.LastPicNum > 0 Then
                mnuSubAlbum12.Enabled = True
            End If
            Me.Refresh()

            ' Menus are re-enabled for the new page and picture state, then SetThumbAdded marks
            ' the added photos in the thumbnail list.
            MenuEnablePageHandle()
            MenuEnableFalse()
            SetThumbAdded()

        Catch ex As System.Exception
            ' Resets the draw flag so later page moves are not blocked, shows the error, and
            ' clears the album selection.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            cAlbumLayout.m_FlagDraw = False
            MessageBox.Show(Err.Description, "写真追加エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.ReSetAlbumSelectedFlag()
            cAlbum1.PagePanelRefresh()
        End Try

    End Sub

    ''' <summary>
    ''' Enter フォーカス設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HFTCGetFocus()

        ' m_FlagKillLeave is raised only while Select runs, so code that reads it during the focus
        ' change sees it set.
        cAlbum1.m_FlagKillLeave = True
        ' The flags are tested in a fixed order: header, footer, title, comment, picture, mamezu.
        ' Only the first one set gets focus, and only if its control exists and is visible.
        If FlagHGetFocus = True Then

            ' Header and footer indexes are valid only as 0 or 1; -1, which the page moves set,
            ' selects nothing.
            If cPublicVar.m_FlagHeaderSelectedIndex >= 0 And cPublicVar.m_FlagHeaderSelectedIndex <= 1 Then
                If TextHeader(cPublicVar.m_FlagHeaderSelectedIndex) IsNot Nothing AndAlso TextHeader(cPublicVar.m_FlagHeaderSelectedIndex).Visible = True Then
                    TextHeader(cPublicVar.m_FlagHeaderSelectedIndex).Select()
                End If
            End If

        ElseIf FlagFGetFocus = True Then

            If cPublicVar.m_FlagFooterSelectedIndex >= 0 And cPublicVar.m_FlagFooterSelectedIndex <= 1 Then
                If TextFooter(cPublicVar.m_FlagFooterSelectedIndex) IsNot Nothing AndAlso TextFooter(cPublicVar.m_FlagFooterSelectedIndex).Visible = True Then
                    TextFooter(cPublicVar.m_FlagFooterSelectedIndex).Select()
                End If
            End If

        ElseIf FlagTGetFocus = True Then
            ' The title, comment, picture and mamezu branches share m_GetFocusPTCIndex and check
            ' it against that array's upper bound before indexing.
            If cPublicVar.m_GetFocusPTCIndex >= 0 And cDrawPicture.GetUbound(ExTitle, 0) >= cPublicVar.m_GetFocusPTCIndex Then
                If ExTitle(cPublicVar.m_GetFocusPTCIndex) IsNot Nothing AndAlso ExTitle(cPublicVar.m_GetFocusPTCIndex).Visible = True Then
                    ExTitle(cPublicVar.m_GetFocusPTCIndex).Select()
                End If
            End If
        ElseIf FlagCGetFocus = True Then
            If cPublicVar.m_GetFocusPTCIndex >= 0 And cDrawPicture.GetUbound(ExComment, 0) >= cPublicVar.m_GetFocusPTCIndex Then
                If ExComment(cPublicVar.m_GetFocusPTCIndex) IsNot Nothing AndAlso ExComment(cPublicVar.m_GetFocusPTCIndex).Visible = True Then
                    ExComment(cPublicVar.m_GetFocusPTCIndex).Select()
                End If
            End If
        ElseIf FlagPicGetFocus = True Then
            If cPublicVar.m_GetFocusPTCIndex >= 0 And cDrawPicture.GetUbound(ExPic, 0) >= cPublicVar.m_GetFocusPTCIndex Then
                If ExPic(cPublicVar.m_GetFocusPTCIndex) IsNot Nothing AndAlso ExPic(cPublicVar.m_GetFocusPTCIndex).Visible = True Then
                    ExPic(cPublicVar.m_GetFocusPTCIndex).Select()
                End If
            End If
        ElseIf FlagMamezuGetFocus = True Then
            If cPublicVar.m_GetFocusPTCIndex >= 0 And cDrawPicture.GetUbound(ExMamezu, 0) >= cPublicVar.m_GetFocusPTCIndex Then
                If ExMamezu(cPublicVar.m_GetFocusPTCIndex) IsNot Nothing AndAlso ExMamezu(cPublicVar.m_GetFocusPTCIndex).Visible = True Then
                    ExMamezu(cPublicVar.m_GetFocusPTCIndex).Select()
                End If
            End If
        End If
        cAlbum1.m_FlagKillLeave = False

    End Sub

    ''' <summary>先頭のページへ</summary>
    ''' <remarks></remarks>
    Public Sub PageFirst() 'OK
        ' Save/open busy is checked before On Error Resume Next, so from there on any failing step
        ' is skipped and the rest of the refresh still runs.
        PanelColorVisibleFalse()

        '2007/06

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        Dim pagenumtemp As Integer

        cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        ' The old left page is kept so its layout can be compared with the new first page;
        ' LayoutChange runs only when the layout differs.
        pagenumtemp = cPublicVar.m_PageNumL
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_PageNumL = 1
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, 1) Then
                LayoutChange(False)
            End If
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            ' Single_DoublePage spreads begin at pages 1 and 2. Both slots are compared; when
            ' neither differs, RightPageShow redisplays the pair.
            cPublicVar.m_PageNumL = 1
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, 1) Or cPageAttribute.IsLayoutDifferent(pagenumtemp + 1, 2) Then
                LayoutChange(False)
            Else
                cAlbum1.RightPageShow()
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                cPublicVar.m_SelectedPageNum = 1
            End If
        Else
            ' In the remaining layout spreads start at page 0, so the first left page is 0 and the
            ' selected page becomes 1, the first real page.
            cPublicVar.m_PageNumL = 0
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, 0) Or cPageAttribute.IsLayoutDifferent(pagenumtemp + 1, 1) Then
                LayoutChange(False)
            Else
                cAlbum1.PrePageShow()
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                cPublicVar.m_SelectedPageNum = 1
            End If
        End If
        ' Header and footer selections are dropped so HFTCGetFocus focuses neither on the new
        ' page.
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        ' The panels are refreshed both before and after attributes and pictures are reloaded for
        ' the new page.
        cAlbum1.PagePanelRefresh()
        cAlbum1.PageStripeVisible()
        cAlbum1.SetPageAttribute(Me)
        cAlbum1.PictureRenewal()
        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        cAlbum1.PagePanelRefresh()
        cAlbum1.PagePanelSetFocus()
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)

        ' Cleared after every page change, so redo/undo state does not carry over to another page.
        mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = False

    End Sub

    ''' <summary>最終ページへ</summary>
    ''' <remarks></remarks>
    Public Sub PageLast() 'OK
        PanelColorVisibleFalse()

        '2007/06
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        ' The same guards as PageFirst: save/open busy first, then under On Error Resume Next the
        ' draw and print-preview flags.
        On Error Resume Next
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If


        Dim pagenumtemp As Integer
        cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)
        pagenumtemp = cPublicVar.m_PageNumL
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, cPublicVar.m_PageNumL) Then
                LayoutChange(False)
            End If
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            ' In Single_DoublePage, left pages are odd. With 6 pages the left page is 5, showing 5
            ' and 6; with 7 it is 7.
            If cPublicVar.m_TotalpageNum Mod 2 = 0 Then
                cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 1
            Else
                cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
            End If
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, cPublicVar.m_PageNumL) Or cPageAttribute.IsLayoutDifferent(pagenumtemp + 1, cPublicVar.m_PageNumL + 1) Then
                LayoutChange(False)
            Else

                ' An odd total leaves the last spread without a right page, so the right panel and
                ' its page label are hidden.
                If cPublicVar.m_TotalpageNum Mod 2 = 1 Then
                    PagePanel(1).Visible = False
                    PagePanel(1).Refresh()
                    LabelPageNum(1).Visible = False
                    LabelPageNum(1).Refresh()
                End If
            End If
        Else
            ' In the spread layout starting at page 0, the left page is set to the total page
            ' count, and EndPageShow draws it when the layout does not change.
            cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum
            If cPageAttribute.IsLayoutDifferent(pagenumtemp, cPublicVar.m_PageNumL) Or cPageAttribute.IsLayoutDifferent(pagenumtemp + 1, cPublicVar.m_PageNumL + 1) Then
                LayoutChange(False)
            Else
                cAlbum1.EndPageShow()
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_TotalpageNum
            End If

        End If
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cAlbum1.PagePanelRefresh()
        cAlbum1.PageStripeVisible()
        cAlbum1.SetPageAttribute(Me)
        cAlbum1.PictureRenewal()
        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        cAlbum1.PagePanelRefresh()
        cAlbum1.PagePanelSetFocus()
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)

        mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = False
    End Sub

    ''' <summary>次のページへ</summary>
    ''' <remarks></remarks>
    Public Sub PageForward() 'OK

        ' Each move is undone and refocused without redrawing when it would pass the last page.
        PanelColorVisibleFalse()

        '2007/06
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        Dim point As New System.Drawing.Point

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' Example: with 5 pages and page 5 shown, 6 exceeds 5, so the page goes back to 5 and
            ' the method returns after restoring focus.
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL + 1
            If cPublicVar.m_PageNumL > cPublicVar.m_TotalpageNum Then
                HFTCGetFocus()
                cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 1
                Exit Sub
            Else
                If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL - 1, cPublicVar.m_PageNumL) Then
                    LayoutChange(False)
                End If
            End If
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL + 2
            If cPublicVar.m_PageNumL > cPublicVar.m_TotalpageNum Then
                HFTCGetFocus()
                cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 2
                Exit Sub
            End If
            ' When the new spread is the last pair, the cursor is reset to Default if it is over
            ' the right panel.
            If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 1 Then  '+++++++++++++017
                cPictureShow.GetCursorPos(point)
                With PagePanel(1)
                    cPictureShow.ScreenToClient(.Handle.ToInt32, point)
                    Dim X As Single = point.X
                    Dim Y As Single = point.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End With
            ElseIf cPublicVar.m_PageNumL = 3 Then
                cPictureShow.GetCursorPos(point)
                With PagePanel(0)
                    cPictureShow.ScreenToClient(.Handle.ToInt32, point)
                    Dim X As Single = point.X
                    Dim Y As Single = point.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = System.Windows.Forms.Cursors.Hand
                    End If
                End With
            End If                '+++++++++++++017
            ' The selected page moves with the spread. On an odd last page with no partner, it is
            ' set to the last page instead.
            If cPublicVar.m_FlagPageSelected = True Then
                If cPublicVar.m_PageNumL < cPublicVar.m_TotalpageNum Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_SelectedPageNum + 2
                ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_TotalpageNum
                End If
            End If
            ' The old spread (L-2, L-1) is compared slot by slot with the new one (L, L+1).
            If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL - 2, cPublicVar.m_PageNumL) Or cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL - 1, cPublicVar.m_PageNumL + 1) Then
                LayoutChange(False)
            Else
                ' Landing on the last page as a left page means the total is odd, so the empty
                ' right panel is hidden.
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    PagePanel(1).Visible = False
                    PagePanel(1).Refresh()
                    LabelPageNum(1).Visible = False
                    LabelPageNum(1).Refresh()
                End If
            End If
        Else
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL + 2
            If cPublicVar.m_PageNumL > cPublicVar.m_TotalpageNum Then
                HFTCGetFocus()
                cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 2
                Exit Sub
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                ' The selected page moves by two except on the last page, where it is set to the
                ' total.
                If cPublicVar.m_PageNumL > 0 And cPublicVar.m_PageNumL <> cPublicVar.m_TotalpageNum Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_SelectedPageNum + 2
                ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_TotalpageNum
                End If
            End If
            If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL - 2, cPublicVar.m_PageNumL) Or cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL - 1, cPublicVar.m_PageNumL + 1) Then
                LayoutChange(False)
            Else
                ' Leaving the opening spread at page 0 for left page 2 calls LeftPageShow.
                ' Reaching the last page calls EndPageShow.
                If cPublicVar.m_PageNumL = 2 Then
                    cAlbum1.LeftPageShow()
                End If
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    cAlbum1.EndPageShow()
                End If
            End If
        End If
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1

        cAlbum1.PagePanelRefresh()
        ' The draw flag is held up during the redraw, so a page move called meanwhile returns at
        ' its guard. It is cleared after the menus are updated.
        cAlbumLayout.m_FlagDraw = True
        cAlbum1.PageStripeVisible()
        cAlbum1.SetPageAttribute(Me)
        cAlbum1.PictureRenewal()
        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        cAlbum1.PagePanelRefresh()
        cAlbum1.PagePanelSetFocus()
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)
        cAlbumLayout.m_FlagDraw = False

        mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = False

    End Sub

    ''' <summary>前のページへ</summary>
    ''' <remarks></remarks>
    Public Sub PageBackward() 'OK

        PanelColorVisibleFalse()

        '2007/06
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        On Error Resume Next

        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If

        cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        Dim point As New System.Drawing.Point

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' The single-page move clamps at page 1, and the layout of the new page is compared
            ' with the page just left.
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 1
            If cPublicVar.m_PageNumL < 1 Then
                HFTCGetFocus()
                cPublicVar.m_PageNumL = 1
                Exit Sub
            End If
            If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL, cPublicVar.m_PageNumL + 1) Then
                LayoutChange(False)
            End If
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            ' Example: left page 1 minus 2 is -1, so the page is set back to 1 and the method
            ' returns without redrawing.
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 2
            If cPublicVar.m_PageNumL < 1 Then
                cPublicVar.m_PageNumL = 1
                HFTCGetFocus()
                Exit Sub
            End If
            ' Back on the first spread the cursor over the left panel returns to Default. At left
            ' page total-3 a cursor over the right panel gets Hand.
            If cPublicVar.m_PageNumL = 1 Then
                cPictureShow.GetCursorPos(point)
                With PagePanel(0)
                    cPictureShow.ScreenToClient(.Handle.ToInt32, point)
                    Dim X As Single = point.X
                    Dim Y As Single = point.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End With
            ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 3 Then
                cPictureShow.GetCursorPos(point)
                With PagePanel(1)
                    cPictureShow.ScreenToClient(.Handle.ToInt32, point)
                    Dim X As Single = point.X
                    Dim Y As Single = point.Y
                    If X > 0 And X < .ClientRectangle.Width And Y > 0 And Y <= .ClientRectangle.Height Then
                        .Cursor = System.Windows.Forms.Cursors.Hand
                    End If
                End With
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                If cPublicVar.m_PageNumL >= 1 Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_SelectedPageNum - 2
                End If
            End If

            ' The new spread (L, L+1) is compared slot by slot with the spread just left (L+2,
            ' L+3).
            If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL, cPublicVar.m_PageNumL + 2) Or cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL + 1, cPublicVar.m_PageNumL + 3) Then
                LayoutChange(False)
            Else

                ' Moving back from the last spread to left page total-2 calls RightPageShow, used
                ' after the right panel was hidden on an odd last page.
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 2 Then
                    cAlbum1.RightPageShow()  '20070105
                End If

            End If

        Else
            cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 2
            ' The spread layout clamps at page 0. Reaching 0 sets the selected page to 1 and calls
            ' PrePageShow when the layout is unchanged.
            If cPublicVar.m_PageNumL < 0 Then
                HFTCGetFocus()
                cPublicVar.m_PageNumL = 0
                Exit Sub
            End If
            If cPublicVar.m_FlagPageSelected = True Then
                If cPublicVar.m_PageNumL > 0 Then
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_SelectedPageNum - 2
                ElseIf cPublicVar.m_PageNumL = 0 Then
                    cPublicVar.m_SelectedPageNum = 1
                End If
            End If
            If cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL, cPublicVar.m_PageNumL + 2) Or cPageAttribute.IsLayoutDifferent(cPublicVar.m_PageNumL + 1, cPublicVar.m_PageNumL + 3) Then
                LayoutChange(False)
            Else
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 2 Then
                    cAlbum1.RightPageShow()  '20070105
                End If
                If cPublicVar.m_PageNumL = 0 Then
                    cAlbum1.PrePageShow()  '20070105
                End If
            End If
        End If
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1


        cAlbum1.PagePanelRefresh()
        cAlbum1.PageStripeVisible()
        ' As in PageForward, the draw flag blocks other page moves during the redraw. Here it is
        ' raised after PageStripeVisible.
        cAlbumLayout.m_FlagDraw = True
        cAlbum1.SetPageAttribute(Me)
        cAlbum1.PictureRenewal()
        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        cAlbum1.PagePanelRefresh()
        cAlbum1.PagePanelSetFocus()
        HFTCGetFocus()
        MenuEnablePageHandle()
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)
        cAlbumLayout.m_FlagDraw = False

        ' As in the other moves, the redo/undo flag is cleared so that state stays with the page
        ' that was left.
        mAlbumReDoUnDoDef.m_FlagReDoUnDoSetted = False

    End Sub

End Class
End Namespace
