' Wires the album form's footer and header rich text boxes, the ExMamezu picture boxes, the page
' panel, the status strip and a vertical scroll bar to shared album state held in cAlbum1,
' cAlbum2, cPageAttribute and mAlbumReDoUnDoDef. Text edits follow a fixed flag sequence: Enter
' clears m_FlagTextFormatChanged, KeyDown sets m_FlagKeyDown, TextChanged then marks the format as
' changed, KeyUp clears the key flag, and Leave or LostFocus reserves one undo step and clears the
' format flag again. Selection changes from the mouse or arrow keys copy the caret range, colour,
' bold and underline into cAlbum2 and sync the font toolbars. Picture-box handlers turn a
' control's Tag index into an album picture number for selection, drag-and-drop and the comment
' dialog.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies header box Index's selection into cAlbum2 and makes toolbars 2 and 3 reflect it;
    ''' SetTextFooterSel does the same for footers. An exception anywhere in the block ends the
    ''' method silently, so any fields and controls already assigned keep their new values.
    ''' </summary>
    Private Sub SetTextHeaderSel(ByVal Index As Integer)

        Try

            With TextHeader(Index)

                cAlbum2.m_SelectedStart = .SelectionStart

                cAlbum2.m_SelectedEnd = .SelectionLength


            End With


            ' The selection colour is converted to an album colour index and back to an RGB
            ' colour, so both font buttons show the album palette entry rather than the raw
            ' RichTextBox colour.
            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(TextHeader(Index).SelectionColor))

            m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            PicFontButton2.Refresh()
            PicFontButton3.Refresh()

            ' m_SelectedEnd holds SelectionLength, not an end offset. With no selection (length 0)
            ' the font size and name combos and the 左寄せ, 左右中央揃え and 右寄せ buttons are enabled; any
            ' selected text disables those five, while underline, bold and colour stay enabled in
            ' both cases.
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


            ' RichTextBox.SelectionFont returns Nothing when the selection spans several fonts;
            ' the resulting exception lands in the empty Catch, so the bold and underline check
            ' states stay as they were.
            cAlbum2.m_FontBold = TextHeader(Index).SelectionFont.Bold            '太さ

            cAlbum2.m_FontULine = TextHeader(Index).SelectionFont.Underline      'アンダーライン

            文字太さToolStripButton2.Checked = cAlbum2.m_FontBold
            下線ToolStripButton2.Checked = cAlbum2.m_FontULine

            ' Toolbar 3's check states are updated only when FlagToolBar3 is True; toolbar 2's are
            ' always set.
            If FlagToolBar3 = True Then
                文字太さToolStripButton3.Checked = cAlbum2.m_FontBold                  'Bold

                下線ToolStripButton3.Checked = cAlbum2.m_FontULine      'アンダーライン

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Saves the edited header RTF for its page, passes the box to cAlbum2, refreshes the page view
    ''' and marks the album dirty.
    ''' </summary>
    Private Sub TextHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' Returns early while drawing, pre-print or cAlbum1.m_FlagText is set, so changes made in
        ' those states record no undo text, no RTF copy and no dirty mark.
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If cAlbum1.m_FlagText Then
            Exit Sub
        End If

        ' Only changes made between KeyDown and KeyUp count as typed. The undo button text is set
        ' only on the first typed change after Enter, because the format flag is already True on
        ' later ones.
        If mAlbumReDoUnDoDef.m_FlagKeyDown Then
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            If Not mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True                 'フォントサイズ、フォント名、Byte、Italic,カラーインデックス
        End If

        cAlbum2.emFontSettingFrom = FontSettingFrom.MM_FromAlbum

        Dim PageNum As Integer

        ' Single-page layout uses m_PageNumL. In a double layout, m_PageNumL 0 always gives page
        ' 1; otherwise Index 0 gives the left page and Index 1 the next page, so m_PageNumL 4 with
        ' Index 1 gives page 5.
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

        ' The RTF is copied into RTFHeaderArray only when CheckShiftJIS returns False for the
        ' plain text; otherwise the array keeps its previous RTF.
        If cCheckShiftJIF.CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            RTFHeaderArray(PageNum) = CType(sender, RichTextBoxEx).Rtf
        End If

        cAlbum2.TextHeaderChange(CType(sender, RichTextBoxEx))

        ' The page view is refreshed after cAlbum2 has processed the change, so it draws the
        ' updated header.
        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Clicking a footer routes to the same focus handling that TextFooter_Enter uses, without
    ''' checking the kill flags.
    ''' </summary>
    Private Sub TextFooter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        TextFooterGotFocus(Index)

    End Sub

    Private Sub TextFooter_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    Private Sub TextFooter_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    ''' <summary>
    ''' While m_FlagKillEnter or m_FlagKillWordWrap is set, entering a footer leaves the cursor,
    ''' focus state and format flag untouched.
    ''' </summary>
    Private Sub TextFooter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        If cAlbum1.m_FlagKillEnter Then
            Exit Sub
        End If

        If cAlbum1.m_FlagKillWordWrap Then
            Exit Sub
        End If

        Dim i As Integer = CInt(CType(sender, RichTextBoxEx).Tag)

        CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam

        TextFooterGotFocus(i)

        ' Clearing the flag here starts a fresh edit session, so TextChanged sets the undo button
        ' text again and Leave reserves an undo step only if this visit changed text.
        mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

    End Sub

    Private Sub TextFooter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Setting m_FlagKeyDown before the TextChanged that a key causes is what lets TextChanged tell
    ''' typed edits apart from other text changes.
    ''' </summary>
    Private Sub TextFooter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        mAlbumReDoUnDoDef.m_FlagKeyDown = True

        Select Case e.KeyCode
            Case Keys.Enter

                ' Enter is passed to cAlbumSizeChange together with the box; the key itself is not
                ' suppressed here.
                cAlbumSizeChange.TextFooterEnterKey(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    ''' <summary>
    ''' Clears the key flag, then resyncs the toolbars when the caret moved by arrow key, since no
    ''' mouse event reports that selection change.
    ''' </summary>
    Private Sub TextFooter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim KeyCode As Keys

        Dim Index As Integer

        KeyCode = e.KeyCode

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        mAlbumReDoUnDoDef.m_FlagKeyDown = False

        ' Until the control reports FlagIMECompleted, the selection and toolbar sync is skipped;
        ' the key flag is already cleared above.
        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then
            Exit Sub

        End If

        Select Case KeyCode
            ' Arrow keys take the same two-step path as TextFooter_MouseUp: read the selection,
            ' then let cAlbum1 compare formats across controls.
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                SetTextFooterSel(Index)
                cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

        End Select

    End Sub

    ''' <summary>
    ''' On leaving a footer, reserves a footer undo step if the text changed and disables toolbars 2
    ''' and 3 unless focus moved to another album control or a tool strip.
    ''' </summary>
    Private Sub TextFooter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' The kill flags suppress the whole handler, including the undo reservation, so a change
        ' typed during that state is reserved on a later Leave, while the format flag is still
        ' set.
        If cAlbum1.m_FlagKillLeave Then
            Exit Sub
        End If


        If cAlbum1.m_FlagKillWordWrap Then
            Exit Sub
        End If

        '現在のページ位置取得

        Dim intPageNumL As Integer

        ' The undo entry covers one page, used as both start and end, taken from the header/footer
        ' page number for this box's index.
        intPageNumL = cPageAttribute.GetHeaderFooterPageNum(Index)

        ' Reserving an undo step and clearing the flag pair up, so each edit session produces at
        ' most one footer undo entry.
        If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then               'フォントサイズ、フォント名、Byte、Italic,カラーインデックスが変わったか変わってないか不明。文字入裂場生しない限り.Should nowing.
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Footer, intPageNumL, intPageNumL)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False              'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

            If m_FlagWordWrap Then
                Exit Sub

            End If

            ' Both branches end with the same toolbar check; the format branch differs only by
            ' reserving the undo step first.
            If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()

                Exit Sub

            End If

            Exit Sub

        End If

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

    ''' <summary>
    ''' Makes the clicked footer the selected element, updates page selection and menus, and for a
    ''' right click prepares the header/footer context menu for footer use before attaching it.
    ''' </summary>
    Private Sub TextFooter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Button As System.Windows.Forms.MouseButtons
        Dim Index As Integer

        Button = e.Button

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        ' The colour panel is hidden even when the draw, pre-print or busy flags below then end
        ' the handler.
        PanelColorVisibleFalse()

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

        cAlbum1.ReSetAlbumSelectedFlag()

        m_PHFTCSelect = EnumPHFTC.mm_TextFooter

        cAlbum2.m_emFontSetting = FontSetting.MM_None

        m_FlagFooterSelectedIndex = Index

        FlagFGetFocus = True

        ' Zeroed here and overwritten from the box's SelectionLength a few steps later, after the
        ' page panel refresh.
        cAlbum2.m_SelectedEnd = 0

        FlagMamezuGetFocus = False

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        Call MenuEnableFalse()

        ' Only double layouts mark a page as selected: Index 0 selects the left page m_PageNumL
        ' and Index 1 selects m_PageNumL + 1, then page attributes and page menus are updated.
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

        ' This page number, used for the logo and previous-footer checks, is m_PageNumL + Index in
        ' every layout, so with m_PageNumL 0 and Index 1 it is page 1.
        PageNum = m_PageNumL + Index

        cAlbum1.PagePanelRefresh()

        CType(sender, RichTextBoxEx).Refresh()

        With TextFooter(Index)

            cAlbum2.m_SelectedStart = .SelectionStart

            cAlbum2.m_SelectedEnd = .SelectionLength


        End With

        m_HFTCSelLength = cAlbum2.m_SelectedEnd


        ' The shared header/footer menu items get footer wording each time, since the same menu
        ' strip serves both kinds of box.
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

                If m_HFTCSelLength = 0 Then
                    mnuHFContentsEdit(2).Text = "書式設定"
                Else
                    mnuHFContentsEdit(2).Text = "部分書式設定"
                End If

                '2017/01/20 

                If cPageAttribute.GetFooterLogoFlagShow(PageNum) = True And My.Computer.FileSystem.FileExists(cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)) = True Then
                    ' The logo item offers hiding only when the page's footer logo flag is set and
                    ' the footer logo file exists; a missing file offers showing even if the flag
                    ' is set.
                    mnuLogoShowChange.Text = "ロゴマークの非表示"
                Else
                    mnuLogoShowChange.Text = "ロゴマークの表示"
                End If

                '2021/02/06
                If m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap <> 0 And cPageAttribute.GetFooterLogoFlagShow(m_SelectedPageNum) = True Then
                    ' Saving is enabled only when a footer logo bitmap handle is loaded and the
                    ' logo is shown on m_SelectedPageNum, which can differ from PageNum above.
                    mnuLogoSave.Enabled = True
                Else
                    mnuLogoSave.Enabled = False
                End If

                ' Items 0 to 5 are cleared and then the one at m_RegWordTabHF is checked, so
                ' exactly one group is checked when that index is in range.
                mnuHFGroupe(0).Checked = False
                mnuHFGroupe(1).Checked = False
                mnuHFGroupe(2).Checked = False
                mnuHFGroupe(3).Checked = False
                mnuHFGroupe(4).Checked = False
                mnuHFGroupe(5).Checked = False

                mnuHFGroupe(m_RegWordTabHF).Checked = True

                ' Items 3, 4 and 6 are set again by the SelectedText test below, so their final
                ' state depends only on whether text is selected; item 1 depends on the box being
                ' non-empty.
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

                ' Copying the previous footer is possible only from page 2 on and only when
                ' FooterArray holds text for the page before; page 1 or an empty earlier footer
                ' disables it.
                If PageNum <= 1 Then
                    mnuHFContentsEdit(0).Enabled = False
                Else
                    If FooterArray(PageNum - 1) = "" Then
                        mnuHFContentsEdit(0).Enabled = False
                    Else
                        mnuHFContentsEdit(0).Enabled = True
                    End If
                End If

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


                ' Registered-word menu limits and contents are refreshed for the footer box type
                ' before the menu is attached.
                cAlbum2.RegWordMenuGroupLimit(Me, TextBoxType.FooterType)

                cAlbum2.SetmnuHFRegWord()

                TextFooter(Index).ContextMenuStrip = mnuHeaderFooter

                ' Restores the selection saved from the box earlier in this handler and returns
                ' focus to it, so the menu acts on the range the user had.
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Focus()


            End With

        ElseIf Button = System.Windows.Forms.MouseButtons.Left Then

            ' Only a left press leaves FlagFooterMouseDown True; the right and other buttons clear
            ' it.
            FlagFooterMouseDown = True

        Else

            FlagFooterMouseDown = False

        End If


        ' Undo/redo state is updated last, after selection and menus are settled.
        mAlbumReDoUnDoDef.ReDoUnDoSet()

    End Sub

    Private Sub TextFooter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Every mouse release resyncs the selection state, so toolbars reflect the range chosen by
    ''' dragging.
    ''' </summary>
    Private Sub TextFooter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        SetTextFooterSel(Index)

        cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))

    End Sub
    ''' <summary>
    ''' Footer counterpart of SetTextHeaderSel, with the same enable split on selection length and
    ''' the same handling when SelectionFont is Nothing.
    ''' </summary>
    Private Sub SetTextFooterSel(ByVal Index As Integer)

        Try

            With TextFooter(Index)

                cAlbum2.m_SelectedStart = .SelectionStart

                cAlbum2.m_SelectedEnd = .SelectionLength


            End With

            cAlbum2.m_FontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(TextFooter(Index).SelectionColor))

            m_AlbumFontColorIndex = cAlbum2.m_FontColorIndex

            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))
            PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(cAlbum2.m_FontColorIndex))

            PicFontButton2.Refresh()
            PicFontButton3.Refresh()

            ' Selection length 0 enables the font size, font name and alignment controls; any
            ' selection disables them and keeps underline, bold and colour enabled.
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

            ' A selection with mixed fonts makes SelectionFont Nothing, and the empty Catch then
            ' leaves the check states unchanged.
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

    ''' <summary>
    ''' Footer counterpart of TextHeader_TextChanged: same guards and flag handling, storing into
    ''' RTFFooterArray and calling TextFooterChange.
    ''' </summary>
    Private Sub TextFooter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, RichTextBoxEx).Tag)

        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If


        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        If cAlbum1.m_FlagText Then
            Exit Sub
        End If

        If mAlbumReDoUnDoDef.m_FlagKeyDown Then
            '文字書式が変わったか変わってないかは文字入裂場生しない限り不明のため2行目でセット
            If Not mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = True                 'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

        End If

        cAlbum2.emFontSettingFrom = FontSettingFrom.MM_FromAlbum

        Dim PageNum As Integer

        ' Same mapping as the header: double layout with m_PageNumL 0 always uses page 1,
        ' otherwise Index 1 adds one to m_PageNumL.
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

        ' Only text for which CheckShiftJIS returns False replaces the page's stored footer RTF.
        If cCheckShiftJIF.CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            RTFFooterArray(PageNum) = CType(sender, RichTextBoxEx).Rtf
        End If

        cAlbum2.TextFooterChange(CType(sender, RichTextBoxEx))

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

    End Sub


    Private Sub ExMamezu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the comment dialog for the selected picture, then renews pictures if it returned OK
    ''' and refreshes the form and picture menus.
    ''' </summary>
    Private Sub ExMamezu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        ' Requires a prior mouse press on a picture and no draw or pre-print in progress.
        If FlagExPicMouseDown = False Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If

        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        ' m_SelectedPicNum must lie in 1 to LastPicNum; an empty album (LastPicNum 0) or no
        ' selection skips the dialog.
        If LastPicNum = 0 Then
            Exit Sub
        End If

        If m_SelectedPicNum = 0 Then
            Exit Sub
        End If

        If m_SelectedPicNum > LastPicNum Then
            Exit Sub

        End If

        ' The dialog is modal, so m_ReturnDialog is read only after it closes.
        CommentInfo.ShowDialog(Me)

        If m_ReturnDialog = DialogResult.OK Then
            cAlbum1.PictureRenewal()
        End If

        Me.Refresh()

        MenuEnablePicHandle(m_SelectedPicNum)

    End Sub

    ''' <summary>
    ''' Handles a thumbnail drop on an ExMamezu box; the outcome depends on whether the target page
    ''' shows its ExMamezu boxes.
    ''' </summary>
    Private Sub ExMamezu_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        Dim PageNumR As Integer

        Dim PicNum As Integer

        Dim PageKosu As Integer

        Dim PageNum As Integer

        ' PageKosu starts as the picture count for m_PageNumL and decides which page of a spread
        ' the drop index belongs to.
        PageKosu = cPageAttribute.GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.SinglePage Then

            PageNum = m_PageNumL

            PageNumR = m_PageNumL

            PageKosu = 0

        Else

            ' An index below the left page's count belongs to the left page, others to the next
            ' page; with a count of 3, index 3 falls on m_PageNumL + 1.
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

        ' PageKosu is kept only for a double layout at m_PageNumL 0 and zeroed otherwise. If
        ' GetTotalKosu(0) returns 2 and PageKosu is 2, Index 3 gives 2 + 3 + 1 - 2 = 4.
        PicNum = cPageAttribute.GetTotalKosu(PageNumR - 1) + Index + 1 - PageKosu

        ' When the page does not show its ExMamezu boxes, only thumbnail drags are accepted and
        ' the drop is handed to Timer3, with the target index and drag kind stored in fields
        ' first.
        If cPageAttribute.GetMamezuShow(PageNum) = False Then

            If m_FlagThumbNailPicDragDrop = False Then
                Exit Sub
            End If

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

            ' The direct drop needs at least one selected thumbnail; the file comes from mstrPath
            ' joined with the strMyFile entry after PicNumStorage(1).
            If m_SelectedTotalNum = 0 Then
                Exit Sub
            End If

            e.Effect = DragDropEffects.Copy

            cAlbumMamezuDraw.DropThumbnailPictureToMamezu(ExMamezu(Index), PicNum, mstrPath & strMyFile(PicNumStorage(1) + 1)) '2009/08/29

        End If

    End Sub

    ''' <summary>
    ''' For thumbnail drags the drop rectangle is drawn and e.Effect is left as passed in; every
    ''' other drag, including folder drags, gets no drop effect.
    ''' </summary>
    Private Sub ExMamezu_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        If m_FlagThumbNailPicDragDrop = True Then

            ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbEnter, EnumPHFTC.mm_ExComment)
            Exit Sub

        Else

            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

        End If

        e.Effect = DragDropEffects.None

    End Sub

    ''' <summary>
    ''' Leaving passes a None effect with the over state, so the drop rectangle is drawn for a
    ''' refused drop.
    ''' </summary>
    Private Sub ExMamezu_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Dim MyEffect As System.Windows.Forms.DragDropEffects

        Index = CInt(CType(sender, PictureBox).Tag)

        MyEffect = DragDropEffects.None


        If m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, MyEffect, DragOverState.mm_vbOver, EnumPHFTC.mm_ExComment)
        End If

    End Sub

    ''' <summary>
    ''' Same rules as DragEnter, but with the over state for continuous feedback while dragging.
    ''' </summary>
    Private Sub ExMamezu_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        If m_FlagThumbNailPicDragDrop = True Then
            ThumbnailDropOverDrawRectangle(Index, e.Effect, DragOverState.mm_vbOver, EnumPHFTC.mm_ExComment)
            Exit Sub
        Else

            If Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

        End If

        e.Effect = DragDropEffects.None

    End Sub

    Private Sub ExMamezu_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)

    End Sub

    ''' <summary>
    ''' Focus handling for the box is delegated to ExMamezuGotFocus with the index from Tag.
    ''' </summary>
    Private Sub ExMamezu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        ExMamezuGotFocus(Index)

    End Sub

    ''' <summary>
    ''' Disables toolbars 2 and 3 unless focus moved to an album control or tool strip, then
    ''' reserves one style undo step if the format flag was set.
    ''' </summary>
    Private Sub ExMamezu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        '20090902
        If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
            ToolBar2_Enabled_False()
            ToolBar3_Enabled_False()
        End If

        If mAlbumReDoUnDoDef.m_FlagTextFormatChanged Then               'フォントサイズ、フォント名、Byte、Italic,カラーインデックスが変わったか変わってないか不明。文字入裂場生しない限り.Should nowing.

            Dim indIndex As Integer

            Dim intPicNum As Integer

            indIndex = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)

            ' The undo entry covers one picture, used as both start and end, looked up from the
            ' box's Tag index.
            intPicNum = cPageAttribute.GetPicNum(indIndex)


            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_MamezuStyle, intPicNum, intPicNum)

            mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False              'フォントサイズ、フォント名、Byte、Italic,カラーインデックス

        End If

    End Sub

    Private Sub ExMamezu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        CType(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default


    End Sub

    ''' <summary>
    ''' Converts the released box's index into an album picture number, then updates selection with
    ''' the modifier keys, the status strip, the page panel and picture menus.
    ''' </summary>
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

        PageKosu = cPageAttribute.GetKosu(m_PageNumL)

        ' Unlike DragDrop, the page is not chosen by index here: a double layout at m_PageNumL 0
        ' uses page 1 with PageKosu kept, and any other case uses m_PageNumL with PageKosu 0.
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

        PicNum = cPageAttribute.GetTotalKosu(PageNum - 1) + Index + 1 - PageKosu

        ' The button and the modifier keys held at release are passed on so cAlbum1 can apply them
        ' to the selection.
        cAlbum1.SetSelectedPicNumArrayForMouseUp(Button, ShiftConst, PicNum)

        Thumbnail.StatusStripPicInfoShow(Me.StatusStrip1, PicNum)

        cAlbum1.PagePanelRefresh()

        MenuEnablePicHandle(PicNum)

    End Sub

    ''' <summary>
    ''' Painting is skipped entirely while an album save or open is busy; otherwise only the outer
    ''' line is drawn over the box.
    ''' </summary>
    Private Sub ExMamezu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        If m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        Dim Index As Integer

        Index = CInt(CType(sender, PictureBox).Tag)

        cAlbum1.DrawMamezuOuterLine(e.Graphics, CType(sender, PictureBox))

    End Sub

    ''' <summary>
    ''' The page panel is not marked focused while an ExMamezu picture holds focus.
    ''' </summary>
    Private Sub PagePanel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        If FlagExPicFocused = True Then
            Exit Sub
        End If
        FlagPagePanelGetFocus = True

    End Sub

    Private Sub PagePanel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagPagePanelGetFocus = False

    End Sub

    ''' <summary>
    ''' Item 5 carries the backup information text, and StatusStrip1_Paint draws the backup icon
    ''' over the same item, so both depend on that item index.
    ''' </summary>
    Public Sub StatusStripRefresh()
        Me.StatusStrip1.Items(5).Text = cAlbum1.GetBackUpInfo()
        Me.StatusStrip1.Refresh()

    End Sub

    ''' <summary>
    ''' Draws the backup icon at the left edge of status item 5 on each paint.
    ''' </summary>
    Private Sub StatusStrip1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim ss As StatusStrip = DirectCast(sender, StatusStrip)
        Dim backupIcon As Icon = My.Resources.バックアップ
        '項目(StatusLabel2)の位置とサイズを元にアイコンの描画位置を決定
        Dim x As Integer = ss.Items(5).Bounds.Left + 3
        ' Centres the icon vertically and lifts it 1 pixel: a top of 2, height 22 and a 16-pixel
        ' icon give 2 + 3 - 1 = 4; x is 3 pixels inside the item's left edge.
        Dim y As Integer = CInt(ss.Items(5).Bounds.Top + (ss.Items(5).Bounds.Height - backupIcon.Height) / 2 - 1)
        e.Graphics.DrawIcon(backupIcon, x, y)
        ' The icon is fetched from resources on every paint and disposed right after drawing.
        backupIcon.Dispose()

    End Sub

    ''' <summary>
    ''' Passes the scroll bar's new value to VScroll2Proc, which does the scrolling work.
    ''' </summary>
    Private Sub VScroll2_ValueChanged( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles VScroll2.ValueChanged

        Dim iPos As Integer

        iPos = CType(sender, VScrollBar).Value

        VScroll2Proc(iPos)

    End Sub

End Class
End Namespace
