' Handles keyboard, mouse, focus and text events for the per-picture title boxes (ExTitle) and
' per-page header boxes (TextHeader) of the album form, and paints a hatched splitter panel. Both
' kinds of box are RichTextBoxEx controls whose Tag holds their array index. The handlers turn
' that index into a picture number or a page number from the current left page m_PageNumL and the
' layout type. Editing runs through shared form flags in a fixed order: KeyDown raises
' m_FlagKeyDown, TextChanged then marks m_FlagTextFormatChanged, KeyUp clears m_FlagKeyDown, and
' Leave turns a pending change into one undo reservation. Mouse-down handlers record the
' selection, update the page and picture selection and build the right-click menu, while mouse-up
' and arrow-key handlers sync the formatting toolbars with the caret.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoReserve
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mPicNum
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.cAlbumSizeChange
Imports FreePhotomasterPro.NET.cAlbumPageViewLayout
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cCheckShiftJIF

Namespace FreePhotomasterPro.NET
    Partial Public Class frmAlbum
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Handles keys pressed in a title box: Enter is handed to ExTitleEnterKey, and the Apps
        ''' (context menu) key rebuilds the title menu for the selected picture.
        ''' </summary>
        Private Sub ExTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            Dim KeyCode As Keys = e.KeyCode
            ' The Tag of each title box holds its index in the ExTitle array, and every handler
            ' here reads its index the same way.
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            Try
                ' This flag tells ExTitle_TextChanged that the next text change comes from typing,
                ' so only keyboard edits mark the title as changed for undo; ExTitle_KeyUp clears
                ' it again.
                m_FlagKeyDown = True

                ' Any key other than Apps puts the shared text-edit menu back on this box, because
                ' the header handlers attach a different menu to their boxes.
                If KeyCode <> Keys.Apps Then CType(sender, RichTextBoxEx).ContextMenuStrip = mnuTextEdit

                Select Case KeyCode
                    Case Keys.Return
                        ExTitleEnterKey(sender)
                        ' Leaves straight away, so Enter never reaches the Apps branch below.
                        Exit Sub
                    Case Keys.Apps
                        ' With no picture selected (m_SelectedPicNum below 1) no menu is prepared,
                        ' since the menu code indexes picture arrays by that number.
                        If m_SelectedPicNum < 1 Then
                            Exit Sub
                        Else
                            SetTitleMenuTextEdit(Index, m_SelectedPicNum)
                        End If
                End Select

            Catch
            End Try

        End Sub

        ''' <summary>
        ''' Ends a key press: it always clears m_FlagKeyDown, and after arrow keys it re-reads the
        ''' caret so the toolbars show the format at the new position.
        ''' </summary>
        Private Sub ExTitle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            Dim KeyCode As Keys = e.KeyCode
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            m_FlagKeyDown = False

            ' While IME composition is still in progress (FlagIMECompleted False), the toolbar
            ' state is left alone.
            If Not DirectCast(sender, RichTextBoxEx).FlagIMECompleted Then Exit Sub

            Select Case KeyCode
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    SetExTitleSel(Index)
                    SetAllCtrlFormatChangeOrNot(sender)
            End Select

        End Sub

        ''' <summary>
        ''' When focus leaves a title box, a pending typed change becomes a single MM_Title undo
        ''' reservation, and the formatting toolbars are disabled unless focus moved to another
        ''' album control or a tool strip.
        ''' </summary>
        Private Sub ExTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim TitleFirstPicNum As Integer

            ' Both kill flags suppress the whole leave handling, so code that sets them can move
            ' focus without creating undo entries or switching toolbars.
            If m_FlagKillLeave Then Exit Sub
            If m_FlagKillWordWrap Then Exit Sub

            ' The picture number of this title box is used as both the start and the end of the
            ' undo range, so the reservation covers exactly one title.
            TitleFirstPicNum = GetPicNum(Index)
            If m_FlagTextFormatChanged Then
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, TitleFirstPicNum, TitleFirstPicNum)
                ' Cleared right after reserving, so a later leave without new typing does not
                ' reserve the same change twice.
                m_FlagTextFormatChanged = False
                ' During word-wrap processing the toolbars keep their state; this check comes
                ' after the reservation, so the undo entry is still recorded.
                If m_FlagWordWrap Then Exit Sub
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                    Exit Sub
                End If
            Else
                ' Same toolbar handling as the branch above, only without an undo reservation.
                If m_FlagWordWrap Then Exit Sub
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                    Exit Sub
                End If
            End If

        End Sub

        Private Sub ExTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Clears the title-focus flag that other code reads; ExTitle_MouseDown sets
            ' FlagTGetFocus, which is a different flag.
            FlagTCGetFocus = False
        End Sub

        ''' <summary>
        ''' Paints the splitter panel with 1-pixel black diagonal lines spaced 2 pixels apart, drawn
        ''' through GDI on the device context of the paint Graphics.
        ''' </summary>
        Private Sub PanelSplitterBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim xyz As Integer, hpen As Integer, hpenOld As Integer, xx As Integer
            Dim yy As Integer
            Dim lpPoint As System.Drawing.Point
            Dim hdc As Integer = e.Graphics.GetHdc().ToInt32()
            Dim pnl As System.Windows.Forms.Panel = CType(sender, System.Windows.Forms.Panel)

            ' The pen is created here and has to be deleted below, after the previous pen has been
            ' selected back into the device context.
            hpen = SetPenStyle(cPenStyle.mm_PS_SOLID, 1.0F, RGB(0, 0, 0))
            hpenOld = SelectObject(hdc, hpen)

            xx = pnl.ClientRectangle.Width
            yy = pnl.ClientRectangle.Height

            ' Starting at minus the height makes the 45-degree lines that begin left of the panel
            ' still cross its lower-left corner, so the hatching fills the whole rectangle. For
            ' example, width 20 and height 10 give x from -10 to 20 in steps of 2, which is 16
            ' lines, each from (x, 0) to (x + 10, 10).
            For xyz = -yy To xx Step 2
                MoveToEx(hdc, xyz, 0, lpPoint)
                LineTo(hdc, xyz + yy, yy)
            Next xyz

            ' The old pen is restored before DeleteObject, because GDI must not delete a pen that
            ' is still selected into a device context, and the HDC is released last so the
            ' Graphics object can be used again.
            SelectObject(hdc, hpenOld)
            DeleteObject(hpen)
            e.Graphics.ReleaseHdc(hdc)

        End Sub

        ''' <summary>
        ''' A left or right click in a title box makes its picture the selected one: it sets the
        ''' shared selection state, selects the page in two-page layouts, updates the status bar and
        ''' the page panel, and on a right click prepares the title context menu.
        ''' </summary>
        Private Sub ExTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim Button As System.Windows.Forms.MouseButtons = e.Button
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim IntWk As Integer
            Dim IntWk2 As Integer, SelectedPageNum As Integer, SelectedStartPicNum As Integer

            Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys

            ' The colour panel is hidden before the busy checks, so it closes even when the click
            ' is then ignored during drawing, print preview or album save/open.
            PanelColorVisibleFalse()
            If m_FlagDraw Then Exit Sub
            If m_FlagPrePrint Then Exit Sub
            If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

            ResetCtrlBackColor()

            ' The current selection is set up before SelectionStart and SelectionLength are read
            ' into m_SelectedStart and m_SelectedEnd further down.
            SetSelectionLength(sender)

            m_PHFTCSelect = EnumPHFTC.mm_ExTitle
            m_emFontSetting = FontSetting.MM_None
            m_GetFocusPTCIndex = Index
            FlagTGetFocus = True

            ' Selecting a title deselects any header or footer, because -1 stands for "no index"
            ' in these two fields.
            m_FlagHeaderSelectedIndex = -1
            m_FlagFooterSelectedIndex = -1

            m_SelectedEnd = 0

            FlagMamezuGetFocus = False
            m_FlagPicSelected = True

            ' Number of boxes on the left page; in two-page layouts an index below it belongs to
            ' the left page and any other to the right page.
            IntWk2 = GetKosu(m_PageNumL)

            If FlagPanelColorShow Then
                PanelColor.Visible = False
                FlagPanelColorShow = False
            End If

            ' In single-page layout the index counts from the start of m_PageNumL; in the other
            ' layouts the clicked box also selects its page, and page 0 is treated as page 1 with
            ' the left page's boxes subtracted.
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
                ' With m_PageNumL at 0 the boxes of the left page come before page 1, so
                ' SelectedStartPicNum removes them from the index below.
                If m_PageNumL = 0 Then
                    SelectedPageNum = 1
                    SelectedStartPicNum = IntWk2
                Else
                    SelectedPageNum = m_PageNumL
                    SelectedStartPicNum = 0
                End If
            End If

            m_PicAddIndex = Index

            ' Picture number = boxes on all pages before SelectedPageNum + index + 1 -
            ' SelectedStartPicNum. For example, if GetTotalKosu(0) returns 0, GetKosu(0) returns 3
            ' and Index is 4, the number is 0 + 4 + 1 - 3 = 2.
            IntWk = GetTotalKosu(SelectedPageNum - 1) + Index + 1 - SelectedStartPicNum

            m_SelectedPicNum = IntWk

            m_PicAddPageNum = m_PageNumL

            LayoutChangeButtonEnabled()

            ' Only a plain Ctrl press compares equal to Keys.Control and skips the refresh; Ctrl
            ' together with Shift or Alt still refreshes the page panel.
            If Shift <> Keys.Control Then
                PagePanelRefresh()
            End If

            SetSelectedPicNumArrayForMouseDown(Button, Shift, IntWk)

            Thumbnail.StatusStripPicInfoShow(StatusStrip1, IntWk)

            ' The selection is stored before the menu is built, because SetTitleMenuTextEdit reads
            ' m_HFTCSelLength to choose the caption for the format item.
            With ExTitle(Index)
                m_SelectedStart = .SelectionStart
                m_SelectedEnd = .SelectionLength
            End With
            m_HFTCSelLength = m_SelectedEnd

            If Button = System.Windows.Forms.MouseButtons.Right Then
                With ExTitle(Index)
                    SetTitleMenuTextEdit(Index, IntWk)
                    ' The stored selection is put back and the box focused again, so the range the
                    ' user right-clicked is still selected when the menu opens.
                    .SelectionStart = m_SelectedStart
                    .SelectionLength = m_SelectedEnd
                    .Select()
                    Refresh()
                End With
            End If

            ReDoUnDoSet()

        End Sub

        ''' <summary>
        ''' Enables, disables and relabels the shared mnuTextEdit menu for a title box, based on the
        ''' box text, its selection, the clipboard, the previous picture's title and the
        ''' picture-number settings, then attaches the menu to the box.
        ''' </summary>
        Private Sub SetTitleMenuTextEdit(ByVal Index As Integer, ByVal IntWk As Integer)

            Dim ExttleSelwk As RichTextBoxEx

            ExttleSelwk = ExTitle(Index)

            If TitleShowSelectIncludePicNum() Then
                mnuExcludePicNumSetting.Enabled = True
                ' The picture-info array is only indexed when m_SelectedPicNum is within its upper
                ' bound; otherwise the include/exclude checks keep their previous state.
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

            ' All six group items are cleared and only the one at m_RegWordTabTC is checked, so
            ' that value must lie between 0 and 5.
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

            ToolStripMenuItem17.Visible = False
            mnuMamezu.Visible = False

            ' m_HFTCSelLength must already hold the current selection length; both shown callers
            ' set it before calling.
            If m_HFTCSelLength = 0 Then
                mnuTextSetting1(3).Text = "書式設定"
            Else
                mnuTextSetting1(3).Text = "部分書式設定"
            End If

            ' An empty box disables the items that need text; the selection check further down
            ' then sets items 1, 2 and 4 of mnuTextSetting2 again, so in the end those three
            ' depend only on whether text is selected.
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

            ' The "previous title" item is disabled for the first picture or when the previous
            ' picture has no title. IntWk and m_SelectedPicNum carry the same value in both shown
            ' callers, so the test and the TitleArray index refer to the same picture.
            If IntWk = 1 Then
                mnuTextSetting1(0).Enabled = False
            Else
                If TitleArray(m_SelectedPicNum - 1) = vbNullString Then
                    mnuTextSetting1(0).Enabled = False
                Else
                    mnuTextSetting1(0).Enabled = True
                End If
            End If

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

            ' The picture-info items need picture-number display to be on and LastPicNum to be
            ' non-zero.
            If TitleShowSelectIncludePicNum() = False Or LastPicNum = 0 Then
                mnuTextSetting2(6).Enabled = False
                mnuPicInfoFormat.Enabled = False
            Else
                mnuTextSetting2(6).Enabled = True
                mnuPicInfoFormat.Enabled = True
            End If

            RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.TitleType)
            SetmnuRegWord(Me)
            ExTitle(Index).ContextMenuStrip = mnuTextEdit
            ExttleSelwk = Nothing

        End Sub

        ''' <summary>
        ''' Left empty; title boxes react to mouse movement only through the form's other handlers.
        ''' </summary>
        Private Sub ExTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub

        ''' <summary>
        ''' Finishes a click in a title box: it works out the picture number the same way as
        ''' ExTitle_MouseDown, updates the multi-selection and the status bar, always refreshes the
        ''' page panel and syncs the toolbars with the new caret position.
        ''' </summary>
        Private Sub ExTitle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim Button As System.Windows.Forms.MouseButtons = e.Button

            Dim Shift As Keys = System.Windows.Forms.Control.ModifierKeys
            Dim SelectedPageNum As Integer, SelectedStartPicNum As Integer, SelectedPicNum As Integer
            Dim IntWk2 As Integer

            IntWk2 = GetKosu(m_PageNumL)

            ' Same page and offset rule as in ExTitle_MouseDown, but without changing the selected
            ' page, so the two results agree as long as m_PageNumL and the layout have not changed
            ' between down and up.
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

            SelectedPicNum = GetTotalKosu(SelectedPageNum - 1) + Index + 1 - SelectedStartPicNum

            SetSelectedPicNumArrayForMouseUp(Button, Shift, SelectedPicNum)

            Thumbnail.StatusStripPicInfoShow(StatusStrip1, SelectedPicNum)

            PagePanelRefresh()

            MenuEnablePicHandle(SelectedPicNum)

            SetExTitleSel(Index)
            SetAllCtrlFormatChangeOrNot(sender)

        End Sub

        ''' <summary>
        ''' Reads the caret or selection of a title box into m_SelectedStart and m_SelectedEnd and
        ''' sets the colour, alignment, font and bold/underline toolbar controls to match it.
        ''' </summary>
        Private Sub SetExTitleSel(ByVal Index As Integer)

            Dim ExtitleSelwk As RichTextBoxEx
            Try

                ExtitleSelwk = ExTitle(Index)
                m_SelectedStart = ExtitleSelwk.SelectionStart
                m_SelectedEnd = ExtitleSelwk.SelectionLength
                ExtitleSelwk = Nothing

                ' The selection colour is mapped to an album colour index and back to RGB, so the
                ' colour buttons show the matching palette colour rather than the raw RTF colour.
                m_FontColorIndex = GetAlbumColorIndexFromRTFRGB(FromColor(ExTitle(Index).SelectionColor))
                m_AlbumFontColorIndex = m_FontColorIndex

                PicFontButton2.BackColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                PicFontButton3.BackColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                PicFontButton2.Refresh()
                PicFontButton3.Refresh()

                ' With no selection (length 0) every formatting control is enabled. With a partial
                ' selection only bold, underline and colour stay enabled, while font name, size
                ' and alignment are disabled and their check marks cleared.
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

                ' When a selection spans several fonts, RichTextBox returns Nothing from
                ' SelectionFont; this line then throws, the Catch ends the method, and the bold
                ' and underline buttons keep their previous state.
                m_FontBold = ExTitle(Index).SelectionFont.Bold
                m_FontULine = ExTitle(Index).SelectionFont.Underline

                文字太さToolStripButton2.Checked = m_FontBold
                下線ToolStripButton2.Checked = m_FontULine
                ' The second toolbar's check marks are only updated while FlagToolBar3 is set.
                If FlagToolBar3 Then
                    文字太さToolStripButton3.Checked = m_FontBold
                    下線ToolStripButton3.Checked = m_FontULine
                End If

            Catch
            End Try

        End Sub

        ''' <summary>
        ''' Stores each edit of a title box: it marks typed changes for undo, works out the picture
        ''' number, saves the box RTF into RTFTitleArray under that number, and then refreshes the
        ''' page view and marks the album as modified.
        ''' </summary>
        Private Sub ExTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            Dim IntWk As Integer
            Dim IntWk2 As Integer, SelectedPageNum As Integer, SelectedStartPicNum As Integer

            ' Changes made while drawing, in print preview or while m_FlagText is set are ignored,
            ' so text set by code does not count as a user edit.
            If m_FlagDraw Then Exit Sub
            If m_FlagPrePrint Then Exit Sub

            If m_FlagText = True Then Exit Sub

            If m_FlagKeyDown Then

                ' The undo button caption is set only on the first typed change, while
                ' m_FlagTextFormatChanged is still False; changes made without a key down leave
                ' the flag alone.
                If Not m_FlagTextFormatChanged Then SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)

                m_FlagTextFormatChanged = True
            End If

            emFontSettingFrom = FontSettingFrom.MM_FromAlbum

            IntWk2 = GetKosu(m_PageNumL)

            ' Same page and offset rule as in ExTitle_MouseDown, so the RTF goes into the slot of
            ' the picture this box shows.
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

            ' The RTF is stored only when CheckShiftJIS returns False for the plain text;
            ' otherwise the previous RTF stays in the array.
            If CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
                RTFTitleArray(IntWk) = CType(sender, RichTextBoxEx).Rtf
            End If

            ExTitleChange(sender)

            ' The page view is refreshed before the album is marked as modified, so it already
            ' shows the new title.
            RenewalPageView()

            SetAlbumDirty()

        End Sub

        ''' <summary>
        ''' A click on a header box runs the same focus handling as entering it with the keyboard.
        ''' </summary>
        Private Sub TextHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            TextHeaderGotFocus(Index)
        End Sub

        Private Sub TextHeader_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        End Sub

        Private Sub TextHeader_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        End Sub

        ''' <summary>
        ''' Entering a header box, unless the kill flags are set, runs the header focus handling and
        ''' starts a new edit with no pending undo change.
        ''' </summary>
        Private Sub TextHeader_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

            If m_FlagKillEnter Then Exit Sub
            If m_FlagKillWordWrap Then Exit Sub

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            CType(sender, RichTextBoxEx).Cursor = Cursors.IBeam

            TextHeaderGotFocus(Index)

            ' Cleared on entry so that only typing done after entering this header can create an
            ' undo reservation in TextHeader_Leave.
            m_FlagTextFormatChanged = False

        End Sub

        Private Sub TextHeader_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        End Sub

        Private Sub TextHeader_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            m_FlagKeyDown = True

            ' Key code 13 is Keys.Return; Enter is passed to TextHeaderEnterKey and the handler
            ' then ends normally.
            Dim KeyAscii As Integer = e.KeyCode : Select Case KeyAscii

                Case 13
                    TextHeaderEnterKey(sender)

            End Select

        End Sub

        ''' <summary>
        ''' Same steps as ExTitle_KeyUp, using the header selection routine.
        ''' </summary>
        Private Sub TextHeader_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

            Dim KeyCode As Keys = e.KeyCode
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            m_FlagKeyDown = False

            If Not DirectCast(sender, RichTextBoxEx).FlagIMECompleted Then Exit Sub

            Select Case KeyCode
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    SetTextHeaderSel(Index)
                    SetAllCtrlFormatChangeOrNot(sender)
            End Select

        End Sub

        ''' <summary>
        ''' When focus leaves a header box, a pending typed change becomes an MM_Header undo
        ''' reservation for the page of that header, and the toolbars are disabled unless focus
        ''' moved to another album control or a tool strip.
        ''' </summary>
        Private Sub TextHeader_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            Dim IntWk As Integer

            If m_FlagKillLeave Then Exit Sub
            If m_FlagKillWordWrap Then Exit Sub

            ' Page number of this header, used as both the start and the end of the undo range.
            IntWk = GetHeaderFooterPageNum(Index)
            If m_FlagTextFormatChanged Then
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, IntWk, IntWk)
                m_FlagTextFormatChanged = False
                If m_FlagWordWrap Then Exit Sub
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                    Exit Sub
                End If
            Else
                If m_FlagWordWrap Then Exit Sub
                If IsAlbumCtrlFocused() = False And IsToolStripFocused() = False Then
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()
                End If
            End If

        End Sub

        Private Sub TextHeader_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        End Sub

        ''' <summary>
        ''' A click in a header box selects that header and, in two-page layouts, its page. A right
        ''' click also prepares the header/footer menu, and FlagHeaderMouseDown is set only for the
        ''' left button.
        ''' </summary>
        Private Sub TextHeader_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim Button As System.Windows.Forms.MouseButtons = e.Button
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag

            PanelColorVisibleFalse()
            If m_FlagDraw Then Exit Sub
            If m_FlagPrePrint Then Exit Sub
            If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

            ResetCtrlBackColor()

            SetSelectionLength(sender)

            ' Earlier album selections are reset before the header is marked as selected.
            ReSetAlbumSelectedFlag()

            m_PHFTCSelect = EnumPHFTC.mm_TextHeader
            m_emFontSetting = FontSetting.MM_None
            m_FlagHeaderSelectedIndex = Index

            FlagMamezuGetFocus = False
            FlagHGetFocus = True

            m_SelectedEnd = 0

            If FlagPanelColorShow Then
                PanelColor.Visible = False
                FlagPanelColorShow = False
            End If

            MenuEnableFalse()

            ' In two-page layouts header index 0 belongs to the left page and any other index to
            ' the right page.
            If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
                m_FlagPageSelected = True
                If Index = 0 Then
                    m_SelectedPageNum = m_PageNumL
                Else
                    m_SelectedPageNum = m_PageNumL + 1
                End If
                SetPageAttribute(Me)
                MenuEnablePageHandle()
            End If

            ' Page number of the clicked header, for example m_PageNumL 4 with Index 1 gives page
            ' 5; it is used for the logo and previous-header checks below.
            Dim IntWk As Integer = m_PageNumL + Index

            PagePanelRefresh()

            CType(sender, RichTextBoxEx).Refresh()

            With TextHeader(Index)
                m_SelectedStart = .SelectionStart
                m_SelectedEnd = .SelectionLength
            End With

            m_HFTCSelLength = m_SelectedEnd

            If Button = System.Windows.Forms.MouseButtons.Right Then
                With TextHeader(Index)

                    .Select()
                    FlagHeaderMouseDown = False

                    mnuOptimizeHF.Text = "ヘッダ高を自動調整する"
                    mnuHFContentsEdit(0).Text = "前頁のヘッダ情報を入力"
                    mnuHFContentsEdit(1).Text = "現頁のヘッダ情報を全頁に入力"
                    mnuAllHFSelect.Text = "すべて選択(全ヘッダ欄)"
                    mnuHeaderFooterEdit.Text = "ヘッダ情報の入力/編集画面"

                    If m_HFTCSelLength = 0 Then
                        mnuHFContentsEdit(2).Text = "書式設定"
                    Else
                        mnuHFContentsEdit(2).Text = "部分書式設定"
                    End If

                    ' The logo item offers hiding only when this page has its logo flag set and
                    ' the logo file exists on disk; otherwise it offers showing.
                    If GetHeaderLogoFlagShow(IntWk) And My.Computer.FileSystem.FileExists(GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextHeader)) = True Then
                        mnuLogoShowChange.Text = "ロゴマークの非表示"
                    Else
                        mnuLogoShowChange.Text = "ロゴマークの表示"
                    End If

                    ' Saving the logo needs a loaded logo bitmap (non-zero handle) and the logo
                    ' flag of m_SelectedPageNum, which is updated above only in two-page layouts.
                    If m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap <> 0 And GetHeaderLogoFlagShow(m_SelectedPageNum) Then
                        mnuLogoSave.Enabled = True
                    Else
                        mnuLogoSave.Enabled = False
                    End If

                    ' All six group items are cleared and only the one at m_RegWordTabHF is
                    ' checked, so that value must lie between 0 and 5.
                    mnuHFGroupe(0).Checked = False
                    mnuHFGroupe(1).Checked = False
                    mnuHFGroupe(2).Checked = False
                    mnuHFGroupe(3).Checked = False
                    mnuHFGroupe(4).Checked = False
                    mnuHFGroupe(5).Checked = False

                    mnuHFGroupe(m_RegWordTabHF).Checked = True

                    If .Text = vbNullString Then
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

                    ' The "previous header" item is disabled on page 1 or when the previous page
                    ' has an empty header.
                    If IntWk = 1 Then
                        mnuHFContentsEdit(0).Enabled = False
                    Else
                        If HeaderArray(IntWk - 1) = vbNullString Then
                            mnuHFContentsEdit(0).Enabled = False
                        Else
                            mnuHFContentsEdit(0).Enabled = True
                        End If
                    End If

                    ' Checked after the text test above, so items 3, 4 and 6 end up depending only
                    ' on whether text is selected.
                    If .SelectedText = vbNullString Then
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

                    RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.HeaderType)
                    SetmnuHFRegWord()
                    TextHeader(Index).ContextMenuStrip = mnuHeaderFooter

                    ' The stored selection is restored after the menu work, so the right-clicked
                    ' range stays selected when the menu opens.
                    .SelectionStart = m_SelectedStart
                    .SelectionLength = m_SelectedEnd
                    .Select()
                End With
            ElseIf Button = System.Windows.Forms.MouseButtons.Left Then
                FlagHeaderMouseDown = True
            Else

                FlagHeaderMouseDown = False
            End If

            ReDoUnDoSet()

        End Sub

        Private Sub TextHeader_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub

        ''' <summary>
        ''' After a click in a header box, syncs the selection fields and the formatting toolbars
        ''' with the new caret position.
        ''' </summary>
        Private Sub TextHeader_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim Index As Integer = CType(sender, RichTextBoxEx).Tag
            SetTextHeaderSel(Index)
            SetAllCtrlFormatChangeOrNot(sender)
        End Sub
    End Class
End Namespace
