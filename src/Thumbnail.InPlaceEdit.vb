' Handles the events of the title, comment, footer and small-figure (Mamezu) controls placed in
' this window's album pane, and writes what is typed or dropped into the shared album state. Most
' handlers use one mapping: the control's Tag index, the current left page cPublicVar.m_PageNumL
' and the layout type give a 1-based picture number through cPageAttribute.GetTotalKosu, with an
' offset when the spread starts at page 0. Mouse-down handlers set the shared selection state
' (m_PHFTCSelect, m_GetFocusPTCIndex, selected picture and page) and build the context menu on a
' right click. Key-up and mouse-up handlers copy the caret selection into cAlbum2 and the font
' toolbars. TextChanged handlers store the box's RTF, rebuild the page view and mark the album
' dirty, and Leave/LostFocus handlers reserve a redo/undo entry when typing changed the text since
' Enter.
Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices
Imports System.Linq
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "アルバム欄のタイトル・コメント・フッター・豆図: frmAlbum と同じ処理"
    ' The twins of frmAlbum.CommentEvents/TitleHeaderEvents/FooterMamezuEvents.vb for this window's
    ' album pane (the TextHeader ones are in
    ' Thumbnail.Album.vb): cAlbumLayout hooks ExTitle_<Event>, ExComment_<Event>,
    ' ExMamezu_<Event> by name when it makes those controls, so the titles and comments typed in
    ' place reach the album data, and the main window's code that selects them
    ' (m_GetFocusPTCIndex, Thumbnail.PageNavigation.vb/TextFormat.vb) finds them focused.

    Private Sub ExComment_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Dim WkKosu As Integer
        Dim SelectedPageStart As Integer
        Dim SelectedPageEnd As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer

        ' The Tag of each comment box is its position in the ExComment and ExMamezu arrays for the
        ' spread now shown; the same number indexes the matching figure box.
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' WkKosu is the count GetKosu returns for the left page; in a double-page layout, indices
        ' below it are on the left page and the rest are on the right page.
        WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Single-page layout: the page shown is both the start page and the page whose Mamezu
        ' setting is checked, and no offset applies.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            SelectedPageEnd = cPublicVar.m_PageNumL
            SelectedPageStart = cPublicVar.m_PageNumL
            AddIndex = 0
        Else

            ' SelectedPageEnd is the page that holds the control, and its Mamezu setting decides
            ' below which kind of drop this is.
            If Index < WkKosu Then
                SelectedPageEnd = cPublicVar.m_PageNumL
            Else
                SelectedPageEnd = cPublicVar.m_PageNumL + 1
            End If

            ' A spread that starts at page 0 is numbered from page 1, and AddIndex subtracts the
            ' page-0 controls. The first right-page control (Index = WkKosu) then maps to
            ' GetTotalKosu(0) + 1.
            If cPublicVar.m_PageNumL = 0 Then
                WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                SelectedPageStart = 1
                AddIndex = WkKosu
            Else
                SelectedPageStart = cPublicVar.m_PageNumL
                AddIndex = 0
            End If

        End If

        ' Worked example: with m_PageNumL = 0 and GetKosu(0) = 2, Index 3 gives GetTotalKosu(0) +
        ' 3 + 1 - 2 = GetTotalKosu(0) + 2. With m_PageNumL = 5 and Index 1, it gives
        ' GetTotalKosu(4) + 2.
        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageStart - 1) + Index + 1 - AddIndex

        ' When that page shows no small figures, the drop is treated as a drop onto the box. When
        ' it shows them, the dragged thumbnail is put into the figure at the same index.
        If cPageAttribute.GetMamezuShow(SelectedPageEnd) = False Then
            ' Only drags that started from a thumbnail picture are acted on; any other drop
            ' returns here.
            If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
            ' The handler does not drop inside the event. It records the target index and the drag
            ' flag in fields and enables Timer3, with FlagDragOverDrawRectangle raised only while
            ' it does so.
            FlagDragOverDrawRectangle = True
            m_DragOverIndex = Index
            emFlagReserveThumbNailPicDragDrop = cPublicVar.m_FlagThumbNailPicDragDrop
            Timer3.Enabled = True
            FlagDragOverDrawRectangle = False
        Else
            If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
            ' With nothing selected in the thumbnail list there is no picture to put into the
            ' figure.
            If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub

            ' The picture file is cDrawPicture.mstrPath followed by the strMyFile entry at
            ' PicNumStorage(1) + 1. TotalIndex tells the figure drawer which album picture it
            ' belongs to.
            cAlbumMamezuDraw.DropThumbnailPictureToMamezu(ExMamezu(Index), TotalIndex, _
                cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(1) + 1))
        End If
    End Sub

    Private Sub ExComment_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' Only a thumbnail-picture drag gets the drop highlight, through
        ' ThumbnailDropOverDrawRectangle with the Over state and the comment kind. Any other drag,
        ' a folder drag included, is answered with DragDropEffects.None.
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbOver, cPublicVar.EnumPHFTC.mm_ExComment)
        Else
            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ExComment_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' Leaving the box passes the Leave state with no effect, so the highlight for this index
        ' is cleared through the same drawing routine.
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, DragDropEffects.None, cPublicVar.DragOverState.mm_vbLeave, cPublicVar.EnumPHFTC.mm_ExComment)
        End If
    End Sub

    Private Sub ExComment_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ' Same decision as DragOver but with the Enter state: a thumbnail drag is highlighted,
            ' and every other drag is refused.
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbEnter, cPublicVar.EnumPHFTC.mm_ExComment)
        Else
            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ExComment_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        ' Ruled lines are drawn only while m_FlagCommentKeisenDraw is on. The event's hWnd is
        ' passed with PageScale and False so cAlbum1 draws on this box.
        If cPublicVar.m_FlagCommentKeisenDraw = True Then

            cAlbum1.CommentDrawLine(CType(sender, RichTextBoxEx), PageScale, False, hWnd)

        End If
    End Sub

    Private Sub TextFooter_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        ' The footer box uses the same line-drawing event to draw its logo, marked with the footer
        ' kind.
        cAlbum1.DrawHeaderFooterLogo(CType(sender, RichTextBoxEx), cPublicVar.EnumPHFTC.mm_TextFooter, hWnd)
    End Sub

    Private Sub ExComment_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        ' While cAlbum1.m_FlagKillEnter is set, entering a comment box changes neither the
        ' selection nor the undo flag.
        If cAlbum1.m_FlagKillEnter Then Exit Sub

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam
        ' ExCommentGotFocus makes this box the selected element and loads its selection into the
        ' toolbars. m_FlagTextFormatChanged is then cleared so that only typing after Enter leads
        ' to an undo entry on Leave.
        ExCommentGotFocus(Index)
        m_FlagTextFormatChanged = False

    End Sub

    Private Sub ExComment_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' FlagTCGetFocus follows actual keyboard focus, apart from the selection flags set in
        ' Enter; ExComment_LostFocus clears it.
        FlagTCGetFocus = True
    End Sub

    Private Sub ExComment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Keys
        Dim Index As Integer
        Dim Start As Integer
        Dim SelectedPageNum As Integer
        Dim KosuIndex As Integer
        Dim AddIndex As Integer
        Dim WkIndex As Integer
        Dim ResultString As String
        Dim TextString As String
        Dim PageStartNumber As Integer
        Dim lResult As Integer

        KeyCode = e.KeyCode
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ResultString = String.Empty

        Try

            ' m_FlagKeyDown stays True until KeyUp. ExComment_TextChanged counts a text change as
            ' a user edit, and so as an undo candidate, only while it is True.
            m_FlagKeyDown = True
            ' Every key except the Apps key puts mnuTextEdit back as the context menu. For the
            ' Apps key, the menu is first rebuilt by SetCommentMenuTextEdit below.
            If KeyCode <> Keys.Apps Then CType(sender, RichTextBoxEx).ContextMenuStrip = mnuTextEdit

            Select Case KeyCode

                Case Keys.Enter
                    ' In step-by-step input mode, Enter with the caret at the end of the text is
                    ' handled here instead of by the control.
                    If cPublicVar.m_FlagStepByStepInput = True Then
                        If KeyCode = Keys.Enter Then
                            ' The same offset as elsewhere, but without a layout check: when the
                            ' left page is 0, numbering starts at page 1 minus the page-0 count;
                            ' otherwise it starts at the left page.
                            If cPublicVar.m_PageNumL = 0 Then
                                SelectedPageNum = 1
                                AddIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                            Else
                                SelectedPageNum = cPublicVar.m_PageNumL
                                AddIndex = 0
                            End If
                            ' WkIndex is the picture number handed to the album helpers. Example:
                            ' left page 3 and Index 2 give GetTotalKosu(2) + 2 + 1 =
                            ' GetTotalKosu(2) + 3.
                            WkIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + Index - AddIndex + 1
                            With CType(sender, RichTextBoxEx)
                                TextString = .Text
                                ' RemoveLastLf fills ResultString from the current text. The caret
                                ' test below uses the length of TextString as it stands after that
                                ' call.
                                cAlbum1.RemoveLastLf(TextString, ResultString, WkIndex)
                                Start = .SelectionStart
                                ' If the caret is anywhere but the end, nothing here runs, and the
                                ' key reaches the control as a normal Enter.
                                If Start = TextString.Length Then
                                    cAlbum1.AttachLastDoubleLf(CType(sender, RichTextBoxEx), TextString, ResultString, WkIndex, PageScale)
                                    ' After AttachLastDoubleLf rewrites the box, message 177 is
                                    ' sent to its handle with the new text length as both
                                    ' parameters.
                                    PageStartNumber = cAPIFunctions.lstrlen(.Text)
                                    lResult = cAPIFunctions.SendMessageInt(.Handle.ToInt32, 177, PageStartNumber, PageStartNumber)
                                    ' The font source is set to the album before ExCommentChange,
                                    ' matching what ExComment_TextChanged does before it calls the
                                    ' same method.
                                    cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromAlbum
                                    cAlbum2.ExCommentChange(CType(sender, RichTextBoxEx))
                                    ' e.Handled keeps the control from adding its own line break
                                    ' on top of the one AttachLastDoubleLf added.
                                    e.Handled = True
                                    .Refresh()
                                End If
                            End With
                        End If
                    End If

                Case Keys.Apps

                    ' Apps key: the page holding the box is the right page when Index is at or
                    ' past the left page's count in a double-page layout. The menu is built for
                    ' the picture already in m_SelectedPicNum.
                    KosuIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        SelectedPageNum = cPublicVar.m_PageNumL
                    Else
                        If Index < KosuIndex Then
                            SelectedPageNum = cPublicVar.m_PageNumL
                        Else
                            SelectedPageNum = cPublicVar.m_PageNumL + 1
                        End If
                    End If
                    SetCommentMenuTextEdit(Index, cPublicVar.m_SelectedPicNum, SelectedPageNum)

            End Select

            ' The box is redrawn after every key. Any exception raised in this handler is
            ' discarded by the empty Catch.
            ExComment(Index).Refresh()

        Catch

        End Try

    End Sub

    Private Sub ExComment_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Keys
        Dim Index As Integer

        KeyCode = e.KeyCode
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' Clears the flag that KeyDown set, so later text changes made by code are not taken as
        ' typing.
        m_FlagKeyDown = False

        ' Until the box reports FlagIMECompleted, the selection is not read back into the
        ' toolbars.
        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then Exit Sub

        Select Case KeyCode

            ' Arrow keys move the caret without changing the text, so they are the keys that need
            ' the toolbars synced again. Text changes go through TextChanged.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down

                SetExCommentSel(Index)
                cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    Private Sub ExComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    Private Sub ExComment_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim PicNum As Integer

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' While cAlbum1.m_FlagKillLeave is set, leaving the box neither records undo nor touches
        ' the toolbars.
        If cAlbum1.m_FlagKillLeave Then Exit Sub

        ' GetPicNum(Index) gives the picture number used as both the start and the end of the
        ' reserved undo entry.
        PicNum = cPageAttribute.GetPicNum(Index)
        ' An undo entry is reserved only when TextChanged saw typing since Enter. The flag is then
        ' cleared so the next box starts fresh.
        If m_FlagTextFormatChanged = True Then
            ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, PicNum, PicNum)
            m_FlagTextFormatChanged = False
            ' Toolbars 2 and 3 are switched off only when focus went to neither another album
            ' control nor a tool strip, so clicking a format button keeps them usable.
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()
            End If
        Else
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()
            End If
        End If

    End Sub

    Private Sub ExComment_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagTCGetFocus = False
    End Sub

    Private Sub ExComment_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Button As System.Windows.Forms.MouseButtons
        Dim MouseIndex As Integer
        Dim WkKosu As Integer
        Dim SelectedPageNum As Integer
        Dim SelectedPageEnd As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer
        Dim ctrl_key As Keys

        ' ModifierKeys is read once. It equals Keys.Control only when Ctrl alone is held, so
        ' Ctrl+Shift counts as not Ctrl in the refresh test below.
        ctrl_key = Control.ModifierKeys

        Button = e.Button
        MouseIndex = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' The colour panel is hidden first. The handler then stops while the layout is being
        ' drawn, a print preview is being prepared, or the album is being saved or opened.
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ResetCtrlBackColor()
        SetSelectionLength(sender)

        ' The comment kind becomes the selected element, and m_GetFocusPTCIndex records which box
        ' it is, for code elsewhere that needs the focused control.
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment

        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
        FlagCGetFocus = True

        cPublicVar.m_GetFocusPTCIndex = MouseIndex

        'ここでクリアしないとデザイン範囲が選択されてしまう
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        ' The stored selection length is reset here and read again from the box further down.
        cAlbum2.m_SelectedEnd = 0

        FlagMamezuGetFocus = False

        'ここで選択ＯＮ
        cPublicVar.m_FlagPicSelected = True

        ' WkKosu, the left page's count, splits the controls of a double-page spread between the
        ' left page and the right page.
        WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        ' Single-page layout: the current page is used, with no offset and no page selection.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            SelectedPageNum = cPublicVar.m_PageNumL
            AddIndex = 0
            SelectedPageEnd = cPublicVar.m_PageNumL
        Else

            ' Double-page layouts: the page that holds the clicked box becomes m_SelectedPageNum,
            ' and page attributes and page menus are refreshed before the picture number is worked
            ' out.
            cPublicVar.m_FlagPageSelected = True

            If MouseIndex < WkKosu Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
                SelectedPageEnd = cPublicVar.m_PageNumL
            Else
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
                SelectedPageEnd = cPublicVar.m_PageNumL + 1
            End If

            cAlbum1.SetPageAttribute(Me)
            MenuEnablePageHandle()

            ' A spread starting at page 0 is counted from page 1 with the page-0 controls
            ' subtracted; any other spread counts from its left page.
            If cPublicVar.m_PageNumL = 0 Then
                SelectedPageNum = 1
                AddIndex = WkKosu
            Else
                SelectedPageNum = cPublicVar.m_PageNumL
                AddIndex = 0
            End If
        End If

        ' The raw control index and the left page are kept in m_PicAddIndex and m_PicAddPageNum,
        ' next to the computed picture number.
        cPublicVar.m_PicAddIndex = MouseIndex

        ' Example: left page 2 in a double layout and MouseIndex 4 give GetTotalKosu(1) + 5. Left
        ' page 0 with GetKosu(0) = 1 and MouseIndex 1 give GetTotalKosu(0) + 1.
        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + MouseIndex + 1 - AddIndex
        cPublicVar.m_SelectedPicNum = TotalIndex

        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL

        LayoutChangeButtonEnabled()

        ' With Ctrl alone held, the page panel is not refreshed here; ExComment_MouseUp refreshes
        ' it in every case.
        If ctrl_key <> Keys.Control Then
            cAlbum1.PagePanelRefresh()
        End If

        ' The button, the modifiers and the picture number go to cAlbum1, which updates the
        ' selected-picture array for the mouse-down half of the click.
        cAlbum1.SetSelectedPicNumArrayForMouseDown(Button, ctrl_key, TotalIndex)

        Me.StatusStripPicInfoShow(StatusStrip1, TotalIndex)

        ' The caret start and the selection length are copied to cAlbum2. m_SelectedEnd holds a
        ' length, and m_HFTCSelLength picks the plain or partial format caption in the menu.
        With ExComment(MouseIndex)
            cAlbum2.m_SelectedStart = .SelectionStart
            cAlbum2.m_SelectedEnd = .SelectionLength
        End With
        cPublicVar.m_HFTCSelLength = cAlbum2.m_SelectedEnd

        ' On a right click the menu is built, then the saved start and length are written back and
        ' the box is selected, so the menu acts on the range the user had.
        If Button = MouseButtons.Right Then
            With ExComment(MouseIndex)
                SetCommentMenuTextEdit(MouseIndex, TotalIndex, SelectedPageEnd)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                Me.Refresh()
            End With
        End If

        ' ReDoUnDoSet runs last, after the selection state above is in place.
        ReDoUnDoSet()

    End Sub

    ''' <summary>
    ''' Prepares the shared mnuTextEdit for a comment box: captions, check marks and enabled states
    ''' follow the box text, the selection, the clipboard, the page's layout and Mamezu settings,
    ''' and the previous picture's comment. IntWk is the picture number of the click, and tmpPageNum
    ''' is the page that holds the box.
    ''' </summary>
    Private Sub SetCommentMenuTextEdit(ByVal Index As Integer, ByVal IntWk As Integer, ByVal tmpPageNum As Integer)
        Dim PictureCaptionType As Integer

        With ExComment(Index)
            ' The exclude-picture-number submenu is offered only when
            ' CommentShowSelectIncludePicNum is true. Its checks follow FlagExcludePicNum of
            ' m_SelectedPicNum and are left untouched when that number is past the upper bound of
            ' m_AlbumPicInfo.
            If CommentShowSelectIncludePicNum() Then
                mnuExcludePicNumSetting.Enabled = True
                If cPublicVar.m_SelectedPicNum <= cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then
                    If cPublicVar.m_AlbumPicInfo(cPublicVar.m_SelectedPicNum).FlagExcludePicNum = False Then
                        mnuIncludePicNum.Checked = True
                        mnuExcludePicNum.Checked = False
                    Else
                        mnuIncludePicNum.Checked = False
                        mnuExcludePicNum.Checked = True
                    End If
                End If
            Else
                mnuExcludePicNumSetting.Enabled = False
            End If

            ' Comment alignment is enabled only for the layout style values 1 and 2 of the page
            ' that holds the box.
            PictureCaptionType = cPageAttribute.GetLayoutStyle(tmpPageNum)

            If PictureCaptionType = 1 Or PictureCaptionType = 2 Then
                mnuCommentAlign.Enabled = True
            Else
                mnuCommentAlign.Enabled = False
            End If

            ' The figure menu needs the page to show figures and cAlbum1.IsMamezuSettable to agree
            ' for that page.
            If cPageAttribute.GetMamezuShow(tmpPageNum) = False Then
                mnuMamezu.Enabled = False
            Else
                If cAlbum1.IsMamezuSettable(tmpPageNum) Then
                    mnuMamezu.Enabled = True
                Else
                    mnuMamezu.Enabled = False
                End If
            End If

            ' The same menu serves title boxes, so the comment captions are written again on every
            ' call. SetTitleMenuTextEdit overwrites them with title wording.
            mnuAllTextDelete.Text = "コメント欄情報全消去"
            mnuTextSetting1(0).Text = "前写真のコメントを入力"
            mnuTextSetting2(8).Text = "すべて選択(現在のコメント欄)"
            mnuAllCTSelect.Text = "すべて選択(全コメント欄)"

            ' A selection recorded at mouse-down switches the format item to its partial-format
            ' caption.
            If cPublicVar.m_HFTCSelLength = 0 Then
                mnuTextSetting1(3).Text = "書式設定"
            Else
                mnuTextSetting1(3).Text = "部分書式設定"
            End If

            ' All six group checks are cleared, then the one at m_RegWordTabTC is checked, so one
            ' group ends up checked.
            mnuGroupe(0).Checked = False
            mnuGroupe(1).Checked = False
            mnuGroupe(2).Checked = False
            mnuGroupe(3).Checked = False
            mnuGroupe(4).Checked = False
            mnuGroupe(5).Checked = False
            mnuGroupe(cPublicVar.m_RegWordTabTC).Checked = True
            mnuComment.Enabled = True
            ToolStripMenuItem17.Visible = True
            mnuMamezu.Visible = True
            ' The two step-mode items work as a pair and mirror m_FlagStepByStepInput.
            If cPublicVar.m_FlagStepByStepInput = True Then
                mnuCommentStep(1).Checked = True
                mnuCommentStep(0).Checked = False
            Else
                mnuCommentStep(1).Checked = False
                mnuCommentStep(0).Checked = True
            End If
            ' A box holding only a line feed, as step mode leaves it, counts as empty for the
            ' text-dependent items.
            If .Text = String.Empty Or .Text = vbLf Then
                mnuTextSetting1(1).Enabled = False
                mnuTextSetting2(1).Enabled = False
                mnuTextSetting2(2).Enabled = False
                mnuTextSetting2(4).Enabled = False
                mnuTextSetting2(8).Enabled = False
            Else
                mnuTextSetting1(1).Enabled = True
                mnuTextSetting2(1).Enabled = True
                mnuTextSetting2(2).Enabled = True
                mnuTextSetting2(4).Enabled = True
                mnuTextSetting2(8).Enabled = True
            End If
            ' Paste is enabled only while the clipboard holds text.
            If My.Computer.Clipboard.ContainsText = True Then
                mnuTextSetting2(3).Enabled = True
            Else
                mnuTextSetting2(3).Enabled = False
            End If

            ' Picture 1 has no previous picture to copy from. For later pictures, the copy item
            ' depends on the comment of m_SelectedPicNum - 1, not on IntWk.
            If IntWk = 1 Then
                mnuTextSetting1(0).Enabled = False
            Else
                If cAlbum1.IsCommentEmpty(cPublicVar.m_SelectedPicNum - 1) Then
                    mnuTextSetting1(0).Enabled = False
                Else
                    mnuTextSetting1(0).Enabled = True
                End If
            End If

            ' Items 1, 2 and 4 were set by the text test above and are set again here, so for them
            ' the selection test decides the final state.
            If .SelectedText = String.Empty Then
                mnuTextSetting2(1).Enabled = False
                mnuTextSetting2(2).Enabled = False
                mnuTextSetting2(4).Enabled = False
                mnuTextSetting2(10).Enabled = False
            Else
                mnuTextSetting2(1).Enabled = True
                mnuTextSetting2(2).Enabled = True
                mnuTextSetting2(4).Enabled = True
                mnuTextSetting2(10).Enabled = True
            End If

            ' Picture-info items need the include-picture-number mode and a non-zero LastPicNum.
            If CommentShowSelectIncludePicNum() = False Or cPublicVar.LastPicNum = 0 Then
                mnuTextSetting2(6).Enabled = False
                mnuPicInfoFormat.Enabled = False
            Else
                mnuTextSetting2(6).Enabled = True
                mnuPicInfoFormat.Enabled = True
            End If
            ' The registered-word groups are limited to the comment type before the
            ' registered-word menu is rebuilt.
            cAlbum2.RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.CommentType)
            cAlbum2.SetmnuRegWord(Me)

            ExComment(Index).ContextMenuStrip = mnuTextEdit

        End With
    End Sub

    Private Sub ExComment_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub ExComment_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim MouseIndex As Integer
        Dim WkKosu As Integer
        Dim SelectedPageNum As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer

        MouseIndex = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' The button and modifiers are passed to the mouse-up half of the selection update.
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim ctrl_key As Keys = Control.ModifierKeys

        ' Unlike MouseDown, this mapping does not split left and right pages; Index counts across
        ' both pages from the spread's start page.
        WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            SelectedPageNum = cPublicVar.m_PageNumL
            AddIndex = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                SelectedPageNum = 1
                AddIndex = WkKosu
            Else
                SelectedPageNum = cPublicVar.m_PageNumL
                AddIndex = 0
            End If
        End If

        ' Example: left page 4 and MouseIndex 5 give GetTotalKosu(3) + 6, the same number
        ' ExComment_MouseDown computed for this box.
        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + MouseIndex + 1 - AddIndex

        cAlbum1.SetSelectedPicNumArrayForMouseUp(Button, ctrl_key, TotalIndex)

        Me.StatusStripPicInfoShow(StatusStrip1, TotalIndex)


        ' The page panel is refreshed here in every case, including Ctrl-clicks that MouseDown
        ' left unrefreshed.
        cAlbum1.PagePanelRefresh()

        MenuEnablePicHandle(TotalIndex)

        ' In step mode an empty box is given a single line feed. m_FlagText is raised around the
        ' assignment so ExComment_TextChanged ignores it and the album is not marked dirty.
        If cPublicVar.m_FlagStepByStepInput = True Then

            If ExComment(MouseIndex).Text = "" Or ExComment(MouseIndex).Text = vbLf Then

                cAlbum1.m_FlagText = True
                ExComment(MouseIndex).Text = vbLf
                cAlbum1.m_FlagText = False

                ' Message 177 is then sent to the box with 2 for both parameters, before the box
                ' is redrawn.
                cAPIFunctions.SendMessageInt(ExComment(MouseIndex).Handle.ToInt32, _
                    177, 2, 2)

                ExComment(MouseIndex).Refresh()

            End If

        End If

        ' The selection is read last, so the toolbars show the format at the caret position the
        ' click left.
        SetExCommentSel(MouseIndex)
        cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

    End Sub

    ''' <summary>
    ''' Copies a comment box's caret selection, colour, bold and underline into cAlbum2 and the font
    ''' toolbars, and enables the controls that fit the selection. It is called from the arrow-key,
    ''' mouse-up and got-focus paths.
    ''' </summary>
    Private Sub SetExCommentSel(ByVal Index As Integer)
        Try
            With ExComment(Index)
                ' m_SelectedEnd receives SelectionLength, not an end position; a caret with
                ' nothing selected gives 0.
                cAlbum2.m_SelectedStart = .SelectionStart
                cAlbum2.m_SelectedEnd = .SelectionLength
            End With

            ' The RGB of the selection colour is turned into an album palette index. That index
            ' then sets m_AlbumFontColorIndex and the colour shown on both font-colour buttons.
            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(ExComment(Index).SelectionColor))
            cPublicVar.m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            ' With no selection, or with only a line feed selected, every font control is enabled.
            ' A real selection disables size, name and horizontal alignment and clears the
            ' alignment checks, while bold, underline and colour stay enabled.
            If cAlbum2.m_SelectedEnd = 0 Or ExComment(Index).SelectedText = vbLf Then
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
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = False

            End If

            ' SelectionFont is Nothing when the selection mixes fonts. The exception that follows
            ' lands in the empty Catch, and the bold and underline checks keep their previous
            ' state.
            cAlbum2.m_FontBold = ExComment(Index).SelectionFont.Bold
            cAlbum2.m_FontULine = ExComment(Index).SelectionFont.Underline
            文字太さToolStripButton2.Checked = cAlbum2.m_FontBold
            下線ToolStripButton2.Checked = cAlbum2.m_FontULine
            ' Toolbar 3's checks are updated only while FlagToolBar3 is set.
            If FlagToolBar3 = True Then
                文字太さToolStripButton3.Checked = cAlbum2.m_FontBold
                下線ToolStripButton3.Checked = cAlbum2.m_FontULine
            End If

        Catch

        End Try

    End Sub

    Private Sub ExComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim WkKosu As Integer
        Dim AddIndex As Integer
        Dim SelectedPageNum As Integer
        Dim TotalIndex As Integer

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' Changes made while the layout is drawn, while a print preview is prepared, or while
        ' cAlbum1.m_FlagText marks a change made by code, are ignored completely.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbum1.m_FlagText = True Then Exit Sub

        ' Only keyboard changes count as edits. The first one after Enter sets the undo button
        ' text, and the flag stays True until Leave reserves the entry.
        If m_FlagKeyDown Then
            If Not m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
            m_FlagTextFormatChanged = True
        End If

        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromAlbum

        ' The RTF is stored only when CheckShiftJIS returns False. Otherwise RTFCommentArray keeps
        ' its old entry, but the display below is still updated.
        If cCheckShiftJIF.CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then

            WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                SelectedPageNum = cPublicVar.m_PageNumL
                AddIndex = 0
            Else
                If cPublicVar.m_PageNumL = 0 Then
                    SelectedPageNum = 1
                    AddIndex = WkKosu
                Else
                    SelectedPageNum = cPublicVar.m_PageNumL
                    AddIndex = 0
                End If
            End If

            ' Same mapping as ExComment_MouseUp, so the RTF is stored under the picture number the
            ' click selected.
            TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + Index + 1 - AddIndex

            ' RTFCommentArray is indexed by the 1-based picture number.
            cPublicVar.RTFCommentArray(TotalIndex) = CType(sender, RichTextBoxEx).Rtf
        End If

        ' After the RTF is stored, the box is passed to ExCommentChange, redrawn, the page view is
        ' rebuilt, and the album is marked dirty.
        cAlbum2.ExCommentChange(CType(sender, RichTextBoxEx))
        ExComment(Index).Refresh()
        cAlbumPageViewLayout.RenewalPageView()
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub ExTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' A click selects the title again even when the box already had focus and Enter did not
        ' fire.
        ExTitleGotFocus(Index)
    End Sub

    Private Sub ExTitle_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' Title boxes have no figure, so every thumbnail drop onto a title goes through the Timer3
        ' path used for comment boxes on pages without figures.
        If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
        FlagDragOverDrawRectangle = True
        m_DragOverIndex = Index
        emFlagReserveThumbNailPicDragDrop = cPublicVar.m_FlagThumbNailPicDragDrop
        Timer3.Enabled = True
        FlagDragOverDrawRectangle = False
    End Sub

    Private Sub ExTitle_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' Leaving a title box clears the drop highlight for that index, with the title kind.
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, DragDropEffects.None, cPublicVar.DragOverState.mm_vbLeave, cPublicVar.EnumPHFTC.mm_ExTitle)
        End If
    End Sub

    Private Sub ExTitle_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' A thumbnail drag is highlighted on the title; any other drag, a folder drag included, is
        ' refused.
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbOver, cPublicVar.EnumPHFTC.mm_ExTitle)
        Else
            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ExTitle_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ' Enter-state counterpart of ExTitle_DragOver for title boxes.
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbEnter, cPublicVar.EnumPHFTC.mm_ExTitle)
        Else
            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ExTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        ' Title boxes are also left alone while cAlbum1.m_FlagKillWordWrap is set, in addition to
        ' m_FlagKillEnter.
        If cAlbum1.m_FlagKillEnter Then Exit Sub
        If cAlbum1.m_FlagKillWordWrap Then Exit Sub

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam
        ' Marks the title as selected and resets the typing flag, as ExComment_Enter does for
        ' comments.
        ExTitleGotFocus(Index)
        m_FlagTextFormatChanged = False

    End Sub

    Private Sub ExTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagTCGetFocus = True
    End Sub

        Private Sub ExTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            Dim KeyCode As Keys = e.KeyCode
            ' With Option Strict Off, the Tag object is converted to Integer implicitly.
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            Try
                m_FlagKeyDown = True

                ' As in the comment box, every key except Apps puts mnuTextEdit back as the
                ' context menu.
                If KeyCode <> Keys.Apps Then CType(sender, RichTextBoxEx).ContextMenuStrip = mnuTextEdit

                Select Case KeyCode
                    ' Return is handed to ExTitleEnterKey, and the handler exits inside the Try
                    ' without further processing.
                    Case Keys.Return
                        ExTitleEnterKey(sender)
                        Exit Sub
                    Case Keys.Apps
                        ' The Apps key opens the title menu only when a picture is selected
                        ' (m_SelectedPicNum of 1 or more).
                        If m_SelectedPicNum < 1 Then
                            Exit Sub
                        Else
                            SetTitleMenuTextEdit(Index, m_SelectedPicNum)
                        End If
                End Select

            Catch
            End Try

        End Sub

        Private Sub ExTitle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            Dim KeyCode As Keys = e.KeyCode
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            ' Clears the typing flag that KeyDown set.
            m_FlagKeyDown = False

            ' Until the box reports FlagIMECompleted, the selection is not read back.
            If Not DirectCast(sender, RichTextBoxEx).FlagIMECompleted Then Exit Sub

            Select Case KeyCode
                ' Arrow keys only move the caret, so they re-sync the title selection and the
                ' format-change state.
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    SetExTitleSel(Index)
                    SetAllCtrlFormatChangeOrNot(sender)
            End Select

        End Sub

        Private Sub ExTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim TitleFirstPicNum As Integer

            ' Kill-leave and kill-word-wrap both stop the handler before any undo or toolbar work.
            If m_FlagKillLeave Then Exit Sub
            If m_FlagKillWordWrap Then Exit Sub

            ' TitleFirstPicNum is the picture number used as both ends of the reserved title undo
            ' entry.
            TitleFirstPicNum = GetPicNum(Index)
            If m_FlagTextFormatChanged Then
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, TitleFirstPicNum, TitleFirstPicNum)
                m_FlagTextFormatChanged = False
                ' While m_FlagWordWrap is set, the toolbars are left as they are, after the undo
                ' entry has already been reserved.
                If m_FlagWordWrap Then Exit Sub
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                    Exit Sub
                End If
            Else
                If m_FlagWordWrap Then Exit Sub
                ' Same toolbar rule as the comment box: switch them off only when focus left both
                ' the album controls and the tool strips.
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                    Exit Sub
                End If
            End If

        End Sub

        Private Sub ExTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
            FlagTCGetFocus = False
        End Sub

        Private Sub ExTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' Mirrors ExComment_MouseDown for a title box, with unqualified shared names in place
            ' of the cPublicVar and cAlbum prefixes.
            Dim Button As System.Windows.Forms.MouseButtons = e.Button
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim IntWk As Integer
            Dim IntWk2 As Integer, SelectedPageNum As Integer, SelectedStartPicNum As Integer

            ' Shift holds all modifier keys. The later comparison with Keys.Control is true only
            ' for Ctrl alone.
            Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys

            ' Colour panel hidden first, then the usual busy checks: drawing, print preview, and
            ' album save or open.
            PanelColorVisibleFalse()
            If m_FlagDraw Then Exit Sub
            If m_FlagPrePrint Then Exit Sub
            If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

            ResetCtrlBackColor()

            SetSelectionLength(sender)

            ' The title kind and its index become the focused element, and header and footer
            ' selections are cleared.
            m_PHFTCSelect = EnumPHFTC.mm_ExTitle
            m_emFontSetting = FontSetting.MM_None
            m_GetFocusPTCIndex = Index
            FlagTGetFocus = True

            m_FlagHeaderSelectedIndex = -1
            m_FlagFooterSelectedIndex = -1

            m_SelectedEnd = 0

            FlagMamezuGetFocus = False
            m_FlagPicSelected = True

            ' IntWk2 is the left page's count, used to split left and right in double layouts and
            ' as the page-0 offset.
            IntWk2 = GetKosu(m_PageNumL)

            If FlagPanelColorShow Then
                PanelColor.Visible = False
                FlagPanelColorShow = False
            End If

            ' Single layout: no offset. Double layouts: the page holding the box becomes the
            ' selected page before the picture number is worked out.
            If LayoutType = LayoutPage.SinglePage Then
                SelectedPageNum = m_PageNumL
                SelectedStartPicNum = 0
            Else
                m_FlagPageSelected = True
                If Index < IntWk2 Then
                    m_SelectedPageNum = m_PageNumL
                Else
                    m_SelectedPageNum = m_PageNumL + 1
                End If
                SetPageAttribute(Me)
                MenuEnablePageHandle()
                If m_PageNumL = 0 Then
                    SelectedPageNum = 1
                    SelectedStartPicNum = IntWk2
                Else
                    SelectedPageNum = m_PageNumL
                    SelectedStartPicNum = 0
                End If
            End If

            m_PicAddIndex = Index

            ' Example: left page 0, IntWk2 = 3 and Index 3 give GetTotalKosu(0) + 1, the first
            ' picture counted from page 1.
            IntWk = GetTotalKosu(SelectedPageNum - 1) + Index + 1 - SelectedStartPicNum

            m_SelectedPicNum = IntWk

            m_PicAddPageNum = m_PageNumL

            LayoutChangeButtonEnabled()

            ' Ctrl alone skips the page panel refresh here; ExTitle_MouseUp refreshes it.
            If Shift <> Keys.Control Then
                PagePanelRefresh()
            End If

            SetSelectedPicNumArrayForMouseDown(Button, Shift, IntWk)

            Me.StatusStripPicInfoShow(StatusStrip1, IntWk)

            ' The selection start and length are stored; the length decides the format caption in
            ' SetTitleMenuTextEdit.
            With ExTitle(Index)
                m_SelectedStart = .SelectionStart
                m_SelectedEnd = .SelectionLength
            End With
            m_HFTCSelLength = m_SelectedEnd

            ' On a right click the menu is built, then the saved selection is written back and the
            ' box is selected.
            If Button = System.Windows.Forms.MouseButtons.Right Then
                With ExTitle(Index)
                    SetTitleMenuTextEdit(Index, IntWk)
                    .SelectionStart = m_SelectedStart
                    .SelectionLength = m_SelectedEnd
                    .Select()
                    Refresh()
                End With
            End If

            ReDoUnDoSet()

        End Sub

        ''' <summary>
        ''' Title version of SetCommentMenuTextEdit. It uses title captions, disables comment
        ''' alignment and the comment item, and hides the figure items, then sets the same text,
        ''' clipboard and selection states.
        ''' </summary>
        Private Sub SetTitleMenuTextEdit(ByVal Index As Integer, ByVal IntWk As Integer)

            Dim ExttleSelwk As RichTextBoxEx

            ExttleSelwk = ExTitle(Index)

            ' The exclude-picture-number checks follow the selected picture's flag, as for
            ' comments, but are gated by TitleShowSelectIncludePicNum.
            If TitleShowSelectIncludePicNum() Then
                mnuExcludePicNumSetting.Enabled = True
                If m_SelectedPicNum <= GetUbound(m_AlbumPicInfo, 0) Then
                    If m_AlbumPicInfo(m_SelectedPicNum).FlagExcludePicNum = False Then
                        mnuIncludePicNum.Checked = True
                        mnuExcludePicNum.Checked = False
                    Else
                        mnuIncludePicNum.Checked = False
                        mnuExcludePicNum.Checked = True
                    End If
                End If
            Else
                mnuExcludePicNumSetting.Enabled = False
            End If

            mnuAllTextDelete.Text = "タイトル欄情報全消去"
            mnuCommentAlign.Enabled = False
            mnuTextSetting1(0).Text = "前写真のタイトルを入力"

            mnuGroupe(0).Checked = False
            mnuGroupe(1).Checked = False
            mnuGroupe(2).Checked = False
            mnuGroupe(3).Checked = False
            mnuGroupe(4).Checked = False
            mnuGroupe(5).Checked = False

            mnuGroupe(m_RegWordTabTC).Checked = True

            mnuComment.Enabled = False
            mnuTextSetting2(8).Text = "すべて選択(現在のタイトル欄)"
            mnuAllCTSelect.Text = "すべて選択(全タイトル欄)"

            ' The figure entries are hidden for titles; SetCommentMenuTextEdit makes them visible
            ' again.
            ToolStripMenuItem17.Visible = False
            mnuMamezu.Visible = False

            If m_HFTCSelLength = 0 Then
                mnuTextSetting1(3).Text = "書式設定"
            Else
                mnuTextSetting1(3).Text = "部分書式設定"
            End If

            ' Unlike the comment menu, a title holding only a line feed does not count as empty.
            If ExttleSelwk.Text = vbNullString Then
                mnuTextSetting1(1).Enabled = False
                mnuTextSetting2(1).Enabled = False
                mnuTextSetting2(2).Enabled = False
                mnuTextSetting2(4).Enabled = False
                mnuTextSetting2(8).Enabled = False
            Else
                mnuTextSetting1(1).Enabled = True
                mnuTextSetting2(1).Enabled = True
                mnuTextSetting2(2).Enabled = True
                mnuTextSetting2(4).Enabled = True
                mnuTextSetting2(8).Enabled = True
            End If

            If My.Computer.Clipboard.ContainsText = True Then
                mnuTextSetting2(3).Enabled = True
            Else
                mnuTextSetting2(3).Enabled = False
            End If

            ' Copying the previous title needs a picture before the first one and a non-empty
            ' TitleArray entry for m_SelectedPicNum - 1.
            If IntWk = 1 Then
                mnuTextSetting1(0).Enabled = False
            Else
                If TitleArray(m_SelectedPicNum - 1) = vbNullString Then
                    mnuTextSetting1(0).Enabled = False
                Else
                    mnuTextSetting1(0).Enabled = True
                End If
            End If

            ' Selection-dependent items; for items 1, 2 and 4 this test overrides the text test
            ' above.
            If ExttleSelwk.SelectedText = vbNullString Then
                mnuTextSetting2(1).Enabled = False
                mnuTextSetting2(2).Enabled = False
                mnuTextSetting2(4).Enabled = False
                mnuTextSetting2(10).Enabled = False
            Else
                mnuTextSetting2(1).Enabled = True
                mnuTextSetting2(2).Enabled = True
                mnuTextSetting2(4).Enabled = True
                mnuTextSetting2(10).Enabled = True
            End If

            ' Picture-info items need the include mode and at least one picture.
            If TitleShowSelectIncludePicNum() = False Or LastPicNum = 0 Then
                mnuTextSetting2(6).Enabled = False
                mnuPicInfoFormat.Enabled = False
            Else
                mnuTextSetting2(6).Enabled = True
                mnuPicInfoFormat.Enabled = True
            End If

            ' Registered words are limited to the title type before the menu is rebuilt and
            ' attached.
            RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.TitleType)
            SetmnuRegWord(Me)
            ExTitle(Index).ContextMenuStrip = mnuTextEdit
            ExttleSelwk = Nothing

        End Sub

        Private Sub ExTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub

        Private Sub ExTitle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim Button As System.Windows.Forms.MouseButtons = e.Button

            Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys
            Dim SelectedPageNum As Integer, SelectedStartPicNum As Integer, SelectedPicNum As Integer
            Dim IntWk2 As Integer

            ' IntWk2 is the left page's count, used as the offset when the spread starts at page
            ' 0.
            IntWk2 = GetKosu(m_PageNumL)

            If LayoutType = LayoutPage.SinglePage Then
                SelectedPageNum = m_PageNumL
                SelectedStartPicNum = 0
            Else
                If m_PageNumL = 0 Then
                    SelectedPageNum = 1
                    SelectedStartPicNum = IntWk2
                Else
                    SelectedPageNum = m_PageNumL
                    SelectedStartPicNum = 0
                End If
            End If

            ' Same mapping as ExTitle_MouseDown. Example: left page 6 and Index 2 give
            ' GetTotalKosu(5) + 3.
            SelectedPicNum = GetTotalKosu(SelectedPageNum - 1) + Index + 1 - SelectedStartPicNum

            SetSelectedPicNumArrayForMouseUp(Button, Shift, SelectedPicNum)

            Me.StatusStripPicInfoShow(StatusStrip1, SelectedPicNum)

            ' The page panel is refreshed on every mouse-up, which covers the Ctrl-clicks
            ' MouseDown skipped.
            PagePanelRefresh()

            MenuEnablePicHandle(SelectedPicNum)

            ' Selection and format state are read after the click has placed the caret.
            SetExTitleSel(Index)
            SetAllCtrlFormatChangeOrNot(sender)

        End Sub

        ''' <summary>
        ''' Title counterpart of SetExCommentSel. It also redraws the colour buttons and handles the
        ''' vertical alignment buttons, and it has no line-feed exception: any non-zero selection
        ''' length counts as a selection.
        ''' </summary>
        Private Sub SetExTitleSel(ByVal Index As Integer)

            Dim ExtitleSelwk As RichTextBoxEx
            Try

                ExtitleSelwk = ExTitle(Index)
                m_SelectedStart = ExtitleSelwk.SelectionStart
                m_SelectedEnd = ExtitleSelwk.SelectionLength
                ExtitleSelwk = Nothing

                ' The selection colour is turned into a palette index, which drives both colour
                ' buttons and m_AlbumFontColorIndex.
                m_FontColorIndex = GetAlbumColorIndexFromRTFRGB(FromColor(ExTitle(Index).SelectionColor))
                m_AlbumFontColorIndex = m_FontColorIndex

                PicFontButton2.BackColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                PicFontButton3.BackColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                PicFontButton2.Refresh()
                PicFontButton3.Refresh()

                ' Caret only: every font and alignment control, vertical alignment included, is
                ' enabled.
                If m_SelectedEnd = 0 Then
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

                    上詰めToolStripButton2.Enabled = True
                    上下中央揃えToolStripButton2.Enabled = True
                    下詰めToolStripButton2.Enabled = True
                Else
                    ' Real selection: size, name and both alignment groups are disabled and
                    ' unchecked, while bold, underline and colour stay enabled.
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

                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = False

                    上詰めToolStripButton2.Enabled = False
                    上下中央揃えToolStripButton2.Enabled = False
                    下詰めToolStripButton2.Enabled = False

                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = False
                End If

                ' With mixed fonts, SelectionFont is Nothing, and the exception ends in the empty
                ' Catch with the checks unchanged.
                m_FontBold = ExTitle(Index).SelectionFont.Bold
                m_FontULine = ExTitle(Index).SelectionFont.Underline

                文字太さToolStripButton2.Checked = m_FontBold
                下線ToolStripButton2.Checked = m_FontULine
                If FlagToolBar3 Then
                    文字太さToolStripButton3.Checked = m_FontBold
                    下線ToolStripButton3.Checked = m_FontULine
                End If

            Catch
            End Try

        End Sub

        Private Sub ExTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            Dim IntWk As Integer
            Dim IntWk2 As Integer, SelectedPageNum As Integer, SelectedStartPicNum As Integer

            ' Changes during drawing, during print preview, or while m_FlagText marks a change
            ' made by code, are ignored.
            If m_FlagDraw Then Exit Sub
            If m_FlagPrePrint Then Exit Sub

            If m_FlagText = True Then Exit Sub

            ' Only keyboard changes count. The first sets the undo button text, and the flag
            ' remains True until Leave.
            If m_FlagKeyDown Then

                If Not m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)

                m_FlagTextFormatChanged = True
            End If

            emFontSettingFrom = FontSettingFrom.MM_FromAlbum

            ' Same mapping as ExTitle_MouseUp, giving the 1-based picture number IntWk.
            IntWk2 = GetKosu(m_PageNumL)

            If LayoutType = LayoutPage.SinglePage Then
                SelectedPageNum = m_PageNumL
                SelectedStartPicNum = 0
            Else
                If m_PageNumL = 0 Then
                    SelectedPageNum = 1
                    SelectedStartPicNum = IntWk2
                Else
                    SelectedPageNum = m_PageNumL
                    SelectedStartPicNum = 0
                End If
            End If

            IntWk = GetTotalKosu(SelectedPageNum - 1) + Index + 1 - SelectedStartPicNum

            ' The title RTF is stored only when CheckShiftJIS returns False; the display is
            ' updated in either case.
            If CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
                RTFTitleArray(IntWk) = CType(sender, RichTextBoxEx).Rtf
            End If

            ' The box goes to ExTitleChange, then the page view is rebuilt and the album is marked
            ' dirty. Unlike the comment handler, the box is not explicitly redrawn.
            ExTitleChange(sender)

            RenewalPageView()

            SetAlbumDirty()

        End Sub

    Private Sub TextFooter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' A click selects the footer again even if focus did not change.
        TextFooterGotFocus(Index)

    End Sub

    Private Sub TextFooter_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    Private Sub TextFooter_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    Private Sub TextFooter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Footer boxes are left alone while kill-enter or kill-word-wrap is set.
        If cAlbum1.m_FlagKillEnter Then
            Exit Sub
        End If

        If cAlbum1.m_FlagKillWordWrap Then
            Exit Sub
        End If

        Dim i As Integer = CInt(CType(sender, RichTextBoxEx).Tag)

        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam

        TextFooterGotFocus(i)

        ' Here the typing flag is reached through mAlbumReDoUnDoDef; only edits after Enter count
        ' for the Leave undo entry.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

    End Sub

    Private Sub TextFooter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextFooter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Raised until KeyUp so TextFooter_TextChanged treats the next change as typing.
        mAlbumReDoUnDoDef.m_FlagKeyDown = True

        Select Case e.KeyCode
            Case Keys.Enter

                ' Enter is handed to cAlbumSizeChange.TextFooterEnterKey with the footer box.
                cAlbumSizeChange.TextFooterEnterKey(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    Private Sub TextFooter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim KeyCode As Keys

        Dim Index As Integer

        KeyCode = e.KeyCode

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' Clears the typing flag raised in KeyDown.
        mAlbumReDoUnDoDef.m_FlagKeyDown = False

        ' Until IME input completes, the selection is not read back.
        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then
            Exit Sub

        End If

        Select Case KeyCode
            ' Arrow keys only move the caret, so they re-sync the footer selection and format
            ' state.
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                SetTextFooterSel(Index)
                cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    Private Sub TextFooter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' Kill-leave and kill-word-wrap stop the handler before the undo and toolbar work.
        If cAlbum1.m_FlagKillLeave Then
            Exit Sub
        End If


        If cAlbum1.m_FlagKillWordWrap Then
            Exit Sub
        End If

        '現在のページ位置取得

        Dim intPageNumL As Integer

        ' GetHeaderFooterPageNum turns the footer index into the page number the footer undo entry
        ' is recorded under.
        intPageNumL = cPageAttribute.GetHeaderFooterPageNum(Index)

        If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then               'フォントサイズ、フォント名、Byte、Italic,カラーインデックスが変わったか変わってないか不明。文字入裂場生しない限り.Should nowing.
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, intPageNumL, intPageNumL)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False              'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

            ' After the undo entry, the toolbars are left alone while word wrap is in progress.
            If m_FlagWordWrap Then
                Exit Sub

            End If

            ' The toolbars are switched off only when focus went to neither an album control nor a
            ' tool strip.
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()

                Exit Sub

            End If

            Exit Sub

        End If

        ' Same word-wrap and toolbar rules as above, for a Leave with no typing.
        If m_FlagWordWrap Then
            Exit Sub

        End If

        If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
            ToolBar2_Enabled_False()
            ToolBar3_Enabled_False()

        End If

    End Sub

    Private Sub TextFooter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TextFooter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Button As System.Windows.Forms.MouseButtons
        Dim Index As Integer

        Button = e.Button

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        PanelColorVisibleFalse()

        ' The handler stops while drawing, during print preview, or during album save or open,
        ' after hiding the colour panel.
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        Dim PageNum As Integer

        ResetCtrlBackColor()

        SetSelectionLength(sender)

        ' Unlike title and comment clicks, a footer click resets the album's selected flags
        ' instead of selecting a picture.
        cAlbum1.ReSetAlbumSelectedFlag()

        m_PHFTCSelect = EnumPHFTC.mm_TextFooter

        cAlbum2.m_emFontSetting = FontSetting.MM_None

        ' The footer index, 0 for the left footer and 1 for the right one, is stored as the footer
        ' selection.
        m_FlagFooterSelectedIndex = Index

        FlagFGetFocus = True

        cAlbum2.m_SelectedEnd = 0

        FlagMamezuGetFocus = False

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        ' Menus are disabled first; in double layouts the page menus are enabled again below for
        ' the clicked page.
        Call MenuEnableFalse()

        ' In the two double layouts, footer 0 belongs to the left page and any other footer to the
        ' right page, which becomes m_SelectedPageNum.
        If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then

            m_FlagPageSelected = True

            If Index = 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = m_PageNumL + 1
            End If

            Call cAlbum1.SetPageAttribute(Me)

            Call MenuEnablePageHandle()

        End If

        ' PageNum is the left page plus the footer index, e.g. left page 6 and footer 1 give page
        ' 7. It drives the logo and previous-page items.
        PageNum = m_PageNumL + Index

        cAlbum1.PagePanelRefresh()

        CType(sender, RichTextBoxEx).Refresh()

        With TextFooter(Index)

            cAlbum2.m_SelectedStart = .SelectionStart

            cAlbum2.m_SelectedEnd = .SelectionLength


        End With

        m_HFTCSelLength = cAlbum2.m_SelectedEnd


        ' A right click selects the box and writes footer wording into the menu shared with
        ' headers.
        If Button = System.Windows.Forms.MouseButtons.Right Then

            With TextFooter(Index)

                .Select()

                FlagFooterMouseDown = False

                mnuInputGroupName.Text = "グループ名をフッタ欄に入力"

                mnuOptimizeHF.Text = "フッタ高を自動調整する"

                mnuHFContentsEdit(0).Text = "前頁のフッタ情報を入力"

                mnuHFContentsEdit(1).Text = "現頁のフッタ情報を全頁に入力"

                '2012/06/23

                mnuAllHFSelect.Text = "すべて選択(全フッタ欄)"

                mnuHeaderFooterEdit.Text = "フッタ情報の入力/編集画面"

                ' A non-zero selection length at mouse-down gives the partial-format caption.
                If m_HFTCSelLength = 0 Then
                    mnuHFContentsEdit(2).Text = "書式設定"
                Else
                    mnuHFContentsEdit(2).Text = "部分書式設定"
                End If

                '2017/01/20 

                If cPageAttribute.GetFooterLogoFlagShow(PageNum) = True And My.Computer.FileSystem.FileExists(cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)) = True Then
                    ' The logo caption offers hiding when the page flags its footer logo and the
                    ' logo file exists; otherwise it offers showing.
                    mnuLogoShowChange.Text = "ロゴマークの非表示"
                Else
                    mnuLogoShowChange.Text = "ロゴマークの表示"
                End If

                '2021/02/06
                If m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap <> 0 And cPageAttribute.GetFooterLogoFlagShow(m_SelectedPageNum) = True Then
                    ' Saving the logo needs a non-zero footer bitmap handle and the footer logo
                    ' flag of m_SelectedPageNum, not PageNum.
                    mnuLogoSave.Enabled = True
                Else
                    mnuLogoSave.Enabled = False
                End If

                ' All six group checks are cleared, then the one at m_RegWordTabHF is checked.
                mnuHFGroupe(0).Checked = False
                mnuHFGroupe(1).Checked = False
                mnuHFGroupe(2).Checked = False
                mnuHFGroupe(3).Checked = False
                mnuHFGroupe(4).Checked = False
                mnuHFGroupe(5).Checked = False

                mnuHFGroupe(m_RegWordTabHF).Checked = True

                ' Editing items need text in the footer, and copying to all pages also needs it.
                If .Text = String.Empty Then
                    mnuHFContentsEdit(3).Enabled = False
                    mnuHFContentsEdit(4).Enabled = False
                    mnuHFContentsEdit(6).Enabled = False
                    mnuHFContentsEdit(1).Enabled = False
                Else
                    mnuHFContentsEdit(3).Enabled = True
                    mnuHFContentsEdit(4).Enabled = True
                    mnuHFContentsEdit(6).Enabled = True
                    mnuHFContentsEdit(1).Enabled = True
                End If

                If My.Computer.Clipboard.ContainsText = True Then
                    mnuHFContentsEdit(5).Enabled = True
                Else
                    mnuHFContentsEdit(5).Enabled = False
                End If

                ' Pages 1 and below have no previous footer to copy. After that, the item is
                ' enabled when FooterArray(PageNum - 1) holds text.
                If PageNum <= 1 Then
                    mnuHFContentsEdit(0).Enabled = False
                Else
                    If FooterArray(PageNum - 1) = "" Then
                        mnuHFContentsEdit(0).Enabled = False
                    Else
                        mnuHFContentsEdit(0).Enabled = True
                    End If
                End If

                ' Selection-dependent items; for items 3, 4 and 6 this test overrides the text
                ' test above.
                If .SelectedText = String.Empty Then
                    mnuHFContentsEdit(3).Enabled = False
                    mnuHFContentsEdit(4).Enabled = False
                    mnuHFContentsEdit(6).Enabled = False
                    mnuHFContentsEdit(8).Enabled = False
                Else
                    mnuHFContentsEdit(3).Enabled = True
                    mnuHFContentsEdit(4).Enabled = True
                    mnuHFContentsEdit(6).Enabled = True
                    mnuHFContentsEdit(8).Enabled = True
                End If


                cAlbum2.RegWordMenuGroupLimit(Me, TextBoxType.FooterType)

                cAlbum2.SetmnuHFRegWord()

                ' Footers use mnuHeaderFooter, not the title/comment mnuTextEdit.
                TextFooter(Index).ContextMenuStrip = mnuHeaderFooter

                ' The selection saved above is written back and the box is given focus.
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Focus()


            End With

        ElseIf Button = System.Windows.Forms.MouseButtons.Left Then

            ' FlagFooterMouseDown is True only after a left press; right and other buttons clear
            ' it.
            FlagFooterMouseDown = True

        Else

            FlagFooterMouseDown = False

        End If


        ' Undo/redo state is set last, after selection and menus.
        mAlbumReDoUnDoDef.ReDoUnDoSet()

    End Sub

    Private Sub TextFooter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub TextFooter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' The footer selection is read after the click has placed the caret, then the
        ' format-change state is updated.
        SetTextFooterSel(Index)

        cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

    End Sub

    ''' <summary>
    ''' Footer counterpart of SetExCommentSel. It copies selection, colour, bold and underline into
    ''' cAlbum2 and the toolbars, and has no line-feed exception and no vertical alignment buttons.
    ''' </summary>
    Private Sub SetTextFooterSel(ByVal Index As Integer)

        Try

            With TextFooter(Index)

                cAlbum2.m_SelectedStart = .SelectionStart

                cAlbum2.m_SelectedEnd = .SelectionLength


            End With

            ' The selection colour is turned into a palette index that sets both colour buttons
            ' and m_AlbumFontColorIndex.
            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(TextFooter(Index).SelectionColor))

            m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            PicFontButton2.Refresh()
            PicFontButton3.Refresh()

            ' Caret only: every font control is enabled. Real selection: size, name and horizontal
            ' alignment are disabled, while bold, underline and colour stay.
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

            ' Mixed fonts make SelectionFont Nothing; the exception is discarded by the empty
            ' Catch and the checks keep their state.
            cAlbum2.m_FontBold = TextFooter(Index).SelectionFont.Bold            '太さ

            cAlbum2.m_FontULine = TextFooter(Index).SelectionFont.Underline


            文字太さToolStripButton2.Checked = cAlbum2.m_FontBold
            下線ToolStripButton2.Checked = cAlbum2.m_FontULine

            If FlagToolBar3 = True Then

                文字太さToolStripButton3.Checked = cAlbum2.m_FontBold                  'Bold

                下線ToolStripButton3.Checked = cAlbum2.m_FontULine      'アンダーライン

            End If

        Catch

        End Try

    End Sub

    Private Sub TextFooter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' Changes during drawing, during print preview, or marked by cAlbum1.m_FlagText as made by
        ' code, are ignored.
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If


        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If cAlbum1.m_FlagText Then
            Exit Sub
        End If

        ' Keyboard changes set the undo button text once and raise the flag Leave checks.
        If mAlbumReDoUnDoDef.m_FlagKeyDown Then
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            If Not mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True                 'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

        End If

        cAlbum2.emFontSettingFrom = FontSettingFrom.MM_FromAlbum

        Dim PageNum As Integer

        ' Footer page: the current page in single layout. In double layouts it is page 1 when the
        ' spread starts at page 0, whatever the index; otherwise footer 0 is the left page and
        ' footer 1 the right. E.g. left page 4 and footer 1 give page 5.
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

        ' The footer RTF is stored per page only when CheckShiftJIS returns False; the display is
        ' updated in either case.
        If cCheckShiftJIF.CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            RTFFooterArray(PageNum) = CType(sender, RichTextBoxEx).Rtf
        End If

        ' TextFooterChange gets the box, then the page view is rebuilt and the album is marked
        ' dirty.
        cAlbum2.TextFooterChange(CType(sender, RichTextBoxEx))

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

    End Sub

    Private Sub ExMamezu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ExMamezu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        ' The comment dialog opens only after a mouse-down on a picture (FlagExPicMouseDown) and
        ' outside drawing and print preview.
        If FlagExPicMouseDown = False Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        ' m_SelectedPicNum must be in the range 1 to LastPicNum, so an empty album or no selection
        ' opens nothing.
        If LastPicNum = 0 Then
            Exit Sub
        End If

        If m_SelectedPicNum = 0 Then
            Exit Sub
        End If

        If m_SelectedPicNum > LastPicNum Then
            Exit Sub

        End If

        CommentInfo.ShowDialog(Me)

        ' The dialog result is read from m_ReturnDialog, not from ShowDialog's return value; OK
        ' leads to cAlbum1.PictureRenewal.
        If m_ReturnDialog = DialogResult.OK Then
            cAlbum1.PictureRenewal()
        End If

        ' The window is redrawn and the picture menus are set for the selected picture whatever
        ' the dialog returned.
        Me.Refresh()

        MenuEnablePicHandle(m_SelectedPicNum)

    End Sub

    Private Sub ExMamezu_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        Dim PageNumR As Integer

        Dim PicNum As Integer

        Dim PageKosu As Integer

        Dim PageNum As Integer

        ' PageKosu starts as the left page's count and is then reused as the page-0 offset.
        PageKosu = cPageAttribute.GetKosu(m_PageNumL)

        ' Single layout: start page and figure page are both the current page, with no offset.
        If LayoutType = LayoutPage.SinglePage Then

            PageNum = m_PageNumL

            PageNumR = m_PageNumL

            PageKosu = 0

        Else

            ' In double layouts, PageNum is the page holding the figure (for its Mamezu setting),
            ' and PageNumR is the page numbering starts from.
            If (Index < PageKosu) Then
                PageNum = m_PageNumL
            Else
                PageNum = m_PageNumL + 1
            End If

            If m_PageNumL = 0 Then

                PageKosu = cPageAttribute.GetKosu(m_PageNumL)

                PageNumR = 1

                PageKosu = PageKosu

            Else
                PageNumR = m_PageNumL

                PageKosu = 0
            End If

        End If

        ' Example: left page 0, GetKosu(0) = 2 and Index 2 give GetTotalKosu(0) + 1. Left page 3
        ' and Index 0 give GetTotalKosu(2) + 1.
        PicNum = cPageAttribute.GetTotalKosu(PageNumR - 1) + Index + 1 - PageKosu

        ' As for comment boxes: a page without figures uses the Timer3 drop path, and a page with
        ' figures puts the thumbnail into the figure.
        If cPageAttribute.GetMamezuShow(PageNum) = False Then

            If m_FlagThumbNailPicDragDrop = False Then
                Exit Sub
            End If

            ' The Copy effect is set only when the drag source allows it.
            If ((e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy) Then
                e.Effect = DragDropEffects.Copy
            End If

            FlagDragOverDrawRectangle = True

            m_DragOverIndex = Index

            emFlagReserveThumbNailPicDragDrop = m_FlagThumbNailPicDragDrop

            Timer3.Enabled = True

            FlagDragOverDrawRectangle = False

        Else

            If m_FlagThumbNailPicDragDrop = False Then
                Exit Sub
            End If

            ' No selected thumbnail means there is no file to put into the figure.
            If m_SelectedTotalNum = 0 Then
                Exit Sub
            End If

            e.Effect = DragDropEffects.Copy

            ' The file is mstrPath plus the strMyFile entry at PicNumStorage(1) + 1, attached to
            ' picture PicNum.
            cAlbumMamezuDraw.DropThumbnailPictureToMamezu(ExMamezu(Index), PicNum, mstrPath & strMyFile(PicNumStorage(1) + 1)) '2009/08/29

        End If

    End Sub

    Private Sub ExMamezu_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        If m_FlagThumbNailPicDragDrop = True Then

            ' A figure reports its drop highlight under the comment kind, so figure and comment
            ' share one highlight.
            ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbEnter, EnumPHFTC.mm_ExComment)
            Exit Sub

        Else

            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

        End If

        ' A drag that is neither a thumbnail nor a folder also ends with DragDropEffects.None.
        e.Effect = DragDropEffects.None

    End Sub

    Private Sub ExMamezu_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Dim MyEffect As System.Windows.Forms.DragDropEffects

        Index = CInt(CType(sender, PictureBox).Tag)

        ' The highlight call on leaving passes no effect, with the Over state and the comment
        ' kind.
        MyEffect = DragDropEffects.None


        If m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, MyEffect, DragOverState.mm_vbOver, EnumPHFTC.mm_ExComment)
        End If

    End Sub

    Private Sub ExMamezu_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        If m_FlagThumbNailPicDragDrop = True Then
            ' A thumbnail drag is highlighted; every other drag is refused.
            ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbOver, EnumPHFTC.mm_ExComment)
            Exit Sub
        Else

            If Me.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

        End If

        e.Effect = DragDropEffects.None

    End Sub

    Private Sub ExMamezu_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)

    End Sub

    Private Sub ExMamezu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        ' ExMamezuGotFocus makes this figure the selected element and switches the font buttons
        ' off.
        ExMamezuGotFocus(Index)

    End Sub

    Private Sub ExMamezu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        '20090902
        If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
            ToolBar2_Enabled_False()
            ToolBar3_Enabled_False()
        End If

        ' A figure-style undo entry is reserved for GetPicNum of the figure's Tag when the shared
        ' typing flag is set, and the flag is then cleared.
        If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then               'フォントサイズ、フォント名、Byte、Italic,カラーインデックスが変わったか変わってないか不明。文字入裂場生しない限り.Should nowing.

            Dim indIndex As Integer

            Dim intPicNum As Integer

            indIndex = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)

            intPicNum = cPageAttribute.GetPicNum(indIndex)


            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_MamezuStyle, intPicNum, intPicNum)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False              'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

        End If

    End Sub

    Private Sub ExMamezu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The arrow cursor is kept over figures, as opposed to the I-beam the text boxes set on
        ' Enter.
        CType(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default


    End Sub

    Private Sub ExMamezu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Index As Integer

        Dim Button As System.Windows.Forms.MouseButtons
        Dim ShiftConst As Keys

        Dim PicNum As Integer

        Dim PageKosu As Integer

        Dim PageNum As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        Button = e.Button

        ShiftConst = Control.ModifierKeys

        ' PageKosu is the left page's count. It remains the offset only for a spread that starts
        ' at page 0, and becomes 0 otherwise.
        PageKosu = cPageAttribute.GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.SinglePage Then

            PageNum = m_PageNumL

            PageKosu = 0

        Else
            If m_PageNumL = 0 Then
                PageNum = 1

                PageKosu = PageKosu

            Else
                PageNum = m_PageNumL

                PageKosu = 0

            End If

        End If

        ' Example: left page 0, GetKosu(0) = 3 and Index 4 give GetTotalKosu(0) + 2. Left page 8
        ' and Index 1 give GetTotalKosu(7) + 2.
        PicNum = cPageAttribute.GetTotalKosu(PageNum - 1) + Index + 1 - PageKosu

        ' The mouse-up half of the selection update, then status bar, page panel and picture
        ' menus, as for title and comment boxes.
        cAlbum1.SetSelectedPicNumArrayForMouseUp(Button, ShiftConst, PicNum)

        Me.StatusStripPicInfoShow(Me.StatusStrip1, PicNum)

        cAlbum1.PagePanelRefresh()

        MenuEnablePicHandle(PicNum)

    End Sub

    Private Sub ExMamezu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The outline is not drawn while the album is being saved or opened.
        If m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        ' The figure's outline is drawn with the Graphics of this paint event.
        cAlbum1.DrawMamezuOuterLine(e.Graphics, CType(sender, PictureBox))

    End Sub
    ''' <summary>A title box got the focus: it becomes the selected box (as TextHeaderGotFocus).</summary>
    Private Sub ExTitleGotFocus(ByVal Index As Integer)
        ' One of the six focus flags is set and the rest are cleared. Header and footer selections
        ' are set to -1 so a title and a footer are never selected together.
        FlagTGetFocus = True
        FlagCGetFocus = False
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        ' The title's selection is read into the toolbars before the font buttons are enabled.
        SetExTitleSel(Index)
        FontButtonEnabled(True)
    End Sub

    ''' <summary>A comment box got the focus.</summary>
    Private Sub ExCommentGotFocus(ByVal Index As Integer)
        ' Sets the comment focus flag and clears the other five, then clears the header and footer
        ' selections.
        FlagCGetFocus = True
        FlagTGetFocus = False
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        ' The comment's selection is loaded into the toolbars, then the font buttons are enabled.
        SetExCommentSel(Index)
        FontButtonEnabled(True)
    End Sub

    ''' <summary>A footer box got the focus.</summary>
    Private Sub TextFooterGotFocus(ByVal Index As Integer)
        ' The footer index is stored as both the footer selection and m_GetFocusPTCIndex, and the
        ' header selection is cleared.
        FlagFGetFocus = True
        FlagHGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter
        cPublicVar.m_FlagFooterSelectedIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = Index
        ' The footer selection is read into the toolbars before the font buttons are enabled.
        SetTextFooterSel(Index)
        FontButtonEnabled(True)
    End Sub

    ''' <summary>A small figure (豆図) got the focus.</summary>
    Private Sub ExMamezuGotFocus(ByVal Index As Integer)
        ' Sets the figure focus flag and clears the other five, then clears the header and footer
        ' selections.
        FlagMamezuGetFocus = True
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExMamezu
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        ' Unlike the three text boxes, a selected figure has its font buttons disabled and loads
        ' no selection.
        FontButtonEnabled(False)
    End Sub

#End Region

End Class
End Namespace
