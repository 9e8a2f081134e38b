' Runs the vertical page slider beside the album view: it lays out the first-page, last-page and
' draggable slide buttons, paints a page-number scale, and converts between slider position and
' page number in both directions. A drag runs in four steps. MouseDown hides the album pages,
' hatches the page views and opens the preview. MouseMove moves the button and asks GethViewBitmap
' for a quick preview (second argument False). The timer redraws once with True after the pointer
' rests. MouseUp closes the preview and navigates through PanelPageMove.
' FlagPanelSlideButtonMouseDown, m_FlagHatchBrush and m_emPicSlideViewInfo carry the drag state
' between these handlers.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports FreePhotomasterPro.NET.cFileIO
Imports CoreLab.PortableDevice
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows or hides the album page controls as a group. The right-hand side is forced hidden in
    ''' single-page layout, or when the left page is the last page. In double-page layout, the
    ''' left-hand side is kept hidden whenever m_PageNumL is 0, even when blnWk is True.
    ''' </summary>
    Private Sub AlbumPageVisibleChange(ByVal blnWk As Boolean)
        Dim i As Integer

        ' GetUbound supplies the upper index; empty slots in the label array are skipped.
        For i = 0 To cDrawPicture.GetUbound(LabelIndex, 0)
            If LabelIndex(i) IsNot Nothing Then LabelIndex(i).Visible = blnWk
        Next i
        If blnWk = False And LayoutType = LayoutPage.DoublePage Then
            If m_PageNumL = 0 Or m_PageNumL = m_TotalpageNum Then
                ' Refresh paints synchronously, so the page back panel's paint code sees
                ' FlagPageBackPanelPaint as True only for this one repaint.
                FlagPageBackPanelPaint = True
                PageBackPanel.Refresh()
                FlagPageBackPanelPaint = False
            End If
        End If
        If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = blnWk
        If txtLeftPageNum IsNot Nothing Then txtLeftPageNum.Visible = blnWk
        If LabelPageNum(0) IsNot Nothing Then LabelPageNum(0).Visible = blnWk
        If PageStripe(0) IsNot Nothing Then PageStripe(0).Visible = blnWk
        If LayoutType = LayoutPage.DoublePage Then
            If m_PageNumL = 0 Then
                If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = False
                If txtLeftPageNum IsNot Nothing Then txtLeftPageNum.Visible = False
                If LabelPageNum(0) IsNot Nothing Then LabelPageNum(0).Visible = False
                If PageStripe(0) IsNot Nothing Then PageStripe(0).Visible = False
            End If
        End If
        LabelAlbumData.Visible = blnWk
        ' blnWk is reused from here on for the right-hand controls; it is passed ByVal, so the
        ' caller's value is unchanged.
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
    ''' Only the left button starts a drag. m_FlagHatchBrush is set before the page views are
    ''' refreshed so that they repaint hatched. ReDrawCompleted is cleared before the timer starts,
    ''' so the first tick does the full redraw of the current left page.
    ''' </summary>
    Private Sub PanelSlideButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                cAlbum1.ReSetAlbumSelectedFlag()
                If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
                    AlbumPageVisibleChange(False)
                End If
                m_FlagHatchBrush = True
                Dim i As Integer
                For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                    If PicPageView(i) IsNot Nothing Then
                        PicPageView(i).Refresh()
                    End If
                Next i
                ' The grab offset inside the button; MouseMove subtracts it so the point that was
                ' clicked stays under the cursor.
                SlideButtonMouseDownY = e.Y
                CreatePicSlideView()
                m_PageSlideViewPageNumL = m_PageNumL
                GethViewBitmap(m_PageNumL, False)
                m_emPicSlideViewInfo.emPageNum = m_PageNumL
                m_emPicSlideViewInfo.ReDrawCompleted = False
                PicSlideBar.Refresh()
                TimerPageSlideView.Enabled = True
                FlagPanelSlideButtonMouseDown = True
        End Select
    End Sub
    ''' <summary>
    ''' Moves the slide button with the cursor and keeps the preview on the spread under it.
    ''' Example: Top 100, grabbed at y 8, cursor now at y 20 gives tmpY 112, so the button moves 12
    ''' pixels down.
    ''' </summary>
    Private Sub PanelSlideButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpY As Single
        Dim tmpPageNum As Integer
        tmpY = DirectCast(sender, System.Windows.Forms.Button).Top - SlideButtonMouseDownY + e.Y
        DirectCast(sender, System.Windows.Forms.Button).Cursor = Cursors.Hand
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The button top may range from just below the first-page button to the last-page
            ' button's top minus the button height, plus 2 pixels.
            If (tmpY >= PanelFirstPageButton.Top + PanelFirstPageButton.Height) And (tmpY <= PanelLastPageButton.Top - DirectCast(sender, System.Windows.Forms.Button).Height + 2) Then
                ' Skips the work when the cursor's y relative to the button has not changed since
                ' the last move.
                If OldPanelSlideButtonY <> e.Y Then
                    DirectCast(sender, System.Windows.Forms.Button).Location = New Point(DirectCast(sender, System.Windows.Forms.Button).Left, tmpY)
                    DirectCast(sender, System.Windows.Forms.Button).Refresh()
                    tmpPageNum = GetPageNumFromSliderButtonPos()
                    PicSlideBar.Refresh()
                    If tmpPageNum > m_TotalpageNum Then
                        OldPanelSlideButtonY = e.Y
                        Exit Sub
                    End If
                    ' The tooltip is set before snapping, so it shows the raw page under the
                    ' slider rather than the spread's left page.
                    ToolTip1.SetToolTip(DirectCast(sender, System.Windows.Forms.Button), tmpPageNum.ToString)
                    ' Snaps to the left page of a spread. In Single_DoublePage an even page drops
                    ' to the odd one before it (4 becomes 3). In DoublePage an odd page drops to
                    ' the even one (5 becomes 4, 1 becomes 0).
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        If tmpPageNum Mod 2 = 0 Then
                            tmpPageNum = tmpPageNum - 1
                        End If
                    ElseIf LayoutType = LayoutPage.DoublePage Then
                        If tmpPageNum Mod 2 = 1 Then
                            tmpPageNum = tmpPageNum - 1
                        End If
                    End If
                    ' Still on the same spread: no new preview is requested, and only the timer is
                    ' re-armed.
                    If OldSlidePageNum = tmpPageNum Then
                        TimerPageSlideView.Enabled = True
                        OldPanelSlideButtonY = e.Y
                        Exit Sub
                    End If
                    ' Disabling and then re-enabling a Windows Forms timer restarts its interval.
                    ' The full redraw therefore waits until the pointer has rested on one spread
                    ' for a whole interval.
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
    ''' <summary>
    ''' One-shot redraw: if the preview already shows the requested page fully drawn, the timer just
    ''' stops. Otherwise it draws with the second argument True, marks the page complete and stops.
    ''' </summary>
    Private Sub TimerPageSlideView_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPageSlideView.Tick
        If m_emPicSlideViewInfo.emPageNum = m_PageSlideViewPageNumL AndAlso m_emPicSlideViewInfo.ReDrawCompleted Then
            DirectCast(sender, System.Windows.Forms.Timer).Enabled = False
            Exit Sub
        End If
        GethViewBitmap(m_PageSlideViewPageNumL, True)
        m_emPicSlideViewInfo.emPageNum = m_PageSlideViewPageNumL
        m_emPicSlideViewInfo.ReDrawCompleted = True
        PicSlideBar.Refresh()
        DirectCast(sender, System.Windows.Forms.Timer).Enabled = False
    End Sub
    ''' <summary>
    ''' The page is read from the button position before anything is torn down. The raw page is
    ''' passed on without spread snapping; PanelPageMove accepts either page of the shown spread.
    ''' </summary>
    Private Sub PanelSlideButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpPageNum As Integer
        tmpPageNum = GetPageNumFromSliderButtonPos()
        ' Stopping the timer before the preview is disposed ensures that no tick runs for a drag
        ' that has already ended.
        TimerPageSlideView.Enabled = False
        DisposePicSlideView()
        ' Lets pending messages, such as repaints after the preview closes, run before the page
        ' change starts.
        System.Windows.Forms.Application.DoEvents()
        PanelPageMove(tmpPageNum)
        ' Cleared last: while PanelPageMove runs, SetPageSlideButton leaves the button where it
        ' was dropped.
        FlagPanelSlideButtonMouseDown = False
    End Sub
    ''' <summary>
    ''' Navigates to a page. If that page is already shown (equal to m_PageNumL in single layout, or
    ''' m_PageNumL or m_PageNumL + 1 otherwise), it only restores the page controls and removes the
    ''' hatching. Example: double layout with m_PageNumL 4 and a target of 5 causes no page change.
    ''' </summary>
    Private Sub PanelPageMove(ByVal tmpPageNum As Integer)
        Dim i As Integer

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
        ' m_FlagHatchBrush is False when no drag preceded this call, as with the first/last button
        ' clicks, so the slide bar panel is repainted here.
        If m_FlagHatchBrush = False Then
            PanelSlideBar.Refresh()
        End If
        m_FlagHatchBrush = False
        ' m_SelectedPageNum is recorded after ShowIndicatedPage, and the page controls are shown
        ' again afterwards so they match the new page.
        cAlbum1.ShowIndicatedPage(tmpPageNum, True, True)
        m_SelectedPageNum = tmpPageNum
        AlbumPageVisibleChange(True)
        cAlbum1.PagePanelRefresh()
    End Sub

    Private Sub PanelFirstPageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses the same path as a drop, so clicking while page 1 is already shown only restores
        ' visibility.
        PanelPageMove(1)
    End Sub
    Private Sub PanelLastPageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        PanelPageMove(m_TotalpageNum)
    End Sub

    ''' <summary>
    ''' Hides the page-number boxes and the slider buttons and frees the scale bitmap. If either
    ''' text box is missing, nothing is done. If any slider button is missing, only the text boxes
    ''' are hidden. The buttons stay hidden until SetPageSlideButton shows them again.
    ''' </summary>
    Private Sub PageSlideButttonVisibleFalse()
        If txtLeftPageNum Is Nothing Then Exit Sub
        If txtRightPageNum Is Nothing Then Exit Sub
        txtLeftPageNum.Visible = False
        txtRightPageNum.Visible = False
        If PanelFirstPageButton Is Nothing Then Exit Sub
        If PanelLastPageButton Is Nothing Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        If PicSlideBar IsNot Nothing Then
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
    ''' Places the row label just left of btnPageView and the row combo just left of the label. The
    ''' vertical position is (button top + button height − control height) / 2; for example, top 4,
    ''' height 20 and label height 12 give 6.
    ''' </summary>
    Private Sub ComboPicPageViewRowVisible(ByVal blnWk As Boolean)
        If LabelPicPageViewRow IsNot Nothing Then
            With LabelPicPageViewRow
                .Visible = False
                .Location = New Point(btnPageView.Left - .Width - 5, CInt((btnPageView.Top + btnPageView.Height - .Height) / 2))
                .Visible = blnWk
            End With
        End If
        If ComboPicPageViewRow IsNot Nothing Then
            ' Setting SelectedIndex raises SelectedIndexChanged. FlagCombo is True only during
            ' this programmatic change, so a handler can tell it apart from a user choice.
            FlagCombo = True
            With ComboPicPageViewRow
                .Visible = False
                .Location = New Point(LabelPicPageViewRow.Left - .Width - 2, CInt((btnPageView.Top + btnPageView.Height - .Height) / 2))
                ' A row count of 3 maps to the first entry; any other count maps to the second.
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
    ''' Converts the slide button's top into a page number. The track length excludes the button
    ''' height, and each page gets an equal step of track / (pages − 1). Example: track 200 and 11
    ''' pages give a step of 20, so an offset of 45 gives floor(2.25) + 1 = 3. Returns 1 for a
    ''' single page and 0 if a button is missing.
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

            tmpY = PanelSlideButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height)
            ' A button above the track start counts as offset 0, so the page never goes below 1.
            If tmpY < 0 Then
                tmpY = 0
            End If
            AreaMaxY = PanelLastPageButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height) - PanelSlideButton.Height
            If m_TotalpageNum > 1 Then
                ' A zero-length track makes the division non-finite. Converting that result to
                ' Integer throws, and the Catch returns 0.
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
    Private Sub SetSliderButtonPos()

    End Sub
    ''' <summary>
    ''' Inverse of GetPageNumFromSliderButtonPos for the current left page. The result is track top
    ''' + ceiling(step × (page − 1)). Rounding up keeps the reverse floor on the same page: with
    ''' step 18.18, page 3 gives 37, and 37 / 18.18 floors to 2, which maps back to 3.
    ''' </summary>
    Private Function GetSliderButtonPosFromPageNum() As Single
        Dim AreaMinY As Single
        Dim tmpY As Single
        Dim AreaMaxY As Single
        Dim PosStep As Single

        If PanelFirstPageButton Is Nothing Then Return 0
        If PanelLastPageButton Is Nothing Then Return 0
        If PanelSlideButton Is Nothing Then Return 0

        Try
            AreaMinY = PanelFirstPageButton.Top + PanelFirstPageButton.Height
            ' Page 0 has no slot on the scale, so the button sits at the top of the track.
            If m_PageNumL = 0 Then
                Return AreaMinY
            End If

            AreaMaxY = PanelLastPageButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height) - PanelSlideButton.Height
            If m_TotalpageNum > 1 Then
                PosStep = AreaMaxY / (m_TotalpageNum - 1)
                tmpY = AreaMinY + Math.Ceiling(PosStep * (m_PageNumL - 1))
                Return tmpY
            Else
                Return AreaMinY

            End If
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Lays out the slider inside PanelSlideBar. The first-page button goes top-right just below
    ''' PanelPageView, and the last-page button goes bottom-right. Both are placed first because the
    ''' slide button position and the scale are both computed from their Top and Height.
    ''' </summary>
    Public Sub SetPageSlideButton()
        Dim tmpPageNum As Integer

        If PanelSlideBar Is Nothing Then Exit Sub
        If PanelFirstPageButton Is Nothing Then Exit Sub
        If PanelLastPageButton Is Nothing Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        PanelFirstPageButton.Location = New Point(PanelSlideBar.ClientRectangle.Width - PanelFirstPageButton.Width - 2 _
                                                       , PanelPageView.Height + 3)
        PanelFirstPageButton.BringToFront()

        PanelLastPageButton.Location = New Point(PanelSlideBar.ClientRectangle.Width - PanelLastPageButton.Width - 2 _
                                                      , PanelSlideBar.ClientRectangle.Height - PanelLastPageButton.Height - 3)
        PanelLastPageButton.BringToFront()

        ' During a drag the button belongs to the mouse handlers, so relayouts must not snap it
        ' back to the current page.
        If FlagPanelSlideButtonMouseDown = False Then
            PanelSlideButton.Location = New Point(PanelSlideBar.ClientRectangle.Width - PanelSlideButton.Width - 2 _
                                                           , GetSliderButtonPosFromPageNum())
            PanelSlideButton.BringToFront()
        End If
        DrawPicSlideBarScale()
        PanelFirstPageButton.Visible = True
        PanelLastPageButton.Visible = True
        PanelSlideButton.Visible = True
        ' The tooltip is computed back from the button position, so it always matches where the
        ' button actually sits.
        tmpPageNum = GetPageNumFromSliderButtonPos()
        ToolTip1.SetToolTip(PanelSlideButton, tmpPageNum.ToString)
    End Sub
    ''' <summary>
    ''' Repaints the scale into a new bitmap of the same size as PicSlideBar. A two-tone track runs
    ''' between the button centres, "1" is written at the top, and ticks are drawn below it. Tick y
    ''' for page p is step × (p − 1), the same mapping the slider uses. Up to MaxStep pages, every
    ''' page from 2 up gets a tick. Above that there are four divisions: 50 pages give RecCount 12
    ''' and labels 13, 25, 37 and 50.
    ''' </summary>
    Private Sub DrawPicSlideBarScale()
        Dim SliderAreaHeight As Single
        Dim PosStep As Single
        Dim tmpY As Single
        Dim i As Integer
        Dim ScaleOffset1 As Single
        Dim RecCount As Integer

        If PanelFirstPageButton Is Nothing Then Exit Sub
        If PanelLastPageButton Is Nothing Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        If m_TotalpageNum = 0 Then Exit Sub
        Try

            ' The previous scale image is disposed before it is replaced, so repeated relayouts do
            ' not keep old bitmaps alive.
            If PicSlideBar.Image IsNot Nothing Then
                PicSlideBar.Image.Dispose()
                PicSlideBar.Image = Nothing
            End If
            Dim canvas As New Bitmap(PicSlideBar.ClientRectangle.Width, PicSlideBar.ClientRectangle.Height)
            PicSlideBar.Image = canvas
            Dim g As Graphics = Graphics.FromImage(canvas)

            SliderAreaHeight = PanelLastPageButton.Top - (PanelFirstPageButton.Top + PanelFirstPageButton.Height) - PanelSlideButton.Height


            ' With one page the loop runs once, into the final branch, and puts a tick labelled 1
            ' at the top. Single-page layout exits before that point.
            If m_TotalpageNum = 1 Then
                RecCount = 1
                ScaleOffset1 = 1
                PosStep = SliderAreaHeight
            ElseIf m_TotalpageNum <= MaxStep Then
                RecCount = 1
                ScaleOffset1 = m_TotalpageNum - 1
                PosStep = SliderAreaHeight / ScaleOffset1
            Else
                RecCount = Math.Floor(m_TotalpageNum / 4)
                ScaleOffset1 = 4
                PosStep = SliderAreaHeight / (m_TotalpageNum - 1)
            End If


            Dim smallFont As New Font("MS UI Gothic", 9)
            Dim textSize As SizeF

            Dim topPosX As Single = PanelFirstPageButton.Left + PanelFirstPageButton.Width / 2
            Dim topPosY As Single = PanelFirstPageButton.Top + PanelFirstPageButton.Height
            Dim bottomPosX As Single = PanelLastPageButton.Left + PanelLastPageButton.Width / 2
            Dim bottomPosY As Single = PanelLastPageButton.Top
            textSize = System.Windows.Forms.TextRenderer.MeasureText(g, "1", smallFont)
            ' Text is right-aligned to the left of the track by subtracting its measured width.
            g.DrawString("1", smallFont, System.Drawing.Brushes.White, topPosX - 2 - textSize.Width + 2, topPosY + 2)
            g.DrawLine(New Pen(ToColor(RGB(192, 192, 192)), 1), topPosX + 1, topPosY, bottomPosX + 1, bottomPosY)
            g.DrawLine(New Pen(ToColor(RGB(51, 51, 51)), 1), topPosX - 1, topPosY, bottomPosX - 1, bottomPosY)
            If LayoutType = LayoutPage.SinglePage And m_TotalpageNum = 1 Then
                g.Dispose()
                smallFont.Dispose()
                PicSlideBar.Refresh()
                Exit Sub
            End If

            ' The last iteration always uses the exact position and label of the final page, so
            ' the bottom tick lands on the track end even when RecCount × 4 < pages.
            For i = 1 To ScaleOffset1
                If i < ScaleOffset1 Then
                    tmpY = Math.Floor(PosStep * i * RecCount)
                    g.DrawLine(New Pen(Color.White, 1), topPosX - 1, topPosY + tmpY, topPosX - 10, topPosY + tmpY)
                    textSize = System.Windows.Forms.TextRenderer.MeasureText(g, ((i * RecCount) + 1).ToString(), smallFont)
                    g.DrawString(((i * RecCount) + 1).ToString(), smallFont, System.Drawing.Brushes.White, topPosX - 2 - textSize.Width, topPosY + tmpY - textSize.Height - 2)
                Else
                    tmpY = Math.Floor(PosStep * (m_TotalpageNum - 1))
                    g.DrawLine(New Pen(Color.White, 1), topPosX - 1, topPosY + tmpY, topPosX - 10, topPosY + tmpY)
                    textSize = System.Windows.Forms.TextRenderer.MeasureText(g, ((i * RecCount) + 1).ToString(), smallFont)
                    g.DrawString(m_TotalpageNum.ToString(), smallFont, System.Drawing.Brushes.White, topPosX - 2 - textSize.Width + 2, topPosY + tmpY - textSize.Height - 2)
                End If
            Next i


            g.Dispose()
            smallFont.Dispose()
            PicSlideBar.Refresh()
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the area for the slide bar. It hides the page panels and page views, then creates
    ''' or disposes the slide bar according to m_FlagPageSlideBarShow; FlagPanelSlideBarSetted makes
    ''' both happen only once. It always ends with the slider buttons hidden.
    ''' </summary>
    Private Sub SetPageSlideBar()
        Dim i As Integer
        Dim PageWidth As Integer
        Dim PageHeight As Integer

        If PicSlideBar IsNot Nothing Then PicSlideBar.Refresh()
        If PagePanel(0) IsNot Nothing Then PagePanel(0).Visible = False
        If PagePanel(1) IsNot Nothing Then PagePanel(1).Visible = False
        For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then PicPageView(i).Visible = False
        Next i
        If m_FlagPageSlideBarShow = True Then
            Panel2.Width = Panel2Width
            If FlagPanelSlideBarSetted = False Then
                CreatePageSlideBar()
                FlagPanelSlideBarSetted = True
            End If
            If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                ' In single-page layout the width is doubled plus 3; for example, 100 becomes 203.
                ' IconColWidth + 40 is then added for the panel width.
                CalcPageViewWidthHeight(PageWidth, PageHeight)
                If m_FlagPageViewShow = True Then
                    If LayoutType = LayoutPage.SinglePage Then
                        PageWidth = 2 * PageWidth + 3
                    End If
                    PanelSlideBar.Width = PageWidth + IconColWidth + 40
                    btnPageView.Image = My.Resources.ウインドウの最小化2.ToBitmap
                    btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 6, CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                Else
                    PanelSlideBar.Width = 40
                    btnPageView.Image = My.Resources.ビュー.ToBitmap
                    btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 4 _
                                                   , CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                End If
                btnPageView.Enabled = True
            Else
                ' Outside OnlyAlbumMode the bar stays 40 pixels wide and the page-view toggle is
                ' disabled.
                PanelSlideBar.Width = 40
                btnPageView.Image = My.Resources.ビュー.ToBitmap
                btnPageView.Location = New Point(PanelPageView.ClientRectangle.Width - btnPageView.Width - 4 _
                                              , CInt((PanelPageView.ClientRectangle.Height - btnPageView.Height) / 2))
                btnPageView.Enabled = False
            End If
            PanelSlideBar.SendToBack()
            PanelButton.SendToBack()
        Else
            ' Without a slide bar, Panel2 narrows to the icon column unless the vertical scrollbar
            ' is showing.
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
        ' Pending messages are processed here except while FlagSplitter is set.
        If FlagSplitter = False Then
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Draws the preview first, then paints on top of it a header bar titled with the album name,
    ''' or the frame name depending on m_AlbumDataKind, and a bevel border. The border has a thin
    ''' black left edge, thick black right and bottom edges, and white inner lines starting below
    ''' the header.
    ''' </summary>
    Private Sub PicSlideView_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs)

        Call DrawPicSlideView(e.Graphics)
        Dim mes As String
        Dim ForeColor As Color
        Dim smallFont As New Font("MS UI Gothic", 9)
        Dim CenterStringFormat As StringFormat = New StringFormat
        Dim tmpAlbumName As String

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
    ''' <summary>
    ''' Draws a raised border. In OnlyAlbumMode with the page view shown it also draws the view
    ''' icon, plus the "Page-View" caption only if the combo starts to the right of icon width +
    ''' text width; for example, a 16-pixel icon and 60-pixel text need the combo's Left to be at
    ''' least 76.
    ''' </summary>
    Private Sub PanelPageView_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs)

        System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, 0, 0, DirectCast(sender, Panel).Width, DirectCast(sender, Panel).Height, _
                                                       Border3DStyle.Raised)

        If m_FlagPageViewShow And m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            Dim sf As New Font("MS UI Gothic", 9)
            Dim sz As SizeF = e.Graphics.MeasureString("Page-View", sf)
            e.Graphics.DrawIcon(My.Resources.ビュー, 3, 4)
            If (ComboPicPageViewRow.Left < My.Resources.ビュー.Width + sz.Width) Then
                sf.Dispose()
                Return
            End If
            e.Graphics.DrawString("Page-View", sf, System.Drawing.Brushes.Black, 23, 6)
            sf.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Toggles the page view only in OnlyAlbumMode; in other modes the click does nothing. The
    ''' tooltip switches between the minimise and maximise wording, and OnlyAlbumShow rebuilds the
    ''' layout.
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
    ''' <summary>
    ''' Frames each visible page-view box with white top and left lines and 2-pixel black bottom and
    ''' right lines. It then marks the middle box with a cyan rectangle and the current-page icon.
    ''' Integer division picks the middle: 3 rows give index 1 and 5 rows give index 2.
    ''' </summary>
    Private Sub PicSlideBar_Paint(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim CenterPageNum As Integer
        Dim j As Integer

        If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            If m_FlagPageSlideBarShow = True And m_FlagPageViewShow = True Then
                CenterPageNum = cAlbumLayout.m_PicPageViewRow \ 2
                For j = 0 To cAlbumLayout.m_PicPageViewRow - 1
                    If PicPageView(j) IsNot Nothing Then
                        If PicPageView(j).Visible = True Then
                            With PicPageView(j)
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
                            e.Graphics.DrawRectangle(New Pen(Color.Cyan, 2), New Rectangle(.Left - 3, .Top - 3, .Width + 6, .Height + 6))
                            ' The icon sits 15 pixels left of the box, with its top at the box's
                            ' vertical middle.
                            e.Graphics.DrawIcon(My.Resources.カレントページ, .Left - 15, CInt(.Top + .Height / 2))
                        End With
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
