' Handles mouse, keyboard, focus, text and drag events for the album's comment boxes (ExComment)
' and title boxes (ExTitle), and builds the comment context menu. Each handler reads the control's
' slot from its Tag. For comments it turns that slot into a 1-based album-wide picture number
' through GetTotalKosu, and selection, the status bar, undo and RTF storage all use that number.
' State is shared through cPublicVar, cAlbum1/cAlbum2 and form flags. KeyDown sets m_FlagKeyDown
' and KeyUp clears it, so TextChanged can tell typed edits. Leave consumes m_FlagTextFormatChanged
' to reserve undo. cAlbum1.m_FlagText silences TextChanged during programmatic rewrites.
Imports System.Runtime.CompilerServices
Imports System.Linq
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Dialogs

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a thumbnail picture dropped on comment slot Index. It finds the page the box sits on
    ''' and the picture number. If that page shows no mamezu, the drop goes to Timer3. Otherwise the
    ''' first selected picture's file goes to the mamezu control with the same index.
    ''' </summary>
    Private Sub ExComment_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Dim WkKosu As Integer
        Dim SelectedPageStart As Integer
        Dim SelectedPageEnd As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer

        ' Tag holds the control's position in the ExComment array, and every handler here reads it
        ' the same way; a Tag that is not an Integer makes the cast throw.
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Single-page layout: the box is on m_PageNumL and its slot needs no offset.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            SelectedPageEnd = cPublicVar.m_PageNumL
            SelectedPageStart = cPublicVar.m_PageNumL
            AddIndex = 0
        Else

            ' In facing-page layouts the slots run across both pages. Indices below the left
            ' page's count (GetKosu of m_PageNumL) belong to the left page, and the rest belong to
            ' the right page m_PageNumL + 1.
            If Index < WkKosu Then
                SelectedPageEnd = cPublicVar.m_PageNumL
            Else
                SelectedPageEnd = cPublicVar.m_PageNumL + 1
            End If

            ' When the left page is 0, numbering starts at page 1 and the left page's slot count
            ' is subtracted, so the first right-page slot (Index = GetKosu(0)) maps to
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

        ' 1-based picture number. Example: facing pages with m_PageNumL = 3, GetTotalKosu(2) = 10
        ' and Index = 2 give 10 + 2 + 1 - 0 = 13.
        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageStart - 1) + Index + 1 - AddIndex

        ' The mamezu test uses SelectedPageEnd, the page the box is actually on, not the start
        ' page used for numbering.
        If cPageAttribute.GetMamezuShow(SelectedPageEnd) = False Then
            If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
            ' Records the target slot and drag kind in form fields and starts Timer3, so the drop
            ' is finished outside this event; FlagDragOverDrawRectangle is raised only around
            ' these assignments.
            FlagDragOverDrawRectangle = True
            m_DragOverIndex = Index
            emFlagReserveThumbNailPicDragDrop = cPublicVar.m_FlagThumbNailPicDragDrop
            Timer3.Enabled = True
            FlagDragOverDrawRectangle = False
        Else
            If cPublicVar.m_FlagThumbNailPicDragDrop = False Then Exit Sub
            ' With nothing selected there is no picture to hand to the mamezu.
            If cPublicVar.m_SelectedTotalNum = 0 Then Exit Sub

            ' The file passed is entry PicNumStorage(1) + 1 of cDrawPicture.strMyFile joined to
            ' mstrPath; TotalIndex identifies the receiving picture.
            cAlbumMamezuDraw.DropThumbnailPictureToMamezu(ExMamezu(Index), TotalIndex, _
                cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(1) + 1))
        End If
    End Sub

    ''' <summary>
    ''' During a thumbnail picture drag the hover highlight is drawn over the box. Any other drag is
    ''' refused with DragDropEffects.None, whether or not a folder drag is in progress.
    ''' </summary>
    Private Sub ExComment_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbOver, cPublicVar.EnumPHFTC.mm_ExComment)
        Else
            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the leave state so the highlight drawn by DragEnter/DragOver is cleared.
    ''' </summary>
    Private Sub ExComment_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, DragDropEffects.None, cPublicVar.DragOverState.mm_vbLeave, cPublicVar.EnumPHFTC.mm_ExComment)
        End If
    End Sub

    Private Sub ExComment_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbEnter, cPublicVar.EnumPHFTC.mm_ExComment)
        Else
            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draw callback from RichTextBoxEx carrying the window handle; rule lines are drawn, scaled by
    ''' PageScale, only while m_FlagCommentKeisenDraw is on.
    ''' </summary>
    Private Sub ExComment_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        If cPublicVar.m_FlagCommentKeisenDraw = True Then

            cAlbum1.CommentDrawLine(CType(sender, RichTextBoxEx), PageScale, False, hWnd)

        End If
    End Sub

    ''' <summary>
    ''' Header and footer boxes share one logo-drawing routine, told apart by the EnumPHFTC value.
    ''' </summary>
    Private Sub TextHeader_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        cAlbum1.DrawHeaderFooterLogo(CType(sender, RichTextBoxEx), cPublicVar.EnumPHFTC.mm_TextHeader, hWnd)
    End Sub

    Private Sub TextFooter_DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Integer)
        cAlbum1.DrawHeaderFooterLogo(CType(sender, RichTextBoxEx), cPublicVar.EnumPHFTC.mm_TextFooter, hWnd)
    End Sub

    ''' <summary>
    ''' Skipped entirely while cAlbum1.m_FlagKillEnter is set. Clearing m_FlagTextFormatChanged
    ''' starts a fresh edit session, which ExComment_Leave later checks before reserving an undo
    ''' entry.
    ''' </summary>
    Private Sub ExComment_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        If cAlbum1.m_FlagKillEnter Then Exit Sub

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam
        ExCommentGotFocus(Index)
        m_FlagTextFormatChanged = False

    End Sub

    ''' <summary>
    ''' FlagTCGetFocus is shared with the title boxes (ExTitle_GotFocus) and cleared in LostFocus.
    ''' </summary>
    Private Sub ExComment_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagTCGetFocus = True
    End Sub

    ''' <summary>
    ''' Enter in step-by-step input mode with the caret at the end appends a blank line through
    ''' cAlbum1 and swallows the key. The Apps key rebuilds the context menu for the box's page. Any
    ''' exception is dropped by the empty Catch.
    ''' </summary>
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

            ' Stays True until KeyUp, so TextChanged events raised by this key count as typed
            ' edits.
            m_FlagKeyDown = True
            ' Ordinary keys just reassign mnuTextEdit. The Apps key gets the same assignment at
            ' the end of SetCommentMenuTextEdit, after the items are refreshed.
            If KeyCode <> Keys.Apps Then CType(sender, RichTextBoxEx).ContextMenuStrip = mnuTextEdit

            Select Case KeyCode

                Case Keys.Enter
                    If cPublicVar.m_FlagStepByStepInput = True Then
                        If KeyCode = Keys.Enter Then
                            ' Same page/offset rule as the other handlers, giving the 1-based
                            ' picture number WkIndex that cAlbum1 uses for the trailing line-feed
                            ' handling.
                            If cPublicVar.m_PageNumL = 0 Then
                                SelectedPageNum = 1
                                AddIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                            Else
                                SelectedPageNum = cPublicVar.m_PageNumL
                                AddIndex = 0
                            End If
                            WkIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + Index - AddIndex + 1
                            With CType(sender, RichTextBoxEx)
                                TextString = .Text
                                cAlbum1.RemoveLastLf(TextString, ResultString, WkIndex)
                                Start = .SelectionStart
                                ' Enter is taken over only with the caret at the end of the text;
                                ' anywhere else the box inserts the line break itself.
                                If Start = TextString.Length Then
                                    cAlbum1.AttachLastDoubleLf(CType(sender, RichTextBoxEx), TextString, ResultString, WkIndex, PageScale)
                                    ' Moves the caret to the end of the rewritten text. lstrlen
                                    ' gives the length, and message 177 is sent with that length
                                    ' as both parameters.
                                    PageStartNumber = cAPIFunctions.lstrlen(.Text)
                                    lResult = cAPIFunctions.SendMessageInt(.Handle.ToInt32, 177, PageStartNumber, PageStartNumber)
                                    cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromAlbum
                                    cAlbum2.ExCommentChange(CType(sender, RichTextBoxEx))
                                    ' Handled = True stops the box from adding its own line break
                                    ' on top of the line feeds just attached.
                                    e.Handled = True
                                    .Refresh()
                                End If
                            End With
                        End If
                    End If

                Case Keys.Apps

                    KosuIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        SelectedPageNum = cPublicVar.m_PageNumL
                    Else
                        ' Same left/right split as DragDrop, so the menu is built for the page the
                        ' box is on.
                        If Index < KosuIndex Then
                            SelectedPageNum = cPublicVar.m_PageNumL
                        Else
                            SelectedPageNum = cPublicVar.m_PageNumL + 1
                        End If
                    End If
                    SetCommentMenuTextEdit(Index, cPublicVar.m_SelectedPicNum, SelectedPageNum)

            End Select

            ' Runs for every key, whichever branch was taken.
            ExComment(Index).Refresh()

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Clearing m_FlagKeyDown stops later programmatic text changes from counting as typed edits.
    ''' Arrow keys move the caret, so the selection snapshot and toolbar state are read again, but
    ''' only once FlagIMECompleted is True.
    ''' </summary>
    Private Sub ExComment_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Keys
        Dim Index As Integer

        KeyCode = e.KeyCode
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        m_FlagKeyDown = False

        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then Exit Sub

        Select Case KeyCode

            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down

                SetExCommentSel(Index)
                cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    Private Sub ExComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    ''' <summary>
    ''' If typing changed the text since Enter, one undo entry is reserved for this picture, with
    ''' the same number as start and end, and the flag is cleared. In both branches toolbars 2 and 3
    ''' are disabled unless focus went to another album control or a tool strip.
    ''' </summary>
    Private Sub ExComment_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim PicNum As Integer

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' While cAlbum1.m_FlagKillLeave is set, m_FlagTextFormatChanged is left untouched for a
        ' later Leave.
        If cAlbum1.m_FlagKillLeave Then Exit Sub

        PicNum = cPageAttribute.GetPicNum(Index)
        If m_FlagTextFormatChanged = True Then
            ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, PicNum, PicNum)
            m_FlagTextFormatChanged = False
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

    ''' <summary>
    ''' Called on mouse down: in an empty, centre-aligned box the selection length is forced to 0.
    ''' </summary>
    Private Sub SetSelectionLength(ByVal sender As Object)

        If CType(sender, RichTextBoxEx).Text = String.Empty Then
            If CType(sender, RichTextBoxEx).SelectionAlignment = HorizontalAlignment.Center Then
                CType(sender, RichTextBoxEx).SelectionLength = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles comment alignment for the whole album and lays it out again. m_FlagText is raised
    ''' around LayoutChange so ExComment_TextChanged ignores the text rewrites. FlagLayoutChange is
    ''' held False for the same span. DoEvents processes pending messages before and after. The
    ''' album is then redrawn and marked dirty.
    ''' </summary>
    Private Sub mnuCommentAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCommentAlign.Click
        Application.DoEvents()
        cPublicVar.m_FlagCommentAlign = Not cPublicVar.m_FlagCommentAlign
        FlagLayoutChange = False
        cAlbum1.m_FlagText = True
        LayoutChange(True)
        cAlbum1.m_FlagText = False
        FlagLayoutChange = True
        Application.DoEvents()
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Makes the clicked comment box the current selection. It does nothing while drawing,
    ''' pre-printing or saving/opening. Otherwise it clears header/footer selection, computes the
    ''' picture number and updates the selection arrays, status bar and undo buttons. A right-click
    ''' also builds the context menu.
    ''' </summary>
    Private Sub ExComment_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Button As System.Windows.Forms.MouseButtons
        Dim MouseIndex As Integer
        Dim WkKosu As Integer
        Dim SelectedPageNum As Integer
        Dim SelectedPageEnd As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer
        Dim ctrl_key As Keys

        ctrl_key = Control.ModifierKeys

        Button = e.Button
        MouseIndex = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        PanelColorVisibleFalse()
        ' These exits come after PanelColorVisibleFalse, so the colour panel is hidden even when
        ' the click is ignored.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ResetCtrlBackColor()
        SetSelectionLength(sender)

        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment

        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
        FlagCGetFocus = True

        ' m_GetFocusPTCIndex keeps the slot index, while m_SelectedPicNum below keeps the
        ' album-wide number.
        cPublicVar.m_GetFocusPTCIndex = MouseIndex

        'ここでクリアしないとデザイン範囲が選択されてしまう
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cAlbum2.m_SelectedEnd = 0

        FlagMamezuGetFocus = False

        'ここで選択ＯＮ
        cPublicVar.m_FlagPicSelected = True

        WkKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            SelectedPageNum = cPublicVar.m_PageNumL
            AddIndex = 0
            SelectedPageEnd = cPublicVar.m_PageNumL
        Else

            ' Only facing-page layouts mark a page as selected. They record which of the two pages
            ' was clicked before page attributes and page menus are refreshed.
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

            If cPublicVar.m_PageNumL = 0 Then
                SelectedPageNum = 1
                AddIndex = WkKosu
            Else
                SelectedPageNum = cPublicVar.m_PageNumL
                AddIndex = 0
            End If
        End If

        cPublicVar.m_PicAddIndex = MouseIndex

        ' Example: m_PageNumL = 0, WkKosu = 2, MouseIndex = 3 gives GetTotalKosu(0) + 3 + 1 - 2,
        ' the second picture on page 1.
        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + MouseIndex + 1 - AddIndex
        cPublicVar.m_SelectedPicNum = TotalIndex

        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL

        LayoutChangeButtonEnabled()

        ' ModifierKeys must equal Keys.Control exactly; with Ctrl+Shift held, the page panel is
        ' refreshed as for a plain click.
        If ctrl_key <> Keys.Control Then
            cAlbum1.PagePanelRefresh()
        End If

        cAlbum1.SetSelectedPicNumArrayForMouseDown(Button, ctrl_key, TotalIndex)

        Thumbnail.StatusStripPicInfoShow(StatusStrip1, TotalIndex)

        ' The caret and selection length are saved before the menu is built. m_HFTCSelLength then
        ' decides which caption SetCommentMenuTextEdit gives mnuTextSetting1(3).
        With ExComment(MouseIndex)
            cAlbum2.m_SelectedStart = .SelectionStart
            cAlbum2.m_SelectedEnd = .SelectionLength
        End With
        cPublicVar.m_HFTCSelLength = cAlbum2.m_SelectedEnd

        ' A right-click builds the menu for the page the box is on (SelectedPageEnd) and puts the
        ' saved selection back on the box.
        If Button = MouseButtons.Right Then
            With ExComment(MouseIndex)
                SetCommentMenuTextEdit(MouseIndex, TotalIndex, SelectedPageEnd)
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
                Me.Refresh()
            End With
        End If

        ReDoUnDoSet()

    End Sub

    ''' <summary>
    ''' Enables, checks and captions the comment context menu for slot Index. IntWk is the picture's
    ''' album-wide number and tmpPageNum the page the box is on. Picture-number, alignment and
    ''' mamezu items follow page layout; editing items follow the box's text, its selection and the
    ''' clipboard.
    ''' </summary>
    Private Sub SetCommentMenuTextEdit(ByVal Index As Integer, ByVal IntWk As Integer, ByVal tmpPageNum As Integer)
        Dim PictureCaptionType As Integer

        With ExComment(Index)
            If CommentShowSelectIncludePicNum() Then
                mnuExcludePicNumSetting.Enabled = True
                ' Guards the lookup in m_AlbumPicInfo; past its upper bound both check marks keep
                ' their previous state.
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

            PictureCaptionType = cPageAttribute.GetLayoutStyle(tmpPageNum)

            ' Alignment is offered only for layout styles 1 and 2.
            If PictureCaptionType = 1 Or PictureCaptionType = 2 Then
                mnuCommentAlign.Enabled = True
            Else
                mnuCommentAlign.Enabled = False
            End If

            ' Mamezu needs both a page that shows mamezu and cAlbum1.IsMamezuSettable for that
            ' page.
            If cPageAttribute.GetMamezuShow(tmpPageNum) = False Then
                mnuMamezu.Enabled = False
            Else
                If cAlbum1.IsMamezuSettable(tmpPageNum) Then
                    mnuMamezu.Enabled = True
                Else
                    mnuMamezu.Enabled = False
                End If
            End If

            mnuAllTextDelete.Text = "コメント欄情報全消去"
            mnuTextSetting1(0).Text = "前写真のコメントを入力"
            mnuTextSetting2(8).Text = "すべて選択(現在のコメント欄)"
            mnuAllCTSelect.Text = "すべて選択(全コメント欄)"

            ' The selection length saved at mouse down picks the caption: zero gives the first,
            ' anything else the second.
            If cPublicVar.m_HFTCSelLength = 0 Then
                mnuTextSetting1(3).Text = "書式設定"
            Else
                mnuTextSetting1(3).Text = "部分書式設定"
            End If

            ' All six group items are cleared and only m_RegWordTabTC's is checked, so that value
            ' must lie between 0 and 5.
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
            If cPublicVar.m_FlagStepByStepInput = True Then
                mnuCommentStep(1).Checked = True
                mnuCommentStep(0).Checked = False
            Else
                mnuCommentStep(1).Checked = False
                mnuCommentStep(0).Checked = True
            End If
            ' A lone vbLf counts as empty, because step-by-step input seeds empty boxes with one
            ' (see ExComment_MouseUp).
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
            If My.Computer.Clipboard.ContainsText = True Then
                mnuTextSetting2(3).Enabled = True
            Else
                mnuTextSetting2(3).Enabled = False
            End If

            ' Item 0 depends on the comment at m_SelectedPicNum - 1, so it is disabled for picture
            ' 1 and when that comment is empty.
            If IntWk = 1 Then
                mnuTextSetting1(0).Enabled = False
            Else
                If cAlbum1.IsCommentEmpty(cPublicVar.m_SelectedPicNum - 1) Then
                    mnuTextSetting1(0).Enabled = False
                Else
                    mnuTextSetting1(0).Enabled = True
                End If
            End If

            ' This runs after the text check above, so items 1, 2 and 4 end up enabled only for a
            ' non-empty selection.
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

            ' Picture-info items need picture numbers shown in comments and LastPicNum other than
            ' 0.
            If CommentShowSelectIncludePicNum() = False Or cPublicVar.LastPicNum = 0 Then
                mnuTextSetting2(6).Enabled = False
                mnuPicInfoFormat.Enabled = False
            Else
                mnuTextSetting2(6).Enabled = True
                mnuPicInfoFormat.Enabled = True
            End If
            cAlbum2.RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.CommentType)
            cAlbum2.SetmnuRegWord(Me)

            ExComment(Index).ContextMenuStrip = mnuTextEdit

        End With
    End Sub

    Private Sub ExComment_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Finishes the click. It updates the selection arrays for the release, the status bar, the
    ''' page panel and the picture menus. In step-by-step input mode an empty box gets one vbLf, and
    ''' then the selection and toolbar state are read again.
    ''' </summary>
    Private Sub ExComment_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim MouseIndex As Integer
        Dim WkKosu As Integer
        Dim SelectedPageNum As Integer
        Dim AddIndex As Integer
        Dim TotalIndex As Integer

        MouseIndex = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim ctrl_key As Keys = Control.ModifierKeys

        ' There is no left/right split here. Numbering starts at m_PageNumL (page 1 after page 0)
        ' and the slot index runs on into the right page, which gives the same TotalIndex as
        ' MouseDown.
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

        TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + MouseIndex + 1 - AddIndex

        cAlbum1.SetSelectedPicNumArrayForMouseUp(Button, ctrl_key, TotalIndex)

        Thumbnail.StatusStripPicInfoShow(StatusStrip1, TotalIndex)


        cAlbum1.PagePanelRefresh()

        MenuEnablePicHandle(TotalIndex)

        If cPublicVar.m_FlagStepByStepInput = True Then

            If ExComment(MouseIndex).Text = "" Or ExComment(MouseIndex).Text = vbLf Then

                ' m_FlagText makes TextChanged exit, so seeding the line feed neither stores RTF
                ' nor marks the album dirty.
                cAlbum1.m_FlagText = True
                ExComment(MouseIndex).Text = vbLf
                cAlbum1.m_FlagText = False

                ' After the seed, message 177 is sent to the box's handle with both parameters 2.
                cAPIFunctions.SendMessageInt(ExComment(MouseIndex).Handle.ToInt32, _
                    177, 2, 2)

                ExComment(MouseIndex).Refresh()

            End If

        End If

        ' Runs for every release, including one that only moved the caret.
        SetExCommentSel(MouseIndex)
        cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

    End Sub

    ''' <summary>
    ''' Copies the box's caret and selection into cAlbum2 and maps the selection colour to an album
    ''' colour index for both colour buttons. It then sets which formatting tools can be used. An
    ''' exception skips whatever steps remain, because the Catch is empty.
    ''' </summary>
    Private Sub SetExCommentSel(ByVal Index As Integer)
        Try
            With ExComment(Index)
                cAlbum2.m_SelectedStart = .SelectionStart
                cAlbum2.m_SelectedEnd = .SelectionLength
            End With

            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(ExComment(Index).SelectionColor))
            cPublicVar.m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            ' With no selection, or only a line feed selected, every tool is enabled. A real
            ' selection keeps colour, bold and underline, while font name, size and alignment are
            ' disabled and alignment is unchecked.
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

            ' Bold and underline of the selection drive the check marks; toolbar 3 is updated only
            ' while FlagToolBar3 is set.
            cAlbum2.m_FontBold = ExComment(Index).SelectionFont.Bold
            cAlbum2.m_FontULine = ExComment(Index).SelectionFont.Underline
            文字太さToolStripButton2.Checked = cAlbum2.m_FontBold
            下線ToolStripButton2.Checked = cAlbum2.m_FontULine
            If FlagToolBar3 = True Then
                文字太さToolStripButton3.Checked = cAlbum2.m_FontBold
                下線ToolStripButton3.Checked = cAlbum2.m_FontULine
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Ignored during layout drawing, during pre-print, and while cAlbum1.m_FlagText marks a
    ''' programmatic rewrite. Every other change syncs font settings, refreshes the box and the page
    ''' view, and marks the album dirty.
    ''' </summary>
    Private Sub ExComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim WkKosu As Integer
        Dim AddIndex As Integer
        Dim SelectedPageNum As Integer
        Dim TotalIndex As Integer

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cAlbum1.m_FlagText = True Then Exit Sub

        If m_FlagKeyDown Then
            ' m_FlagTextFormatChanged is still False only on the first typed change since Enter,
            ' so the undo caption is set once per session and Leave knows to reserve an entry.
            If Not m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
            m_FlagTextFormatChanged = True
        End If

        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromAlbum

        ' The box's RTF is written to RTFCommentArray only when CheckShiftJIS returns False. It
        ' goes at the 1-based picture number, computed as in MouseUp.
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

            TotalIndex = cPageAttribute.GetTotalKosu(SelectedPageNum - 1) + Index + 1 - AddIndex

            cPublicVar.RTFCommentArray(TotalIndex) = CType(sender, RichTextBoxEx).Rtf
        End If

        cAlbum2.ExCommentChange(CType(sender, RichTextBoxEx))
        ExComment(Index).Refresh()
        cAlbumPageViewLayout.RenewalPageView()
        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Title boxes reuse the comment focus pattern through ExTitleGotFocus.
    ''' </summary>
    Private Sub ExTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        ExTitleGotFocus(Index)
    End Sub

    ''' <summary>
    ''' Unlike comments, a title drop always takes the deferred Timer3 path and has no mamezu
    ''' branch.
    ''' </summary>
    Private Sub ExTitle_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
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
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, DragDropEffects.None, cPublicVar.DragOverState.mm_vbLeave, cPublicVar.EnumPHFTC.mm_ExTitle)
        End If
    End Sub

    ''' <summary>
    ''' Same effect rules as ExComment_DragOver, with the highlight tagged mm_ExTitle.
    ''' </summary>
    Private Sub ExTitle_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbOver, cPublicVar.EnumPHFTC.mm_ExTitle)
        Else
            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ExTitle_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer
        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        If cPublicVar.m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, cPublicVar.DragOverState.mm_vbEnter, cPublicVar.EnumPHFTC.mm_ExTitle)
        Else
            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also skipped while cAlbum1.m_FlagKillWordWrap is set, a guard the comment Enter handler
    ''' lacks.
    ''' </summary>
    Private Sub ExTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        If cAlbum1.m_FlagKillEnter Then Exit Sub
        If cAlbum1.m_FlagKillWordWrap Then Exit Sub

        Index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam
        ExTitleGotFocus(Index)
        m_FlagTextFormatChanged = False

    End Sub

    ''' <summary>
    ''' Shares FlagTCGetFocus with the comment boxes, so the flag cannot tell a title from a
    ''' comment.
    ''' </summary>
    Private Sub ExTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagTCGetFocus = True
    End Sub

End Class
End Namespace
