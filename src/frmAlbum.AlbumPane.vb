' Album-pane members this window shares with the main window (Thumbnail), taken over from its
' code with the names of this window: the members that work on this window's own controls (the commands
' that work on the album alone run the main window's handlers, see WireAlbumHandlers).
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum

    ''' <summary>
    ''' Owner-draw handler for ComboOuterLine2. It paints the item background and focus rectangle,
    ''' then an image from ImageListOuterLine, then the item text to the right of the image. An
    ''' enabled combo uses image e.Index and the item's own fore colour. A disabled combo uses image
    ''' e.Index + 7 and grey text, so the image list must hold the greyed images seven places after
    ''' the normal ones.
    ''' </summary>
    Private Sub ComboBoxOuterLine2_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' Index -1 is passed when there is no item to paint, for example an empty list or no
        ' selection in the edit part; leaving here avoids reading Items(-1).
        If e.Index = -1 Then Exit Sub
        Dim imgX As Integer, imgY As Integer
        Dim txtX As Integer, txtY As Integer
        Dim indexImg As Integer
        ' The background and focus rectangle are drawn first so that the image and text land on
        ' top of them.
        e.DrawBackground()
        e.DrawFocusRectangle()

        Dim r As Rectangle = e.Bounds

        If ComboOuterLine2.Enabled = True Then
            '- Draw the image.
            imgX = r.Left
            ' This centres a 16-pixel-high image in the item and lifts it one pixel. The division
            ' gives a Double that is rounded into the Integer. Example: Top 20 and Height 22 give
            ' 20 + 3 - 1 = 22.
            imgY = r.Top + (r.Height - 16) / 2 - 1
            indexImg = e.Index

            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            ' The text starts right after the image width so the two never overlap. The text is
            ' top-aligned in the item, not centred like the image.
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            Using txtBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(ComboOuterLine2.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        Else
            '- Draw the image.
            imgX = r.Left
            imgY = r.Top + (r.Height - 16) / 2 - 1
            ' The disabled look reads the image seven slots further on; with items 0 to 6 this
            ' uses images 7 to 13.
            indexImg = e.Index + 7

            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            ' GrayText follows the system's disabled-text colour instead of e.ForeColor, which the
            ' combo supplies for the enabled state.
            Using txtBrush As New SolidBrush(System.Drawing.SystemColors.GrayText)
                e.Graphics.DrawString(ComboOuterLine2.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Same drawing rules as ComboBoxOuterLine2_DrawItem, applied to ComboOuterLine3. It uses the
    ''' same image list and the same +7 offset for the disabled state, so the two combos must stay
    ''' in step if the image list changes.
    ''' </summary>
    Private Sub ComboBoxOuterLine3_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index = -1 Then Exit Sub
        Dim imgX As Integer, imgY As Integer
        Dim txtX As Integer, txtY As Integer
        Dim indexImg As Integer
        e.DrawBackground()
        e.DrawFocusRectangle()


        Dim r As Rectangle = e.Bounds

        If ComboOuterLine3.Enabled = True Then
            '- Draw the image.
            imgX = r.Left
            imgY = r.Top + (r.Height - 16) / 2 - 1
            indexImg = e.Index
            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            Using txtBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(ComboOuterLine3.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        Else
            '- Draw the image.
            imgX = r.Left
            imgY = r.Top + (r.Height - 16) / 2 - 1
            indexImg = e.Index + 7
            'イメージを描画
            ImageListOuterLine.Draw(e.Graphics, imgX, imgY, indexImg)
            txtX = r.Left + ImageListOuterLine.ImageSize.Width
            txtY = r.Top
            Using txtBrush As New SolidBrush(System.Drawing.SystemColors.GrayText)
                e.Graphics.DrawString(ComboOuterLine3.Items(e.Index), e.Font, txtBrush, txtX, txtY)
            End Using
        End If
    End Sub

    ''' <summary>Footer text box of page i (the twin of CreateHeader).</summary>
    Public Sub CreateFooter(ByVal i As Integer)
        ' On the first call the array gets two slots (0 and 1, one per page panel). A later call
        ' with a higher index enlarges it with Preserve, so footers already made are kept.
        If TextFooter Is Nothing Then ReDim TextFooter(1)
        If i > TextFooter.Length - 1 Then ReDim Preserve TextFooter(i)
        ' A footer already in slot i is disposed through DisposeFooter before it is replaced.
        ' Calling this twice for the same page therefore leaves no orphaned control on the panel.
        If TextFooter(i) IsNot Nothing Then DisposeFooter(i)
        ' The box is created hidden; the layout code sizes it and makes it visible. Tag = i lets
        ' the shared TextFooter_* handlers tell the left footer from the right one.
        TextFooter(i) = New RichTextBoxEx
        With TextFooter(i)
            .Visible = False
            .Tag = i
            .ScrollBars = RichTextBoxScrollBars.None
            .BackColor = Color.White
            .BorderStyle = BorderStyle.None
            .Multiline = True
            .ContextMenuStrip = mnuHeaderFooter
            ' PagePanel(i) must already exist, so CreatePagePanel(i) has to run before this
            ' method, or this line fails.
            PagePanel(i).Controls.Add(TextFooter(i))
            .BringToFront()
            ' the footer's own handlers (frmAlbum.FooterMamezuEvents.vb), as CreateHeader's
            AddHandler .Click, AddressOf TextFooter_Click
            AddHandler .MouseDown, AddressOf TextFooter_MouseDown
            AddHandler .MouseMove, AddressOf TextFooter_MouseMove
            AddHandler .MouseUp, AddressOf TextFooter_MouseUp
            AddHandler .TextChanged, AddressOf TextFooter_TextChanged
            AddHandler .GotFocus, AddressOf TextFooter_GotFocus
            AddHandler .LostFocus, AddressOf TextFooter_LostFocus
            AddHandler .DragDrop, AddressOf TextFooter_DragDrop
            AddHandler .DragEnter, AddressOf TextFooter_DragEnter
            AddHandler .Enter, AddressOf TextFooter_Enter
            AddHandler .Leave, AddressOf TextFooter_Leave
            AddHandler .KeyDown, AddressOf TextFooter_KeyDown
            AddHandler .KeyUp, AddressOf TextFooter_KeyUp
            AddHandler .DrawTextBoxLine, AddressOf TextFooter_DrawTextBoxLine
        End With
    End Sub

    '------------------------------------------------------------------------------
    ' 関数名：　ヘッダーコントロール作成
    '------------------------------------------------------------------------------
    Public Sub CreateHeader(ByVal i As Integer)

        ' Unlike CreateFooter, this method never enlarges TextHeader. The bounds check guards only
        ' the dispose step, and the assignment below needs slot i to exist already.
        If i <= cDrawPicture.GetUbound(TextHeader, 0) Then
            If TextHeader(i) Is Nothing = False Then
                '既に作成されている場合
                DisposeHeader(i)
            End If
        End If
        ' The new header box gets the same base settings as a footer box (hidden, Tag = i, no
        ' scroll bars, white, borderless, multiline), but no context menu is set here.
        TextHeader(i) = New RichTextBoxEx
        With TextHeader(i)
            .Visible = False
            .Tag = i
            .ScrollBars = RichTextBoxScrollBars.None
            .BackColor = Color.White
            .BorderStyle = BorderStyle.None
            .Multiline = True
            ' The header lives on page panel i, so CreatePagePanel(i) must have run first.
            PagePanel(i).Controls.Add(TextHeader(i))
            .BringToFront()
            AddHandler .Click, AddressOf TextHeader_Click
            AddHandler .MouseDown, AddressOf TextHeader_MouseDown
            AddHandler .MouseMove, AddressOf TextHeader_MouseMove
            AddHandler .MouseUp, AddressOf TextHeader_MouseUp
            AddHandler .TextChanged, AddressOf TextHeader_TextChanged
            AddHandler .GotFocus, AddressOf TextHeader_GotFocus
            AddHandler .LostFocus, AddressOf TextHeader_LostFocus
            AddHandler .DragDrop, AddressOf TextHeader_DragDrop
            AddHandler .DragEnter, AddressOf TextHeader_DragEnter
            AddHandler .Enter, AddressOf TextHeader_Enter
            AddHandler .Leave, AddressOf TextHeader_Leave
            AddHandler .KeyDown, AddressOf TextHeader_KeyDown
            AddHandler .KeyUp, AddressOf TextHeader_KeyUp
            AddHandler .DrawTextBoxLine, AddressOf TextHeader_DrawTextBoxLine

        End With
    End Sub

    ''' <summary>Page panel i (0: left page, 1: right page) on the page canvas.</summary>
    Public Sub CreatePagePanel(ByVal i As Integer)
        ' TextHeader, TextFooter, page stripes and page-number labels are placed relative to these
        ' panels. The array grows as in CreateFooter, and an old panel in slot i is released
        ' through DisposePagePanel, which also detaches its nine handlers.
        If PagePanel Is Nothing Then ReDim PagePanel(1)
        If i > PagePanel.Length - 1 Then ReDim Preserve PagePanel(i)
        If PagePanel(i) IsNot Nothing Then DisposePagePanel(i)
        PagePanel(i) = New PanelEx
        With PagePanel(i)
            .Visible = False
            ' PagePanel_Paint and PagePanel_MouseUp read this Tag to know whether they serve the
            ' left (0) or right (1) page.
            .Tag = i
            .BackColor = Color.White
            ' AllowDrop must be True, or the DragDrop handler attached below never fires.
            .AllowDrop = True
            .ContextMenuStrip = mnuPage
            ' The panels sit on PageBackPanel, the canvas that SetAlbumCanvasPage moves between
            ' group tabs, so they travel with it.
            PageBackPanel.Controls.Add(PagePanel(i))
            AddHandler .Click, AddressOf PagePanel_Click
            AddHandler .DragDrop, AddressOf PagePanel_DragDrop
            AddHandler .GotFocus, AddressOf PagePanel_GotFocus
            AddHandler .LostFocus, AddressOf PagePanel_LostFocus
            AddHandler .MouseDown, AddressOf PagePanel_MouseDown
            AddHandler .MouseMove, AddressOf PagePanel_MouseMove
            AddHandler .MouseUp, AddressOf PagePanel_MouseUp
            AddHandler .MouseWheel, AddressOf PagePanel_MouseWheel
            AddHandler .Paint, AddressOf PagePanel_Paint
        End With
    End Sub

    ''' <summary>The stripe drawn beside page i (the binding side of the page).</summary>
    Public Sub CreatePageStripe(ByVal i As Integer)
        ' One stripe per page side. PageStripe_Click turns back for Tag 0 and forward for Tag 1,
        ' so the Tag must match the side the stripe is drawn on.
        If PageStripe Is Nothing Then ReDim PageStripe(1)
        If i > PageStripe.Length - 1 Then ReDim Preserve PageStripe(i)
        If PageStripe(i) IsNot Nothing Then DisposePageStripe(i)
        PageStripe(i) = New PictureBox
        With PageStripe(i)
            .Visible = False
            .Tag = i
            .BackColor = cPublicVar.m_SeparatorColor
            ' The width comes from cAlbumLayout.PageStripeWidth, so the layout code and the stripe
            ' share one value.
            .Width = cAlbumLayout.PageStripeWidth
            PageBackPanel.Controls.Add(PageStripe(i))
            AddHandler .Click, AddressOf PageStripe_Click
            AddHandler .MouseMove, AddressOf PageStripe_MouseMove
        End With
    End Sub

    ''' <summary>The splitter bar shown while a title/comment/picture border of a page is dragged.</summary>
    Private Sub CreateSplitterBar()
        ' Any earlier bar is disposed first, so at most one splitter bar exists. The 3x3 size and
        ' hidden state are only a start; the drag code sizes and shows it.
        DisposeSplitterBar()
        PanelSplitterBar = New Panel
        With PanelSplitterBar
            .Visible = False
            .BackColor = Color.DimGray
            .Size = New Size(3, 3)
            PageBackPanel.Controls.Add(PanelSplitterBar)
        End With
    End Sub

    ''' <summary>The page-number boxes of the page slide bar (left page and right page).</summary>
    Private Sub CreateTextPageNum()
        ' Both boxes are disposed and rebuilt together. Their tops and lefts are later moved by
        ' VScroll2Proc and HScroll2Proc from the saved curr... positions, and
        ' PageSlideButttonVisibleFalse hides them.
        DisposeTextPageNum()
        txtLeftPageNum = New TextBox
        With txtLeftPageNum
            .Visible = False
            .ReadOnly = True
            .BorderStyle = BorderStyle.None
            .TextAlign = HorizontalAlignment.Center
            .Width = 40
            PageBackPanel.Controls.Add(txtLeftPageNum)
        End With
        txtRightPageNum = New TextBox
        With txtRightPageNum
            .Visible = False
            .ReadOnly = True
            .BorderStyle = BorderStyle.None
            .TextAlign = HorizontalAlignment.Center
            .Width = 40
            PageBackPanel.Controls.Add(txtRightPageNum)
        End With
    End Sub

    ''' <summary>Releases the group tabs and their pages (at closing).</summary>
    Private Sub DeleteTabControl2()
        ' The handlers are detached before any tab is removed, so no Selecting or
        ' SelectedIndexChanged code runs while the pages disappear. Nothing happens when the tab
        ' control was never made.
        If TabControl2 Is Nothing Then Exit Sub
        RemoveHandler TabControl2.Selecting, AddressOf TabControl2_Selecting
        RemoveHandler TabControl2.SelectedIndexChanged, AddressOf TabControl2_SelectedIndexChanged
        RemoveHandler TabControl2.MouseDown, AddressOf TabControl2_MouseDown
        RemoveHandler TabControl2.MouseMove, AddressOf TabControl2_MouseMove
        RemoveHandler TabControl2.MouseUp, AddressOf TabControl2_MouseUp
        RemoveHandler TabControl2.DoubleClick, AddressOf TabControl2_DoubleClick
        ' The loop runs from the last tab to the first, so RemoveAt(i) never shifts a tab that is
        ' still to be visited.
        For i As Integer = TabControl2.TabPages.Count - 1 To 0 Step -1
            Dim tp As TabPage = TabControl2.TabPages(i)
            ' The canvas is taken out of the tab page before the page is disposed, because
            ' disposing a control disposes its child controls and would take PageBackPanel with
            ' it.
            tp.Controls.Remove(PageBackPanel)
            TabControl2.TabPages.RemoveAt(i)
            tp.Dispose()
        Next
    End Sub

    ''' <summary>Removes the page slide bar and its buttons (CreatePageSlideBar makes them).</summary>
    Public Sub DisposePageSlideBar()
        ' Each part of the slide bar is detached from its handlers, disposed and set to Nothing.
        ' The Nothing checks here, in SetPageSlideBar and in GetPageNumFromSliderButtonPos then
        ' see the part as absent, and CreatePageSlideBar can build it again. The page views go
        ' first and PanelSlideBar goes last.
        DisposePicPageView()
        If PicSlideBar IsNot Nothing Then
            RemoveHandler PicSlideBar.MouseMove, AddressOf PicSlideBar_MouseMove
            RemoveHandler PicSlideBar.MouseUp, AddressOf PicSlideBar_MouseUp
            RemoveHandler PicSlideBar.MouseWheel, AddressOf PicSlideBar_MouseWheel
            RemoveHandler PicSlideBar.Paint, AddressOf PicSlideBar_Paint
            RemoveHandler PicSlideBar.DragOver, AddressOf PicSlideBar_DragOver
            PicSlideBar.Dispose()
            PicSlideBar = Nothing
        End If
        If PanelFirstPageButton IsNot Nothing Then
            RemoveHandler PanelFirstPageButton.Click, AddressOf PanelFirstPageButton_Click
            PanelFirstPageButton.Dispose()
            PanelFirstPageButton = Nothing
        End If
        If PanelLastPageButton IsNot Nothing Then
            RemoveHandler PanelLastPageButton.Click, AddressOf PanelLastPageButton_Click
            PanelLastPageButton.Dispose()
            PanelLastPageButton = Nothing
        End If
        If PanelSlideButton IsNot Nothing Then
            RemoveHandler PanelSlideButton.Click, AddressOf PanelSlideButton_Click
            RemoveHandler PanelSlideButton.MouseDown, AddressOf PanelSlideButton_MouseDown
            RemoveHandler PanelSlideButton.MouseMove, AddressOf PanelSlideButton_MouseMove
            RemoveHandler PanelSlideButton.MouseUp, AddressOf PanelSlideButton_MouseUp
            PanelSlideButton.Dispose()
            PanelSlideButton = Nothing
        End If
        If ComboPicPageViewRow IsNot Nothing Then
            RemoveHandler ComboPicPageViewRow.SelectedIndexChanged, AddressOf ComboPicPageViewRow_SelectedIndexChanged
            ComboPicPageViewRow.Dispose()
            ComboPicPageViewRow = Nothing
        End If
        If LabelPicPageViewRow IsNot Nothing Then
            LabelPicPageViewRow.Dispose()
            LabelPicPageViewRow = Nothing
        End If
        If btnPageView IsNot Nothing Then
            RemoveHandler btnPageView.Click, AddressOf btnPageView_Click
            btnPageView.Dispose()
            btnPageView = Nothing
        End If
        If PanelPageView IsNot Nothing Then
            RemoveHandler PanelPageView.Paint, AddressOf PanelPageView_Paint
            PanelPageView.Dispose()
            PanelPageView = Nothing
        End If
        If PanelSlideBar IsNot Nothing Then
            PanelSlideBar.Dispose()
            PanelSlideBar = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Removes the preview shown during a slide-button drag and frees its page bitmaps through
    ''' cAlbumPageSlideLayout.DeletehViewBitmap, so the handles made by GethViewBitmap do not
    ''' outlive the view. It is called on mouse-up and before every new preview.
    ''' </summary>
    Private Sub DisposePicSlideView()
        If PicSlideView Is Nothing Then Exit Sub
        RemoveHandler PicSlideView.Paint, AddressOf PicSlideView_Paint
        PicSlideView.Dispose()
        PicSlideView = Nothing
        cAlbumPageSlideLayout.DeletehViewBitmap()
    End Sub

    ''' <summary>The focus is on a title/comment/header/footer box of the album pane.</summary>
    Private Function IsAlbumCtrlFocused() As Boolean
        ' Builds a jagged array of the six box arrays and checks each box. An array that is
        ' Nothing or a slot that is Nothing is skipped, and the function returns True at the first
        ' box whose Focused is set.
        For Each arr As Control() In New Control()() {ExTitle, ExComment, TextHeader, TextFooter, ExPic, ExMamezu}
            If arr Is Nothing Then Continue For
            For Each c As Control In arr
                If c IsNot Nothing AndAlso c.Focused Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>The focus is on the format tool bars, their combos or the colour palette.</summary>
    Private Function IsToolStripFocused() As Boolean
        ' Checks the colour-palette labels (when the array exists), both format tool bars and the
        ' font name and size combos. Or evaluates both sides, so each control is read.
        If LabelColor IsNot Nothing Then
            For Each de As Label In LabelColor
                If de IsNot Nothing AndAlso de.Focused Then Return True
            Next
        End If
        If ToolStrip2.Focused Or ToolStrip3.Focused Then Return True
        If ComboFontName2.Focused Or ComboFontSize2.Focused Then Return True
        Return False
    End Function

    ''' <summary>The layout can be changed only when the album holds pictures.</summary>
    Public Sub LayoutChangeButtonEnabled()
        ' LastPicNum > 0 means the album holds at least one picture. The button and both menu
        ' items always share this one state.
        Dim en As Boolean = (cPublicVar.LastPicNum > 0)
        レイアウト変更ToolStripButton2.Enabled = en
        mnuLayoutChange.Enabled = en
        mnuSelectedLayout.Enabled = en
    End Sub

    ''' <summary>
    ''' Disables a fixed set of album menu items. The GetUbound guards make sure the menu arrays
    ''' reach index 2 or 7 before they are indexed, and each item is also checked for Nothing. The
    ''' empty Catch means any exception ends the method without a message; the items after the
    ''' failing line keep their state.
    ''' </summary>
    Public Sub MenuEnableFalse()
        Try

            'アルバム管理メニュー
            If 2 <= cDrawPicture.GetUbound(mnuSubAlbum1, 0) Then
                If mnuSubAlbum1((2)) IsNot Nothing Then mnuSubAlbum1(2).Enabled = False
            End If

            'アルバム作成メニュー
            If 7 <= cDrawPicture.GetUbound(mnuSubAlbum2, 0) Then

                ' These four items share the guard of index 7, the highest one used.
                If mnuSubAlbum2((0)) IsNot Nothing Then mnuSubAlbum2(0).Enabled = False
                If mnuSubAlbum2((5)) IsNot Nothing Then mnuSubAlbum2(5).Enabled = False
                If mnuSubAlbum2((7)) IsNot Nothing Then mnuSubAlbum2(7).Enabled = False
                If mnuSubAlbum2((6)) IsNot Nothing Then mnuSubAlbum2(6).Enabled = False

            End If

            'アルバム表示方式
            mnuViewChange.Enabled = False
            'アルバム写真欄移動
            mnuPicMove.Enabled = False
            btnTurnPage.Enabled = False

            アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The palette is hidden only when FlagPanelColorShow says ShowPicColor opened it, and the flag
    ''' is cleared with it. Most handlers call this first so that a click elsewhere closes the
    ''' palette.
    ''' </summary>
    Private Sub PanelColorVisibleFalse()
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub PanelFirstPageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Page 1 is the first real page; page 0 has its own label in LabelPageNumShow.
        PanelPageMove(1)
    End Sub

    Private Sub PanelLastPageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' m_TotalpageNum is the last page number, so this moves to the end of the album.
        PanelPageMove(m_TotalpageNum)
    End Sub

    ''' <summary>
    ''' Paints a raised 3D border on the page-view header. In album-only mode with the page view
    ''' shown, it also draws an icon at (3,4) and the caption at (23,6).
    ''' </summary>
    Private Sub PanelPageView_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs)

        System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, 0, 0, DirectCast(sender, Panel).Width, DirectCast(sender, Panel).Height, _
                                                       Border3DStyle.Raised)

        If m_FlagPageViewShow And m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            Dim sf As New Font("MS UI Gothic", 9)
            Dim sz As SizeF = e.Graphics.MeasureString("Page-View", sf)
            e.Graphics.DrawIcon(My.Resources.ビュー, 3, 4)
            ' The caption is skipped when the row combo starts left of icon width + text width, so
            ' the two never overlap. Example: a 16-pixel icon and 60-pixel text need the combo's
            ' Left to be 76 or more. The font is disposed on both paths.
            If (ComboPicPageViewRow.Left < My.Resources.ビュー.Width + sz.Width) Then
                sf.Dispose()
                Return
            End If
            e.Graphics.DrawString("Page-View", sf, System.Drawing.Brushes.Black, 23, 6)
            sf.Dispose()
        End If
    End Sub

    ''' <summary>A click on the slide button itself moves to the page under it.</summary>
    Private Sub PanelSlideButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The click only moves focus to the slide bar panel; the page change itself happens in
        ' PanelSlideButton_MouseUp.
        PanelSlideBar.Focus()
    End Sub

    Private Sub PanelSlideButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only the left button starts a drag; other buttons do nothing here.
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                ' The album selection is cleared, and in the two album modes the pages are hidden
                ' so the preview window stands on its own while dragging.
                cAlbum1.ReSetAlbumSelectedFlag()
                If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
                    AlbumPageVisibleChange(False)
                End If
                ' The hatch flag is set before the page views repaint, so they draw in their
                ' dragging state. PanelPageMove clears it again.
                m_FlagHatchBrush = True
                Dim i As Integer
                For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                    If PicPageView(i) IsNot Nothing Then
                        PicPageView(i).Refresh()
                    End If
                Next i
                ' e.Y is relative to the button. MouseMove subtracts it so the button keeps the
                ' same grab point under the pointer.
                SlideButtonMouseDownY = e.Y
                CreatePicSlideView()
                ' The preview starts on the current left page with a quick render (FlagQuality
                ' False). ReDrawCompleted False plus the enabled timer make
                ' TimerPageSlideView_Tick redraw it in full quality once.
                m_PageSlideViewPageNumL = m_PageNumL
                GethViewBitmap(m_PageNumL, False)
                m_emPicSlideViewInfo.emPageNum = m_PageNumL
                m_emPicSlideViewInfo.ReDrawCompleted = False
                PicSlideBar.Refresh()
                TimerPageSlideView.Enabled = True
                ' The flag tells PicSlideBar_MouseUp to leave this release to
                ' PanelSlideButton_MouseUp.
                FlagPanelSlideButtonMouseDown = True
        End Select
    End Sub

    Private Sub PanelSlideButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpY As Single
        Dim tmpPageNum As Integer
        ' New button top = current top - grab offset + pointer y. Example: Top 100, grabbed at 5,
        ' pointer now at 12 gives 107.
        tmpY = DirectCast(sender, System.Windows.Forms.Button).Top - SlideButtonMouseDownY + e.Y
        DirectCast(sender, System.Windows.Forms.Button).Cursor = Cursors.Hand
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The button moves only inside the track: its top must be at least the first-page
            ' button's bottom and at most the last-page button's top minus its own height, with 2
            ' pixels of slack.
            If (tmpY >= PanelFirstPageButton.Top + PanelFirstPageButton.Height) And (tmpY <= PanelLastPageButton.Top - DirectCast(sender, System.Windows.Forms.Button).Height + 2) Then
                ' When the pointer's y inside the button has not changed since the last event,
                ' nothing is moved or re-rendered.
                If OldPanelSlideButtonY <> e.Y Then
                    DirectCast(sender, System.Windows.Forms.Button).Location = New Point(DirectCast(sender, System.Windows.Forms.Button).Left, tmpY)
                    DirectCast(sender, System.Windows.Forms.Button).Refresh()
                    tmpPageNum = GetPageNumFromSliderButtonPos()
                    PicSlideBar.Refresh()
                    ' A position that maps past the last page stops here and leaves the tooltip
                    ' and preview unchanged.
                    If tmpPageNum > m_TotalpageNum Then
                        OldPanelSlideButtonY = e.Y
                        Exit Sub
                    End If
                    ToolTip1.SetToolTip(DirectCast(sender, System.Windows.Forms.Button), tmpPageNum.ToString)
                    ' The preview must start on a spread's left page. Single_DoublePage spreads
                    ' start on odd pages, so an even page steps back (4 becomes 3). DoublePage
                    ' spreads start on even pages, so an odd page steps back (5 becomes 4, 1
                    ' becomes 0).
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        If tmpPageNum Mod 2 = 0 Then
                            tmpPageNum = tmpPageNum - 1
                        End If
                    ElseIf LayoutType = LayoutPage.DoublePage Then
                        If tmpPageNum Mod 2 = 1 Then
                            tmpPageNum = tmpPageNum - 1
                        End If
                    End If
                    ' When the same spread is shown already, only the timer is re-enabled, so a
                    ' pause still produces the quality render.
                    If OldSlidePageNum = tmpPageNum Then
                        TimerPageSlideView.Enabled = True
                        OldPanelSlideButtonY = e.Y
                        Exit Sub
                    End If
                    ' The timer is off during the quick render. It is re-enabled afterwards so the
                    ' quality render follows only when the pointer rests.
                    TimerPageSlideView.Enabled = False
                    m_PageSlideViewPageNumL = tmpPageNum
                    GethViewBitmap(tmpPageNum, False)
                    m_emPicSlideViewInfo.emPageNum = tmpPageNum
                    m_emPicSlideViewInfo.ReDrawCompleted = False
                    OldSlidePageNum = tmpPageNum
                    TimerPageSlideView.Enabled = True
                End If
            End If
        End If
        OldPanelSlideButtonY = e.Y
    End Sub

    Private Sub PanelSlideButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpPageNum As Integer
        ' The page is read from the button's final position before anything else changes.
        tmpPageNum = GetPageNumFromSliderButtonPos()
        TimerPageSlideView.Enabled = False
        ' The timer is stopped and the preview removed before the move. DoEvents then lets the
        ' area under the preview repaint before PanelPageMove draws the new page.
        DisposePicSlideView()
        System.Windows.Forms.Application.DoEvents()
        PanelPageMove(tmpPageNum)
        ' The drag flag is cleared last, so PicSlideBar_MouseUp ignores the release that ended
        ' this drag.
        FlagPanelSlideButtonMouseDown = False
    End Sub

    Private Sub PicPageView_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The thumbnail's Tag is its page-view index, which cAlbumPageViewLayout turns into the
        ' spread's left page number.
        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)
        Dim tmpPageNum As Integer = cAlbumPageViewLayout.GetPageNumLFromPageViewIndex(intTag)
        ' A negative page means no page stands behind that thumbnail; a page above the total lies
        ' past the album's end. Both clicks are ignored.
        If tmpPageNum < 0 Then Exit Sub
        If tmpPageNum > cPublicVar.m_TotalpageNum Then Exit Sub

        ' The picture and page selection is saved here so that it can be written back after
        ' PanelPageMove, keeping the selection across the jump.
        Dim intSelectedPicNum As Integer = cPublicVar.m_SelectedPicNum 'カレントの一時保存
        Dim blFlagPicSelected1 As Boolean = cPublicVar.m_FlagPicSelected 'カレントの一時保存
        Dim intPicAddIndex1 As Integer = cPublicVar.m_PicAddIndex 'カレントの一時保存
        Dim intPicAddPageNum1 As Integer = cPublicVar.m_PicAddPageNum 'カレントの一時保存
        Dim blFlagExPicFocused1 As Boolean = FlagExPicFocused 'カレントの一時保存

        Dim blFlagPageSelected1 As Boolean = cPublicVar.m_FlagPageSelected
        Dim intSelectedPageNum1 As Integer = cPublicVar.m_SelectedPageNum
        Dim intGetFocusPTCIndex1 As Integer = cPublicVar.m_GetFocusPTCIndex

        Call PanelPageMove(tmpPageNum)

        ' The selected flag is restored in every case; the other values only when a picture was
        ' selected. In that case the picture becomes the active item (header and footer indexes
        ' -1, picture focus flag set), and the tool bars and menus are updated.
        cPublicVar.m_FlagPicSelected = blFlagPicSelected1 'カレントの一時保存
        If cPublicVar.m_FlagPicSelected = True Then
            cPublicVar.m_SelectedPicNum = intSelectedPicNum 'カレントの一時保存
            cPublicVar.m_PicAddIndex = intPicAddIndex1 'カレントの一時保存
            cPublicVar.m_PicAddPageNum = intPicAddPageNum1 'カレントの一時保存
            FlagExPicFocused = blFlagExPicFocused1 'カレントの一時保存

            cPublicVar.m_FlagPageSelected = blFlagPageSelected1 'カレントの一時保存
            cPublicVar.m_SelectedPageNum = intSelectedPageNum1 'カレントの一時保存
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
            FlagMamezuGetFocus = False
            FlagPicGetFocus = True
            cPublicVar.m_FlagHeaderSelectedIndex = -1
            cPublicVar.m_FlagFooterSelectedIndex = -1
            cPublicVar.m_GetFocusPTCIndex = intGetFocusPTCIndex1 'カレントの一時保存
            Call cAlbum1.SetPageAttribute(Me)
            Call MenuEnablePageHandle()
        End If

        ' All page-view thumbnails are repainted, then the page panels, so the selection frames
        ' match the restored state.
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then PicPageView(i).Refresh()
        Next

        Call cAlbum1.PagePanelRefresh()

    End Sub

    Private Sub PicPageView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)
        ' The hit test returns the album picture number under the pointer, or -1 when the click
        ' hits no picture.
        Dim intIndex As Integer = cAlbumPageViewLayout.GetPicPageViewDropTargetPicNum(CType(sender, PictureBox), intTag, New Point(e.X, e.Y))
        If intIndex = -1 Then
            ' A click beside the pictures clears the album selection and does nothing else.
            Call cAlbum1.ReSetAlbumSelectedFlag()
            Exit Sub
        End If

        ' Any multi-selection is dropped, so the single picture clicked becomes the selection.
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray = Nothing

        cPublicVar.m_FlagPicSelected = True
        cPublicVar.m_SelectedPicNum = intIndex
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic

        FlagMamezuGetFocus = False
        FlagPicGetFocus = True

        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1

        Dim intAdjPos As Integer
        Dim intGetFocusPTCIndex As Integer
        Dim intPageNumL As Integer
        Dim intKosu As Integer

        ' In single-page layout the picture's page is itself the shown page, and its boxes start
        ' at index 0.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            intAdjPos = 0
            intPageNumL = cPageAttribute.GetPicPageNum(intIndex)
        Else
            ' In spread layouts the picture's page is selected too, and the page tool bar and
            ' menus follow it.
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = cPageAttribute.GetPicPageNum(intIndex)
            Call cAlbum1.SetPageAttribute(Me)
            Call MenuEnablePageHandle()

            ' Turns the picture's page into the spread's left page. Single_DoublePage starts
            ' spreads on odd pages (page 4 gives left page 3); DoublePage starts them on even
            ' pages (page 5 gives 4).
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                If cPublicVar.m_SelectedPageNum Mod 2 = 0 Then
                    intPageNumL = cPublicVar.m_SelectedPageNum - 1
                Else
                    intPageNumL = cPublicVar.m_SelectedPageNum
                End If
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                If cPublicVar.m_SelectedPageNum Mod 2 = 0 Then
                    intPageNumL = cPublicVar.m_SelectedPageNum
                Else
                    intPageNumL = cPublicVar.m_SelectedPageNum - 1
                End If
            End If
            intKosu = cPageAttribute.GetKosu(intPageNumL)
            ' When the left page is 0, intAdjPos is set to page 0's box count, so the box index
            ' lands past page 0's boxes on the spread.
            If intPageNumL = 0 Then
                intAdjPos = intKosu
            Else
                intAdjPos = 0
            End If
        End If

        ' The box index on the shown spread = picture number - pictures before the left page - 1 +
        ' offset. Example: left page 3, 6 pictures on pages 1 to 2, picture 8 gives 8 - 6 - 1 + 0
        ' = 1, the second box.
        intGetFocusPTCIndex = intIndex - cPageAttribute.GetTotalKosu(intPageNumL - 1) - 1 + intAdjPos

        ' m_PicAddPageNum holds the left page of the selection. LayoutChange and PagePanel_Paint
        ' compare it with m_PageNumL to decide whether the selection is on the spread now shown.
        cPublicVar.m_PicAddPageNum = intPageNumL
        cPublicVar.m_GetFocusPTCIndex = intGetFocusPTCIndex

        FlagExPicFocused = True

        cPublicVar.m_PicAddIndex = intGetFocusPTCIndex
        Call cAlbum1.PagePanelRefresh()
        CType(sender, PictureBox).Refresh()

    End Sub

    ''' <summary>While the slide button is not held, the pointer's page is shown as a tool tip.</summary>
    Private Sub PicSlideBar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Each pointer move over the bar clears the bar's tooltip text.
        ToolTip1.SetToolTip(PicSlideBar, String.Empty)
    End Sub

    ''' <summary>A click on the bar (outside the slide button) goes to that page.</summary>
    Private Sub PicSlideBar_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only a left-button release counts, only while the slide button exists, and only when no
        ' button drag is running (that release belongs to PanelSlideButton_MouseUp).
        If e.Button <> MouseButtons.Left Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        If FlagPanelSlideButtonMouseDown Then Exit Sub
        ' The button is centred on the click and clamped to the track. Example: click at y 200
        ' with a 20-pixel button gives top 190, kept between the first button's bottom and the
        ' last button's top - 20.
        PanelSlideButton.Top = Math.Max(PanelFirstPageButton.Bottom, Math.Min(e.Y - PanelSlideButton.Height \ 2, PanelLastPageButton.Top - PanelSlideButton.Height))
        PanelPageMove(GetPageNumFromSliderButtonPos())
    End Sub

    Private Sub PicSlideBar_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The wheel direction flag swaps the meaning: with it True, wheel up (Delta > 0) turns
        ' back; with it False, wheel up turns forward. AlbumMouseWheel applies the same rule.
        If cPublicVar.m_FlagPageMoveWheelDirection = True Then
            If e.Delta > 0 Then
                PageBackward()
            Else
                PageForward()
            End If
        Else
            If e.Delta > 0 Then
                PageForward()
            Else
                PageBackward()
            End If
        End If
    End Sub

    Private Sub PicSlideBar_Paint(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim CenterPageNum As Integer
        Dim j As Integer

        ' The frames are drawn only in album-only mode with both the slide bar and the page view
        ' shown.
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            If m_FlagPageSlideBarShow = True And m_FlagPageViewShow = True Then
                ' The middle thumbnail is row count \ 2: with 3 rows it is index 1, with 4 rows
                ' index 2.
                CenterPageNum = cAlbumLayout.m_PicPageViewRow \ 2
                For j = 0 To cAlbumLayout.m_PicPageViewRow - 1
                    If PicPageView(j) IsNot Nothing Then
                        If PicPageView(j).Visible = True Then
                            With PicPageView(j)
                                ' White lines on the top and left and 2-pixel black lines on the
                                ' bottom and right give each visible thumbnail a raised look on
                                ' the bar.
                                e.Graphics.DrawLine(New Pen(Color.White, 1), .Left - 1, .Top, .Left - 1, .Top + .Height)
                                e.Graphics.DrawLine(New Pen(Color.White, 1), .Left, .Top - 1, .Left + .Width, .Top - 1)
                                e.Graphics.DrawLine(New Pen(Color.Black, 2), .Left + .Width + 2, .Top, .Left + .Width + 2, .Top + .Height + 2)
                                e.Graphics.DrawLine(New Pen(Color.Black, 2), .Left, .Top + .Height + 2, .Left + .Width + 2, .Top + .Height + 2)
                            End With
                        End If
                    End If
                Next j
                If PicPageView(CenterPageNum) IsNot Nothing Then
                    If PicPageView(CenterPageNum).Visible = True Then
                        With PicPageView(CenterPageNum)
                            ' The middle thumbnail also gets a cyan frame 3 pixels outside it and
                            ' an icon 15 pixels to its left, at its vertical middle.
                            e.Graphics.DrawRectangle(New Pen(Color.Cyan, 2), New Rectangle(.Left - 3, .Top - 3, .Width + 6, .Height + 6))
                            e.Graphics.DrawIcon(My.Resources.カレントページ, .Left - 15, CInt(.Top + .Height / 2))
                        End With
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub SetPageSlideBar()
        Dim i As Integer
        Dim PageWidth As Integer
        Dim PageHeight As Integer

        ' The page panels and all page views are hidden first, so nothing is shown in a
        ' half-resized state while the bar is built or removed.
        If PicSlideBar IsNot Nothing Then PicSlideBar.Refresh()
        If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = False
        If PagePanel(1) IsNot Nothing Then PagePanel(1).Visible = False
        For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then PicPageView(i).Visible = False
        Next i
        If m_FlagPageSlideBarShow = True Then
            Panel2.Width = Panel2Width
            ' FlagPanelSlideBarSetted makes CreatePageSlideBar run once; it is cleared when
            ' DisposePageSlideBar removes the bar, so the next show builds it again.
            If FlagPanelSlideBarSetted = False Then
                CreatePageSlideBar()
                FlagPanelSlideBarSetted = True
            End If
            If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                ' CalcPageViewWidthHeight returns the thumbnail size through its arguments, and
                ' the bar's width is derived from it.
                CalcPageViewWidthHeight(PageWidth, PageHeight)
                If m_FlagPageViewShow = True Then
                    If LayoutType = LayoutPage.SinglePage Then
                        ' A single-page layout shows two page thumbnails side by side, so the
                        ' width is doubled plus 3. Example: 60 gives 123, and the bar becomes 123
                        ' + 20 + 40 = 183 pixels.
                        PageWidth = 2 * PageWidth + 3
                    End If
                    PanelSlideBar.Width = PageWidth + IconColWidth + 40
                    btnPageView.Image = My.Resources.ウインドウの最小化2.ToBitmap
                    ' The expanded bar shows the minimise image and puts the button 6 pixels from
                    ' the right edge; collapsed, it shows the view image 4 pixels from the edge.
                    ' In both cases the button is centred vertically.
                    btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 6, CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                Else
                    PanelSlideBar.Width = 40
                    btnPageView.Image = My.Resources.ビュー.ToBitmap
                    btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 4 _
                                                   , CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                End If
                btnPageView.Enabled = True
            Else
                PanelSlideBar.Width = 40
                btnPageView.Image = My.Resources.ビュー.ToBitmap
                btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 4 _
                                              , CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                ' Outside album-only mode the page view cannot be opened, so the bar stays 40
                ' pixels wide and the button is disabled.
                btnPageView.Enabled = False
            End If
            PanelSlideBar.SendToBack()
            PanelButton.SendToBack()
        Else
            ' Without the slide bar, Panel2 narrows to the icon column unless the vertical scroll
            ' bar is showing and needs the wider panel.
            If Not VScroll2.Visible Then
                Panel2.Width = IconColWidth
            Else
                Panel2.Width = Panel2Width
            End If
            If FlagPanelSlideBarSetted = True Then
                DisposePageSlideBar()
                FlagPanelSlideBarSetted = False
            End If
            Panel2.SendToBack()
            PanelButton.SendToBack()
            FlagPanelSlideBarSetted = False
        End If
        PageSlideButttonVisibleFalse()
        ' DoEvents lets the hidden and resized controls repaint, except while FlagSplitter is set.
        If FlagSplitter = False Then
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Shows group TabIndex: the tab is selected without running the tab-change handler, the canvas
    ''' moves into it and the pages are laid out again. The group's data must already be restored
    ''' (AlbumMultiShowRestoreData). OldTabIndex -1: the canvas is taken from whatever tab holds it.
    ''' </summary>
    Public Sub SetTabIndex(ByVal TabIndex As Integer, ByVal OldTabIndex As Integer, ByVal FlagRenewal As Boolean)
        If TabControl2 Is Nothing Then Exit Sub
        ' Out-of-range tab indexes are ignored, so callers can pass unchecked values.
        If TabIndex < 0 Or TabIndex > TabControl2.TabPages.Count - 1 Then Exit Sub
        If OldTabIndex < 0 Then
            ' When no old tab is given, the old index is taken from the tab page that currently
            ' holds the canvas; if the canvas is not on a tab page, it stays negative and
            ' SetAlbumCanvasPage only adds.
            If PageBackPanel.Parent IsNot Nothing AndAlso TypeOf PageBackPanel.Parent Is TabPage Then
                OldTabIndex = TabControl2.TabPages.IndexOf(CType(PageBackPanel.Parent, TabPage))
            End If
        End If
        ' FlagTab is True only while SelectedIndex is set. TabControl2_SelectedIndexChanged then
        ' exits at once and does not swap group data a second time.
        FlagTab = True
        TabControl2.SelectedIndex = TabIndex
        FlagTab = False
        cAlbumMultiShow.m_AlbumTabIndex = TabIndex
        ' The canvas moves before the layout runs, so LayoutChange measures it inside the new tab.
        SetAlbumCanvasPage(TabIndex, OldTabIndex)
        ' emOldAlbumTabIndex is the group that the next tab change stores back through
        ' AlbumMultiShowRestoreData.
        emOldAlbumTabIndex = TabIndex
        mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
        ' LayoutChange(True) clears every selection, so a group switch always starts with nothing
        ' selected.
        LayoutChange(True)
        cAlbum1.PictureRenewal()
        ' With FlagRenewal, the status bar and the page attribute tool bars are updated for the
        ' new group too.
        If FlagRenewal Then
            cAlbum1.AlbumStatusStripRefresh()
            cAlbum1.SetPageAttribute(Me)
        End If
        TabControl2.Refresh()
    End Sub

    ''' <summary>The colour of the split button's colour bar for the colour chosen (border or font).</summary>
    Private Sub ShowPicColor(ByVal btn As ToolStripSplitButton, ByVal ColorSelect As cPublicVar.EnumColorSelect)
        ' m_ColorSelect records whether the palette chooses a border or a font colour, for the
        ' palette's own click handling.
        cPublicVar.m_ColorSelect = ColorSelect
        Dim ts As ToolStrip = btn.Owner
        ' The split button's bounds are in tool-strip coordinates. They are converted to screen
        ' and then to form-client coordinates, so the palette opens just below the button.
        PanelColor.Location = Me.PointToClient(ts.PointToScreen(New Point(btn.Bounds.Left, btn.Bounds.Bottom)))
        PanelColor.Visible = True
        PanelColor.BringToFront()
        ' The flag lets PanelColorVisibleFalse close the palette on the next click elsewhere.
        FlagPanelColorShow = True
    End Sub

    ''' <summary>A header box got the focus: it becomes the selected header and the tool bars follow it.</summary>
    Private Sub TextHeaderGotFocus(ByVal Index As Integer)
        ' Exactly one focus flag is set (header) and the other five are cleared, so later commands
        ' act on the header only.
        FlagHGetFocus = True
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader
        ' The header index is recorded and the footer index set to -1, so PagePanel_Paint draws
        ' only this header's selection frame.
        cPublicVar.m_FlagHeaderSelectedIndex = Index
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = Index
        SetTextHeaderSel(Index)
    End Sub

    ''' <summary>Drags over a picture: the drop frame (FlagDragOverDrawRectangle) is drawn on the page panels.</summary>
    Private Sub ThumbnailDropOverDrawRectangle(ByVal Index As Integer, ByRef Effect As DragDropEffects, ByVal State As cPublicVar.DragOverState, ByVal PHFTC As cPublicVar.EnumPHFTC)
        ' Enter and Over show the copy cursor and ask for a drop frame at Index. Any other state,
        ' such as leave or drop, removes the frame with index -1. Effect is left unchanged in that
        ' case.
        Select Case State
            Case cPublicVar.DragOverState.mm_vbEnter, cPublicVar.DragOverState.mm_vbOver
                Effect = DragDropEffects.Copy
                FlagDragOverDrawRectangle = True
                m_DragOverIndex = Index
            Case Else
                FlagDragOverDrawRectangle = False
                m_DragOverIndex = -1
        End Select
        ' Every page panel is repainted, so PagePanel_Paint draws or removes the frame on
        ' whichever side holds Index.
        For i As Integer = 0 To PagePanel.Length - 1
            If PagePanel(i) IsNot Nothing Then PagePanel(i).Refresh()
        Next
    End Sub

	Private Sub VScroll2Proc(ByVal newScrollValue As Integer)
		' FlagScroll blocks this while the scroll value is being set by code.
		If FlagScroll Then Exit Sub

		' Scrolling is absolute: each control goes to its saved top minus the scroll value, so
		' value 0 restores the saved layout. Example: saved top 120 and value 50 give 70.
		If LayoutType = LayoutPage.SinglePage Then
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Top = currtxtLeftPageNumTop1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If
			PagePanel(0).Top = currPagePanelTop1 - newScrollValue
			PageStripe(0).Top = currPageStripeTop1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Top = currLabelPageNumTop1 - newScrollValue
			LabelPageNum(0).Refresh()
			PagePanel(0).Refresh()
		Else
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Top = currtxtLeftPageNumTop1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If

			If txtRightPageNum IsNot Nothing Then
				txtRightPageNum.Top = currtxtRightPageNumTop1 - newScrollValue
				txtRightPageNum.Refresh()
			End If
			PagePanel(0).Top = currPagePanelTop1 - newScrollValue
			PageStripe(0).Top = currPageStripeTop1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Top = currLabelPageNumTop1 - newScrollValue
			LabelPageNum(0).Refresh()

			PagePanel(1).Top = currPagePanelTop2 - newScrollValue
			PageStripe(1).Top = currPageStripeTop2 - newScrollValue
			PageStripe(1).Refresh()
			LabelPageNum(1).Top = currLabelPageNumTop2 - newScrollValue
			LabelPageNum(1).Refresh()
			PagePanel(0).Refresh()
			PagePanel(1).Refresh()

			' On the cover spread (left page 0) and on the last page, the background canvas is
			' repainted too, besides the page panels.
			If m_PageNumL = 0 Then
				'表紙時はページ背景を再描画する

				PageBackPanel.Refresh()

			ElseIf m_PageNumL = m_TotalpageNum Then
				'裏表紙時はページ背景を再描画する

				PageBackPanel.Refresh()
			End If
		End If

		' The album-name and group-name labels and the tag labels move with the pages, so they
		' stay at the same place on the scrolled page.
		LabelAlbumData.Top = currLabelAlbumDataTop - newScrollValue
		LabelAlbumData.Refresh()

		LabelGroupName.Top = currLabelGroupNameTop - newScrollValue
		LabelGroupName.Refresh()

		cAlbumTag.LabelIndexMove()
	End Sub

    ''' <summary>
    ''' The page view can be switched only in album-only mode. The tooltip text is switched to match
    ''' the new state, and OnlyAlbumShow lays the pane out again.
    ''' </summary>
    Private Sub btnPageView_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            m_FlagPageViewShow = Not m_FlagPageViewShow
            If m_FlagPageViewShow = True Then
                ToolTip1.SetToolTip(DirectCast(sender, System.Windows.Forms.Button), "ページビュー欄を最小化")
            Else
                ToolTip1.SetToolTip(DirectCast(sender, System.Windows.Forms.Button), "ページビュー欄を最大化")
            End If
            OnlyAlbumShow()
        End If
    End Sub

	Private Sub mnuAlbumPageEdit_Click(sender As Object, e As EventArgs)
		' The menu item's Tag chooses the command: 0 delete page, 1 add page, 2 add a page with
		' the last page's text. mnuPageEdit_Click uses a different Tag numbering.
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		' Nothing runs while the album is drawing (m_FlagDraw) or while m_FlagPrePrint is set.
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		' A disabled item is also ignored, so this handler follows the same enabled state as the
		' menu.
		If CType(sender, ToolStripMenuItem).Enabled = False Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case mnuIndex
			Case 0
				' PerformClick runs the tool-bar button's own Click handler, so menu and button
				' share one code path and one set of checks.
				btnPageDelete.PerformClick()
			Case 1
				btnPageAdd.PerformClick()
			Case 2
				btnAddPasteLastPage.PerformClick()
		End Select
	End Sub

    Private Sub mnuCommentStep_Click(sender As Object, e As EventArgs)

        Dim MenuIndex As Integer
        Dim x As Integer

        ' Tag 0 turns step-by-step input off and removes line feeds from the text; Tag 1 turns it
        ' on and inserts them.
        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        ' m_FlagOpt is True only while the option button is checked and the text converted here;
        ' it is cleared right after the Select.
        m_FlagOpt = True

        Select Case MenuIndex
            Case 0
                m_FlagStepByStepInput = False
                OptGyokan(0).Checked = True
                Call cAlbum1.RemoveVBLF(True)

            Case 1
                m_FlagStepByStepInput = True
                'フラグを一歩一歩入力に設定
                OptGyokan(1).Checked = True
                Call cAlbum1.AttachVBLF(True)
        End Select
        m_FlagOpt = False

        ' Every existing picture box is repainted, and the album is marked changed for any Tag,
        ' including one that matched no case.
        For x = 0 To GetUbound(Me.ExPic, 0)
            If Not ExPic(x) Is Nothing Then
                ExPic(x).Refresh()
            End If
        Next

        Call cAlbum1.SetAlbumDirty()

    End Sub

	Private Sub mnuPageEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Tag numbering here is 0 insert, 1 delete, 2 add, unlike mnuAlbumPageEdit_Click, where 0
		' is delete.
		Dim intI As Integer = CType(sender, ToolStripItem).Tag
		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub
		Select Case intI
			Case 0
				btnPageInsert.PerformClick()
			Case 1
				btnPageDelete.PerformClick()
			Case 2
				btnPageAdd.PerformClick()
		End Select
	End Sub

	Private Sub mnuPictureAttribute_Click(sender As Object, e As EventArgs)
		' Tags: 0 insert a blank, 1 delete the picture, 2 adjust the box ratio, 3 picture
		' information dialog, 4 Exif dialog. Cases 0 to 2 mark the album changed.
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		Select Case mnuIndex
			Case 0 '空白
				cAlbum1.PictureInsertSpace()
				cAlbum1.SetAlbumDirty()
			Case 1 '写真削除
				cAlbum1.PictureDelete(False, True, True)
				cAlbum1.SetAlbumDirty()
			Case 2 '比率調整
				cAlbum1.AdjustExPicRatio()
				cAlbum1.SetAlbumDirty()
			Case 3 '写真インフォメーション
				cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
				' The format dialog is modal; the form is repainted after it closes so any change
				' shows.
				frmCommentInfoPicInfoFormat.ShowDialog()
				Refresh()
			Case 4 'Exif info
				cPublicVar.m_Flag_Thumb_Or_Album = cPublicVar.PicFromWhere.mm_Album
				' The Exif window reads the file path given here: the temporary album folder plus
				' the selected picture's file name.
				cPublicVar.m_ExifFileName = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
				frmExifShow.ShowDialog()
		End Select
	End Sub

	Private Sub mnuPictureChange_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		' Nothing is rotated in an empty album, or when the selected picture slot holds no file.
		If LastPicNum = 0 Then
			Exit Sub
		End If

		If m_FlagPicSelected = True And PicArray(m_SelectedPicNum) = String.Empty Then
			Exit Sub
		End If

		Application.DoEvents()

		' Each command acts on the focused box of the shown spread (m_GetFocusPTCIndex). Tag 3
		' matches no case and does nothing.
		Select Case mnuIndex
			Case 0 'Rotate -90
				cAlbum1.PictureL90Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 1 'Rotate +90
				cAlbum1.PictureR90Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 2 'Rotate 180
				cAlbum1.Picture180Rotate(Me, ExPic(m_GetFocusPTCIndex))
			Case 4 'LR Invert
				cAlbum1.PictureLRInvert(Me, ExPic(m_GetFocusPTCIndex))
			Case 5 'UD Invert
				cAlbum1.PictureUDInvert(Me, ExPic(m_GetFocusPTCIndex))

		End Select
	End Sub

	Private Sub mnuPictureEdit_Click(sender As Object, e As EventArgs)
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()

		Dim lngStartPos As Integer
		Dim lngKosu As Integer
		Dim GFPICIndex As Integer
		Dim StartNum As Integer
		Dim LastNum As Integer
		Dim TargetPageNum As Integer
		Dim GFPTCLastIndex As Integer

		Select Case mnuIndex
			Case 0 'Comment
				' Picture numbers start at 1, so 0 means no selection; a number above LastPicNum
				' has no picture behind it.
				If m_SelectedPicNum = 0 Then Exit Sub
				If m_SelectedPicNum > cPublicVar.LastPicNum Then Exit Sub

				cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromPic
				CommentInfo.ShowDialog(Me)
				' The picture view is renewed only when the comment dialog returned OK.
				If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
					cAlbum1.PictureRenewal()
				End If

			Case 2 'PictureInfo
				frmFormat.ShowDialog()
				Refresh()

			Case 4 'Picture Move
				' Moving cuts the picture's data for a later paste; the cut is recorded for undo
				' as a move.
				cAlbumPicCopyCut.CutPicInfo(True, True)
				cAlbum1.SetAlbumDirty()
				mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)

			Case 5 'Picture Paste
				' Paste order: a single cut picture first, then a multi-copy, then a multi-cut.
				' Only the single paste reserves an undo step here.
				If cPublicVar.tmCutPicInfo.PicNum > 0 Then
					cAlbumPicCopyCut.PastePicInfo(False, True, True)
					mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicPaste, 0, 0)
				ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo Then
					cAlbumMultiPicCopyCut.MultiPicCopyPaste()
				ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo Then
					cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Cut, 0)
				End If
				cAlbum1.SetAlbumDirty()

			Case 6 'Special Paste & Copy
				Dim masterPNL As Integer
				Dim offset As Integer
				' The focused box index is turned into an album picture number. In single-page
				' layout, and on spreads not starting at page 0, the left page is the base and the
				' offset is 0.
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
					masterPNL = cPublicVar.m_PageNumL
					offset = 0
				Else
					' On the spread with left page 0, page 1 is the base and page 0's boxes are
					' subtracted, because those boxes come first in the box index.
					If cPublicVar.m_PageNumL = 0 Then
						lngKosu = cPageAttribute.GetKosu(m_PageNumL)
						masterPNL = 1
						offset = lngKosu
					Else
						masterPNL = cPublicVar.m_PageNumL
						offset = 0
					End If
				End If

				' Example: base page 3, 6 pictures on pages 1 to 2, focused box 2 gives 6 + 2 + 1
				' - 0 = 9.
				GFPICIndex = cPageAttribute.GetTotalKosu(masterPNL - 1) + m_GetFocusPTCIndex + 1 - offset

				' The paste runs only when the focused index names an existing picture box; the
				' album is marked changed either way.
				If m_GetFocusPTCIndex < 0 Or m_GetFocusPTCIndex > cDrawPicture.GetUbound(ExPic, 0) Then
				Else
					Call AlbumPastePictureFromClipBoard(ExPic(m_GetFocusPTCIndex), GFPICIndex)
				End If
				cAlbum1.SetAlbumDirty()

			Case 7 'Paste last page's title & comment
				' Copies the previous page's header, footer, titles and comments onto the target
				' page after the user confirms. A No answer returns with no change.
				Dim ret As DialogResult = MessageBox.Show("現ページに前ページのタイトル欄・コメント欄の内容を貼り付けます。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
				If ret = System.Windows.Forms.DialogResult.No Then Exit Sub
				Application.DoEvents()

				' For the target page the code finds how many boxes it has (lngKosu), where its
				' first box stands on the spread (offset), and which header/footer side it uses
				' (X: 0 left, 1 right).
				lngStartPos = cPageAttribute.GetKosu(m_PageNumL)
				Dim offset As Integer
				Dim lngKosuNext As Integer
				Dim X As Integer
				' In single-page layout the target is the shown page, whose boxes start at 0.
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
					lngKosu = lngStartPos
					TargetPageNum = cPublicVar.m_PageNumL
					offset = 0
					X = 0
				ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
					' Single_DoublePage spreads start on odd pages, so an even selected page is
					' the right page: its own count, an offset of the left page's count, and side
					' 1.
					lngKosuNext = cPageAttribute.GetKosu(m_PageNumL + 1)
					TargetPageNum = cPublicVar.m_SelectedPageNum
					If TargetPageNum Mod 2 = 0 Then
						lngKosu = lngKosuNext
						offset = lngStartPos
						X = 1
					Else
						lngKosu = lngStartPos
						offset = 0
						X = 0
					End If
				Else
					' DoublePage spreads start on even pages, so an odd page is the right one.
					' Example: left 4 with 3 boxes and right 5 with 2; selecting 5 gives count 2,
					' offset 3, side 1.
					lngKosuNext = cPageAttribute.GetKosu(m_PageNumL + 1)
					TargetPageNum = cPublicVar.m_SelectedPageNum
					If TargetPageNum Mod 2 = 0 Then
						lngKosu = lngStartPos
						offset = 0
						X = 0
					Else
						lngKosu = lngKosuNext
						offset = lngStartPos
						X = 1
					End If
				End If

				' The header is copied from the page before only when the target page shows a
				' header; VerticalAlignment puts the text into header box X. The footer follows
				' the same rule.
				If cPageAttribute.GetFlagHeader(TargetPageNum) = True Then
					cPublicVar.HeaderArray(TargetPageNum) = cPublicVar.HeaderArray(TargetPageNum - 1)
					cPublicVar.RTFHeaderArray(TargetPageNum) = cPublicVar.RTFHeaderArray(TargetPageNum - 1)
					cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(TargetPageNum), TextHeader(X), X, cPublicVar.TextBoxType.HeaderType, cPageAttribute.GetHeaderFontSize(TargetPageNum), True)
				End If

				If cPageAttribute.GetFlagFooter(TargetPageNum) = True Then
					cPublicVar.FooterArray(TargetPageNum) = cPublicVar.FooterArray(TargetPageNum - 1)
					cPublicVar.RTFFooterArray(TargetPageNum) = cPublicVar.RTFFooterArray(TargetPageNum - 1)
					cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(TargetPageNum), TextFooter(X), X, cPublicVar.TextBoxType.FooterType, cPageAttribute.GetFooterFontSize(TargetPageNum), True)
				End If

				' StartNum counts the pictures before the previous page and LastNum the pictures
				' before the target, so title i of the previous page goes to title i of the
				' target. Example: target 5, pages 1 to 3 holding 8 and page 4 holding 3 give
				' StartNum 8 and LastNum 11.
				StartNum = cPageAttribute.GetTotalKosu(TargetPageNum - 2)
				LastNum = cPageAttribute.GetTotalKosu(TargetPageNum - 1)
				' The loop copies as many entries as the target page has boxes, and refreshes each
				' matching box on the spread.
				If cPageAttribute.GetFlagTitle(TargetPageNum) = True Then
					For i As Integer = 1 To lngKosu
						cPublicVar.TitleArray(LastNum + i) = cPublicVar.TitleArray(StartNum + i)
						cPublicVar.RTFTitleArray(LastNum + i) = cPublicVar.RTFTitleArray(StartNum + i)
						cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(LastNum + i), ExTitle(i - 1 + offset), i - 1 + offset, cPublicVar.TextBoxType.TitleType, cPageAttribute.GetTitleFontSize(TargetPageNum), True)
					Next
				End If

				If cPageAttribute.GetFlagComment(TargetPageNum) = True Then
					For i As Integer = 1 To lngKosu
						cPublicVar.CommentArray(LastNum + i) = cPublicVar.CommentArray(StartNum + i)
						cPublicVar.RTFCommentArray(LastNum + i) = cPublicVar.RTFCommentArray(StartNum + i)
						cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(LastNum + i), ExComment(i - 1 + offset), i - 1 + offset, cPublicVar.TextBoxType.CommentType, cPageAttribute.GetCommentFontSize(TargetPageNum), True)
					Next
				End If
				cAlbum1.SetAlbumDirty()
				' The whole copy is one undo step of the page-information kind.
				mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageInfo, 0, 0)

			Case 9 'Paste Up

				' Tags 9 and 10 move the selected picture one place forward or back; the album is
				' marked changed.
				cAlbum1.PictureForward()
				cAlbum1.SetAlbumDirty()

			Case 10 'Paste Down

				cAlbum1.PictureBackward()
				cAlbum1.SetAlbumDirty()

		End Select
	End Sub

	Private Sub mnuSelectedLayoutChange_Click(sender As Object, e As EventArgs)
		' Tags: 0 selected picture, 1 selected page, 3 all pages before the selected picture, 4
		' all after it. The undo step is reserved after the Select for any Tag.
		Dim mnuIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
		If cAlbumLayout.m_FlagDraw = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		Application.DoEvents()
		Select Case mnuIndex
			Case 0 'For Selected Pic
				cAlbum1.LayoutChangeForSelectedPic()
			Case 1 'For Selected Page
				cAlbum1.LayoutChangeForSelectedPage()
			Case 3 'For All Before
				cAlbum1.LayoutChangeForAllPageBeforeSelectedPic()
			Case 4 'For All After
				cAlbum1.LayoutChangeForAllPageAfterSelectedPic()
		End Select
		mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
	End Sub

    Private Sub mnuTextSetting1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim n As Integer
        Dim MenuIndex As Integer
        Dim PageStartIndex As Integer, PicNum As Integer
        Dim KosuL As Short, KosuR As Short
        Dim TitleShowKosu As Integer, PageEndIndex As Integer, PageNum As Integer
        Dim Msg As String
        Dim result As System.Windows.Forms.DialogResult

        ' Tag 0 copies the previous picture's title or comment into the selected one; Tag 1 writes
        ' the current text into every picture; Tag 3 opens the format dialog.
        MenuIndex = CType(sender, ToolStripMenuItem).Tag

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()

        Select Case MenuIndex
            Case 0
                ' Tag 0 needs an edit mode, a selected picture, and a picture number of 2 or more,
                ' since picture 1 has no previous picture.
                If cPublicVar.m_FlagMode = AlbumModeSelection.ViewerMode Then Exit Sub
                If cPublicVar.m_FlagPicSelected = False Then Exit Sub
                If cPublicVar.m_SelectedPicNum <= 1 Then Exit Sub

                ' PageNum is the selected picture's page, used only to read that page's font size.
                PageNum = GetPicPageNum(cPublicVar.m_SelectedPicNum)
                If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    If cPublicVar.m_SelectedPicNum > GetUbound(TitleArray, 0) Then Exit Sub
                    ' A previous title that is empty leaves nothing to copy, so nothing changes.
                    If TitleArray(cPublicVar.m_SelectedPicNum - 1) = String.Empty Then Exit Sub
                    ' Exit Select (not Exit Sub) skips the copy but still runs the flag reset and
                    ' the changed mark after the Select.
                    If cPublicVar.m_PicAddIndex < 0 Or cPublicVar.m_PicAddIndex > GetUbound(ExTitle, 0) Then Exit Select

                    ' m_FlagDraw is True during the change, so the handlers that check it stay out
                    ' until it is cleared below.
                    cAlbumLayout.m_FlagDraw = True
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
                    '前の写真のタイトルをコピー
                    TitleArray(cPublicVar.m_SelectedPicNum) = TitleArray(cPublicVar.m_SelectedPicNum - 1)
                    ' The RTF text is copied with the plain text, so the formatted and plain
                    ' versions stay in step.
                    RTFTitleArray(cPublicVar.m_SelectedPicNum) = RTFTitleArray(cPublicVar.m_SelectedPicNum - 1)
                    Call VerticalAlignment(TitleArray(cPublicVar.m_SelectedPicNum - 1), ExTitle(cPublicVar.m_PicAddIndex), cPublicVar.m_PicAddIndex, TextBoxType.TitleType, GetTitleFontSize(PageNum), True)
                    ' The caret is put at the end of the copied text with nothing selected.
                    cAlbum2.m_SelectedStart = ExTitle(cPublicVar.m_PicAddIndex).Text.Length
                    cAlbum2.m_SelectedEnd = 0
                    ExTitle(cPublicVar.m_PicAddIndex).SelectionStart = cAlbum2.m_SelectedStart
                    ExTitle(cPublicVar.m_PicAddIndex).SelectionLength = 0
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                    If cPublicVar.m_SelectedPicNum > GetUbound(CommentArray, 0) Then Exit Sub
                    If cAlbum1.IsCommentEmpty(cPublicVar.m_SelectedPicNum - 1) Then Exit Sub
                    If cPublicVar.m_PicAddIndex < 0 Or cPublicVar.m_PicAddIndex > GetUbound(ExTitle, 0) Then Exit Select

                    cAlbumLayout.m_FlagDraw = True
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
                    '前の写真のコメントをコピー
                    CommentArray(cPublicVar.m_SelectedPicNum) = CommentArray(cPublicVar.m_SelectedPicNum - 1)
                    RTFCommentArray(cPublicVar.m_SelectedPicNum) = RTFCommentArray(cPublicVar.m_SelectedPicNum - 1)
                    Call VerticalAlignment(CommentArray(cPublicVar.m_SelectedPicNum - 1), ExComment(cPublicVar.m_PicAddIndex), cPublicVar.m_PicAddIndex, TextBoxType.CommentType, GetCommentFontSize(PageNum), True)
                    cAlbum2.m_SelectedStart = ExComment(cPublicVar.m_PicAddIndex).Text.Length
                    cAlbum2.m_SelectedEnd = 0
                    ExComment(cPublicVar.m_PicAddIndex).SelectionStart = cAlbum2.m_SelectedStart
                    ExComment(cPublicVar.m_PicAddIndex).SelectionLength = 0
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                End If
                cAlbumLayout.m_FlagDraw = False
                Call cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            Case 1
                ' Tag 1 reads emTempPHFTCSelect, the stored selection kind, not m_PHFTCSelect, to
                ' choose between titles and comments.
                If emTempPHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    Msg = "現在のタイトル欄のテキストを全タイトル欄に入力します。よろしいですか？"
                Else
                    Msg = "現在のコメント欄のテキストを全コメント欄に入力します。よろしいですか？"
                End If
                result = System.Windows.Forms.MessageBox.Show(Msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
                If result = System.Windows.Forms.DialogResult.No Then Exit Sub
                Application.DoEvents()

                ' The code finds how many boxes the spread shows (TitleShowKosu), the first box
                ' index of those pictures (PageStartIndex), and the page used to number them
                ' (PageEndIndex).
                KosuL = GetKosu(m_PageNumL)
                If LayoutType = LayoutPage.SinglePage Then
                    TitleShowKosu = KosuL
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    KosuR = GetKosu(m_PageNumL + 1)
                    ' On the last page of a Single_DoublePage album only the left page is shown,
                    ' so only its boxes are counted.
                    If m_PageNumL = m_TotalpageNum Then
                        TitleShowKosu = KosuL
                    Else
                        TitleShowKosu = KosuL + KosuR
                    End If
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL
                Else
                    Select Case m_PageNumL
                        ' On the DoublePage cover spread only page 1's boxes are shown, and they
                        ' start after page 0's boxes; numbering is based on page 1.
                        Case 0
                            KosuR = GetKosu(1)
                            TitleShowKosu = KosuR
                            PageStartIndex = KosuL
                            PageEndIndex = 1
                        Case m_TotalpageNum
                            KosuR = 0

                            TitleShowKosu = KosuL
                            PageEndIndex = m_PageNumL
                            PageStartIndex = 0
                        Case Else
                            KosuR = GetKosu(m_PageNumL + 1)
                            TitleShowKosu = KosuL + KosuR
                            PageStartIndex = 0
                            PageEndIndex = m_PageNumL

                    End Select
                End If

                PageNum = GetPicPageNum(cPublicVar.m_SelectedPicNum)
                cAlbumLayout.m_FlagDraw = True

                ' Picture number of the focused box = pictures before PageEndIndex + box index + 1
                ' - PageStartIndex. Example: left page 4 with 9 pictures on pages 1 to 3 and box 4
                ' gives 14.
                PicNum = GetTotalKosu(PageEndIndex - 1) + m_PicAddIndex + 1 - PageStartIndex
                If emTempPHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
                    '写真のある全タイトルに入力
                    For n = 1 To GetUbound(cPublicVar.PicArray, 0)
                        ' Every slot that holds a picture file gets the source text; empty slots
                        ' are left alone.
                        If cPublicVar.PicArray(n) <> String.Empty Then
                            TitleArray(n) = TitleArray(PicNum)
                            RTFTitleArray(n) = RTFTitleArray(PicNum)
                        End If
                    Next
                    ' Only the boxes on the shown spread are refreshed; other pages show the new
                    ' text when they are drawn.
                    For n = 0 To (TitleShowKosu - 1)
                        Call VerticalAlignment(TitleArray(PicNum), ExTitle(n + PageStartIndex), n + PageStartIndex, TextBoxType.TitleType, GetTitleFontSize(PageNum), True)
                    Next
                    ' The undo step covers pictures 1 to the total count of the album.
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, _
                                         1, GetTotalKosu(m_TotalpageNum))
                ElseIf emTempPHFTCSelect = EnumPHFTC.mm_ExComment Then
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
                    '写真のある全コメントに入力
                    For n = 1 To GetUbound(cPublicVar.PicArray, 0)
                        If cPublicVar.PicArray(n) <> String.Empty Then
                            CommentArray(n) = CommentArray(PicNum)
                            RTFCommentArray(n) = RTFCommentArray(PicNum)
                        End If
                    Next
                    For n = 0 To (TitleShowKosu - 1)
                        Call VerticalAlignment(CommentArray(PicNum), ExComment(n + PageStartIndex), n + PageStartIndex, TextBoxType.CommentType, GetCommentFontSize(PageNum), True)
                    Next
                    Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, _
                                         1, GetTotalKosu(m_TotalpageNum))
                End If
                cAlbumLayout.m_FlagDraw = False
                Call cAlbum1.SetAlbumDirty()

            Case 3
                frmFormat.ShowDialog()

        End Select

    End Sub

    Private Sub TimerPageSlideView_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPageSlideView.Tick
        ' When the wanted page has already been drawn in quality, the timer just stops.
        If m_emPicSlideViewInfo.emPageNum = m_PageSlideViewPageNumL AndAlso m_emPicSlideViewInfo.ReDrawCompleted Then
            DirectCast(sender, System.Windows.Forms.Timer).Enabled = False
            Exit Sub
        End If
        ' Otherwise the page is drawn once in full quality, marked complete and shown, and the
        ' timer stops. One tick gives at most one quality render per enable.
        GethViewBitmap(m_PageSlideViewPageNumL, True)
        m_emPicSlideViewInfo.emPageNum = m_PageSlideViewPageNumL
        m_emPicSlideViewInfo.ReDrawCompleted = True
        PicSlideBar.Refresh()
        DirectCast(sender, System.Windows.Forms.Timer).Enabled = False
    End Sub

    Private Sub btnAutoLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoLevel.Click
        '---------------------
        '----- 同期整合値自動レベル補正
        '---------------------
        PanelColorVisibleFalse()

        ' The command is ignored while the album is being saved or opened, drawn, or while
        ' m_FlagPrePrint is set.
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub '期間:'20130603-
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        ' The target kind tells DoAutoLevel to correct the album's picture, not a thumbnail.
        m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album
        DoAutoLevel(Me)

    End Sub

	Private Sub btnBackWard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBackWard.Click
		' The four navigation buttons each call one page-move routine; their MouseDown handlers
		' run first.
		PageBackward()
	End Sub

    Private Sub btnBackWard_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBackWard.MouseDown

        ' MouseDown comes before Click, so both format tool bars are disabled before the page
        ' changes.
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

	Private Sub btnFirstPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFirstPage.Click
		PageFirst()
	End Sub

    Private Sub btnFirstPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFirstPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

	Private Sub btnForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnForward.Click
		PageForward()
	End Sub

    Private Sub btnForward_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnForward.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

	Private Sub btnLastPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLastPage.Click
		PageLast()
	End Sub

    Private Sub btnLastPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLastPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

	Private Sub btnPageIndicate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPageIndicate.Click

        ' The palette is closed before the checks, so it closes even when the dialog is refused.
        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        frmPageIndicate.ShowDialog()
	End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   画面モードメニュークリック
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnPictureSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPictureSort.Click

        ' Sorting is refused while the album is busy saving or opening, drawing, or while
        ' m_FlagPrePrint is set. DoEvents then lets pending paints finish first.
        If m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If m_FlagDraw = True Then    '印刷中（描画中）は無視
            Exit Sub
        End If
        If m_FlagPrePrint = True Then        'プレビュー表示中は無視
            Exit Sub
        End If

        Application.DoEvents()
        AlbumPictureSort(True)
    End Sub

    Private Sub mnu10Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu10Group.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        ' Going from 15 groups to 10 deletes groups 11 to 15. This is refused (with a beep and a
        ' dialog) when the group order has changed, and otherwise needs an OK; Cancel only
        ' repaints the tabs.
        If cAlbumMultiShow.m_AlbumTabNum = 15 Then
            If cAlbum1.IsGroupNumShowOrderChanged Then
                cAPIFunctions.MessageBeep(48)
                frmGroupNumChangeMessage.ShowDialog()
                Me.TabControl2.Refresh()
                Exit Sub
            End If
            Dim s As String
            Dim retDialog As System.Windows.Forms.DialogResult
            s = "アルバムのグループ数を15→10に変更します。" & vbCrLf
            s = s & "グループ数の変更に伴い、グループ11～グループ15内のアルバムデータはすべて削除されます。一度削除すると元に戻すことはできません。よろしいですか？"
            retDialog = MessageBox.Show(s, "グループ数の変更", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            ' Both statements after Then belong to the If, so the tab repaint and the exit happen
            ' only on Cancel.
            If retDialog = Windows.Forms.DialogResult.Cancel Then Me.TabControl2.Refresh() : Exit Sub
            Application.DoEvents()
        End If
        ' MaxStep is 10. ChangeCustomTabControlTabNum rebuilds the tabs, and the pane is laid out
        ' again only when it succeeds.
        cAlbumMultiShow.m_AlbumTabNum = MaxStep
        If cAlbumGroupNum.ChangeCustomTabControlTabNum(Me.TabControl2) = True Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If
        ' The message and the changed mark follow whether or not the tab rebuild succeeded.
        MessageBox.Show("アルバムの最大グループ数を10グループに設定しました。", "グループ数の変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub mnu15Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu15Group.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        ' Going up to 15 groups removes no data, so no confirmation is asked.
        cAlbumMultiShow.m_AlbumTabNum = 15
        If cAlbumGroupNum.ChangeCustomTabControlTabNum(Me.TabControl2) = True Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If
        MessageBox.Show("アルバムの最大グループ数を15グループに設定しました。", "グループ数の変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
        cAlbum1.SetAlbumDirty()

    End Sub

''' <summary>
''' The stored recent-folder paths are flattened into a one-dimensional array by the main window's
''' helper, then loaded into the recent-folder menu.
''' </summary>
Private Sub mnuAlbumFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumFolder.Click
    '****************************************
    ' ｱﾙﾊﾞﾑ最近使ったﾌｫﾙﾀﾞ ｸﾘｯｸ時の処理
    '****************************************
    If m_FlagDraw Then Exit Sub
    If m_FlagPrePrint Then Exit Sub

    Dim Folder() As String

    'ワン次元配列化
    Thumbnail.MakeOneDimensionArrayFromTwoDimensionArray(Folder, strRecentAlbumFolderPath)
    Thumbnail.SetRecentFolder(mnuRecentAlbumFolder, Folder, True)
End Sub

''' <summary>
''' The same rebuild runs when the drop-down opens, so the list reflects the stored paths each time
''' it is shown.
''' </summary>
Private Sub mnuAlbumFolder_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumFolder.DropDownOpened
    '***************************************************
    ' ｱﾙﾊﾞﾑ最近更新したﾌｫﾙﾀﾞ ドロップダウン オープン時処理
    '***************************************************
    If m_FlagDraw Then Exit Sub
    If m_FlagPrePrint Then Exit Sub

    Dim Folder() As String

    'ワン次元配列化
    Thumbnail.MakeOneDimensionArrayFromTwoDimensionArray(Folder, strRecentAlbumFolderPath)
    Thumbnail.SetRecentFolder(mnuRecentAlbumFolder, Folder, True)
End Sub

	Private Sub mnuAllCTSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllCTSelect.Click
		' Both menus run the same routine; AllControlSelect picks header, footer, title or comment
		' from m_PHFTCSelect.
		AllControlSelect()
	End Sub

	Private Sub mnuAllHFSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllHFSelect.Click
		AllControlSelect()
	End Sub

    ''' <summary>
    ''' Clears all titles or all comments of the current group after confirmation, then refreshes
    ''' the boxes on the shown spread. When neither titles nor comments are selected, nothing is
    ''' cleared but the rest still runs.
    ''' </summary>
    Private Sub mnuAllTextDelete_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuAllTextDelete.Click
        Dim n As Integer, x As Integer
        Dim TitleShowKosu As Integer
        Dim PageStartIndex As Integer, PageEndIndex As Integer
        Dim result As System.Windows.Forms.DialogResult
        Dim ComboNo As Integer

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            result = System.Windows.Forms.MessageBox.Show("すべてのタイトル欄の内容を消去します。よろしいですか？" & vbNewLine & "【消去対象・・・現グループ内の全写真】", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If result = System.Windows.Forms.DialogResult.No Then Exit Sub
            Application.DoEvents()

            '現在グループ内の写真タイトル、コメントをグローバル変数から消去（元に戻せません）
            For n = 1 To GetUbound(TitleArray, 0)
                ' The plain and RTF arrays are each cleared from index 1 to their own upper bound;
                ' index 0 is not touched.
                TitleArray(n) = String.Empty
            Next
            For n = 1 To GetUbound(RTFTitleArray, 0)
                RTFTitleArray(n) = String.Empty
            Next
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then

            result = System.Windows.Forms.MessageBox.Show("すべてのコメント欄の内容を消去します。よろしいですか？" & vbNewLine & "【消去対象・・・現グループ内の全写真】", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If result = System.Windows.Forms.DialogResult.No Then Exit Sub
            Application.DoEvents()

            For n = 1 To GetUbound(CommentArray, 0)
                CommentArray(n) = String.Empty
            Next
            For n = 1 To GetUbound(RTFCommentArray, 0)
                RTFCommentArray(n) = String.Empty
            Next
        End If

        Dim KosuL As Short, KosuR As Short
        ' The shown box count, first box index and numbering page are worked out as in
        ' mnuTextSetting1_Click, with the same cover and last-page cases.
        KosuL = GetKosu(m_PageNumL)
        If LayoutType = LayoutPage.SinglePage Then
            TitleShowKosu = KosuL
            PageStartIndex = 0
            PageEndIndex = m_PageNumL
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            KosuR = GetKosu(m_PageNumL + 1)
            If m_PageNumL = m_TotalpageNum Then
                TitleShowKosu = KosuL
            Else
                TitleShowKosu = KosuL + KosuR
            End If
            PageStartIndex = 0
            PageEndIndex = m_PageNumL
        Else
            Select Case m_PageNumL
                Case 0
                    KosuR = GetKosu(1)
                    TitleShowKosu = KosuR
                    PageStartIndex = KosuL
                    PageEndIndex = 1
                Case m_TotalpageNum
                    KosuR = 0

                    TitleShowKosu = KosuL
                    PageEndIndex = m_PageNumL
                    PageStartIndex = 0
                Case Else
                    KosuR = GetKosu(m_PageNumL + 1)
                    TitleShowKosu = KosuL + KosuR
                    PageStartIndex = 0
                    PageEndIndex = m_PageNumL

            End Select
        End If

        Dim PicNum As Integer
        cAlbumLayout.m_FlagDraw = True

        ' ComboNo is the page of the picture behind the focused box, used only for the font size.
        PicNum = GetTotalKosu(PageEndIndex - 1) + m_PicAddIndex + 1 - PageStartIndex
        ComboNo = GetPicPageNum(PicNum)
        If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_UserInput
            '写真タイトル消去時、１枚表示も無効にする
            For n = 1 To m_TotalpageNum
                ' Every page's style entry, found by its layout style, sheet number and paper
                ' flag, gets user-input mode for titles. Pages that share an entry set it more
                ' than once.
                tmStyle(tmPageInfo(n).tmLayoutStyle, tmPageInfo(n).tmSelectedPicSheetNum, tmPageInfo(n).tmFlagSelectedPaper).tmTitleShowSelect = EnumShowSelect.mm_UserInput
            Next n
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
            For x = 0 To (TitleShowKosu - 1)
                ' Each shown box is refreshed with TitleArray(PicNum), which is empty after the
                ' clearing above.
                Call VerticalAlignment(TitleArray(PicNum), ExTitle(x + PageStartIndex), x + PageStartIndex, TextBoxType.TitleType, GetTitleFontSize(ComboNo), True)
            Next
            Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, _
                                 1, GetTotalKosu(m_TotalpageNum))
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
            mPicNum.m_CommentShowMultiSelect = mPicNum.EnumShowSelect.mm_UserInput
            '写真コメント消去時、対象頁の１枚表示を無効にする
            For n = 1 To m_TotalpageNum
                tmStyle(tmPageInfo(n).tmLayoutStyle, tmPageInfo(n).tmSelectedPicSheetNum, tmPageInfo(n).tmFlagSelectedPaper).tmCommentShowSelect = EnumShowSelect.mm_UserInput
            Next n
            ' Besides each page's style entry, the style entry of the current tab, sheet and paper
            ' also gets user-input mode for comments.
            tmStyle(m_SelectedTabNum, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmCommentShowSelect = EnumShowSelect.mm_UserInput
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
            For x = 0 To (TitleShowKosu - 1)
                Call VerticalAlignment(CommentArray(PicNum), ExComment(x + PageStartIndex), x + PageStartIndex, TextBoxType.CommentType, GetCommentFontSize(ComboNo), True)
            Next
            Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, _
                                 1, GetTotalKosu(m_TotalpageNum))
        End If
        cAlbumLayout.m_FlagDraw = False

    End Sub

    Private Sub mnuAutoLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLevel.Click
        ' The menu clicks the button, so both share the same busy checks.
        btnAutoLevel.PerformClick()
    End Sub

    Private Sub mnuExcludePicNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExcludePicNum.Click

        ' The two items act as a pair: one is checked, the other unchecked, and the matching
        ' routine runs.
        mnuIncludePicNum.Checked = False
        mnuExcludePicNum.Checked = True
        Call ExcludePicNum()

    End Sub

    Private Sub mnuHFRegWordChangeGroupe_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHFRegWordChangeGroupe.DropDownOpening
        ' The six group items get their current names plus access keys A to F each time the menu
        ' opens, so renamed groups show at once.
        mnuHFGroupe(0).Text = m_RegWordGroupName(0) + "(&A)"
        mnuHFGroupe(1).Text = m_RegWordGroupName(1) + "(&B)"
        mnuHFGroupe(2).Text = m_RegWordGroupName(2) + "(&C)"
        mnuHFGroupe(3).Text = m_RegWordGroupName(3) + "(&D)"
        mnuHFGroupe(4).Text = m_RegWordGroupName(4) + "(&E)"
        mnuHFGroupe(5).Text = m_RegWordGroupName(5) + "(&F)"
    End Sub

    Private Sub mnuHeaderFooterEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHeaderFooterEdit.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        ' Modal, with this form as owner.
        frmHeaderFooterEdit.ShowDialog(Me)
    End Sub

    Private Sub mnuIncludePicNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIncludePicNum.Click

        mnuIncludePicNum.Checked = True
        mnuExcludePicNum.Checked = False
        Call IncludePicNum()

    End Sub

    Private Sub mnuLogoSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogoSave.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        PanelColorVisibleFalse()
        Application.DoEvents()

        ' The logo file is saved for the current selection kind (header or footer).
        cAlbum1.SaveLogoFile(m_PHFTCSelect)
    End Sub

    '----- メニュー→ヘッダーフッター→ロゴ表示・非表示
    Private Sub mnuLogoShowChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogoShowChange.Click
        ' Switches the logo of the selected header's or footer's page on or off. Index1 and Index2
        ' keep the selection, so the Retry path can set it again just before the format dialog
        ' opens.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()
        Dim Index1 As EnumPHFTC = cPublicVar.m_PHFTCSelect

        '----- 現在のヘッダーフッター通し番号のために
        Dim Index2 As Integer
        If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
            Index2 = m_FlagHeaderSelectedIndex
        Else
            Index2 = m_FlagFooterSelectedIndex
        End If

        Dim strLogoFile As String
        '----- 現在位置ヘッダ/フッタロゴパス名
        Dim nHFTotalPage As Integer
        If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
            '現在ヘッダ位置ページ
            nHFTotalPage = cPublicVar.m_PageNumL + m_FlagHeaderSelectedIndex

            ' The header's page is the left page plus the selected side. Example: left page 6 and
            ' the right header give page 7.
            strLogoFile = cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextHeader)

            ' A logo that is on and whose file exists is switched off. Otherwise a missing file is
            ' first copied from the registered folder, and the logo is switched on when the file
            ' exists or the copy worked.
            If cPageAttribute.GetHeaderLogoFlagShow(nHFTotalPage) = False Or My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                If My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                    If cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader) = False Then
                        ' When the copy fails, a notice is shown. Only Retry opens the format
                        ' dialog in logo mode, with m_LogoSettingKind MM_Logo for the dialog's
                        ' length; any other answer returns without marking the album changed.
                        MessageBeep(48)
                        frmLogoNotice.ShowDialog()
                        Application.DoEvents()
                        If m_ReturnDialog <> System.Windows.Forms.DialogResult.Retry Then Exit Sub
                        m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                        m_HFTCSelLength = 0
                        m_PHFTCSelect = Index1
                        m_FlagHeaderSelectedIndex = Index2
                        frmFormat.ShowDialog()
                        m_LogoSettingKind = EnumLogoSettingKind.MM_None
                    Else
                        'グループ転送から冒頭ページに設定された登録ロゴを使用する（但し、本ページ冒頭ロゴはオフ設定されていた）
                        cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, True)
                    End If
                Else
                    'ロゴファイルが存在する（但し、本ページ冒頭ロゴはオフ設定されていた）
                    cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, True)
                End If
            Else
                cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, False)
            End If
            'ヘッダー１行目&2行目
            If TextHeader(0) IsNot Nothing Then TextHeader(0).Refresh()
            If TextHeader(1) IsNot Nothing Then TextHeader(1).Refresh()
            cAlbumPageViewLayout.RenewalPageView()

        ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
            '現在フッタ位置ページ
            nHFTotalPage = cPublicVar.m_PageNumL + m_FlagFooterSelectedIndex

            strLogoFile = cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)

            ' The footer path repeats the header logic with the footer's page, flags and boxes.
            If cPageAttribute.GetFooterLogoFlagShow(nHFTotalPage) = False Or My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                If My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                    If cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter) = False Then
                        MessageBeep(48)
                        frmLogoNotice.ShowDialog()
                        Application.DoEvents()
                        If m_ReturnDialog <> System.Windows.Forms.DialogResult.Retry Then Exit Sub
                        m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                        m_HFTCSelLength = 0
                        m_PHFTCSelect = Index1
                        m_FlagFooterSelectedIndex = Index2
                        frmFormat.ShowDialog()
                        m_LogoSettingKind = EnumLogoSettingKind.MM_None
                    Else
                        'グループ転送から冒頭ページに設定された登録ロゴを使用する（但し、本ページ冒頭ロゴはオフ設定されていた）
                        cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, True)
                    End If
                Else
                    'ロゴファイルは存在するがロゴ表示フラグは非表示設定されていた
                    cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, True)
                End If
            Else
                cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, False)
            End If

            'フッター１行目＆2行目
            If TextFooter(0) IsNot Nothing Then TextFooter(0).Refresh()
            If TextFooter(1) IsNot Nothing Then TextFooter(1).Refresh()
            cAlbumPageViewLayout.RenewalPageView()
        End If

        ' Reached only when no early exit was taken.
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub mnuMaxGroupNum_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMaxGroupNum.DropDownOpening
        ' The check marks follow the current group count: MaxStep (10) checks the 10-group item,
        ' any other count the 15-group item.
        If cAlbumMultiShow.m_AlbumTabNum = MaxStep Then
            mnu10Group.Checked = True
            mnu15Group.Checked = False
        Else
            mnu10Group.Checked = False
            mnu15Group.Checked = True
        End If

    End Sub

    '----- メニュー→ヘッダーフッター→ページノンブル
    Private Sub mnuPicInfoFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicInfoFormat.Click
        '----- ページノンブル記号

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        ' The command is ignored while drawing or while m_FlagPrePrint is set.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        '削除, 挿入, 変更対応
        Dim strOldPicNumFormatLeft As String = mPicNum.m_strPicNumFormatLeft
        Dim strOldPicNumFormatRight As String = mPicNum.m_strPicNumFormatRight

        '戻り値は m_ReturnDialog に格納される
        cPublicVar.m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromAlbumForm

        frmPicInfoFormat.ShowDialog(Me)
        ' Cancel leaves every text as it was.
        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim TotalKosu As Integer = cPageAttribute.GetTotalKosu(m_TotalpageNum)
        ' Only titles or comments set to include picture numbers are rewritten, for pictures 1 to
        ' the album's total.
        If mPicNum.TitleShowSelectIncludePicNum = True Then
            mPicNum.TCPicNumFormatRefresh(1, TotalKosu, strOldPicNumFormatLeft, strOldPicNumFormatRight, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight, EnumPHFTC.mm_ExTitle)
            mPicNum.TitleRefresh()
        End If
        If mPicNum.CommentShowSelectIncludePicNum = True Then
            mPicNum.TCPicNumFormatRefresh(1, TotalKosu, strOldPicNumFormatLeft, strOldPicNumFormatRight, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight, EnumPHFTC.mm_ExComment)
            mPicNum.CommentRefresh()

        End If
        '一括設定群も同期
        mPicNum.GroupSeriesPicNumArrayRefresh() '20170921追加
        ' The format change is one undo step of the picture-information kind.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicInfo, 0, 0)
    End Sub

    Private Sub mnuPicturePLusObjectSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicturePLusObjectSave2.Click
        ' The save runs through the main window's menu item, so both windows use one code path.
        Thumbnail.mnuPicturePLusObjectSave.PerformClick()
    End Sub

    Private Sub mnuRegWordChangeGroupe_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRegWordChangeGroupe.DropDownOpening
        mnuGroupe(0).Text = m_RegWordGroupName(0) + "(&A)"
        mnuGroupe(1).Text = m_RegWordGroupName(1) + "(&B)"
        mnuGroupe(2).Text = m_RegWordGroupName(2) + "(&C)"
        mnuGroupe(3).Text = m_RegWordGroupName(3) + "(&D)"
        mnuGroupe(4).Text = m_RegWordGroupName(4) + "(&E)"
        mnuGroupe(5).Text = m_RegWordGroupName(5) + "(&F)"
    End Sub

    ''' <summary>
    ''' The undo menu item's enabled state follows the undo button; the redo pair below does the
    ''' same.
    ''' </summary>
    Private Sub アンドゥToolStripButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton.EnabledChanged
        アンドゥToolStripMenuItem.Enabled = CType(sender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    ''' <summary>
    ''' The menu clicks the button, so undo has one code path.
    ''' </summary>
    Private Sub アンドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドゥToolStripMenuItem.Click
        アンドゥToolStripButton.PerformClick()
    End Sub

    Private Sub リドゥToolStripButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton.EnabledChanged
        リドゥToolStripMenuItem.Enabled = CType(sender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    Private Sub リドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドゥToolStripMenuItem.Click
        リドゥToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Handles both tool bars' logo buttons. When neither a header nor a footer logo is registered,
    ''' a notice offers to set one; otherwise the logo dialog opens.
    ''' </summary>
    Private Sub ロゴマークToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ロゴマークToolStripButton2.Click, ロゴマークToolStripButton3.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        PanelColorVisibleFalse()

        Application.DoEvents()

        Dim nHFSelectedIndex As Integer
        If cAlbum1.IsHeaderFooterLogoRegged(EnumPHFTC.mm_TextHeader) = False And cAlbum1.IsHeaderFooterLogoRegged(EnumPHFTC.mm_TextFooter) = False Then
            '----- ロゴ設定マーク

            '----- 現在選択されているページノンブル番号
            Dim JijiPageIndex As Integer = cAlbum1.GetSelectedPage(nHFSelectedIndex)

            MessageBeep(48)
            frmLogoNotice.ShowDialog()
            Application.DoEvents()
            ' On Retry the header becomes the selection, and the format dialog opens in logo mode,
            ' which is reset when it closes.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                m_PHFTCSelect = EnumPHFTC.mm_TextHeader

                m_FlagHeaderSelectedIndex = nHFSelectedIndex

                m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                m_HFTCSelLength = 0
                frmFormat.ShowDialog()
                m_LogoSettingKind = EnumLogoSettingKind.MM_None
            End If
        Else
            '----- ロゴ登録マーク

            frmLogo.ShowDialog(Me)
            Application.DoEvents()

            ' OK and Retry both lay the pane out again with LayoutChange(False), which keeps a
            ' picture selection that lies on the shown spread, and then renew the pictures.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
                LayoutChange(False)
                'アルバム再表示
                cAlbum1.PictureRenewal()
            ElseIf m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                LayoutChange(False)
                'アルバム再表示
                cAlbum1.PictureRenewal()
                Application.DoEvents()

                ' Retry restores the selection kept in the m_Old... fields, refreshes the header
                ' and footer, and then opens the format dialog in logo mode.
                m_PHFTCSelect = m_OldPHFTCSelect
                m_FlagHeaderSelectedIndex = m_OldFlagHeaderSelectedIndex
                m_FlagFooterSelectedIndex = m_OldFlagFooterSelectedIndex

                cAlbum1.HeaderFooterRefresh()

                m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                m_HFTCSelLength = 0
                frmFormat.ShowDialog()
                m_LogoSettingKind = EnumLogoSettingKind.MM_None
            End If
        End If
    End Sub

    Private Sub 写真の自動回転ToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 写真の自動回転ToolStripMenuItem.DropDownOpening
        ' The two check marks are set from m_FlagPicAutoRotation each time the sub-menu opens, so
        ' exactly one is checked.
        If m_FlagPicAutoRotation = True Then
            Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Checked = True
            Me.無効にする自動回転しないToolStripMenuItem.Checked = False
        Else
            Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Checked = False
            Me.無効にする自動回転しないToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Lays out and shows the current spread again. With CP True every selection and focus flag is
    ''' cleared and the tool bars disabled. With CP False a picture selection on the shown spread is
    ''' kept and redrawn. The empty Catch means any exception ends the method with no message and
    ''' skips the steps after it.
    ''' </summary>
    Public Sub LayoutChange(Optional ByVal CP As Boolean = True)
        Try
            ' The selection frame labels and the page-number boxes and labels are hidden before
            ' the layout moves the controls.
            cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

            If txtLeftPageNum IsNot Nothing Then
                txtLeftPageNum.Visible = False

            End If
            If txtRightPageNum IsNot Nothing Then
                txtRightPageNum.Visible = False
            End If
            If (LabelPageNum(0) IsNot Nothing) Then
                LabelPageNum(0).Visible = False

            End If
            If (LabelPageNum(1) IsNot Nothing) Then
                LabelPageNum(1).Visible = False
            End If


            If CP = True Then
                cAlbum1.ReSetAlbumSelectedFlag()
                cPublicVar.m_FlagHeaderSelectedIndex = -1
                cPublicVar.m_FlagFooterSelectedIndex = -1
                MenuEnableFalse()
                FlagHGetFocus = False
                FlagFGetFocus = False
                FlagTGetFocus = False
                FlagCGetFocus = False
                FlagMamezuGetFocus = False
                FlagPicGetFocus = False
                ToolBar2_Enabled_False()
                ToolBar3_Enabled_False()

            Else
                ' A selected picture is kept only when its left page (m_PicAddPageNum) is the
                ' shown left page; otherwise this branch clears the focus flags like CP True, but
                ' keeps the selection flags and header/footer indexes.
                If (cPublicVar.m_FlagPicSelected = True) And (cPublicVar.m_PageNumL = cPublicVar.m_PicAddPageNum) Then
                    cAlbum1.PicSelectedLine(cPublicVar.m_PicAddIndex)
                Else
                    MenuEnableFalse()
                    FlagHGetFocus = False
                    FlagFGetFocus = False
                    FlagTGetFocus = False
                    FlagCGetFocus = False
                    FlagMamezuGetFocus = False
                    FlagPicGetFocus = False
                    ToolBar2_Enabled_False()
                    ToolBar3_Enabled_False()

                End If

            End If

            ' The page menus are updated in both cases.
            MenuEnablePageHandle()

            If PagePanel(0) IsNot Nothing Then
                ' Message 11 is sent with wParam 0 to both panels before the layout, and again
                ' with -1 afterwards to the visible ones, followed by Invalidate.
                cAlbumLayout.SendMessageLong(PagePanel(0).Handle.ToInt32(), 11, 0, 0)
            End If
            If PagePanel(1) IsNot Nothing Then
                cAlbumLayout.SendMessageLong(PagePanel(1).Handle.ToInt32(), 11, 0, 0)
            End If
            LabelAlbumData.Visible = False
            LabelGroupName.Visible = False

            ' Single page: only the left set is laid out. On page 0 the panel is hidden.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbumLayout.LayoutChangeL()
                PageBackPanel.Visible = True
                PageBackPanel.Refresh()

                LabelPageNum(0).Visible = True
                LabelPageNum(0).Refresh()

                If cPublicVar.m_PageNumL = 0 Then
                    PagePanel(0).Visible = False

                    PagePanel(0).Refresh()
                Else
                    PagePanel(0).Visible = True
                    PagePanel(0).Refresh()
                End If

            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                ' DoublePage: both sides are laid out, with FlagPageBackPanelPaint True while the
                ' background repaints. Page 0 and the last page have their own show routines;
                ' other pages show both panels and labels.
                FlagPageBackPanelPaint = True
                cAlbumLayout.LayoutChangeL()
                cAlbumLayout.LayoutChangeR()

                PageBackPanel.Visible = True
                PageBackPanel.Refresh()
                FlagPageBackPanelPaint = False
                If cPublicVar.m_PageNumL = 0 Then
                    cAlbum1.PrePageShow()
                ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then

                    cAlbum1.EndPageShow()

                ElseIf cPublicVar.m_PageNumL >= 1 Then

                    PagePanel(0).Visible = True
                    PagePanel(0).Refresh()
                    LabelPageNum(0).Visible = True
                    LabelPageNum(0).Refresh()

                    PagePanel(1).Visible = True
                    PagePanel(1).Refresh()
                    LabelPageNum(1).Visible = True
                    LabelPageNum(1).Refresh()

                End If

            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                cAlbumLayout.LayoutChangeL()
                cAlbumLayout.LayoutChangeR()
                PageBackPanel.Visible = True
                PageBackPanel.Refresh()
                ' Single_DoublePage: on the last page only the left page is shown.
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    PagePanel(0).Visible = True
                    PagePanel(0).Refresh()
                    PagePanel(1).Visible = False
                    PagePanel(1).Refresh()


                    LabelPageNum(0).Visible = True
                    LabelPageNum(0).Refresh()
                    LabelPageNum(1).Visible = False
                    LabelPageNum(1).Refresh()
                Else

                    PagePanel(0).Visible = True
                    PagePanel(0).Refresh()
                    PagePanel(1).Visible = True
                    PagePanel(1).Refresh()
                    LabelPageNum(0).Visible = True
                    LabelPageNum(0).Refresh()
                    LabelPageNum(1).Visible = True
                    LabelPageNum(1).Refresh()

                End If

            End If

            cAlbum1.PageStripeVisible()
            ' PagePanel(0) is read here without a Nothing check; in any other state the Catch ends
            ' the method at this point.
            If PagePanel(0).Visible = True Then
                cAlbumLayout.SendMessageLong(PagePanel(0).Handle.ToInt32(), 11, -1, 0)
                PagePanel(0).Invalidate()

            End If

            If (PagePanel(1) IsNot Nothing) AndAlso (PagePanel(1).Visible = True) Then
                cAlbumLayout.SendMessageLong(PagePanel(1).Handle.ToInt32(), 11, -1, 0)
                PagePanel(1).Invalidate()
            End If
            ' The page-number labels are written for the new left page and placed above their
            ' panels.
            LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)


            LabelAlbumData.Visible = True
            cAlbum1.AlbumFormatSetting()
            FlagLayoutChange = True


            ' Focus goes to the left page panel so the keyboard acts on the album.
            If (PagePanel(0) IsNot Nothing) Then PagePanel(0).Select()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables all text-format controls on both tool bars. Switching ComboOuterLine2
    ''' and 3 also changes which images their DrawItem handlers use.
    ''' </summary>
    Public Sub FontButtonEnabled(ByVal blnWk As Boolean)
        Me.左寄せToolStripButton2.Enabled = blnWk
        Me.左右中央揃えToolStripButton2.Enabled = blnWk
        Me.右寄せToolStripButton2.Enabled = blnWk
        Me.上詰めToolStripButton2.Enabled = blnWk
        Me.上下中央揃えToolStripButton2.Enabled = blnWk
        Me.下詰めToolStripButton2.Enabled = blnWk

        Me.下線ToolStripButton2.Enabled = blnWk
        Me.文字太さToolStripButton2.Enabled = blnWk
        Me.フォントの色ToolStripSplitButton2.Enabled = blnWk
        Me.枠線の色ToolStripSplitButton2.Enabled = blnWk

        Me.下線ToolStripButton3.Enabled = blnWk
        Me.文字太さToolStripButton3.Enabled = blnWk
        Me.フォントの色ToolStripSplitButton3.Enabled = blnWk
        Me.枠線の色ToolStripSplitButton3.Enabled = blnWk

        Me.ComboFontName2.Enabled = blnWk
        Me.ComboFontSize2.Enabled = blnWk
        Me.ComboOuterLine2.Enabled = blnWk
        Me.ComboOuterLine3.Enabled = blnWk
    End Sub

	Public Sub AddPastelastPage()

        ' The palette is closed first, then the command is refused while drawing or while
        ' m_FlagPrePrint is set.
        PanelColorVisibleFalse()

		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

		Dim nowTotal As Integer

        Dim TotalBefore As Integer = m_TotalpageNum

		' PageAdd appends a page. Its data is then filled from the old last page (TotalBefore).
		Call cAlbum1.PageAdd()

		'現在の総ページ数を取得
        If m_TotalpageNum = TotalBefore + 1 Then
            ' When the count grew by one, the new last page is the target; when it grew by any
            ' other amount, the page before the new last one is used.
            nowTotal = m_TotalpageNum
        Else
            nowTotal = m_TotalpageNum - 1
        End If

		Dim LeftKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
		Dim RightKosu As Integer
		Dim LeftStart As Integer
		Dim RightStart As Integer
		Dim RightEnd As Integer

        ' LeftStart is the first box index of the new page's pictures on the shown spread,
        ' RightStart the header/footer side, and RightEnd how many entries are copied.
        If LayoutType = LayoutPage.SinglePage Then
            LeftStart = 0
            RightStart = 0
            RightEnd = LeftKosu
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            RightKosu = cPageAttribute.GetKosu(m_PageNumL + 1)
            ' Single_DoublePage: an even new total means the new page is the right page, so its
            ' boxes start after the left page's and it uses side 1; otherwise it is the left page.
            If nowTotal Mod 2 = 0 Then
                LeftStart = LeftKosu
                RightStart = 1
                RightEnd = RightKosu
            Else
                LeftStart = 0
                RightStart = 0
                RightEnd = LeftKosu
            End If
        Else
            RightKosu = cPageAttribute.GetKosu(m_PageNumL + 1)
            ' DoublePage: the rule is reversed, with even pages on the left. Example: new total 7
            ' is the right page, with LeftStart equal to the left page's box count.
            If nowTotal Mod 2 = 0 Then
                LeftStart = 0
                RightStart = 0
                RightEnd = LeftKosu
            Else
                LeftStart = LeftKosu
                RightStart = 1
                RightEnd = RightKosu
            End If
        End If

		' Header and footer are copied from the old last page only when the new page shows them.
		If cPageAttribute.GetFlagHeader(nowTotal) Then
            HeaderArray(nowTotal) = HeaderArray(TotalBefore)
            RTFHeaderArray(nowTotal) = RTFHeaderArray(TotalBefore)
            VerticalAlignment(HeaderArray(TotalBefore), TextHeader(RightStart), RightStart, TextBoxType.HeaderType, cPageAttribute.GetHeaderFontSize(nowTotal), True)
		End If

        If cPageAttribute.GetFlagFooter(nowTotal) Then
            FooterArray(nowTotal) = FooterArray(TotalBefore)
            RTFFooterArray(nowTotal) = RTFFooterArray(TotalBefore)
            VerticalAlignment(FooterArray(TotalBefore), TextFooter(RightStart), RightStart, TextBoxType.FooterType, cPageAttribute.GetFooterFontSize(nowTotal), True)
        End If

		Dim FirstCount As Integer
		Dim LastCount As Integer

        ' FirstCount counts the pictures before the old last page and LastCount those before the
        ' new one, so entry k moves from FirstCount + k to LastCount + k. Example: 20 and 24 copy
        ' title 21 to 25.
        FirstCount = cPageAttribute.GetTotalKosu(TotalBefore - 1)
		LastCount = cPageAttribute.GetTotalKosu(nowTotal - 1)

        For k As Integer = 1 To RightEnd
            TitleArray(LastCount + k) = TitleArray(FirstCount + k)
            RTFTitleArray(LastCount + k) = RTFTitleArray(FirstCount + k)
            VerticalAlignment(TitleArray(FirstCount + k), ExTitle(k - 1 + LeftStart), k - 1 + LeftStart, TextBoxType.TitleType, cPageAttribute.GetTitleFontSize(nowTotal), True)
        Next


        For k As Integer = 1 To RightEnd
            CommentArray(LastCount + k) = CommentArray(FirstCount + k)
            RTFCommentArray(LastCount + k) = RTFCommentArray(FirstCount + k)
            VerticalAlignment(CommentArray(FirstCount + k), ExComment(k - 1 + LeftStart), k - 1 + LeftStart, TextBoxType.CommentType, cPageAttribute.GetCommentFontSize(nowTotal), True)
        Next

		Call AlbumStatusStripRefresh()
		Call PictureChange()

		'アルバム編集でのサムネール更新
		If IsFormShown("frmAlbumThumbNail") Then
			' The album thumbnail window is refreshed only when it is open.
			Call frmAlbumThumbnail.picThumbNailDetailRefresh()
		End If

		'ミニアルバムのサムネール再作成2005/11/05
		'＜＜ミニアルバムのサムネール作成
		Call RenewalPageView()
		'＞＞ミニアルバムのサムネール作成

		'各画面の更新
        SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)

        SetAlbumDirty()

        'REDO、UNDOコマンド予約
        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageAdd, 0, 0)
	End Sub

    ''' <summary>Writes the page numbers over the page panels (left page PageNum; spreads also PageNum + 1).</summary>
    Public Sub LabelPageNumShow(ByVal PageNum As Integer, ByVal TotalPageNum As Integer)
        ' Label i shows page PageNum + i. Example: PageNum 6 of 7 gives "6 / 7" and "7 / 7";
        ' PageNum 7 gives "7 / 7" and an empty label.
        If LabelPageNum Is Nothing Then Exit Sub
        Dim tmpPageNum As Integer = PageNum
        For i As Integer = 0 To LabelPageNum.Length - 1
            If LabelPageNum(i) Is Nothing Then Continue For
            ' A label is placed 2 pixels above its page panel only when that panel exists;
            ' otherwise it keeps its place.
            If PagePanel IsNot Nothing AndAlso i <= PagePanel.Length - 1 AndAlso PagePanel(i) IsNot Nothing Then
                LabelPageNum(i).Left = PagePanel(i).Left
                LabelPageNum(i).Top = PagePanel(i).Top - LabelPageNum(i).Height - 2
            End If
            ' Page 0 gets its own fixed text instead of a number, and a page above the total gets
            ' no text.
            If tmpPageNum = 0 Then
                LabelPageNum(i).Text = "表紙"
            ElseIf tmpPageNum > TotalPageNum Then
                LabelPageNum(i).Text = String.Empty
            Else
                LabelPageNum(i).Text = tmpPageNum.ToString & " / " & TotalPageNum.ToString & " ページ"
            End If
            LabelPageNum(i).BringToFront()
            LabelPageNum(i).Refresh()
            tmpPageNum += 1
        Next
    End Sub

    Public Sub ExPicNumAddHandler(ByVal i As Integer)
        ' Only the context menu is attached here; no event handler is added.
        If ExPicNum(i) Is Nothing Then Exit Sub
        ExPicNum(i).ContextMenuStrip = mnuPicture
    End Sub

    Public Sub ExPicNumRemoveHandler(ByVal i As Integer)
        ' Only the context menu is removed; a missing box is skipped.
        If ExPicNum(i) Is Nothing Then Exit Sub
        ExPicNum(i).ContextMenuStrip = Nothing
    End Sub

    ''' <summary>Room for Num picture-number marks (cAlbum1.ShowExPicNum fills them).</summary>
    Public Sub CreateExPicNum(ByVal Num As Integer)
        ' Zero or a negative count leaves no array. Otherwise Num empty slots (0 to Num - 1) are
        ' made, and any earlier boxes are dropped from the array.
        If Num <= 0 Then
            ExPicNum = Nothing
        Else
            ReDim ExPicNum(Num - 1)
        End If
    End Sub

    ''' <summary>
    ''' Makes the group tabs: one tab per album group (m_AlbumTabNum), holding the page canvas
    ''' (PageBackPanel) in the selected tab. Right-clicking a tab opens the group menu.
    ''' </summary>
    Private Sub CreateTabControl2()
        ' One tab per album group, with fixed 80x22 tabs filling BackPanel3. The handlers attached
        ' here are the ones DeleteTabControl2 removes.
        TabControl2 = New CustomTabControl
        With TabControl2
            .Name = "TabControl2"
            .AllowDrop = True
            .HotTrack = True
            .ItemSize = New Size(80, 22)
            .SizeMode = TabSizeMode.Fixed
            .Dock = DockStyle.Fill
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                Dim tp As New TabPage
                tp.BackColor = Color.Gray
                .TabPages.Add(tp)
            Next
            ' A right-click on the tab strip opens the group menu; TabControl2_MouseDown sets its
            ' name item first.
            .ContextMenuStrip = mnuAlbumGroup
        End With
        BackPanel3.Controls.Add(TabControl2)
        TabControl2.BringToFront()
        AddHandler TabControl2.Selecting, AddressOf TabControl2_Selecting
        AddHandler TabControl2.SelectedIndexChanged, AddressOf TabControl2_SelectedIndexChanged
        AddHandler TabControl2.MouseDown, AddressOf TabControl2_MouseDown
        AddHandler TabControl2.MouseMove, AddressOf TabControl2_MouseMove
        AddHandler TabControl2.MouseUp, AddressOf TabControl2_MouseUp
        AddHandler TabControl2.DoubleClick, AddressOf TabControl2_DoubleClick
    End Sub

    ''' <summary>
    ''' First setting of the album pane: the tabs get their colour, the first group is selected and
    ''' the page canvas goes into its tab.
    ''' </summary>
    Private Sub AlbumPageInitialSetting()
        ' FlagTab is True while the first group is selected, so SelectedIndexChanged does not swap
        ' group data during setup.
        FlagTab = True
        For i As Integer = 0 To TabControl2.TabPages.Count - 1
            TabControl2.TabPages(i).BackColor = Color.Gray
        Next
        ' Only a valid index is selected; SetAlbumCanvasPage checks the index itself as well.
        If cAlbumMultiShow.m_AlbumTabIndex >= 0 And cAlbumMultiShow.m_AlbumTabIndex < TabControl2.TabPages.Count Then
            TabControl2.SelectedIndex = cAlbumMultiShow.m_AlbumTabIndex
        End If
        FlagTab = False
        ' Old index -1: there is no old tab to take the canvas from yet.
        SetAlbumCanvasPage(cAlbumMultiShow.m_AlbumTabIndex, -1)
        ' The group shown now becomes the one that the first tab change stores back.
        emOldAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex
        FlagTabControl2Changed = True
    End Sub

    Private Sub SetPicButtons()

        ' Each colour bar sits over the bottom of its split button, 3 pixels in from the button's
        ' left. The button bounds are in tool-strip coordinates, so the strip's position is added.
        With PicLineButton2
            .Left = ToolStrip2.Left + 枠線の色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 枠線の色ToolStripSplitButton2.Bounds.Top + _
                枠線の色ToolStripSplitButton2.Bounds.Height - PicLineButton2.Height
            .Refresh()
        End With

        With PicFontButton2
            .Left = ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Top + _
                フォントの色ToolStripSplitButton2.Bounds.Height - PicFontButton2.Height
            .Refresh()
        End With

        With PicLineButton3
            .Left = ToolStrip3.Left + 枠線の色ToolStripSplitButton3.Bounds.Left + 3
            .Top = ToolStrip3.Top + 枠線の色ToolStripSplitButton3.Bounds.Top + _
                枠線の色ToolStripSplitButton3.Bounds.Height - PicLineButton3.Height
            .Refresh()
        End With

        With PicFontButton3
            .Left = ToolStrip3.Left + フォントの色ToolStripSplitButton3.Bounds.Left + 3
            .Top = ToolStrip3.Top + フォントの色ToolStripSplitButton3.Bounds.Top + _
                フォントの色ToolStripSplitButton3.Bounds.Height - PicFontButton3.Height
            .Refresh()
        End With
        ' Only the pair for the visible tool bar is shown: tool bar 3's pair when FlagToolBar3 is
        ' set, tool bar 2's otherwise.
        If FlagToolBar3 = True Then
            PicLineButton2.Visible = False
            PicFontButton2.Visible = False
            PicFontButton3.BringToFront()
            PicLineButton3.Visible = True
            PicLineButton3.Refresh()
            PicLineButton3.BringToFront()
            PicFontButton3.Visible = True
            PicFontButton3.Refresh()
        Else
            PicLineButton2.BringToFront()
            PicLineButton2.Visible = True
            PicLineButton2.Refresh()
            PicFontButton2.BringToFront()
            PicFontButton2.Visible = True
            PicFontButton2.Refresh()
            PicLineButton3.Visible = False
            PicFontButton3.Visible = False
        End If


    End Sub

    Private Sub ComboPicPageViewRowVisible(ByVal blnWk As Boolean)
        If LabelPicPageViewRow IsNot Nothing Then
            With LabelPicPageViewRow
                .Visible = False
                ' The label goes 5 pixels left of the page-view button and the combo 2 pixels left
                ' of the label, both placed from the button's top and height.
                .Location = New Point(btnPageView.Left - .Width - 5, CInt((btnPageView.Top + btnPageView.Height - .Height) / 2))
                .Visible = blnWk
            End With
        End If
        If ComboPicPageViewRow IsNot Nothing Then
            ' FlagCombo is True while SelectedIndex is set by code, and is reset afterwards.
            FlagCombo = True
            With ComboPicPageViewRow
                .Visible = False
                .Location = New Point(LabelPicPageViewRow.Left - .Width - 2, CInt((btnPageView.Top + btnPageView.Height - .Height) / 2))
                ' Index 0 stands for 3 rows and index 1 for any other row count.
                If m_PicPageViewRow = 3 Then
                    .SelectedIndex = 0
                Else
                    .SelectedIndex = 1
                End If
                .Visible = blnWk
            End With
            FlagCombo = False
        End If
    End Sub

    ''' <summary>
    ''' 撮影日時等挿入・削除ボタンの利用制限　20101023
    ''' </summary>
    Public Sub 撮影日等の挿入削除ToolStripButton2EnabledChange()
        ' The button is enabled only when the album holds at least one picture.
        If LastPicNum > 0 Then
            撮影日等の挿入削除ToolStripButton2.Enabled = True
        Else
            撮影日等の挿入削除ToolStripButton2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Starts a new album. When every group other than the current one is empty, the single-file
    ''' dialog resets this group. Otherwise the multi-file dialog chooses between resetting the
    ''' current group and resetting the whole album.
    ''' </summary>
    Private Sub 新規作成_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新規作成.Click
        Dim FlagNewlyMadeBlank As Boolean = True      '新規に作られたグループかのフラグ
        Dim ReturnValue As DialogResult
        Dim strFolderPath As String, strFilePath As String, strFileName As String
        Dim FlagAlbumSaveAs As Boolean

        ' 後でバックアップでアルバムファイルが書き込み中のため、
        ' 新規作成ステートメントで切れる可能性があるため、バックアップ中のフラグをチェックしてから実施
        cAlbumMultiShow.WaitForEasyBackUp()

        '描画中、保存中はなにもしない
        If cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        ' The palette is closed only after the backup wait and the busy checks have passed.
        PanelColorVisibleFalse()

        cPublicVar.m_FlagFirstTimePrint = True

        'アルバムが一つでも存在する場合

        For Index As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            ' The current group is not checked; one filled group elsewhere is enough to use the
            ' multi-file dialog.
            If Index <> cAlbumMultiShow.m_AlbumTabIndex Then
                If cAlbumMultiShow.IsAlbumGroupBlank(Index) = False Then
                    FlagNewlyMadeBlank = False

                    ' 写真を追加せずに新規作成した場合に戻らない対応
                    Exit For

                End If
            End If
        Next Index

        'アラート表示中にアルバム印刷を実行し不正終了する問題への対応
        'フォームの更新ロック
        cDrawPicture.LockWindow(Me.PageBackPanel.Handle.ToInt32)
        ' The window is locked against repaint until the end. Both Cancel paths and the normal end
        ' unlock it again.
        If FlagNewlyMadeBlank = True Then
            'すべてのアルバム（グループ）が空の場合
            ReturnValue = MessageBeep(&H30)

            frmMakeNewSingleFile.ShowDialog()   '新規アルバム作成選択ダイアログ

            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                'フォームの更新アンロック
                cDrawPicture.LockWindow(0)
                Call Me.Refresh()
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()

            ' Undo history is cleared before the reset, and a new starting point is reserved at
            ' the end, so undo cannot go back past the new album.
            mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(cAlbumMultiShow.m_AlbumTabIndex)      'ReDoUnDoをリセット

            Call Me.NewlyReset()    '新規作成用リセット

            cAlbum1.ResetHeaderFooterLogo()

            cAlbumMultiShow.ResetInputInfo()


            ' m_FlagDraw is True while the group names and tab texts are set back to their
            ' defaults, which happens only when the group-name order flag asks for it.
            cAlbumLayout.m_FlagDraw = True    'レイアウトの再描画フラグ

            'アルバムモードのタブ名とグループ名が同じ場合は新規時に更新 20120703
            If cPublicVar.m_FlagGroupNameOrderInitialize = True Then
                cAlbumMultiShow.ResetmP()
                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.SetAlbumGroupName(intI, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(intI)))
                    Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, intI, cPublicVar.m_FlagMode, True, False)
                Next intI
            End If
            cAlbumLayout.m_FlagDraw = False  '再描画リセット

            Try
                ' The backup file is deleted only while neither the backup nor the main window's
                ' background worker is busy, and any error in the delete is ignored.
                If cAlbumBackUp.m_FlagBackupBusy = False And Thumbnail.BackgroundWorker1.IsBusy = False Then
                    If System.IO.File.Exists(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm") = True Then
                        My.Computer.FileSystem.DeleteFile(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm")
                    End If
                End If
            Catch ex As Exception
                'エラーは無視する
            End Try

            ' The new album starts as unchanged.
            cAlbum1.ResetAlbumDirty()

            mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex)

        Else

            ReturnValue = MessageBeep(&H30)

            frmMakeNewMultiFile.ShowDialog()

            If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                'フォームの更新アンロック
                cDrawPicture.LockWindow(0)
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()

            ' With a selected-group target only this group is cleared. The album path, name and
            ' save-as flag (or the template ones) are kept before NewlyReset and set again after
            ' it, so the open album stays the same file.
            If cPublicVar.m_GroupTarget = cPublicVar.EnumGroupTarget.MM_SelectGroup Then    'ページグループモード

                strFolderPath = mFileSave.m_AlbumFolderPath
                strFilePath = mFileSave.m_AlbumPath
                strFileName = mFileSave.m_AlbumName
                FlagAlbumSaveAs = cPublicVar.m_AlbumSaveAs

                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
                    strFolderPath = mFileSave.m_AlbumFrameFolderPath
                    strFilePath = mFileSave.m_AlbumFramePath
                    strFileName = mFileSave.m_AlbumFrameName
                    FlagAlbumSaveAs = cPublicVar.m_AlbumFrameSaveAs
                End If

                mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(cAlbumMultiShow.m_AlbumTabIndex)      'ReDoUnDoをリセット

                Call Me.NewlyReset()    '新規作成用リセット

                cAlbumMultiShow.ResetInputInfo()

                Call mFileOpenNew.SetAlbumPath(strFolderPath, strFilePath, strFileName)

                Call mFileOpenNew.SetAlbumSaveAs(FlagAlbumSaveAs)

                ' For album data, the album-name label is refreshed, and a non-empty path is
                ' registered again.
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                    Call cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, mFileSave.m_AlbumName)
                    If mFileSave.m_AlbumPath <> String.Empty Then
                        Call cRegisterAlbum.RegAlbumDataName(mFileSave.m_AlbumPath)
                    End If
                End If

                mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex)

            Else

                ' The whole album is reset: every group is set up empty and renamed to its
                ' default, and undo is cleared and restarted for all groups (-1).
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Call Me.NewlyReset()
                cAlbum1.ResetHeaderFooterLogo()
                cAlbumMultiShow.SetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex)))
                Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)


                cAlbumLayout.m_FlagDraw = True    'レイアウトの再描画フラグ

                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.InitializeIndicatedAlbumGroup(TabControl2, intI, True, False)
                Next intI

                'アルバムモードのタブ名とグループ名が同じ場合は新規時に更新 20120703
                cAlbumMultiShow.ResetmP()

                'muAlbumGroupInfoとmultiShowの整合性合わせる 20121009
                cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)

                cAlbumLayout.m_FlagDraw = False  '再描画リセット

                For intI As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    cAlbumMultiShow.SetAlbumGroupName(intI, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(intI)))
                    Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, intI, cPublicVar.m_FlagMode, True, False)
                Next intI

                Try
                    If cAlbumBackUp.m_FlagBackupBusy = False And Thumbnail.BackgroundWorker1.IsBusy = False Then
                        If System.IO.File.Exists(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm") = True Then
                            My.Computer.FileSystem.DeleteFile(cPublicVar.m_AlbumTempDataParentFolderPath + "backupdata.alm")
                        End If
                    End If
                Catch ex As Exception
                    '全消しアルバムの場合は、後からバックアップ中になることがあるため、エラーは無視する
                End Try

                Call mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(-1)      'ReDoUnDoをリセット

                cAlbum1.ResetAlbumDirty()

                mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(-1)

                Me.Cursor = System.Windows.Forms.Cursors.Default

            End If

        End If

        'フォームの更新アンロック
        cDrawPicture.LockWindow(0)
    End Sub

    Private Sub レイアウト設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レイアウト設定.Click
        'レイアウト設定　印刷中に行えない 2010/09/09

        Call PanelColorVisibleFalse()

        ' Layout settings are refused while saving or opening, drawing, or while m_FlagPrePrint is
        ' set.
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub


        ' The dialog is told that the button opened it.
        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton
        LayoutSetting.ShowDialog()

    End Sub

    '表紙設定ボタン
    Private Sub 表紙設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 表紙設定.Click
        ' The palette is closed, then the dialog is refused while drawing, saving or opening, or
        ' while m_FlagPrePrint is set.
        PanelColorVisibleFalse()
        If m_FlagDraw = True Or m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If m_FlagPrePrint Then
            Return
        End If
        My.Forms.frmCover.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' 写真追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 写真追加_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles 写真追加.Click
        ' Adds the pictures selected in the main window. It is refused while drawing, saving or
        ' opening, while m_FlagPrePrint is set, and in the recycle-bin and temporary-folder views.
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

        ' The HEIC notice does not stop the add; it only informs.
        If CheckIfHEICFileInclude() = True Then
            mWPD.ShowHEICMessage()
        End If

CheckSelected:
        ' With nothing selected there is nothing to add.
        If cPublicVar.m_SelectedTotalNum = 0 Then
            Exit Sub
        Else
            GoTo PictureAdd
        End If
PictureAdd:
        Try
            ' A multi-selection in the album is cleared first, so the add targets one place.
            If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
                '2008/06
                cAlbum1.ReSetAlbumSelectedFlag()
                cAlbum1.PagePanelRefresh()
            End If

            ' The first picture of an empty album goes into the selected box when that box is on
            ' the shown spread and exists; otherwise -1 is passed.
            If cPublicVar.LastPicNum = 0 Then
                Dim Index As Integer = -1
                If cPublicVar.m_FlagPicSelected = True AndAlso cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL AndAlso (cPublicVar.m_PicAddIndex >= 0 And cPublicVar.m_PicAddIndex <= cDrawPicture.GetUbound(ExPic, 0)) Then
                    Index = cPublicVar.m_PicAddIndex
                End If
                If cAlbum1.PictureFirstAdd(Index) = False Then
                    Exit Sub
                End If
            Else
                ' Later pictures go through the add dialog; Cancel stops without changes.
                cPublicVar.m_FlagPicAdd = True
                PicAdd.ShowDialog()
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    cAlbum1.PagePanelRefresh()
                End If
            End If
            ' After an add the menus and the main window's thumbnail marks are updated.
            If cPublicVar.LastPicNum > 0 Then
                mnuSubAlbum12.Enabled = True
            End If
            Me.Refresh()

            MenuEnablePageHandle()
            MenuEnableFalse()
            Thumbnail.SetThumbAdded()

        Catch ex As System.Exception
            ' On an error the cursor and m_FlagDraw are reset, so later commands are not left
            ' refused, and the selection is cleared.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            cAlbumLayout.m_FlagDraw = False
            MessageBox.Show(Err.Description, "写真追加エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.ReSetAlbumSelectedFlag()
            cAlbum1.PagePanelRefresh()
        End Try

    End Sub

    Private Sub コメント入力_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles コメント入力.Click


        ' A multi-selection is reduced to the single selected picture before the dialog, so the
        ' comment applies to one picture.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
            If cPublicVar.m_SelectedPicNum > 0 Then
                ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0)
                cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0) = cPublicVar.m_SelectedPicNum
            End If
            cAlbum1.PagePanelRefresh()
        End If

        '印刷中は、実行できないように処理を追加
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        '閲覧中も実行できないように変更
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        ' With no picture selected, the first picture of the shown page is selected so the dialog
        ' has a target.
        If cPublicVar.m_FlagPicSelected = False Then
            cPublicVar.m_FlagPicSelected = True
            Dim intkosuIndex As Integer, intTotalIndex As Integer, intPageNum As Integer
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                intkosuIndex = 0
                intPageNum = cPublicVar.m_PageNumL
            ElseIf cPublicVar.m_PageNumL = 0 Then
                intkosuIndex = cPageAttribute.GetKosu(cPublicVar.m_PageNumL) - 1
                intPageNum = 1
            Else
                intkosuIndex = 0
                intPageNum = cPublicVar.m_PageNumL
            End If
            ' Picture number = pictures before the page + 1, the first picture of that page.
            intTotalIndex = cPageAttribute.GetTotalKosu(intPageNum - 1) + 1
            cPublicVar.m_SelectedPicNum = intTotalIndex
            cPublicVar.m_PicAddIndex = intkosuIndex
            cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
            MenuEnablePicHandle(intTotalIndex)
            cAlbum1.PagePanelRefresh()
        End If

        ' The dialog is told it was opened for a picture, and it is modal with this form as owner.
        cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromPic
        CommentInfo.ShowDialog(Me)

        Me.Refresh()
        MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)

    End Sub

    Private Sub Excel保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excel保存.Click
        ' The Excel save runs in the main window, and is refused while saving or opening.
        If m_FlagAlbumSaveOrOpenBusy Then
            Return
        End If
        Thumbnail.ShowExcelSaveDialog()
    End Sub

    Private Sub レイアウト既定登録_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レイアウト既定登録.Click
        PanelColorVisibleFalse()
        ' Registering the layout as the default is refused while m_FlagPrePrint is set, while
        ' saving or opening, and while drawing.
        If cAlbumLayout.m_FlagPrePrint Or m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        cAlbum1.RayoutRegularReg()
    End Sub

    Private Sub btnAddPasteLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPasteLastPage.Click
        ' Only the save/open check is here; AddPastelastPage makes its own drawing and print
        ' checks.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Call AddPastelastPage()
    End Sub

	Private Sub レイアウト変更ToolStripButton2_Click(sender As Object, e As EventArgs) Handles レイアウト変更ToolStripButton2.Click
		If cAlbumLayout.m_FlagPrePrint = True Then
			Exit Sub
		End If

		If cAlbumLayout.m_FlagDraw = True Then Exit Sub

		PanelColorVisibleFalse()

		' The option dialog sets m_LayoutChangeKind; Cancel stops here.
		frmLayoutChangeOption.ShowDialog()

		If m_ReturnDialog = DialogResult.Cancel Then
			Exit Sub
		End If

		Application.DoEvents()
		' Each kind needs a selected picture or page, and warns and stops without one.
		Select Case cPublicVar.m_LayoutChangeKind
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedPic()
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePage
				If m_FlagPageSelected = False Then
					MessageBox.Show("ページが選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedPage()
			Case cPublicVar.EnumLayoutChangeKind.MM_SelectedMultiPage
				If m_FlagPageSelected = False Then
					MessageBox.Show("ページが選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForSelectedMultiPage()
			Case cPublicVar.EnumLayoutChangeKind.MM_AllPicBeforeSelectedPic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForAllPageBeforeSelectedPic()
			Case cPublicVar.EnumLayoutChangeKind.MM_AllPicAfterSelectedPic
				If m_FlagPicSelected = False Then
					MessageBox.Show("写真が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
				cAlbum1.LayoutChangeForAllPageAfterSelectedPic()
		End Select

		' The undo step is reserved once the chosen kind has run, or when the kind matched no
		' case.
		mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
	End Sub

    Private Sub mnuTurnPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTurnPage.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' The turn-page button does the work; the album is then marked changed.
        btnTurnPage.PerformClick()
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub mnuPageInsertForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageInsertForward.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' The menu clicks the insert button, so both share its handler.
        btnPageInsert.PerformClick()
    End Sub

    ''' <summary>The header boxes are made as high as their text (frmFormat's 最適化).</summary>
    Private Sub mnuOptimizeHF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptimizeHF.Click
        ' The format dialog opens only while neither drawing nor m_FlagPrePrint is set, and the
        ' form is repainted after it closes.
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        frmFormat.ShowDialog()
        Refresh()
    End Sub

    '区切る
    Private Sub フォントの色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.ButtonClick
        ' A click on the button part (not the arrow) moves focus to ToolStrip2 and closes the
        ' palette.
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton3.ButtonClick
        ' The third tool bar's button behaves the same way and also moves focus to ToolStrip2.
        ToolStrip2.Select()
        PanelColorVisibleFalse()
    End Sub

    Private Sub BackPanel3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' A click on the empty background closes the palette and disables both format tool bars.
        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub ComboFontName2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboOuterLine2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Excel保存_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Excel保存.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub Frame1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseDown
        PanelColorVisibleFalse()
    End Sub

    Private Sub Frame1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        ' The frames draw their border through a shared 3D group-box routine.
        cAlbum1.GroupBoxDraw3DStyle(Frame1, e.Graphics)

    End Sub

    Private Sub Frame2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        cAlbum1.GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

	Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Frame3.Paint
		Dim colLine As Color
		colLine = cAlbum2.ToColor(RGB(129, 129, 129))
		e.Graphics.DrawLine(New Pen(colLine), CheckComment.Left + 6, CheckMamezu.Top + _
								(CheckMamezu.Height \ 2) - 1, CheckMamezu.Left - 3, CheckMamezu.Top + (CheckMamezu.Height \ 2) - 1)
		e.Graphics.DrawLine(New Pen(colLine), CheckComment.Left + 6, CheckComment.Top + CheckComment.Height, _
			CheckComment.Left + 6, CheckMamezu.Top + (CheckMamezu.Height \ 2) - 1)
		e.Graphics.DrawLine(New Pen(colLine), CheckPageNumber.Left + 5, CheckFooter.Top + CheckFooter.Height + 4, _
			CheckPageNumber.Left + CheckPageNumber.Width - 8, CheckFooter.Top + CheckFooter.Height + 4)

		cAlbum1.GroupBoxDraw3DStyle(Frame3, e.Graphics)
	End Sub

    Private Sub Frame4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame4, e.Graphics)
    End Sub

	Private Sub HScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll2.ValueChanged
		' The new value is passed on, so HScroll2Proc places the controls from their saved lefts.
		HScroll2Proc(CType(sender, HScrollBar).Value)
	End Sub

    '
    Private Sub PageBackPanel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PageBackPanel.MouseDown
        '
        '       '初期化が終了していない場合
        If FlagfrmAlbumShown = False Then Exit Sub
        ' Clicks before the form is fully shown are ignored. Errors while closing the palette or
        ' moving focus are ignored too.
        Try

            PanelColorVisibleFalse()
            ToolBar3_Enabled_False()


            '基本はLのPicPanelにフォーカスを移しておく（CtlKeyに対応するため）
            '　2010/01/16現在、VistedraggableControlerでは最小化ボタンの状態変化が効かないため
            ' VsitedraggableControlerのCtlKey.Downイベントでサムネイルの範囲選択を起動するため
            'フォーカス移動は必須
            PagePanelSelect()

        Catch ex As Exception
        Finally
        End Try

    End Sub

	Private Sub PageBackPanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PageBackPanel.MouseWheel
		
		' Wheel turns over the canvas are handled by the same routine as the pages.
		AlbumMouseWheel(e)
		
	End Sub

    Private Sub PageBackPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageBackPanel.Resize

        ' Nothing is hidden before the form is shown or while FlagPageBackPanelResize is set.
        If FlagfrmAlbumShown = False Then Exit Sub

        If FlagPageBackPanelResize Then Exit Sub

        ' All page controls are hidden during a resize; LayoutChange makes them visible again in
        ' their new places.
        If PagePanel(0) IsNot Nothing Then
            PagePanel(0).Visible = False
        End If
        If LabelPageNum(0) IsNot Nothing Then
            LabelPageNum(0).Visible = False
        End If
        If PageStripe(0) IsNot Nothing Then
            PageStripe(0).Visible = False
        End If

        LabelAlbumData.Visible = False

        If PagePanel(1) IsNot Nothing Then
            PagePanel(1).Visible = False
        End If
        If PageStripe(1) IsNot Nothing Then
            PageStripe(1).Visible = False
        End If
        If LabelPageNum(1) IsNot Nothing Then
            LabelPageNum(1).Visible = False
        End If

        If txtLeftPageNum IsNot Nothing Then
            txtLeftPageNum.Visible = False
        End If
        If txtRightPageNum IsNot Nothing Then
            txtRightPageNum.Visible = False
        End If

    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown

        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

	Private Sub PanelButton_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PanelButton.MouseDown
		PanelColorVisibleFalse()
	End Sub

    Private Sub PanelButton_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelButton.Paint
        Dim SepaColor As Color = m_SeparatorColor
        ' The separator goes halfway between btnTurnPage's right edge and PanelButton1's left.
        ' Example: a right edge of 100 and a left of 110 give x = 105.
        Dim x As Single = btnTurnPage.Left + btnTurnPage.Width + (PanelButton1.Left - (btnTurnPage.Left + btnTurnPage.Width)) / 2
        Dim y1 As Single = btnTurnPage.Top + 4
        Dim y2 As Single = btnTurnPage.Top + btnTurnPage.Height
        Using SepaPen As New Pen(SepaColor)
            e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
        End Using
    End Sub

    Private Sub PanelButton1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelButton1.Paint
        Dim SepaColor As Color = m_SeparatorColor
        Try
            ' Four separators, each halfway between two neighbouring buttons and 2 pixels shorter
            ' than the button at both ends; any error leaves the rest undrawn.
            Dim x As Single = btnPageMove.Left + btnPageMove.Width + (btnSearchAndReplace.Left - (btnPageMove.Left + btnPageMove.Width)) / 2
            Dim y1 As Single = btnPageMove.Top + 2
            Dim y2 As Single = btnPageMove.Top + btnPageMove.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnAlbumResize.Left + btnAlbumResize.Width + (btnAutoLevel.Left - (btnAlbumResize.Left + btnAlbumResize.Width)) / 2
            y1 = btnAlbumResize.Top + 2
            y2 = btnAlbumResize.Top + btnAlbumResize.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnAutoLevel.Left + btnAutoLevel.Width + (btnTagYellow.Left - (btnAutoLevel.Left + btnAutoLevel.Width)) / 2
            y1 = btnAutoLevel.Top + 2
            y2 = btnAutoLevel.Top + btnAutoLevel.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

            x = btnTagRed.Left + btnTagRed.Width + (btnPageIndicate.Left - (btnTagRed.Left + btnTagRed.Width)) / 2
            y1 = btnTagRed.Top + 2
            y2 = btnTagRed.Top + btnTagRed.Height - 2
            Using SepaPen As New Pen(SepaColor)
                e.Graphics.DrawLine(SepaPen, x, y1, x, y2)
            End Using

        Catch

        End Try
    End Sub

    Private Sub ToolStrip2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A click on either format tool bar closes the palette.
        PanelColorVisibleFalse()

    End Sub

    Private Sub ToolStrip3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelColorVisibleFalse()

    End Sub

    Private Sub btnPageAdd_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageAdd.MouseDown

        ' Like the navigation buttons, these page and dialog buttons disable both format tool bars
        ' on MouseDown, before their Click runs.
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageDelete_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageDelete.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageIndicate_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageIndicate.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageInsert_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageInsert.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnTurnPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTurnPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub コメント入力_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles コメント入力.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub レイアウト既定登録_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles レイアウト既定登録.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub レイアウト設定_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles レイアウト設定.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub 写真追加_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub 表紙設定_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 表紙設定.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    ' cAlbum1.AllAlbumControlDispose calls these on the closing form.
    Public Sub DisposeTitle(ByVal i As Integer)
        ' An index outside the array, or an empty slot, is ignored. The slot is then set to
        ' Nothing so it reads as free. DisposeComment, DisposeExPic, DisposeExMamezu and
        ' DisposeFooter follow the same rule.
        If ExTitle Is Nothing OrElse i > ExTitle.Length - 1 Then Exit Sub
        If ExTitle(i) Is Nothing Then Exit Sub
        ExTitle(i).Dispose()
        ExTitle(i) = Nothing
    End Sub

    Public Sub DisposeComment(ByVal i As Integer)
        If ExComment Is Nothing OrElse i > ExComment.Length - 1 Then Exit Sub
        If ExComment(i) Is Nothing Then Exit Sub
        ExComment(i).Dispose()
        ExComment(i) = Nothing
    End Sub

    Public Sub DisposeExPic(ByVal i As Integer)
        If ExPic Is Nothing OrElse i > ExPic.Length - 1 Then Exit Sub
        If ExPic(i) Is Nothing Then Exit Sub
        ExPic(i).Dispose()
        ExPic(i) = Nothing
    End Sub

    Public Sub DisposeExMamezu(ByVal i As Integer)
        If ExMamezu Is Nothing OrElse i > ExMamezu.Length - 1 Then Exit Sub
        If ExMamezu(i) Is Nothing Then Exit Sub
        ExMamezu(i).Dispose()
        ExMamezu(i) = Nothing
    End Sub

    Public Sub DisposeLabelPageNum()
        If LabelPageNum Is Nothing Then Exit Sub
        ' Every existing page-number label is disposed and its slot cleared; the array itself
        ' stays.
        For i As Integer = 0 To LabelPageNum.Length - 1
            If LabelPageNum(i) IsNot Nothing Then
                LabelPageNum(i).Dispose()
                LabelPageNum(i) = Nothing
            End If
        Next
    End Sub

    Public Sub DisposeFooter(ByVal i As Integer)
        If TextFooter Is Nothing OrElse i > TextFooter.Length - 1 Then Exit Sub
        If TextFooter(i) Is Nothing Then Exit Sub
        TextFooter(i).Dispose()
        TextFooter(i) = Nothing
    End Sub

    Public Sub DisposeHeader(ByVal i As Integer)
        ' There is no check on the array itself, so TextHeader must exist and reach index i.
        If TextHeader(i) Is Nothing Then Exit Sub
        With TextHeader(i)
            ' The handlers attached in CreateHeader are detached before Dispose.
            RemoveHandler .MouseDown, AddressOf TextHeader_MouseDown
            RemoveHandler .MouseMove, AddressOf TextHeader_MouseMove
            RemoveHandler .MouseUp, AddressOf TextHeader_MouseUp
            RemoveHandler .TextChanged, AddressOf TextHeader_TextChanged
            RemoveHandler .GotFocus, AddressOf TextHeader_GotFocus
            RemoveHandler .LostFocus, AddressOf TextHeader_LostFocus
            RemoveHandler .DragDrop, AddressOf TextHeader_DragDrop
            RemoveHandler .DragEnter, AddressOf TextHeader_DragEnter
            RemoveHandler .Enter, AddressOf TextHeader_Enter
            RemoveHandler .Leave, AddressOf TextHeader_Leave
            RemoveHandler .KeyDown, AddressOf TextHeader_KeyDown
            RemoveHandler .KeyUp, AddressOf TextHeader_KeyUp
            RemoveHandler .DrawTextBoxLine, AddressOf TextHeader_DrawTextBoxLine
            .Dispose()

        End With

        TextHeader(i) = Nothing


    End Sub

    Public Sub DisposePagePanel(ByVal i As Integer)
        ' All nine handlers from CreatePagePanel are detached before the panel is disposed, and
        ' the slot is set to Nothing.
        If PagePanel Is Nothing OrElse i > PagePanel.Length - 1 Then Exit Sub
        If PagePanel(i) Is Nothing Then Exit Sub
        With PagePanel(i)
            RemoveHandler .Click, AddressOf PagePanel_Click
            RemoveHandler .DragDrop, AddressOf PagePanel_DragDrop
            RemoveHandler .GotFocus, AddressOf PagePanel_GotFocus
            RemoveHandler .LostFocus, AddressOf PagePanel_LostFocus
            RemoveHandler .MouseDown, AddressOf PagePanel_MouseDown
            RemoveHandler .MouseMove, AddressOf PagePanel_MouseMove
            RemoveHandler .MouseUp, AddressOf PagePanel_MouseUp
            RemoveHandler .MouseWheel, AddressOf PagePanel_MouseWheel
            RemoveHandler .Paint, AddressOf PagePanel_Paint
            .Dispose()
        End With
        PagePanel(i) = Nothing
    End Sub

    ''' <summary>
    ''' Finishes a drag of a splitter bar on a page. Exactly one of the em...Index fields, set when
    ''' the drag started, chooses what changes: title, comment or header/footer height, or the
    ''' picture ratio. Each change is checked with IsLayoutValid and undone when it fails.
    ''' </summary>
    Private Sub PagePanel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '===================================================================================
        'スプリッターバー（パネルSplitterBar）でマウスUPしたとき 追加 2016/01/08
        '===================================================================================

        'スプリッター（分割線）関連の処理

        Dim PageFusendplet As Integer = CType(sender, PanelEx).Tag
        Dim MouseX As Single = e.X
        Dim MouseY As Single = e.Y
        Dim intTotalMoveHeight As Single
        Dim PageLayoutStyle, PageSet, Flags As Integer
        Dim CharHeight As Object
        Dim IntCh As Integer
        Dim DwSelectedValue As Integer
        Dim orgSize, orgLogicalSize, newSize, newLogicalSize As SizeF


        ' The flag is cleared and the bar hidden first, so one release ends the drag.
        If Not FlagPanelSplitterBarMove Then Exit Sub

        FlagPanelSplitterBarMove = False
        PanelSplitterBar.Visible = False

        ' The pointer's vertical travel in pixels is turned into layout units with CPixelToMillY.
        intTotalMoveHeight = ((MouseY - PanelSplitterBarMouseDownY) * CPixelToMillY)  'Top Position Changed Value

        ' The page is the left page, or in spread layouts the right page when the panel's Tag is
        ' 1.
        If LayoutType = LayoutPage.SinglePage Then
            IntCh = m_PageNumL
        Else
            If PageFusendplet = 0 Then
                IntCh = m_PageNumL   'Left
            Else
                IntCh = m_PageNumL + 1
            End If
        End If

        ' The style entry is found by the page's layout style, sheet number and paper flag; pages
        ' that share these also share the change.
        PageLayoutStyle = tmPageInfo(IntCh). _
            tmLayoutStyle
        PageSet = tmPageInfo(IntCh). _
            tmSelectedPicSheetNum
        Flags = tmPageInfo(IntCh). _
            tmFlagSelectedPaper

        ' Sizes are taken before the change, so ObjectSizeAdjustByPage can scale the page objects
        ' from old to new.
        Call GetAlbumPictureSize(IntCh, orgSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(IntCh, orgLogicalSize, m_FlagPaperSize)

        Dim mamezuH As Object
        Dim tmpVal As Single
        Dim tmpExH As Single

        '画像　罫線　文字　余白　などをMinから一番深部のレイアウトに組み込む

        If emExTitleIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetTitleCharHeight(IntCh)

            ' Height = old height + travel / PageScale, rounded up, then raised until it exceeds
            ' the text height. Example: height 12, travel 7.5, PageScale 1.5 give 17; a text
            ' height of 18 raises it to 19.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                     tmTitleH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            'tmStyle() 変更前の値をtmpExHに退避する
            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmTitleH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmTitleH = DwSelectedValue

            ' When the new layout fails IsLayoutValid, the old height is put back and the method
            ' ends without relayout or undo.
            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmTitleH = tmpExH
                Exit Sub
            End If

        ElseIf emExCommentTopIndex <> -1 Then
            'レイアウト設定 コメント文字の大きさと位置により設定 2018/06/04

            CharHeight = GetCommentCharHeight(IntCh)
            ' The top edge of the comment moves the other way: dragging up (negative travel) makes
            ' the comment taller.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                     tmCommentH - intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < CharHeight Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until CharHeight < DwSelectedValue
            End If

            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmCommentH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmCommentH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmCommentH = tmpExH
                Exit Sub
            End If

        ElseIf emExCommentBottomIndex <> -1 Then
            'レイアウト設定 コメント文字の大きさと位置により設定 2018/06/04

            CharHeight = GetCommentCharHeight(IntCh)
            ' The bottom edge of the comment grows with downward travel, as the title does.
            tmpVal = tmStyle(PageLayoutStyle, PageSet, Flags). _
                      tmCommentH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < CharHeight Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until CharHeight < DwSelectedValue
            End If

            tmpExH = tmStyle(PageLayoutStyle, PageSet, Flags). _
                              tmCommentH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmCommentH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmCommentH = tmpExH
                Exit Sub
            End If


        ElseIf emExPicLeftIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            ' Dragging the picture's left edge to the left (a negative x travel) widens it.
            ' Example: width 200 and travel -20 give 220; with height 150 the ratio becomes about
            ' 1.47.
            PicW = ExPic(emExPicLeftIndex).Width - (MouseX - PanelSplitterBarMouseDownX)
            PicH = ExPic(emExPicLeftIndex).Height
            ratio = PicW / PicH

            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emExPicRightIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            ' The right edge adds the x travel to the width.
            PicW = ExPic(emExPicRightIndex).Width + (MouseX - PanelSplitterBarMouseDownX)
            PicH = ExPic(emExPicRightIndex).Height
            ratio = PicW / PicH

            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emExPicBottomIndex <> -1 Then

            Dim ratio As Single
            Dim PicH, PicW As Single

            PicW = ExPic(emExPicBottomIndex).Width
            ' The bottom edge adds the raw pixel y travel to the height, unlike the heights above,
            ' which use converted units.
            PicH = ExPic(emExPicBottomIndex).Height + (MouseY - PanelSplitterBarMouseDownY)
            ratio = PicW / PicH

            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio

            tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmnRatio = ratio

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, _
                PageSet, Flags).tmnRatio = tmpVal
                Exit Sub
            End If

        ElseIf emTextHeaderIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetHeaderCharHeight(IntCh)

            ' The header and footer heights follow the title's rule, each with its own text
            ' height.
            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmHeadH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            tmpExH = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmHeadH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmHeadH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmHeadH = tmpExH
                Exit Sub
            End If

        ElseIf emTextFooterIndex <> -1 Then
            'レイアウト設定
            mamezuH = GetFooterCharHeight(IntCh)

            tmpVal = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmFootH + intTotalMoveHeight / PageScale

            DwSelectedValue = GetRoundedUp(tmpVal)

            If DwSelectedValue < mamezuH Then
                Do
                    DwSelectedValue = DwSelectedValue + 1

                Loop Until mamezuH < DwSelectedValue
            End If

            tmpExH = tmStyle(PageLayoutStyle, _
            PageSet, Flags).tmFootH
            tmStyle(PageLayoutStyle, PageSet, Flags). _
            tmFootH = DwSelectedValue

            If IsLayoutValid(IntCh) Then
            Else
                tmStyle(PageLayoutStyle, PageSet, Flags). _
                tmFootH = tmpExH
                Exit Sub
            End If
        End If

        ' The new sizes are read after a valid change, and all pages 1 to total are adjusted from
        ' the old sizes to the new ones.
        Call GetAlbumPictureSize(IntCh, newSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(IntCh, newLogicalSize, m_FlagPaperSize)

        ObjectSizeAdjustByPage(1, m_TotalpageNum, newSize, orgSize, newLogicalSize, orgLogicalSize, tmPageInfo(IntCh))


        ' LayoutChange(True) clears the selection; the change is one undo step of the
        ' picture-ratio kind, whatever edge was dragged.
        LayoutChange(True)

        PictureRenewal()

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicnRatio, 0, 0)

    End Sub

	Private Sub PagePanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		
	End Sub

    '=================================================================================
    '関数名等 : PagePanel_Paint
    '=================================================================================
    Private Sub PagePanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints one page panel, chosen by Tag (0 left, 1 right). It draws the background and
        ' frame lines, then the selection frames, page number, binding holes, drop frame and drag
        ' target.
        Dim Index As Integer
        Dim ExKosu As Integer
        Dim IX As Integer
        Dim ExIxL As Integer

        Dim Acount As Integer
        Dim ExSidx As Integer
        Dim Bcount As Integer

        '=================================================================================
        Dim tLeft As Integer
        Dim tTop As Integer
        Dim tRight As Integer
        Dim tBottom As Integer
        '=================================================================================

        Index = CType(sender, PanelEx).Tag


        ' Selection labels and the drop rectangle are hidden first, and shown again only if the
        ' steps below draw them.
        Call PagePanelSelectedRectVisibleFalse(Index)

        DragOverRectVisibleFalse(DragOverRect)  'テキストボックスドロップオーバー矩形 ヘッダーフッター文字列入力


        DrawPagePanelBackImage(e.Graphics, Index)

        Call DrawAlbumAngle(e.Graphics, Index)

        ' With FlagPaint set only the background and frame lines are drawn.
        If FlagPaint Then Exit Sub
        '縮小ボタン対応 再描画のときはExitSub 2007/10/16

        Call DrawPagePanelSelectedLine(e.Graphics, Index, PageScale)

        'サムネイルヘッダーフッター行 2018/05/02
        If Not m_FlagHeaderSelectedIndex = -1 And m_FlagHeaderSelectedIndex = Index Then
            Call PaintHeaderFooterSelectedLine(e.Graphics, sender, HeaderSelectedRect(Index), m_FlagHeaderSelectedIndex, EnumPHFTC.mm_TextHeader)
        End If

        If Not m_FlagFooterSelectedIndex = -1 And m_FlagFooterSelectedIndex = Index Then
            Call PaintHeaderFooterSelectedLine(e.Graphics, sender, FooterSelectedRect(Index), m_FlagFooterSelectedIndex, EnumPHFTC.mm_TextFooter)
        End If


        ' ExKosu counts the left page's boxes and ExIxL the right page's. ExIxL stays 0 when the
        ' right page lies past the end.
        ExKosu = GetKosu((m_PageNumL))
        If m_PageNumL + 1 <= m_TotalpageNum Then
            ExIxL = GetKosu((m_PageNumL + 1))
        End If

        If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
            '複数枚選択 2015
            ExSidx = GetTotalKosu(m_PageNumL - 1) + 1 'VBの配列は0から始まるため
            ' For a multi-selection each picture number becomes an index from the left page's
            ' first picture. Example: 6 pictures before left page 3 give a start of 7, so picture
            ' 9 gives 2.
            For Acount = 0 To GetUbound(m_SelectedPicNumArray, 0)

                Bcount = m_SelectedPicNumArray(Acount) - ExSidx
                If LayoutType = LayoutPage.SinglePage Then
                    If Bcount >= 0 And Bcount <= ExKosu - 1 Then
                        IX = 0

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    ' On spreads, indexes below the left page's count belong to the left panel and
                    ' the rest to the right.
                    If Bcount >= 0 And Bcount <= _
                    ExKosu + ExIxL - 1 Then
                        If Bcount < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                Else
                    ' On the DoublePage spread with left page 0, the index is shifted up by page
                    ' 0's count before the side is chosen.
                    If m_PageNumL = 0 Then
                        Bcount = Bcount + ExKosu
                    End If
                    If Bcount >= 0 And Bcount <= _
                    ExKosu + ExIxL - 1 Then
                        If Bcount < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If

                        If Index = IX And GetUbound(PicSelectedRect, 0) >= Bcount Then
                            Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(Bcount), Bcount)
                        End If
                    End If
                End If

            Next
        Else
            ' A single selection is drawn only when its left page is the one shown.
            If m_FlagPicSelected And m_PageNumL = m_PicAddPageNum Then
                If LayoutType = LayoutPage.SinglePage Then
                    IX = 0
                Else
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        If m_PicAddIndex < ExKosu Then
                            IX = 0
                        Else
                            IX = 1
                        End If
                    Else
                        ' On the DoublePage spread with left page 0, the selection is drawn on the
                        ' right panel.
                        If m_PageNumL = 0 Then
                            IX = 1
                        Else

                            If m_PicAddIndex < ExKosu Then
                                IX = 0
                            Else
                                IX = 1
                            End If

                        End If


                    End If

                End If

                ' The frame is drawn only on its own panel and only when a selection rectangle
                ' exists for that index.
                If Index = IX And GetUbound(PicSelectedRect, 0) >= m_PicAddIndex Then
                    Call PaintSelectedLine(e.Graphics, sender, PicSelectedRect(m_PicAddIndex), m_PicAddIndex)
                End If


            End If
        End If

        ' Page numbers: the left panel shows m_PageNumL and the right panel m_PageNumL + 1.
        If m_FlagShowNumber Then
            If Index = 0 Then
                Call PageNumDrawL(Index, e.Graphics, m_PageNumL, PageScale)
            Else
                Call PageNumDrawR(Index, e.Graphics, m_PageNumL + 1, PageScale)
            End If
        End If

        ' Binding holes are drawn only in the DoublePage layout, on both sides.
        If LayoutType = LayoutPage.DoublePage Then
            If Index = 0 Then
                Call RoundHoleDrawL(e.Graphics, PageScale)
            Else
                Call RoundHoleDrawR(e.Graphics, PageScale)
            End If
        End If


        ' The drop frame goes on the left panel for box indexes below the left page's count, and
        ' on the right panel for the rest, with the matching page number.
        If FlagDragOverDrawRectangle Then
            ExKosu = GetKosu((m_PageNumL))

            If Index = 0 Then
                If m_DragOverIndex <= ExKosu - 1 Then
                    Call DrawRectangleDropOverFromThumbnail(e.Graphics, Index, m_DragOverIndex, m_PageNumL)
                End If
            Else
                If m_DragOverIndex >= ExKosu Then
                    Call DrawRectangleDropOverFromThumbnail(e.Graphics, Index, m_DragOverIndex, m_PageNumL + 1)
                End If
            End If
        End If

        ' During an album drag-drop the target box's side and page are found from
        ' DragDropPaintPicIndex by the same rules as the selection.
        If FlagAlbumDragDropPaint Then
            Dim pg, IX2 As Integer
            Dim TargetRect As cAPIFunctions.RECTEx
            Dim BX, Bd, BS, BY As Integer


            '青線を描画　ユーザー定義ページで追加時
            If LayoutType = LayoutPage.SinglePage Then
                IX2 = 0
                pg = m_PageNumL
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ExKosu = GetKosu((m_PageNumL))
                If DragDropPaintPicIndex < ExKosu Then
                    IX2 = 0
                    pg = m_PageNumL
                Else
                    IX2 = 1
                    pg = m_PageNumL + 1
                End If
            Else
                ExKosu = GetKosu((m_PageNumL))
                If m_PageNumL = 0 Then
                    IX2 = 1
                    pg = m_PageNumL + 1
                Else
                    If DragDropPaintPicIndex < ExKosu Then
                        IX2 = 0
                        pg = m_PageNumL
                    Else
                        IX2 = 1
                        pg = m_PageNumL + 1
                    End If
                End If
            End If

            If IX2 = Index Then
                ' The returned rectangle is moved from panel to canvas coordinates by adding the
                ' panel's Left and Top, and widened by the border widths returned with it.
                TargetRect = GetWholeSelectedRect(pg, DragDropPaintPicIndex, BX, Bd, BS, BY)

                tLeft = TargetRect.intLeft
                tTop = TargetRect.intTop
                tRight = TargetRect.intRight
                tBottom = TargetRect.intBottom
                tLeft = tLeft - BX + CType(sender, System.Windows.Forms.Panel).Left
                tTop = tTop - BX + CType(sender, System.Windows.Forms.Panel).Top

                tRight = tRight + Bd + CType(sender, System.Windows.Forms.Panel).Left
                tBottom = tBottom + BS + CType(sender, System.Windows.Forms.Panel).Top

                ' The target is shown as a magenta label rectangle, which the next paint hides
                ' again at the start.
                Call SetLabelRect(DragOverRect, tLeft, tTop, tRight, tBottom, BY, BX, Bd, BS, ToColor(RGB(255, 0, 255)))

            End If

        End If

    End Sub

	Public Sub DisposePageStripe(ByVal i As Integer)
		
		' There is no check on the array itself, so PageStripe must exist and reach index i.
		If PageStripe(i) Is Nothing Then
			Exit Sub
		End If
		
		RemoveHandler PageStripe(i).Click, AddressOf PageStripe_Click
		RemoveHandler PageStripe(i).MouseMove, AddressOf PageStripe_MouseMove
		
		PageStripe(i).Dispose()
		PageStripe(i) = Nothing
		
	End Sub

	Private Sub PageStripe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim Index As Integer
		
		' The left stripe turns back and the right stripe turns forward; other Tags do nothing.
		Index = CType(sender, System.Windows.Forms.PictureBox).Tag
		
		Select Case Index
			Case 0
				PageBackward()
			Case 1
				PageForward()
		End Select
	End Sub

	Private Sub PageStripe_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Integer
		
		Index = CType(sender, System.Windows.Forms.PictureBox).Tag
		
		' In spread layouts, a stripe that turns the page shows a hand. On the spread before the
		' end (left page = total - 1) the right stripe gets the default cursor; single-page layout
		' always shows the default.
		If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
			
			If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum - 1 Then
				If Index = 1 Then
					PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Default
				Else
					PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Hand
				End If
			Else
				PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Hand
			End If
		Else
			PageStripe(Index).Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub

    Public Sub DisposeSplitterBar()
        ' Disposes the bar and clears the field, so CreateSplitterBar can make a new one.
        If PanelSplitterBar Is Nothing Then Exit Sub
        PanelSplitterBar.Dispose()
        PanelSplitterBar = Nothing
    End Sub

    Public Sub DisposeTextPageNum()
        ' Each box is disposed and cleared on its own, so either may already be missing.
        If txtLeftPageNum IsNot Nothing Then
            txtLeftPageNum.Dispose()
            txtLeftPageNum = Nothing
        End If
        If txtRightPageNum IsNot Nothing Then
            txtRightPageNum.Dispose()
            txtRightPageNum = Nothing
        End If
    End Sub

    ''' <summary>The user chose another group tab: the shown group's data is kept and the chosen one's shown.</summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' FlagTab is set while code chooses the tab, so only user changes get past this line.
        If FlagTab = True Then Exit Sub
        Dim NewIndex As Integer = TabControl2.SelectedIndex
        ' No selection, or the group already shown, changes nothing.
        If NewIndex < 0 Or NewIndex = emOldAlbumTabIndex Then Exit Sub
        ' FlagTabControl2Changed stays False during the swap and is set True again at the end.
        FlagTabControl2Changed = False
        cAlbum1.ReSetAlbumSelectedFlag()
        ' The shown group's data is kept (RestoreData stores the public variables), then the chosen
        ' group's data is read into them (SetData).
        cAlbumMultiShow.AlbumMultiShowRestoreData(emOldAlbumTabIndex, True)
        cAlbumMultiShow.m_AlbumTabIndex = NewIndex
        cAlbumMultiShow.AlbumMultiShowSetData(NewIndex)
        ' The option buttons and menu checks show the chosen group's view, as the open sets them.
        ShowPageView()
        ' The selected page becomes the chosen group's left page (page 1 for a left page of 0).
        cPublicVar.m_SelectedPageNum = If(cPublicVar.m_PageNumL <> 0, cPublicVar.m_PageNumL, 1)
        ' SetTabIndex sets FlagTab around its own SelectedIndex change, so this handler is not
        ' entered again.
        SetTabIndex(NewIndex, emOldAlbumTabIndex, True)
        ' The album thumbnail window, when open, follows the new group.
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.TabControl2.SelectedIndex = NewIndex
        End If
        FlagTabControl2Changed = True
    End Sub

    Private Sub TabControl2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        PanelColorVisibleFalse()
        ' The tab under the pointer is kept in emMouseOnTabIndex, or -1 when the pointer is on no
        ' tab.
        Dim Index As Integer = GetTabIndexAt(e.X, e.Y)
        emMouseOnTabIndex = Index
        If e.Button = MouseButtons.Left Then
            ' A click on a tab allows the change (Selecting refuses changes made by code).
            FlagTabControl2Changed = True
            FlagTabMouseDown = True
            Dim dragSize As Size = SystemInformation.DragSize
            ' A drag box of the system drag size is centred on the press point. Example: size 4x4
            ' at (50,10) gives (48,8,4,4).
            dragBox = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
        ElseIf e.Button = MouseButtons.Right Then
            ' On a right-click over a tab, the group menu's name item shows that group's name
            ' before the menu opens.
            If Index >= 0 Then mnuGroupName.Text = cAlbumMultiShow.GetAlbumGroupName(Index)
        End If
    End Sub

    Private Sub PicSlideView_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The page bitmaps are drawn first, then the dark 25-pixel title band and the frame lines
        ' over them.
        Call DrawPicSlideView(e.Graphics)
        Dim mes As String
        Dim ForeColor As Color
        Dim smallFont As New Font("MS UI Gothic", 9)
        Dim CenterStringFormat As StringFormat = New StringFormat
        Dim tmpAlbumName As String

        ' The title names the album or the template, depending on the data kind; with no name it
        ' shows only the fixed title.
        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            tmpAlbumName = m_AlbumName
        Else
            tmpAlbumName = m_AlbumFrameName
        End If

        If tmpAlbumName <> String.Empty Then
            mes = "PageView Window - " & tmpAlbumName
        Else
            mes = "PageView Window"
        End If
        CenterStringFormat.Alignment = StringAlignment.Center
        CenterStringFormat.LineAlignment = StringAlignment.Center

        ForeColor = ToColor(RGB(51, 51, 51))

        With DirectCast(sender, PictureBox)
            ' A thin black left line, thick black right and bottom lines and white inner lines
            ' give the preview a framed look.
            Using headerBrush As New SolidBrush(ForeColor), thinBlackPen As New Pen(Color.Black, 1), thickBlackPen As New Pen(Color.Black, 3), whitePen As New Pen(Color.White, 1)
                e.Graphics.FillRectangle(headerBrush, New Rectangle(0, 0, .Width, CatalogHeaderRowHeight))
                e.Graphics.DrawString(mes, smallFont, System.Drawing.Brushes.White, _
                                        New Rectangle(0, 0, .Width, CatalogHeaderRowHeight), CenterStringFormat)
                e.Graphics.DrawLine(thinBlackPen, 0, 0, 0, .ClientRectangle.Height)
                e.Graphics.DrawLine(thickBlackPen, .ClientRectangle.Width - 2, 0, .ClientRectangle.Width - 2, .ClientRectangle.Height)
                e.Graphics.DrawLine(thickBlackPen, 0, .ClientRectangle.Height - 2, .ClientRectangle.Width, .ClientRectangle.Height - 2)
                e.Graphics.DrawLine(whitePen, .ClientRectangle.Width - 4, CatalogHeaderRowHeight, .ClientRectangle.Width - 4, .ClientRectangle.Height - 4)
                e.Graphics.DrawLine(whitePen, 1, .ClientRectangle.Height - 4, .ClientRectangle.Width - 4, .ClientRectangle.Height - 4)
            End Using
        End With
        smallFont.Dispose()
        CenterStringFormat.Dispose()
    End Sub

    Private Sub PanelPageMove(ByVal tmpPageNum As Integer)
        Dim i As Integer

        ' When the target is already on screen (the left page, or in spreads the left or right
        ' page), the pages are only shown again and the page views repainted; no page move
        ' happens.
        If LayoutType = LayoutPage.SinglePage Then
            If tmpPageNum = m_PageNumL Then
                AlbumPageVisibleChange(True)
                m_FlagHatchBrush = False
                For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                    If PicPageView(i) IsNot Nothing Then
                        PicPageView(i).Refresh()
                    End If
                Next i
                Exit Sub
            End If
        Else
            If tmpPageNum = m_PageNumL Or tmpPageNum = m_PageNumL + 1 Then
                AlbumPageVisibleChange(True)
                m_FlagHatchBrush = False
                For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                    If PicPageView(i) IsNot Nothing Then
                        PicPageView(i).Refresh()
                    End If
                Next i
                Exit Sub
            End If
        End If
        ' The slide bar is repainted only when the hatch flag was already cleared.
        If m_FlagHatchBrush = False Then
            PanelSlideBar.Refresh()
        End If
        m_FlagHatchBrush = False
        ' ShowIndicatedPage moves to the page. The page then becomes the selected page, and the
        ' pages are shown and repainted.
        cAlbum1.ShowIndicatedPage(tmpPageNum, True, True)
        m_SelectedPageNum = tmpPageNum
        AlbumPageVisibleChange(True)
        cAlbum1.PagePanelRefresh()
    End Sub

    Private Sub AlbumPageVisibleChange(ByVal blnWk As Boolean)
        Dim i As Integer

        ' Tag labels follow the pages' visibility.
        For i = 0 To cDrawPicture.GetUbound(LabelIndex, 0)
            If LabelIndex(i) IsNot Nothing Then LabelIndex(i).Visible = blnWk
        Next i
        ' When hiding in DoublePage on page 0 or the last page, the background is repainted with
        ' FlagPageBackPanelPaint set.
        If blnWk = False And LayoutType = LayoutPage.DoublePage Then
            If m_PageNumL = 0 Or m_PageNumL = m_TotalpageNum Then
                FlagPageBackPanelPaint = True
                PageBackPanel.Refresh()
                FlagPageBackPanelPaint = False
            End If
        End If
        If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = blnWk
        If txtLeftPageNum IsNot Nothing Then txtLeftPageNum.Visible = blnWk
        If LabelPageNum(0) IsNot Nothing Then LabelPageNum(0).Visible = blnWk
        If PageStripe(0) IsNot Nothing Then PageStripe(0).Visible = blnWk
        ' In DoublePage on page 0 the left set stays hidden even when showing.
        If LayoutType = LayoutPage.DoublePage Then
            If m_PageNumL = 0 Then
                If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = False
                If txtLeftPageNum IsNot Nothing Then txtLeftPageNum.Visible = False
                If LabelPageNum(0) IsNot Nothing Then LabelPageNum(0).Visible = False
                If PageStripe(0) IsNot Nothing Then PageStripe(0).Visible = False
            End If
        End If
        LabelAlbumData.Visible = blnWk
        ' The right set is hidden in single-page layout and on the last page, whatever blnWk asks.
        If LayoutType = LayoutPage.SinglePage Then
            blnWk = False
        ElseIf m_PageNumL = m_TotalpageNum Then
            blnWk = False
        End If
        If PagePanel(1) IsNot Nothing Then PagePanel(1).Visible = blnWk
        If txtRightPageNum IsNot Nothing Then txtRightPageNum.Visible = blnWk
        If LabelPageNum(1) IsNot Nothing Then LabelPageNum(1).Visible = blnWk
        If PageStripe(1) IsNot Nothing Then PageStripe(1).Visible = blnWk
    End Sub

    ''' <summary>
    ''' True from a slide-button press until PanelPageMove runs; page views repaint in their
    ''' dragging state while it is set.
    ''' </summary>
    Public m_FlagHatchBrush As Boolean

    ''' <summary>The page preview shown beside the slide bar while the slide button is dragged.</summary>
    Private Sub CreatePicSlideView()
        ' Width is a third of BackPanel3, but at least 200; height is three quarters of the width
        ' plus the title band. Example: 900 gives 300 by 250.
        DisposePicSlideView()
        PicSlideView = New PictureBox
        With PicSlideView
            .Visible = False
            .BackColor = Color.Gray
            Dim W As Integer = Math.Max(200, CInt(BackPanel3.ClientRectangle.Width / 3))
            Dim H As Integer = CInt(W * 3 / 4) + CatalogHeaderRowHeight
            .Size = New Size(W, H)
            BackPanel3.Controls.Add(PicSlideView)
            ' The preview sits left of the slide bar with a 4-pixel gap and is centred vertically,
            ' with both coordinates kept at 0 or more.
            Dim x As Integer = BackPanel3.ClientRectangle.Width - W - If(PanelSlideBar IsNot Nothing, PanelSlideBar.Width, 0) - 4
            .Location = New Point(Math.Max(0, x), Math.Max(0, CInt((BackPanel3.ClientRectangle.Height - H) / 2)))
            .BringToFront()
            .Visible = True
        End With
        AddHandler PicSlideView.Paint, AddressOf PicSlideView_Paint
    End Sub

    ''' <summary>
    ''' The page the slide view should show, written by the slide button's MouseDown and MouseMove
    ''' and read by the timer.
    ''' </summary>
    Public m_PageSlideViewPageNumL As Integer

    ''' <summary>
    ''' Renders page PageNum (and the right page of a spread) into the slide view's bitmaps with the
    ''' page's layout template; FlagQuality False is the quick render used while dragging.
    ''' </summary>
    Private Sub GethViewBitmap(ByVal PageNum As Integer, ByVal FlagQuality As Boolean)
        ' Old bitmaps are freed before new ones are made. A spread gets two side-by-side bitmaps,
        ' each (width - 8) / 2 wide. Example: a 300x250 view gives 146 by 217.
        If PicSlideView Is Nothing Then Exit Sub
        cAlbumPageSlideLayout.DeletehViewBitmap()
        Dim nPage As Integer = If(LayoutType = LayoutPage.SinglePage, 1, 2)
        Dim W As Integer = CInt((PicSlideView.ClientRectangle.Width - 8) / nPage)
        Dim H As Integer = PicSlideView.ClientRectangle.Height - CatalogHeaderRowHeight - 8
        If W <= 0 Or H <= 0 Then Exit Sub
        For i As Integer = 0 To nPage - 1
            Dim tmpPageNum As Integer = PageNum + i
            ' Pages outside 1 to total are skipped and their slots stay empty, so page 0 shows
            ' nothing in the preview.
            If tmpPageNum < 1 Or tmpPageNum > m_TotalpageNum Then Continue For
            Dim rc As cAPIFunctions.RECTEx
            cAPIFunctions.SetRect(rc, 0, 0, W, H)
            cAlbumPageSlideLayout.m_hViewBitmap(i) = cAlbumPageSlideLayout.GethBitmap(rc)
            If cAlbumPageSlideLayout.m_hViewBitmap(i) = 0 Then Continue For
            ' Layout styles 1 to 4 each have their own template drawer; any other style leaves the
            ' bitmap blank.
            Select Case cPageAttribute.GetLayoutStyle(tmpPageNum)
                Case 1 : cAlbumPageSlideLayout.TemplateDraw1(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 2 : cAlbumPageSlideLayout.TemplateDraw2(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 3 : cAlbumPageSlideLayout.TemplateDraw3(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 4 : cAlbumPageSlideLayout.TemplateDraw4(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
            End Select
        Next
        PicSlideView.Refresh()
    End Sub

    ''' <summary>
    ''' Holds the page drawn last and whether that drawing was the full-quality one; the timer stops
    ''' when both match the wanted page.
    ''' </summary>
    Public m_emPicSlideViewInfo As Thumbnail.PicSlideViewInfo

    ''' <summary>
    ''' Returns 0 when a slider part is missing or an error occurs, and 1 for an album of one page
    ''' or less.
    ''' </summary>
    Private Function GetPageNumFromSliderButtonPos() As Integer
        Dim tmpY As Single
        Dim tmpPageNum As Integer
        Dim AreaMaxY As Single
        Dim PosStep As Single

        If PanelFirstPageButton Is Nothing Then Return 0
        If PanelLastPageButton Is Nothing Then Return 0
        If PanelSlideButton Is Nothing Then Return 0

        Try

            ' The offset is measured from the first-page button's bottom and clamped at 0; the
            ' track length leaves room for the button's height.
            tmpY = PanelSlideButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height)
            If tmpY < 0 Then
                tmpY = 0
            End If
            AreaMaxY = PanelLastPageButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height) - PanelSlideButton.Height
            If m_TotalpageNum > 1 Then
                ' Each page gets an equal share of the track. Example: a 180-pixel track and 10
                ' pages give 20 pixels a page; offset 45 gives floor(2.25) + 1 = 3, and offset 180
                ' gives 10.
                PosStep = AreaMaxY / (m_TotalpageNum - 1)
                tmpPageNum = Math.Floor(tmpY / PosStep) + 1
                If tmpPageNum > m_TotalpageNum Then tmpPageNum = m_TotalpageNum
                Return tmpPageNum
            Else
                Return 1
            End If
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The width of the icon column, used for Panel2 and for the slide bar's width.
    ''' </summary>
    Private Const IconColWidth As Integer = 20

    Private Sub PageSlideButttonVisibleFalse()
        ' Nothing is hidden when the page-number boxes are missing; the buttons are hidden only
        ' when all three exist.
        If txtLeftPageNum Is Nothing Then Exit Sub
        If txtRightPageNum Is Nothing Then Exit Sub
        txtLeftPageNum.Visible = False
        txtRightPageNum.Visible = False
        If PanelFirstPageButton Is Nothing Then Exit Sub
        If PanelLastPageButton Is Nothing Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        If PicSlideBar IsNot Nothing Then
            ' The bar's image is disposed and cleared before the buttons are hidden.
            If PicSlideBar.Image IsNot Nothing Then
                PicSlideBar.Image.Dispose()
                PicSlideBar.Image = Nothing
            End If
        End If
        PanelFirstPageButton.Visible = False
        PanelLastPageButton.Visible = False
        PanelSlideButton.Visible = False
    End Sub

    ''' <summary>
    ''' When True, SetPageSlideBar skips its closing DoEvents.
    ''' </summary>
    Dim FlagSplitter As Boolean

    ''' <summary>Moves the page canvas from the old group's tab into the new one's.</summary>
    Private Sub SetAlbumCanvasPage(ByVal tmpTabIndex As Integer, ByVal tmpOldTabIndex As Integer)
        ' The canvas is removed from a valid old tab and added to a valid new tab, where it fills
        ' the tab. With equal indexes it is removed and added back.
        If tmpOldTabIndex >= 0 And tmpOldTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages(tmpOldTabIndex).Controls.Remove(PageBackPanel)
        End If
        If tmpTabIndex >= 0 And tmpTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages(tmpTabIndex).Controls.Add(PageBackPanel)
            PageBackPanel.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' The tops the page controls have at scroll value 0, read by VScroll2Proc; the curr...Left
    ''' fields below serve HScroll2Proc the same way.
    ''' </summary>
    Dim currtxtLeftPageNumTop1 As Integer

    Dim currPagePanelTop1 As Integer

    Dim currPageStripeTop1 As Integer

    Dim currLabelPageNumTop1 As Integer

    Dim currtxtRightPageNumTop1 As Integer

    Dim currPagePanelTop2 As Integer

    Dim currPageStripeTop2 As Integer

    Dim currLabelPageNumTop2 As Integer

    Dim currLabelAlbumDataTop As Integer

    Dim currLabelGroupNameTop As Integer

    ''' <summary>
    ''' The selection kind read by Tag 1 of mnuTextSetting1_Click in place of m_PHFTCSelect.
    ''' </summary>
    Dim emTempPHFTCSelect As cPublicVar.EnumPHFTC

    ''' <summary>
    ''' The 10-group count: mnu10Group_Click sets it and mnuMaxGroupNum_DropDownOpening checks
    ''' against it.
    ''' </summary>
    Private Const MaxStep As Integer = 10

    ''' <summary>
    ''' Selects every box of the chosen kind on the shown spread for one format change. The boxes
    ''' are highlighted and the tool bars show the format of the focused box's page. It needs a
    ''' selection kind and is refused while m_FlagPrePrint is set or while drawing.
    ''' </summary>
    Private Sub AllControlSelect()
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080425
        If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080425

        PanelColorVisibleFalse()

        If m_PHFTCSelect = EnumPHFTC.mm_None Then
            MessageBox.Show("書式を変更するコントロールを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Application.DoEvents()

        Dim SelectIndexStart As Integer
        Dim SelectIndexEnd As Integer
        Dim FlagFirstForBold As Boolean
        Dim FlagFirstForULin As Boolean

        Dim index As Integer
        Dim LCtrlEnd As Integer
        Dim RCtrlStart As Integer
        Dim RCtrlEnd As Integer
        Dim MaxControl As Integer
		Dim tmpPageNumR As Integer
		Dim SelectIndex As Integer
		Dim SelectColorIndex As Color = SystemColors.Highlight

		' The left count is the left page's boxes. On spreads the right page's boxes are added,
		' and headers and footers count 2 instead of 1.
		LCtrlEnd = cPageAttribute.GetKosu(m_PageNumL)
		RCtrlStart = 0
		RCtrlEnd = 1
		tmpPageNumR = m_PageNumL
		If LayoutType <> LayoutPage.SinglePage Then
			RCtrlStart = cPageAttribute.GetKosu(m_PageNumL + 1)
			RCtrlEnd = 2
			' The format is read from the right page when the focused box index is past the left
			' page's boxes. Example: 3 left and 2 right boxes with focus on box 4 use the right
			' page; five boxes are highlighted.
			If m_GetFocusPTCIndex >= LCtrlEnd Then
				tmpPageNumR = m_PageNumL + 1
			End If
		End If
		MaxControl = LCtrlEnd + RCtrlStart

		' Background colours are reset first, then m_FlagAllCtrlFormatChange marks that later
		' format commands apply to all boxes.
		ResetCtrlBackColor()
        m_FlagAllCtrlFormatChange = True

        Select Case m_PHFTCSelect
            Case EnumPHFTC.mm_TextHeader
                FlagFirstForBold = cPageAttribute.GetHeaderFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetHeaderULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetHeaderFontColor(tmpPageNumR)
				' Every header or footer box up to the side count is read, so all of them must
				' exist.
				TextHeader(m_FlagHeaderSelectedIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To RCtrlEnd - 1
					TextHeader(index).BackColor = SelectColorIndex
				Next
			Case EnumPHFTC.mm_ExTitle
				FlagFirstForBold = cPageAttribute.GetTitleFontBold(tmpPageNumR)
				FlagFirstForULin = cPageAttribute.GetTitleULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetTitleFontColor(tmpPageNumR)
				'GetTitleFontColor関数を元の位置へ(080428)
				ExTitle(m_GetFocusPTCIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To MaxControl - 1
					ExTitle(index).BackColor = SelectColorIndex
				Next
            Case EnumPHFTC.mm_ExComment
                FlagFirstForBold = cPageAttribute.GetCommentFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetCommentULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetCommentFontColor(tmpPageNumR)
                ExComment(m_GetFocusPTCIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To MaxControl - 1
					ExComment(index).BackColor = SelectColorIndex
				Next
            Case EnumPHFTC.mm_TextFooter
                FlagFirstForBold = cPageAttribute.GetFooterFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetFooterULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetFooterFontColor(tmpPageNumR)
				TextFooter(m_FlagFooterSelectedIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To RCtrlEnd - 1
					TextFooter(index).BackColor = SelectColorIndex
				Next
        End Select

        ' The colour bars and the bold and underline buttons show the chosen page's format; tool
        ' bar 3 follows only when it is in use.
        m_AlbumFontColorIndex = SelectIndex
		Me.PicFontButton2.BackColor = cAlbum2.ToColor(SelectIndex)
		Me.PicFontButton3.BackColor = cAlbum2.ToColor(SelectIndex)
		Me.PicFontButton2.Refresh()
		Me.PicFontButton3.Refresh()
		Me.文字太さToolStripButton2.Checked = FlagFirstForBold
		Me.下線ToolStripButton2.Checked = FlagFirstForULin
		If FlagToolBar3 Then
			Me.文字太さToolStripButton3.Checked = FlagFirstForBold
			Me.下線ToolStripButton3.Checked = FlagFirstForULin
		End If
	End Sub

    ''' <summary>
    ''' Selection saved for the logo button's Retry path, which restores header or footer and both
    ''' indexes from these fields.
    ''' </summary>
    Friend m_OldPHFTCSelect As cPublicVar.EnumPHFTC

    Friend m_OldFlagHeaderSelectedIndex As Integer

    Friend m_OldFlagFooterSelectedIndex As Integer

    ''' <summary>True when a selected picture is a HEIC/HEIF file.</summary>
    Private Function CheckIfHEICFileInclude() As Boolean
        For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
            ' The i-th selected item's number + 1 is its index in strMyFile. Out-of-range indexes
            ' are skipped, and the first .HEIC or .HEIF extension, in any case, returns True.
            Dim idx As Integer = cPublicVar.PicNumStorage(i) + 1
            If idx < 1 Or idx > cDrawPicture.GetUbound(strMyFile, 0) Then Continue For
            Select Case Path.GetExtension(strMyFile(idx)).ToUpper
                Case ".HEIC", ".HEIF"
                    Return True
            End Select
        Next
        Return False
    End Function

	Private Sub HScroll2Proc(ByVal newScrollValue As Integer)
		' The horizontal twin of VScroll2Proc: each control goes to its saved left minus the
		' scroll value, under the same FlagScroll guard.
		If FlagScroll Then Exit Sub

		If LayoutType = LayoutPage.SinglePage Then
			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Left = currtxtLeftPageNumLeft1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If
			PagePanel(0).Left = currPagePanelLeft1 - newScrollValue
			PageStripe(0).Left = currPageStripeLeft1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Left = currLabelPageNumLeft1 - newScrollValue
			PagePanel(0).Refresh()
		Else

			If txtLeftPageNum IsNot Nothing Then
				txtLeftPageNum.Left = currtxtLeftPageNumLeft1 - newScrollValue
				txtLeftPageNum.Refresh()
			End If

			If txtRightPageNum IsNot Nothing Then
				txtRightPageNum.Left = currtxtRightPageNumLeft1 - newScrollValue
				txtRightPageNum.Refresh()
			End If
			PagePanel(0).Left = currPagePanelLeft1 - newScrollValue
			PageStripe(0).Left = currPageStripeLeft1 - newScrollValue
			PageStripe(0).Refresh()
			LabelPageNum(0).Left = currLabelPageNumLeft1 - newScrollValue

			PagePanel(1).Left = currPagePanelLeft2 - newScrollValue
			PageStripe(1).Left = currPageStripeLeft2 - newScrollValue
			PageStripe(1).Refresh()
			LabelPageNum(1).Left = currLabelPageNumLeft2 - newScrollValue
			LabelPageNum(1).Refresh()
			PagePanel(0).Refresh()
			PagePanel(1).Refresh()

			' On left page 0 and on the last page the background is repainted too.
			If m_PageNumL = 0 Then
				'表紙時はページ背景を再描画する

				PageBackPanel.Refresh()

			ElseIf m_PageNumL = m_TotalpageNum Then
				'裏表紙時はページ背景を再描画する

				PageBackPanel.Refresh()
			End If
		End If


		LabelAlbumData.Left = currLabelAlbumDataLeft - newScrollValue
		LabelAlbumData.Refresh()

		LabelGroupName.Left = currLabelGroupNameLeft - newScrollValue
		LabelGroupName.Refresh()

		cAlbumTag.LabelIndexMove()

	End Sub

    Private Sub PagePanelSelect()
        'フォーカス移動用
        Try
            ' The left panel gets focus when it is visible; otherwise the right one does, and
            ' errors are ignored.
            If PagePanel(0) Is Nothing = False Then
                If PagePanel(0).Visible = True Then
                    PagePanel(0).Select()
                Else
                    If PagePanel(1) Is Nothing = False Then
                        PagePanel(1).Select()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

	Private Sub AlbumMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
		
		' Ctrl is tested first, so Ctrl+Shift uses the Ctrl setting. Each setting can be none,
		' page move, scale or vertical scroll.
		Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
		Dim Wheel As Single
		
		Wheel = e.Delta
		
		'-20101001
		If (Shift And System.Windows.Forms.Keys.Control) <> 0 Then
			Select Case cPublicVar.m_AlbumCtrlWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		ElseIf (Shift And System.Windows.Forms.Keys.Shift) <> 0 Then 
			Select Case cPublicVar.m_AlbumShiftWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		Else
			Select Case cPublicVar.m_AlbumWheel
				Case cPublicVar.EnumWheelKind.MM_None
					Exit Sub
				Case cPublicVar.EnumWheelKind.MM_PicPageMove
					GoTo PageMove
				Case cPublicVar.EnumWheelKind.MM_PicScale
					GoTo PicScale
				Case cPublicVar.EnumWheelKind.MM_TateScroll
					GoTo TateScroll
				Case Else
					Exit Sub
			End Select
		End If
		
' With the direction flag False the wheel is inverted. A positive value clicks the 縮小 button of
' the visible tool bar, any other value the 拡大 button.
PicScale: 
		If cPublicVar.m_FlagPicScaleWheelDirection = False Then
			Wheel = Wheel * - 1
		End If
		
		If Wheel > 0 Then
			If 縮小ToolStripButton2.Visible = True Then
				縮小ToolStripButton2.PerformClick()
			ElseIf 縮小ToolStripButton3.Visible = True Then 
				縮小ToolStripButton3.PerformClick()
			End If
		Else
			If 拡大ToolStripButton2.Visible = True Then
				拡大ToolStripButton2.PerformClick()
			ElseIf 拡大ToolStripButton3.Visible = True Then 
				拡大ToolStripButton3.PerformClick()
			End If
		End If
		Exit Sub
PageMove: 
		' With the direction flag False the wheel is inverted; a positive value turns back and any
		' other value forward.
		If cPublicVar.m_FlagPageMoveWheelDirection = False Then
			Wheel = Wheel * - 1
		End If
		If Wheel > 0 Then
			PageBackward()
		Else
			PageForward()
		End If
		Exit Sub
TateScroll: 
		' Only a visible scroll bar moves, 50 units a step whatever the Delta size.
		With VScroll2
			If .Visible = False Then
				Exit Sub
			End If
			If Wheel > 0 Then
				If (.Value - 50) >= .Minimum Then
					.Value = .Value - 50
				Else
					.Value = .Minimum
				End If
			Else
				' The highest value reached is Maximum - LargeChange + 1. Example: Maximum 500 and
				' LargeChange 100 give 401.
				If (.Value + 50) < (.Maximum - .LargeChange + 1) Then
					.Value = .Value + 50
				Else
					.Value = .Maximum - .LargeChange + 1
				End If
			End If
		End With
	End Sub

    '=================================================================================
    '関数名等 : PagePanelSelectedRectVisibleFalse
    '=================================================================================
    Private Sub PagePanelSelectedRectVisibleFalse(ByVal Index As Integer)
        Dim ExKosu As Integer
        Dim Bcount As Integer
        Dim Ccount As Integer
        Dim Ecount As Integer
        Dim Fcount As Integer

        ' Header and footer labels are hidden only when the jagged array reaches this side's
        ' index.
        If GetUbound(HeaderSelectedRect, 0) >= Index Then
            For Bcount = 0 To GetUbound(HeaderSelectedRect(Index), 0)
                If Not HeaderSelectedRect(Index)(Bcount) Is Nothing Then
                    HeaderSelectedRect(Index)(Bcount).Visible = False
                End If
            Next
        End If

        If GetUbound(FooterSelectedRect, 0) >= Index Then
            For Ccount = 0 To GetUbound(FooterSelectedRect(Index), 0)
                If Not FooterSelectedRect(Index)(Ccount) Is Nothing Then
                    FooterSelectedRect(Index)(Ccount).Visible = False
                End If
            Next
        End If

        ' The left panel owns picture boxes 0 to left count - 1 and the right panel owns the rest,
        ' matching PagePanel_Paint's side rule.
        ExKosu = GetKosu((m_PageNumL))

        If Index = 0 Then
            For Ecount = 0 To ExKosu - 1

                If GetUbound(PicSelectedRect, 0) >= Ecount Then
                    For Fcount = 0 To GetUbound(PicSelectedRect(Ecount), 0)
                        If Not PicSelectedRect(Ecount)(Fcount) Is Nothing Then
                            PicSelectedRect(Ecount)(Fcount).Visible = False
                        End If
                    Next
                End If
            Next
        Else
            For Ecount = ExKosu To GetUbound(PicSelectedRect, 0)
                For Fcount = 0 To GetUbound(PicSelectedRect(Ecount), 0)
                    If Not PicSelectedRect(Ecount)(Fcount) Is Nothing Then
                        PicSelectedRect(Ecount)(Fcount).Visible = False
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>The frame lines of the page's boxes, in the colours set for the page side (m_AlbumAngleInfo).</summary>
    Private Sub DrawAlbumAngle(ByVal g As Graphics, ByVal Index As Integer)
        ' The colour set is chosen by layout and side: single page, left panel (0) or right panel.
        If PagePanel Is Nothing OrElse Index > PagePanel.Length - 1 OrElse PagePanel(Index) Is Nothing Then Exit Sub
        Dim ang As Thumbnail.EnumAngle
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ang = Thumbnail.EnumAngle.mm_Single
        ElseIf Index = 0 Then
            ang = Thumbnail.EnumAngle.mm_Left
        Else
            ang = Thumbnail.EnumAngle.mm_Right
        End If
        Dim info = cAlbumLayout.m_AlbumAngleInfo(ang)
        ' Each visible child gets a colour by kind: a PictureBoxEx by its type, the others by
        ' finding the control itself in their box arrays. A control with no colour index is
        ' skipped.
        For Each c As Control In PagePanel(Index).Controls
            If Not c.Visible Then Continue For
            Dim colorIndex As Integer = -1
            If TypeOf c Is PictureBoxEx Then
                colorIndex = info.tmpPicStyleColor
            ElseIf ExTitle IsNot Nothing AndAlso Array.IndexOf(ExTitle, c) >= 0 Then
                colorIndex = info.tmpTitleStyleColor
            ElseIf ExComment IsNot Nothing AndAlso Array.IndexOf(ExComment, c) >= 0 Then
                colorIndex = info.tmpCommentStyleColor
            ElseIf TextHeader IsNot Nothing AndAlso Array.IndexOf(TextHeader, c) >= 0 Then
                colorIndex = info.tmpHeaderStyleColor
            ElseIf TextFooter IsNot Nothing AndAlso Array.IndexOf(TextFooter, c) >= 0 Then
                colorIndex = info.tmpFooterStyleColor
            ElseIf ExMamezu IsNot Nothing AndAlso Array.IndexOf(ExMamezu, c) >= 0 Then
                colorIndex = info.tmpMamezuStyleColor
            End If
            If colorIndex < 0 Then Continue For
            Dim r As Rectangle = c.Bounds
            ' The frame is 1 pixel outside the control's bounds, which are in panel coordinates
            ' like the Graphics.
            r.Inflate(1, 1)
            Using p As New Pen(cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(colorIndex)), 1)
                g.DrawRectangle(p, r)
            End Using
        Next
    End Sub

    ''' <summary>The drop frame round picture DragOverIndex on page panel Index.</summary>
    Private Sub DrawRectangleDropOverFromThumbnail(ByVal g As Graphics, ByVal Index As Integer, ByVal DragOverIndex As Integer, ByVal PageNum As Integer)
        ' A 3-pixel magenta frame is drawn 2 pixels outside the picture box; a missing box draws
        ' nothing.
        If ExPic Is Nothing OrElse DragOverIndex < 0 OrElse DragOverIndex > ExPic.Length - 1 Then Exit Sub
        If ExPic(DragOverIndex) Is Nothing Then Exit Sub
        Dim r As Rectangle = ExPic(DragOverIndex).Bounds
        r.Inflate(2, 2)
        Using p As New Pen(cAlbum2.ToColor(RGB(255, 0, 255)), 3)
            g.DrawRectangle(p, r)
        End Using
    End Sub

    ''' <summary>The group tab under the point (client coordinates of TabControl2), or -1.</summary>
    Private Function GetTabIndexAt(ByVal X As Integer, ByVal Y As Integer) As Integer
        ' Returns the first tab whose rectangle holds the point, or -1 when none does.
        For i As Integer = 0 To TabControl2.TabCount - 1
            If TabControl2.GetTabRect(i).Contains(X, Y) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Draws the slide view's page bitmaps below its title band.</summary>
    Private Sub DrawPicSlideView(ByVal g As Graphics)
        If PicSlideView Is Nothing Then Exit Sub
        ' The view is cleared to grey, then up to two page bitmaps are drawn left to right from x
        ' 4, 2 pixels apart, just under the title band.
        g.Clear(Color.Gray)
        Dim x As Integer = 4
        For i As Integer = 0 To 1
            Dim hBmp As Integer = cAlbumPageSlideLayout.m_hViewBitmap(i)
            If hBmp = 0 Then Continue For
            ' The Bitmap made from the handle is disposed after each draw; the handle itself is
            ' freed by DeletehViewBitmap.
            Using bmp As Bitmap = Image.FromHbitmap(New IntPtr(hBmp))
                g.DrawImage(bmp, x, CatalogHeaderRowHeight + 4)
                x += bmp.Width + 2
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The height of the slide view's title band, used for its size, its bitmap height and its
    ''' drawing.
    ''' </summary>
    Private Const CatalogHeaderRowHeight As Integer = 25

    ''' <summary>
    ''' The lefts the page controls have at horizontal scroll value 0, read by HScroll2Proc.
    ''' </summary>
    Dim currtxtLeftPageNumLeft1 As Integer

    Dim currPagePanelLeft1 As Integer

    Dim currPageStripeLeft1 As Integer

    Dim currLabelPageNumLeft1 As Integer

    Dim currtxtRightPageNumLeft1 As Integer

    Dim currPagePanelLeft2 As Integer

    Dim currPageStripeLeft2 As Integer

    Dim currLabelPageNumLeft2 As Integer

    Dim currLabelAlbumDataLeft As Integer

    Dim currLabelGroupNameLeft As Integer

End Class
End Namespace
