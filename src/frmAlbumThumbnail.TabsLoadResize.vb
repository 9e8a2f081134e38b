' Drives the album thumbnail window's tab strip, where each tab is one album group and a single
' thumbnail picture box with its two scroll bars is moved onto whichever tab is selected. Dragging
' selected pages or pictures onto another tab shows a confirmation dialog and, on OK, moves them
' into that group. DragOver and DragDrop locate the target tab through IsCursorOnTab into
' emDragOverTabIndex, and DragLeave resets it to -1. FlagTab suppresses SelectedIndexChanged while
' code changes the selected tab. FlagFormShown, set only once Shown has built the layout and
' bitmaps, keeps Resize from running before then.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form


#Region " Windows フォームデザイナで生成されたコード "

#End Region

    ''' <summary>
    ''' The refresh first clears the highlight drawn during DragOver. The drop acts only when
    ''' DragOver left the effect at Move. A page selection takes priority over a picture selection.
    ''' </summary>
    Private Sub TabControl2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabControl2.DragDrop
        '紫の枠線消し
        CType(sender, CustomTabControl).Refresh()
        ' e.X and e.Y are screen coordinates, so the target tab is worked out again from the drop
        ' point rather than taken from the last DragOver.
        If IsCursorOnTab(TabControl2, e.X, e.Y, emDragOverTabIndex) = True Then
            If e.Effect = DragDropEffects.Move Then
                If SelectedPageNum > 0 Then
                    DragDropMultiPageToOtherAlbumPage(emDragOverTabIndex)
                Else
                    If SelectedDetailNum > 0 Then
                        DragDropMultiPicToOtherAlbumPage(emDragOverTabIndex)
                    End If
                End If
                ' Recomputes the target tab's caption so its shortened name and picture count
                ' match its new contents.
                SetTabPageText(emDragOverTabIndex)
            End If
        End If
    End Sub
    'Drop更新時 ページの移動
    Private Sub DragDropMultiPageToOtherAlbumPage(ByVal tmpDragOverTabIndex As Integer)
        ' In picture style the moved range comes from the selected page numbers; in other styles
        ' it comes from the selected detail numbers. The method exits before any dialog when the
        ' relevant selection is empty. The range is stored both for the move itself
        ' (m_PageMoveInfo) and for the dialog (DragDropMin/MaxPicPageNum).
        Dim MaxPageNum As Integer
        Dim MinPageNum As Integer
        '//2.36.16H↓↓↓↓
        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedPageNum = 0 Then Exit Sub
            MinPageNum = GetMinPageNum()
            MaxPageNum = GetMaxPageNum()
        Else
            If SelectedDetailNum = 0 Then Exit Sub
            MinPageNum = GetMinDetailNum()
            MaxPageNum = GetMaxDetailNum()
        End If
        '2.36.16H↑↑↑↑
        m_PageMoveInfo.PageSrcFrom = MinPageNum
        m_PageMoveInfo.PageSrcTo = MaxPageNum
        DragDropMinPicPageNum = MinPageNum
        DragDropMaxPicPageNum = MaxPageNum
        MessageBeep(64)
        ' The dialog is modal, and its answer is read from m_ReturnDialog rather than from the
        ' return value of ShowDialog.
        frmGroupMoveDragDropInfo.ShowDialog(Me)
        TabControl2.Refresh()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            ' Lets the area under the closed dialog repaint before the move blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()
            'カーソルを砂時計にする
            cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
            ' Both flags stay raised for the whole move and are cleared before
            ' picThumbNailDetailRefresh, so the thumbnails are drawn once, from the moved data.
            FlagThumbnailNotRefresh = True
            'フォームの描画（Paint）を停止する
            FlagPaint = True
            '//ページの移動
            cAlbumPageEdit.PageMoveToOtherAlbumPage(tmpDragOverTabIndex)
            'フォームの描画(Paint）を再開
            FlagPaint = False
            FlagThumbnailNotRefresh = False
            '縮小版表示を更新する
            picThumbNailDetailRefresh()
            'カーソルを元に戻す
            cAlbum1.m_AlbumForm.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub DragDropMultiPicToOtherAlbumPage(ByVal tmpDragOverTabIndex As Integer)
        ' The selection is copied into StartSelectedDetailArray before the loop. Each pass
        ' reselects a single picture through ThisPicSelect, so the loop needs a fixed list to
        ' walk.
        Dim Kosu As Integer
        Dim MaxPageNum As Integer
        Dim MinPageNum As Integer
        '移動前の選択数を保存
        Dim StartSelectedDetailNum As Integer
        Dim StartSelectedDetailArray() As Integer
        StartSelectedDetailNum = SelectedDetailNum
        ' Sized to the current selection array so that CopyArray has room for every entry.
        ReDim StartSelectedDetailArray(SelectedDetailArray.Length - 1)
        '//2.36.16H↓↓↓↓
        MaxPageNum = GetMaxDetailNum()
        MinPageNum = GetMinDetailNum()
        '2.36.16H↑↑↑↑
        DragDropMinPicPageNum = MinPageNum
        DragDropMaxPicPageNum = MaxPageNum
        MessageBeep(64)
        frmGroupMoveDragDropInfo.ShowDialog(Me)
        TabControl2.Refresh()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            System.Windows.Forms.Application.DoEvents()
            ' The copy is made only after OK, so a cancelled dialog leaves the selection as it
            ' was.
            CopyArray(SelectedDetailArray, StartSelectedDetailArray)
            m_FlagPicSelected = True
            ' The page back panel is hidden during the loop and shown again after ResetSelect, so
            ' the per-picture changes are not drawn one at a time.
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = False
            FlagThumbnailNotRefresh = True
            'フォームの描画（Paint）を停止する
            FlagPaint = True
            'カーソルを砂時計にする
            Me.Cursor = Cursors.WaitCursor


            ' Walks the selection from its last entry to its first. Only the final pass (Kosu = 1)
            ' passes True to both ThisPicSelect and CutPicInfo; the inline comments mark that pass
            ' as the cut case and the earlier passes as copies.
            For Kosu = StartSelectedDetailNum To 1 Step -1
                m_SelectedPicNum = StartSelectedDetailArray(Kosu - 1)
                If Kosu > 1 Then 'すべてCopy
                    ThisPicSelect(True, m_SelectedPicNum, False)
                    Call cAlbumPicCopyCut.CutPicInfo(False, False)
                Else 'すべてCut
                    ThisPicSelect(True, m_SelectedPicNum, True)
                    Call cAlbumPicCopyCut.CutPicInfo(False, True)
                End If
                ' The paste position counts up while Kosu counts down. With 3 pictures selected,
                ' Kosu = 3, 2, 1 gives positions 1, 2, 3, so the last selected picture is pasted
                ' first.
                cAlbumPicCopyCut.PastePicInfoToOtherAlbumPage(tmpDragOverTabIndex, StartSelectedDetailNum - Kosu + 1)
            Next
            'フォームの描画(Paint）を再開
            FlagPaint = False
            ' The selection is cleared after painting resumes and before the refresh, so the
            ' redrawn thumbnails show no stale highlight.
            Call ResetSelect()
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = True
            FlagThumbnailNotRefresh = False
            '縮小版表示を更新する
            picThumbNailDetailRefresh()
            ' Updates the target tab's caption through cAlbumMultiShow. DragDrop then calls
            ' SetTabPageText on the same tab as well.
            cAlbumMultiShow.SetTabPageText(CType(cAlbum1.m_AlbumForm.TabControl2, CustomTabControl), tmpDragOverTabIndex, m_FlagMode, True, False)
            ' Undo entries are reserved for both the source tab (m_AlbumTabIndex) and the target
            ' tab, because both groups changed.
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
            ReserveAlbumReDoUnDo(tmpDragOverTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
            'カーソルを元に戻す
            Me.Cursor = Cursors.Default
            ' both groups changed: every group is backed up, not only the shown one
            If m_FlagDoAlbumBackUp = True Then Thumbnail.SaveMultiAlbumBackUpData()
        End If
    End Sub
    Private Sub TabControl2_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.DragLeave
        ' -1 means no tab is under the cursor. The refresh removes the drop highlight when the
        ' drag leaves the strip.
        emDragOverTabIndex = -1
        CType(sender, CustomTabControl).Refresh()
    End Sub

    ''' <summary>
    ''' Sets the effect that DragDrop later checks. In picture style, either selected pages or
    ''' selected pictures allow a Move; in the other styles only selected pictures
    ''' (SelectedDetailNum) do. Away from any tab the effect is None. The tab strip is repainted on
    ''' every call so the highlight follows emDragOverTabIndex.
    ''' </summary>
    Private Sub TabControl2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabControl2.DragOver
        If IsCursorOnTab(TabControl2, e.X, e.Y, emDragOverTabIndex) = True Then
            CType(sender, CustomTabControl).Refresh()
            If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                If SelectedPageNum > 0 Then
                    e.Effect = DragDropEffects.Move
                Else
                    If SelectedDetailNum > 0 Then
                        e.Effect = DragDropEffects.Move
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            Else
                If SelectedDetailNum > 0 Then
                    e.Effect = DragDropEffects.Move
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If

        Else
            CType(sender, CustomTabControl).Refresh()
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Takes screen coordinates, converts them to client coordinates, and tests the tab rectangles
    ''' from index 0 upward, so the first hit wins. For example, a point inside tab 2's rectangle
    ''' sets tmpTabIndex to 2 and returns True. If no tab contains the point, it returns False with
    ''' tmpTabIndex set to -1. Any exception also returns False.
    ''' </summary>
    Private Function IsCursorOnTab(ByVal tabcontrol As CustomTabControl, ByVal X As Single, ByVal Y As Single, ByRef tmpTabIndex As Integer) As Boolean
        Try
            ' With Option Strict Off, the Single coordinates are implicitly converted to Integer
            ' for the Point constructor.
            Dim point As Point = tabcontrol.PointToClient(New Point(X, Y))
            ' The reset happens after PointToClient, so if that call throws, the caller's index
            ' keeps its earlier value.
            tmpTabIndex = -1
            Dim rectangeArray() As Rectangle
            ReDim rectangeArray(tabcontrol.TabCount - 1)
            Dim i As Integer
            For i = 0 To tabcontrol.TabCount - 1
                rectangeArray(i) = tabcontrol.GetTabRect(i)
                If rectangeArray(i).Contains(point.X, point.Y) Then
                    tmpTabIndex = i
                    Return True
                End If
            Next
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles hover only, when no mouse button is down. The client position is turned into screen
    ''' coordinates because IsCursorOnTab expects them. The tooltip shows the full group name only
    ''' when the tab's caption is shortened.
    ''' </summary>
    Private Sub TabControl2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl2.MouseMove
        Dim MB As MouseButtons = e.Button
        Dim Point As Point
        Point = CType(sender, CustomTabControl).PointToScreen(New Point(e.X, e.Y))
        CType(sender, CustomTabControl).Refresh()
        If MB = MouseButtons.None Then
            Dim NowTabIndex As Integer
            NowTabIndex = -1
            ' sender is passed as Object to a CustomTabControl parameter, which Option Strict Off
            ' allows as an implicit conversion.
            IsCursorOnTab(sender, Point.X, Point.Y, NowTabIndex)
            If NowTabIndex <> m_OldTabIndex Then
                ' Clears the tooltip whenever the cursor moves to a different tab or leaves the
                ' tabs, so a stale name never stays on another tab.
                ToolTip1.SetToolTip(sender, String.Empty)
            End If
            If NowTabIndex <> -1 Then
                ' m_MouseOnTabIndex prevents the caption from being recomputed on every move
                ' within the same tab.
                If NowTabIndex <> m_MouseOnTabIndex Then
                    Dim pic_file_num As Integer
                    Dim Nemuri As String
                    Dim TabText As String
                    pic_file_num = cAlbumMultiShow.GetPicFileNum(NowTabIndex, False)
                    If pic_file_num > 0 Then
                        ' Built in the same " (n)" format that SetTabPageText uses. For example,
                        ' 12 pictures gives " (12)".
                        Nemuri = Space(1) & "(" & pic_file_num.ToString & ")"
                    Else
                        Nemuri = String.Empty
                    End If
                    TabText = GetAlbumGroupName(NowTabIndex) & Nemuri
                    ' The full text differs from the displayed caption only when SetTabPageText
                    ' shortened the name, so an unshortened tab gets no tooltip.
                    If TabText <> CType(sender, CustomTabControl).TabPages(NowTabIndex).Text Then
                        ToolTip1.SetToolTip(sender, GetAlbumGroupName(NowTabIndex))
                    End If
                    m_MouseOnTabIndex = NowTabIndex
                End If
            Else
                m_MouseOnTabIndex = -1
                ToolTip1.SetToolTip(TabControl2, String.Empty)
            End If
            m_OldTabIndex = NowTabIndex
        End If

    End Sub

    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        ' FlagTab is raised by the load and initial-setting code around their own SelectedIndex
        ' changes, so those changes do not run the switch below.
        If FlagTab = True Then Exit Sub
        FlagTabControl2Changed = False
        CType(sender, CustomTabControl).Refresh()

        ' The new index is recorded first, because CheckAlbumThumbBitmap and SetThumbNailPage both
        ' read the current tab index.
        m_AlbumTabIndex = CType(sender, CustomTabControl).SelectedIndex
        cAlbum1.m_AlbumForm.TabControl2.SelectedIndex = m_AlbumTabIndex
        '再設定
        CheckAlbumThumbBitmap()
        ' emOldAlbumTabIndex still holds the previous tab here, which SetThumbNailPage needs in
        ' order to take the shared controls off it. That is why it is updated only after the
        ' resize and repaint.
        SetThumbNailPage(m_AlbumTabIndex, emOldAlbumTabIndex)
        SetRowColSize()
        ResizeThumbNailDetail(False)
        picThumbNailDetail.Refresh()
        CType(sender, CustomTabControl).Refresh()
        emOldAlbumTabIndex = m_AlbumTabIndex
        Set列表示ToolStripButtonCheckedChange()
        FlagTabControl2Changed = True
    End Sub

    ''' <summary>
    ''' One thumbnail picture box and two scroll bars are shared by all tab pages. They are moved by
    ''' removing them from the old page and adding them to the new one. An index outside the page
    ''' range is skipped, so passing -1 as the old index only adds them.
    ''' </summary>
    Private Sub SetThumbNailPage(ByVal tmpTabIndex As Integer, ByVal tmpOldTabIndex As Integer)
        If tmpOldTabIndex >= 0 And tmpOldTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages.Item(tmpOldTabIndex).Controls.Remove(picThumbNailDetail)
            TabControl2.TabPages.Item(tmpOldTabIndex).Controls.Remove(HScroll1)
            TabControl2.TabPages.Item(tmpOldTabIndex).Controls.Remove(VScroll1)
        End If
        If tmpTabIndex >= 0 And tmpTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages.Item(tmpTabIndex).Controls.Add(picThumbNailDetail)
            TabControl2.TabPages.Item(tmpTabIndex).Controls.Add(HScroll1)
            TabControl2.TabPages.Item(tmpTabIndex).Controls.Add(VScroll1)
        End If

    End Sub


    Private Sub ThumbnailPageInitialSetting()
        Dim TabIndex As Integer
        ' FlagTab is raised around the SelectedIndex assignment so that SelectedIndexChanged
        ' ignores it.
        FlagTab = True
        For TabIndex = 0 To TabControl2.TabPages.Count - 1
            TabControl2.TabPages(TabIndex).BackColor = Color.White
        Next
        TabControl2.SelectedIndex = m_AlbumTabIndex
        FlagTab = False
        Me.Controls.Add(TabControl2)
        Me.Controls.Add(PanelBuffer)
        Me.Controls.Add(MenuStrip1)
        Me.Controls.Add(ToolStrip1)
        'AlbumのTabPageをTabControl2.TabPagesにセット
        SetThumbNailPage(m_AlbumTabIndex, -1)

        TabControl2.Visible = True
        ' Seeds the previous index so that the first tab switch removes the shared controls from
        ' this page.
        emOldAlbumTabIndex = m_AlbumTabIndex
        TabControl2.Dock = DockStyle.Fill
        PanelBuffer.Dock = DockStyle.Top
        ToolStrip1.Dock = DockStyle.Top
        MenuStrip1.Dock = DockStyle.Top
        ' Controls at the back of the z-order dock first. After these calls, MenuStrip1 is
        ' outermost at the top, followed by ToolStrip1 and then PanelBuffer, and TabControl2 fills
        ' the rest.
        PanelBuffer.SendToBack()
        ToolStrip1.SendToBack()
        MenuStrip1.SendToBack()
        StatusStrip1.SendToBack()
        TabControl2.AllowDrop = True
    End Sub
    ''' <summary>
    ''' Builds the caption from the group name plus " (n)" and shortens only the name until the
    ''' measured text is narrower than ItemSize.Width - 5. c counts units removed from the GetLenB
    ''' length. For example, a 10-unit name that fits at 6 units is tried at 9, 8, 7 and 6. If it
    ''' never fits, the loop stops once one unit remains. On any exception the caption is left as it
    ''' was.
    ''' </summary>
    Public Sub SetTabPageText(ByVal Index As Integer)
        Try
            Dim LenB As Integer
            Dim stmpText As String
            Dim tmpText As String
            Dim CutText As String
            Dim tmp_msoNameLen As Integer
            Dim pic_file_num As Integer
            Dim G As Graphics
            Dim c As Integer
            Dim font1 As Font
            Dim size As SizeF
            pic_file_num = cAlbumMultiShow.GetPicFileNum(Index, False)
            If pic_file_num > 0 Then
                stmpText = Space(1) & "(" & pic_file_num.ToString & ")"
            Else
                stmpText = String.Empty
            End If
            tmpText = cAlbumMultiShow.GetAlbumGroupName(Index)
            LenB = GetLenB(tmpText)
            tmp_msoNameLen = LenB
            G = TabControl2.CreateGraphics()
            ' Measures with a new Font built from the tab control's font name, size and style. It
            ' is disposed together with the Graphics once the fitting loop ends.
            font1 = New Font(TabControl2.Font.Name, TabControl2.Font.Size, TabControl2.Font.Style)
            c = 0
            CutText = tmpText
            Do
                size = G.MeasureString(CutText & stmpText, font1)
                If size.Width < TabControl2.ItemSize.Width - 5 Then
                    Exit Do
                End If
                c = c + 1
                If tmp_msoNameLen = c Then Exit Do
                CutText = fStrCut(tmpText, LenB - c)
            Loop
            font1.Dispose()
            G.Dispose()
            TabControl2.TabPages(Index).Text = CutText & stmpText
            CType(TabControl2, Control).Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    '以下追加
    '///////////////////////////////////////////////////////////////////////////////////
    '//  関  数  名  :   frmAlbumThumbnail_Load
    '//  機      能  :   frmAlbumThumbnail Load
    '//  返      値  :   なし
    '//  備      考  :
    '//  備      考  :
    '///////////////////////////////////////////////////////////////////////////////////
    Private Sub frmAlbumThumbnail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100
        ' FlagTab is raised while SetCustomTabControlTabNum sets up the tabs, so
        ' SelectedIndexChanged does not fire during setup.
        FlagTab = True
        Call SetCustomTabControlTabNum(TabControl2, picThumbNailDetail, Me)
        FlagTab = False
        If m_ToolBarSize = EnumToolBarSize.MM_16 Then
            ToolStrip1.ImageScalingSize = New Size(16, 16)
        Else
            ToolStrip1.ImageScalingSize = New Size(32, 32)
        End If
        ToolStrip1.CanOverflow = True
        FlagTab = False
        emDragOverTabIndex = -1
        TabControl2.AllowDrop = True
        'スクロールバーとPictureBoxを見えなくする
        picThumbNailDetail.Visible = False
        HScroll1.Visible = False
        VScroll1.Visible = False
        Dim i As Integer
        ' Captions are fitted before ThumbnailPageInitialSetting adds and docks the tab control.
        For i = 0 To m_AlbumTabNum - 1
            SetTabPageText(i)
        Next

        ThumbnailPageInitialSetting()
        SelectedDetailNum = 0 'ページ中選択Picture数
        FlagDropOver = False
        FlagLineMove = False
        FlagThumbnailNotRefresh = False
        FlagTextNotRefresh = False
        'テキスト変更状態
        FlagTabControl2Changed = True
        SetCombo()
        picThumbNailDetail.AllowDrop = True
        ' -1 means no window placement has been saved yet. A saved placement is used only if
        ' Thumbnail.IsLocationValid accepts it; otherwise the default placement is applied.
        If (m_frmAlbumThumbNailWindowState = -1) Then
            InitialLoad()
        Else
            If (Thumbnail.IsLocationValid( _
                m_frmAlbumThumbNailLeft, _
                m_frmAlbumThumbNailTop, _
                m_frmAlbumThumbNailWidth, _
                m_frmAlbumThumbNailHeight, _
                m_frmAlbumThumbNailWindowState) = True) Then
                ' A saved Minimized state is restored as Normal, so the window never opens
                ' minimized. For Maximized, the bounds are set first so that restoring the window
                ' returns it to the saved rectangle.
                If m_frmAlbumThumbNailWindowState = FormWindowState.Normal Or _
                   m_frmAlbumThumbNailWindowState = FormWindowState.Minimized Then
                    Me.SetBounds(m_frmAlbumThumbNailLeft, m_frmAlbumThumbNailTop, _
                                 m_frmAlbumThumbNailWidth, m_frmAlbumThumbNailHeight)
                    Me.WindowState = FormWindowState.Normal
                ElseIf m_frmAlbumThumbNailWindowState = FormWindowState.Maximized Then
                    Me.SetBounds(m_frmAlbumThumbNailLeft, m_frmAlbumThumbNailTop, _
                                 m_frmAlbumThumbNailWidth, m_frmAlbumThumbNailHeight)
                    Me.WindowState = m_frmAlbumThumbNailWindowState
                End If
            Else
                InitialLoad()
            End If
        End If
        btnClose.Top = 0
        ' Places the button two button-widths in from the right edge of the menu strip. For
        ' example, an 800-pixel strip and a 20-pixel button give Left = 760.
        btnClose.Left = MenuStrip1.Width - btnClose.Width * 2
        Set列表示ToolStripButtonCheckedChange()
        SetToolBarEnabledChange(m_FlagDisplayStyle)

        Call SetRowHeight()
        Call SetThumbNailDetailColWidth()

        '//メニューの設定
        AlbumMenuSetting()
        ' If a single picture was already selected, the selection count and array are seeded with
        ' just that picture.
        If m_FlagPicSelected AndAlso _
         m_SelectedPicNum <> 0 Then
            SelectedDetailNum = 1
            ReDim SelectedDetailArray(0)
            SelectedDetailArray(0) = m_SelectedPicNum
        End If
        FlagAlbumThumbNailDragDrop = False
    End Sub
    ''' <summary>
    ''' Places the window just inside Thumbnail's left edge and below its caption bar, menu strip
    ''' and tool strip, each offset by LABEL_EDGE, while keeping the current size. The same values
    ''' are stored in the saved-placement fields, so later loads and ResizeEnd start from them.
    ''' </summary>
    Private Sub InitialLoad()
        m_frmAlbumThumbNailWindowState = FormWindowState.Normal
        Me.SetBounds(Thumbnail.Left + LABEL_EDGE, _
                     Thumbnail.Top + SystemInformation.CaptionHeight + LABEL_EDGE + _
                     Thumbnail.MenuStrip1.Height + Thumbnail.ToolStrip1.Height, _
                     Me.Width, Me.Height)
        Me.WindowState = FormWindowState.Normal
        FlagfrmAlbumThumbnailOnceLoad = True
        m_frmAlbumThumbNailLeft = Thumbnail.Left + LABEL_EDGE
        m_frmAlbumThumbNailTop = Thumbnail.Top + SystemInformation.CaptionHeight + _
            LABEL_EDGE + _
            Thumbnail.MenuStrip1.Height + Thumbnail.ToolStrip1.Height
        m_frmAlbumThumbNailWidth = Me.Width
        m_frmAlbumThumbNailHeight = Me.Height
    End Sub
    ''' <summary>
    ''' Does nothing until Shown has set FlagFormShown, or while the window is minimized. The
    ''' direction is True only when the form is taller than at the last processed resize.
    ''' </summary>
    Private Sub frmAlbumThumbnail_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim FlagResizeDirection As Boolean
        If FlagFormShown = False Then Exit Sub
        Dim NewHeight As Integer
        NewHeight = Me.Height()
        If NewHeight > OldHeight Then
            FlagResizeDirection = True
        Else
            FlagResizeDirection = False
        End If
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        Try
            ' The tab control's FlagResizePaint is raised only around the thumbnail relayout.
            TabControl2.FlagResizePaint = True
            ResizeProc(FlagResizeDirection)
            TabControl2.FlagResizePaint = False
        Catch
        End Try

    End Sub

    Private Sub ResizeProc(ByVal FlagResizeDirection As Boolean)
        Call ResizeThumbNailDetail(FlagResizeDirection)
        Call picThumbNailDetailRefresh()
        ' Updated after the relayout, so the next Resize compares against the height that was just
        ' processed.
        OldHeight = Me.Height()
    End Sub


    Private Sub frmAlbumThumbnail_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Records the row state before the user starts dragging the border. FlagResizing stays
        ' True until ResizeEnd.
        OldMaxRow = GetDetailRow()
        Oldm_ThumbNailDetailRow = m_ThumbNailDetailRow
        FlagResizing = True
    End Sub
    '///////////////////////////////////////////////////////////////////////////////////
    '//  関  数  名  :   frmAlbumThumbnail_ResizeEnd
    '//  機      能  :   frmAlbumThumbnail ResizeEnd
    '//  返      値  :   なし
    '//  備      考  :
    '//  備      考  :
    '///////////////////////////////////////////////////////////////////////////////////
    Private Sub frmAlbumThumbnail_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        '2.32.11 ↓↓↓↓
        FlagResizing = False
        ' Saves the final placement, with width and height each kept at 100 or more. For example,
        ' an 80-pixel width is stored as 100.
        m_frmAlbumThumbNailLeft = Me.Left
        m_frmAlbumThumbNailTop = Me.Top
        If Me.Width >= 100 Then
            m_frmAlbumThumbNailWidth = Me.Width
        Else
            m_frmAlbumThumbNailWidth = 100
        End If
        If Me.Height >= 100 Then
            m_frmAlbumThumbNailHeight = Me.Height
        Else
            m_frmAlbumThumbNailHeight = 100
        End If
        '2.32.11 ↑↑↑↑
    End Sub
    ''' <summary>
    ''' Returns True when the bitmap array has no elements, or when no index from 1 upward that has
    ''' a non-empty PicArray entry holds a nonzero hBitmap. Index 0 is never examined, and indexes
    ''' beyond PicArray's upper bound are skipped.
    ''' </summary>
    Private Function IsAlbumThumbBitmapEmpty() As Boolean
        Dim PicKosu As Integer
        If GetUbound(m_AlbumThumbBitmap, 0) = -1 Then Return True
        For PicKosu = 1 To GetUbound(m_AlbumThumbBitmap, 0)
            If PicKosu <= GetUbound(PicArray, 0) Then
                If PicArray(PicKosu) <> String.Empty Then
                    If m_AlbumThumbBitmap(PicKosu).hBitmap <> 0 Then
                        IsAlbumThumbBitmapEmpty = False
                        Exit Function
                    End If
                End If
            End If
        Next
        IsAlbumThumbBitmapEmpty = True
    End Function

    Private Sub frmAlbumThumbnail_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Me.Refresh()
            TabControl2.Refresh()
            picThumbNailDetail.Select()
            'カーソルを砂時計にする
            Me.Cursor = Cursors.WaitCursor
            ' Builds the column layout and checks the bitmaps under a wait cursor before
            ' FlagFormShown lets Resize run.
            Call MakecollayoutInfo()
            CheckAlbumThumbBitmap()
            'カーソルを元に戻す
            Me.Cursor = Cursors.Default
            FlagFormShown = True
            'スクロールバーとPictureBoxを見えるようにする
            picThumbNailDetail.Visible = True
            picThumbNailDetailRefresh()
        Catch
        End Try
    End Sub
    Private Sub CheckAlbumThumbBitmap()
        ' -1 means no group is selected, so nothing is rebuilt.
        If m_AlbumTabIndex = -1 Then Exit Sub
        Dim kosu As Integer
        kosu = GetTotalKosu(m_TotalpageNum)

        ' Sized to hold indexes 0 through the total item count before GetRowCol fills it.
        ReDim PicRowCol(kosu)
        GetRowCol()
        ' When m_FlagDraw is False and the cached bitmaps are judged invalid, the cache is deleted
        ' and the current tab's data is restored before the layout is recomputed.
        If m_FlagDraw = False Then
            If IsAlbumThumbBitmapValid() = True Then
                '妥当なBitmap
            Else
                '無効なBitmap
                DeleteAlbumThumbBitmap(m_AlbumTabIndex)
                m_AlbumThumbBitmap = Nothing
                AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
            End If
        End If
        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            '左上のページでもってくる数
            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(PicRowCol(GetTotalKosu(m_PageNumL - 1) + 1).Row - 1)
            AddArrangeThumbNailDetail()
            'バッチファイルから起動 2006/06/06
            If IsAlbumThumbBitmapEmpty() Then
                MakeAlbumThumbNail(True)
            End If
        Else
            SetPageSelect_ThumbNailDetailRow()
            AddArrangeThumbNailDetail()
            'バッチファイルから起動 2006/06/06
            If IsAlbumThumbBitmapEmpty() Then
                MakeAlbumThumbNail(False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Page style returns the page count, and the one-column style returns the total item count.
    ''' For the other styles the loop runs LayOutCounter + 1 times. ColKosu is added to TotalRow
    ''' once the next item's layout differs, or once more than m_FlagColStyle items in a row share a
    ''' layout; the enum's numeric value acts as that count.
    ''' </summary>
    Private Function GetTotalRow() As Integer
        Dim Heigth As Integer
        Dim TotalRow As Integer
        Dim OldLayoutDetailNum As Integer
        Dim ColKosuCounter As Integer
        Dim HeigthStart As Boolean

        Dim LoopCounter As Integer
        Dim LoopNum As Integer
        Dim LayOutCounter As Integer
        Dim ColKosu As Integer
        LoopCounter = 1
        OldLayoutDetailNum = 0
        TotalRow = 0
        Heigth = 1
        LoopNum = 0
        HeigthStart = False
        LayOutCounter = GetTotalKosu(m_TotalpageNum)
        If (m_FlagDisplayStyle = EnumDisplayStyle.MM_PageStyle) Then
            Return m_TotalpageNum
        End If
        Select Case m_FlagColStyle
            Case EnumColStyle.MM_1Col
                Return LayOutCounter
        End Select
        Do
            ColKosu = GetKosu(LoopCounter)
            ' ColKosuCounter counts iterations since the last item was processed. An item is
            ' handled, and LoopCounter advanced, only when the counter reaches that item's GetKosu
            ' value.
            If ColKosuCounter = ColKosu Then
                ColKosuCounter = 0
                OldLayoutDetailNum = TotalRow
                HeigthStart = True
            End If
            If HeigthStart Then
                If IsLayoutDifferent(LoopCounter, LoopCounter + 1) = False Then
                    Heigth = Heigth + 1
                    If Heigth > m_FlagColStyle Then
                        TotalRow = TotalRow + ColKosu
                        OldLayoutDetailNum = TotalRow
                        Heigth = 1
                    End If
                Else
                    TotalRow = TotalRow + ColKosu
                    OldLayoutDetailNum = TotalRow
                    Heigth = 1
                End If
                LoopCounter = LoopCounter + 1
            End If
            HeigthStart = False
            ColKosuCounter = ColKosuCounter + 1
            OldLayoutDetailNum = OldLayoutDetailNum + 1
            LoopNum = LoopNum + 1
        Loop While LoopNum <= LayOutCounter
        ' OldLayoutDetailNum was incremented once more after the last update, so 1 is subtracted
        ' to give the row total.
        Return OldLayoutDetailNum - 1
    End Function
End Class
End Namespace
