' Builds and runs the page slide bar docked at the right of the album area. It holds a header
' strip with a row-count combo and a minimize button, a fill picture box that takes wheel and drag
' input, navigation buttons, and a column of page preview boxes. Preview boxes are rebuilt from
' scratch, with handlers detached before disposal and attached again on creation. Mouse-downs,
' clicks and drops on a preview turn a picture number into the left page and zero-based slot
' fields held in cPublicVar, which the album panels read when refreshed. Drops move one or several
' pictures by cutting them and pasting at a target number adjusted for the gap the cut leaves.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Height of PanelSlideButton; the first-page and last-page buttons are square at IconColWidth
    ''' instead.
    ''' </summary>
    Private Const FavoriteHeaderHeight As Integer = 17

    ''' <summary>
    ''' Selects the picture under the pointer in a preview box, or clears the album selection when
    ''' the hit test returns -1. The picture number becomes a left page number and a zero-based slot
    ''' on the displayed spread, stored in m_PicAddPageNum, m_GetFocusPTCIndex and m_PicAddIndex
    ''' before the album panel repaints.
    ''' </summary>
    Private Sub PicPageView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)
        Dim intIndex As Integer = cAlbumPageViewLayout.GetPicPageViewDropTargetPicNum(CType(sender, PictureBox), intTag, New Point(e.X, e.Y))
        If intIndex = -1 Then
            Call cAlbum1.ReSetAlbumSelectedFlag()
            Exit Sub
        End If

        ' A press on one picture drops any multi-picture selection, leaving only the single
        ' selection set below.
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

        ' In single-page layout the left page is the picture's own page with no offset; in both
        ' spread layouts the page is also marked selected and the left page of its spread is found
        ' by parity.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            intAdjPos = 0
            intPageNumL = cPageAttribute.GetPicPageNum(intIndex)
        Else
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = cPageAttribute.GetPicPageNum(intIndex)
            Call cAlbum1.SetPageAttribute(Me)
            Call MenuEnablePageHandle()

            If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                ' Single_DoublePage pairs pages odd-even: page 4 gives left page 3, and page 5
                ' stays 5.
                If cPublicVar.m_SelectedPageNum Mod 2 = 0 Then
                    intPageNumL = cPublicVar.m_SelectedPageNum - 1
                Else
                    intPageNumL = cPublicVar.m_SelectedPageNum
                End If
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                ' DoublePage pairs pages even-odd: page 4 stays 4, page 5 gives left page 4, and
                ' page 1 gives left page 0.
                If cPublicVar.m_SelectedPageNum Mod 2 = 0 Then
                    intPageNumL = cPublicVar.m_SelectedPageNum
                Else
                    intPageNumL = cPublicVar.m_SelectedPageNum - 1
                End If
            End If
            intKosu = cPageAttribute.GetKosu(intPageNumL)
            ' When the left page is 0, the offset becomes that page's GetKosu value, which is
            ' added to the slot below.
            If intPageNumL = 0 Then
                intAdjPos = intKosu
            Else
                intAdjPos = 0
            End If
        End If

        ' Slot relative to the spread: with intPageNumL 3, GetTotalKosu(2) returning 10 and
        ' picture 13, the slot is 13 - 10 - 1 = 2; ThisPicSelect applies the inverse formula.
        intGetFocusPTCIndex = intIndex - cPageAttribute.GetTotalKosu(intPageNumL - 1) - 1 + intAdjPos

        cPublicVar.m_PicAddPageNum = intPageNumL
        cPublicVar.m_GetFocusPTCIndex = intGetFocusPTCIndex

        FlagExPicFocused = True

        cPublicVar.m_PicAddIndex = intGetFocusPTCIndex
        ' Both the album panel and the pressed preview repaint so each shows the new selection.
        Call cAlbum1.PagePanelRefresh()
        CType(sender, PictureBox).Refresh()

    End Sub

    ''' <summary>
    ''' Moves the album to the page of the clicked preview, found from its Tag, and ignores negative
    ''' results or pages past m_TotalpageNum.
    ''' </summary>
    Private Sub PicPageView_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)
        Dim tmpPageNum As Integer = cAlbumPageViewLayout.GetPageNumLFromPageViewIndex(intTag)
        If tmpPageNum < 0 Then Exit Sub
        If tmpPageNum > cPublicVar.m_TotalpageNum Then Exit Sub

        ' These selection fields are captured before PanelPageMove so that a picture selected
        ' beforehand, for instance by the MouseDown that precedes this Click, is written back
        ' after the page move.
        Dim intSelectedPicNum As Integer = cPublicVar.m_SelectedPicNum 'カレントの一時保存
        Dim blFlagPicSelected1 As Boolean = cPublicVar.m_FlagPicSelected 'カレントの一時保存
        Dim intPicAddIndex1 As Integer = cPublicVar.m_PicAddIndex 'カレントの一時保存
        Dim intPicAddPageNum1 As Integer = cPublicVar.m_PicAddPageNum 'カレントの一時保存
        Dim blFlagExPicFocused1 As Boolean = FlagExPicFocused 'カレントの一時保存

        Dim blFlagPageSelected1 As Boolean = cPublicVar.m_FlagPageSelected
        Dim intSelectedPageNum1 As Integer = cPublicVar.m_SelectedPageNum
        Dim intGetFocusPTCIndex1 As Integer = cPublicVar.m_GetFocusPTCIndex

        Call PanelPageMove(tmpPageNum)

        cPublicVar.m_FlagPicSelected = blFlagPicSelected1 'カレントの一時保存
        ' Only an earlier picture selection is restored, along with the page selection, focus
        ' flags and header/footer reset that MouseDown sets; without one, just the False flag goes
        ' back.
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

        ' Each non-null preview box repaints, followed by the album panel.
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then PicPageView(i).Refresh()
        Next

        Call cAlbum1.PagePanelRefresh()

    End Sub

    ''' <summary>
    ''' Wheel on the slide bar turns pages. When m_FlagPageMoveWheelDirection is True, a positive
    ''' Delta goes back a page; when False it goes forward. A zero Delta falls into the Else branch.
    ''' </summary>
    Private Sub PicSlideBar_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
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

    ''' <summary>
    ''' Same mapping as on the slide bar, so the wheel behaves identically over the bar and over the
    ''' previews.
    ''' </summary>
    Private Sub PicPageView_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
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

    ''' <summary>
    ''' Rebuilds the whole slide bar after disposing the previous one. The outer panel stays hidden
    ''' while its children are added and is shown at the end.
    ''' </summary>
    Private Sub CreatePageSlideBar()

        Dim intPTCgap As Integer = CType(1 * cPublicVar.CMillToPixelX, Integer)

        Call DisposePageSlideBar()

        PanelSlideBar = New Panel
        With PanelSlideBar
            .Visible = False
            .Width = 40
            .BackColor = Color.Gray
            .BorderStyle = BorderStyle.Fixed3D
            ' SendToBack before Dock puts the panel last in BackPanel3's docking order, so it
            ' docks first and takes the outermost right strip.
            BackPanel3.Controls.Add(PanelSlideBar)
            .SendToBack()
            .Dock = DockStyle.Right
        End With

        PanelPageView = New Panel
        With PanelPageView
            .Visible = False
            .BackColor = SystemColors.ControlLight
            .BorderStyle = BorderStyle.None
            PanelSlideBar.Controls.Add(PanelPageView)
            ' Header strip height is CatalogHeaderRowHeight; CalcPageViewWidthHeight and
            ' CreatePicPageView_Arrange subtract this panel's Height when sizing previews.
            .Height = CatalogHeaderRowHeight
            .Dock = DockStyle.Top
            .Visible = True
        End With
        AddHandler PanelPageView.Paint, AddressOf PanelPageView_Paint

        btnPageView = New Button
        With btnPageView
            .Visible = False
            .BackColor = Color.White
            PanelPageView.Controls.Add(btnPageView)
            .Width = ListHeaderRowHeight
            .Height = IconColWidth
            ' Right-aligned with a 2-pixel margin and centred vertically in the header; CType of
            ' the Double division rounds to the nearest integer.
            .Location = New Point(PanelPageView.ClientRectangle.Width - .Width - 2, CType((PanelPageView.ClientRectangle.Height - .Height) / 2, Integer))
            .Text = String.Empty
            .Image = My.Resources.ウインドウの最小化2.ToBitmap
            .Visible = True
        End With
        AddHandler btnPageView.Click, AddressOf btnPageView_Click

        ' The tooltip text is chosen from m_FlagPageViewShow, so it matches the current state of
        ' the page view column.
        If cPublicVar.m_FlagPageViewShow = True Then
            ToolTip1.SetToolTip(btnPageView, "ページビュー欄を最小化")
        Else
            ToolTip1.SetToolTip(btnPageView, "ページビュー欄を最大化")
        End If

        LabelPicPageViewRow = New Label
        With LabelPicPageViewRow
            .Visible = False
            PanelPageView.Controls.Add(LabelPicPageViewRow)
            .AutoSize = True
            .ForeColor = SystemColors.WindowText
            .Text = "段表示"
            ' Text is set before Location so the AutoSize width is known. That width places the
            ' label 5 px left of the button, and the combo then uses the label's Left.
            .Location = New Point(btnPageView.Left - .Width - 5, CType(btnPageView.Top + (btnPageView.Height - .Height) / 2, Integer))
            .Visible = True
        End With

        ComboPicPageViewRow = New ComboBox
        With ComboPicPageViewRow
            .Visible = False
            PanelPageView.Controls.Add(ComboPicPageViewRow)
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Width = 40
            .Location = New Point(LabelPicPageViewRow.Left - .Width - 2, btnPageView.Top)
            .Items.Clear()
            .Items.Add(New String("3"))
            .Items.Add(New String("5"))
            ' Index 0 stands for 3 rows and index 1 for 5, so any stored value other than 3 shows
            ' 5. This runs before the handler is attached, so it does not trigger a relayout.
            If cAlbumLayout.m_PicPageViewRow = 3 Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = 1
            End If
            .Visible = True
        End With
        AddHandler ComboPicPageViewRow.SelectedIndexChanged, AddressOf ComboPicPageViewRow_SelectedIndexChanged

        PanelButton.SendToBack()

        PicSlideBar = New PictureBox
        With PicSlideBar
            .Visible = False
            .BackColor = Color.Gray
            .BorderStyle = BorderStyle.None
            PanelSlideBar.Controls.Add(PicSlideBar)
            ' Fill makes the picture box take what remains below the top-docked header strip.
            .Dock = DockStyle.Fill
            .Visible = True
        End With
        AddHandler PicSlideBar.MouseMove, AddressOf PicSlideBar_MouseMove
        AddHandler PicSlideBar.MouseUp, AddressOf PicSlideBar_MouseUp
        AddHandler PicSlideBar.MouseWheel, AddressOf PicSlideBar_MouseWheel
        AddHandler PicSlideBar.Paint, AddressOf PicSlideBar_Paint
        AddHandler PicSlideBar.DragOver, AddressOf PicSlideBar_DragOver

        ' The navigation buttons are created hidden and brought in front of PicSlideBar; this
        ' method gives them no location and leaves them hidden.
        PanelFirstPageButton = New Button
        With PanelFirstPageButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
            PanelSlideBar.Controls.Add(PanelFirstPageButton)
            .Size = New Size(IconColWidth, IconColWidth)
            .Font = New Font("MS UI Gothic", 9)
            .Text = String.Empty
            .TextAlign = ContentAlignment.MiddleCenter
            .Image = My.Resources.上矢印2.ToBitmap
            .BringToFront()
        End With
        AddHandler PanelFirstPageButton.Click, AddressOf PanelFirstPageButton_Click

        PanelLastPageButton = New Button
        With PanelLastPageButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
            PanelSlideBar.Controls.Add(PanelLastPageButton)
            .Size = New Size(IconColWidth, IconColWidth)
            .Font = New Font("MS UI Gothic", 9)
            .Text = String.Empty
            .TextAlign = ContentAlignment.MiddleCenter
            .Image = My.Resources.下矢印.ToBitmap
            .BringToFront()
        End With
        AddHandler PanelLastPageButton.Click, AddressOf PanelLastPageButton_Click

        ' The slide button gets press, move and release handlers as well as Click.
        PanelSlideButton = New Button
        With PanelSlideButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
            PanelSlideBar.Controls.Add(PanelSlideButton)
            .Size = New Size(IconColWidth, FavoriteHeaderHeight)
            .Image = My.Resources.スライドバー4.ToBitmap
            .BringToFront()
        End With
        AddHandler PanelSlideButton.Click, AddressOf PanelSlideButton_Click
        AddHandler PanelSlideButton.MouseDown, AddressOf PanelSlideButton_MouseDown
        AddHandler PanelSlideButton.MouseMove, AddressOf PanelSlideButton_MouseMove
        AddHandler PanelSlideButton.MouseUp, AddressOf PanelSlideButton_MouseUp

        PanelSlideBar.Visible = True
    End Sub

    ''' <summary>
    ''' Applies a new preview row count from the combo and redisplays the album through
    ''' OnlyAlbumShow. The change is ignored while m_FlagDraw, m_FlagPrePrint or FlagCombo is True.
    ''' </summary>
    Private Sub ComboPicPageViewRow_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If Me.FlagCombo = True Then Exit Sub

        ' Moves focus from the combo back to the form before the relayout.
        Me.Select()

        If CType(sender, ComboBox).SelectedIndex = 0 Then
            cAlbumLayout.m_PicPageViewRow = 3
        Else
            cAlbumLayout.m_PicPageViewRow = 5
        End If
        Call OnlyAlbumShow()

    End Sub

    ''' <summary>
    ''' Returns the preview box size through ByRef: height from the space left in the panel, width
    ''' from a page aspect ratio.
    ''' </summary>
    Private Sub CalcPageViewWidthHeight(ByRef W As Integer, ByRef H As Integer)
        Dim panelWidth2 As Integer = 0
        ' Space below the header minus IconColWidth, with a further 40 px taken off before
        ' dividing by the row count. For example, client height 600, header 30 and IconColWidth 20
        ' give 550, and with 5 rows H = (550 - 40) / 5 = 102.
        Dim panelHeight2 As Integer = PanelSlideBar.ClientRectangle.Height - PanelPageView.Height - IconColWidth
        H = CType((panelHeight2 - 40) / cAlbumLayout.m_PicPageViewRow, Integer)

        Select Case cPublicVar.LayoutType
            Case cPublicVar.LayoutPage.SinglePage
                ' Width uses 210:297 unless the paper-size flag is 4 and both user dimensions are
                ' nonzero, in which case mUserYoko / mUserTate is used. The nonzero test keeps the
                ' division off zero. With H 102, W = 102 * 210 / 297 ≈ 72.1, which rounds to 72.
                If cPublicVar.m_FlagPaperSize <> 4 Then
                    W = CType(H * 210.0F / 297.0F, Integer)
                Else
                    If cPublicVar.mUserTate <> 0 And cPublicVar.mUserYoko <> 0 Then
                        W = CType(H * cPublicVar.mUserYoko / cPublicVar.mUserTate, Integer)
                    Else
                        W = CType(H * 210.0F / 297.0F, Integer)
                    End If
                End If
            ' Spread layouts take two page widths plus 3 px: 72.12 * 2 + 3 = 147.24, which rounds
            ' to 147.
            Case Else
                If cPublicVar.m_FlagPaperSize <> 4 Then
                    W = CType(H * 210.0F / 297.0F * (2) + 3, Integer)
                Else
                    If cPublicVar.mUserTate <> 0 And cPublicVar.mUserYoko <> 0 Then
                        W = CType(H * cPublicVar.mUserYoko / cPublicVar.mUserTate * (2) + 3, Integer)
                    Else
                        W = CType(H * 210.0F / 297.0F * (2) + 3, Integer)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Disposes each preview box after removing the same handlers CreatePicPageView_Arrange
    ''' attaches, sets each slot to Nothing, then deletes the page view bitmaps through
    ''' cAlbumPageViewLayout.
    ''' </summary>
    Private Sub DisposePicPageView()

        Dim intRow As Integer
        For intRow = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(intRow) IsNot Nothing Then
                RemoveHandler PicPageView(intRow).Paint, AddressOf PicPageView_Paint
                RemoveHandler PicPageView(intRow).Click, AddressOf PicPageView_Click
                RemoveHandler PicPageView(intRow).MouseDown, AddressOf PicPageView_MouseDown

                RemoveHandler PicPageView(intRow).DragEnter, AddressOf PicPageView_DragDrop
                RemoveHandler PicPageView(intRow).DragLeave, AddressOf PicPagewView_DragLeave
                RemoveHandler PicPageView(intRow).DragOver, AddressOf PicPageView_DragOver
                RemoveHandler PicPageView(intRow).DragDrop, AddressOf PicPageView_DragDrop

                RemoveHandler PicPageView(intRow).MouseWheel, AddressOf PicPageView_MouseWheel

                PicPageView(intRow).Dispose()
                PicPageView(intRow) = Nothing
            End If
        Next

        cAlbumPageViewLayout.DeletehPageViewBitmap()

        ' Repaints the slide bar. DoEvents then processes queued window messages, except when
        ' FlagSplitter is True.
        If PicSlideBar IsNot Nothing Then PicSlideBar.Refresh()
        If FlagSplitter = False Then Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Recreates the preview boxes. They are laid out only in OnlyAlbumMode with both the slide bar
    ''' and the page view shown; otherwise the old boxes are just disposed and the slide bar
    ''' repainted.
    ''' </summary>
    Public Sub CreatePicPageView_Arrange()
        Call DisposePicPageView()

        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Then
            If cPublicVar.m_FlagPageSlideBarShow = True And cPublicVar.m_FlagPageViewShow = True Then
                Dim intY1 As Integer
                Dim intX1 As Integer

                Dim intRow As Integer
                Dim intPicPageViewHeight As Integer
                Dim intPicPageViewWidth As Integer

                Call CalcPageViewWidthHeight(intPicPageViewWidth, intPicPageViewHeight)

                ' Centres the column in the width left after CatalogHeaderRowHeight. With client
                ' width 200, a value of 30 and W 147, (200 - 30 - 147) / 2 = 11.5, which CType
                ' rounds to the even value 12.
                intX1 = CType((PanelSlideBar.ClientRectangle.Width - CatalogHeaderRowHeight - intPicPageViewWidth) / 2, Integer)
                ' Centres the stack vertically below the header; the stack is rows * H + (rows -
                ' 1) * MaxStep high, since MaxStep separates adjacent rows.
                intY1 = CType((PanelSlideBar.ClientRectangle.Height - PanelPageView.Height - (intPicPageViewHeight * cAlbumLayout.m_PicPageViewRow) - (MaxStep * (cAlbumLayout.m_PicPageViewRow - 1))) / 2, Integer)

                For intRow = 0 To cAlbumLayout.m_PicPageViewRow - 1
                    PicPageView(intRow) = New PictureBox
                    With PicPageView(intRow)
                        .Visible = False
                        .AllowDrop = True
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.Gray
                        PanelSlideBar.Controls.Add(PicPageView(intRow))
                        ' The row index in Tag is what MouseDown and Click read to know which
                        ' preview was hit.
                        .Tag = intRow
                        .SetBounds(intX1, PanelPageView.Top + PanelPageView.Height + intY1 + intRow * (intPicPageViewHeight + MaxStep), intPicPageViewWidth, intPicPageViewHeight)
                    End With
                    AddHandler PicPageView(intRow).Paint, AddressOf PicPageView_Paint
                    AddHandler PicPageView(intRow).Click, AddressOf PicPageView_Click
                    AddHandler PicPageView(intRow).MouseDown, AddressOf PicPageView_MouseDown

                    AddHandler PicPageView(intRow).DragEnter, AddressOf PicPageView_DragDrop
                    AddHandler PicPageView(intRow).DragLeave, AddressOf PicPagewView_DragLeave
                    AddHandler PicPageView(intRow).DragOver, AddressOf PicPageView_DragOver
                    AddHandler PicPageView(intRow).DragDrop, AddressOf PicPageView_DragDrop

                    AddHandler PicPageView(intRow).MouseWheel, AddressOf PicPageView_MouseWheel

                Next
                ' Slots from m_PicPageViewRow up to the array's upper bound get hidden boxes with
                ' the same handlers but no Tag, and they are not added to any container.
                For intRow = cAlbumLayout.m_PicPageViewRow To cDrawPicture.GetUbound(PicPageView, 0)
                    PicPageView(intRow) = New PictureBox
                    With PicPageView(intRow)
                        .Visible = False
                    End With
                    AddHandler PicPageView(intRow).Paint, AddressOf PicPageView_Paint
                    AddHandler PicPageView(intRow).Click, AddressOf PicPageView_Click
                    AddHandler PicPageView(intRow).MouseDown, AddressOf PicPageView_MouseDown

                    AddHandler PicPageView(intRow).DragEnter, AddressOf PicPageView_DragDrop
                    AddHandler PicPageView(intRow).DragLeave, AddressOf PicPagewView_DragLeave
                    AddHandler PicPageView(intRow).DragOver, AddressOf PicPageView_DragOver
                    AddHandler PicPageView(intRow).DragDrop, AddressOf PicPageView_DragDrop

                    AddHandler PicPageView(intRow).MouseWheel, AddressOf PicPageView_MouseWheel

                Next
                ' Called only after all boxes in the array exist.
                Call PicPageViewVisibleChange()
            Else
                If PicSlideBar IsNot Nothing Then PicSlideBar.Refresh()
            End If
        Else
            If PicSlideBar IsNot Nothing Then PicSlideBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Moves the dragged picture or pictures before or after m_PicPageViewDropTargetPicNum. Nothing
    ''' happens when the drop effect is None or the target is -1.
    ''' </summary>
    Private Sub PicPageView_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)

        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)

        If e.Effect = DragDropEffects.None Then Exit Sub
        If cAlbumLayout.m_PicPageViewDropTargetPicNum = -1 Then Exit Sub

        Dim blDirection1 As Boolean
        Dim intPageNumL As Integer
        Dim blDirection2 As Boolean

        Try

            ' With MM_Option, a beep and a dialog come first; Cancel repaints and abandons the
            ' drop. Otherwise m_FlagDragDropPos is used as it stands after the dialog.
            If cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option Then
                Call cAPIFunctions.MessageBeep(64)
                frmAlbumThumbNailDragDropInfo.ShowDialog(Me)

                Application.DoEvents()

                If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                    Call PicPageViewRefresh()
                    Exit Sub
                End If

            ElseIf cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_MoveForward Then
                cPublicVar.m_FlagDragDropPos = True 'カーソル位置よりも前へ
            Else
                cPublicVar.m_FlagDragDropPos = False 'カーソル位置よりも後ろへ
            End If

            ' Inserting after the target becomes inserting before the next number, so the code
            ' below only handles "insert before".
            If cPublicVar.m_FlagDragDropPos = False Then
                cAlbumLayout.m_PicPageViewDropTargetPicNum = cAlbumLayout.m_PicPageViewDropTargetPicNum + 1
            End If

            If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                ' Cases that leave the order unchanged only repaint. For example, with picture 5
                ' selected, dropping before 5 or 6, or after 4 (which becomes 5), changes nothing.
                If cPublicVar.m_FlagDragDropPos = True Then
                    If cAlbumLayout.m_PicPageViewDropTargetPicNum = (cPublicVar.m_SelectedPicNum + 1) OrElse cAlbumLayout.m_PicPageViewDropTargetPicNum = cPublicVar.m_SelectedPicNum Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If
                Else
                    If cAlbumLayout.m_PicPageViewDropTargetPicNum = cPublicVar.m_SelectedPicNum Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If
                End If

                ' An equal target was excluded above, so exactly one branch applies here.
                If cAlbumLayout.m_PicPageViewDropTargetPicNum > cPublicVar.m_SelectedPicNum Then
                    blDirection1 = False
                ElseIf cAlbumLayout.m_PicPageViewDropTargetPicNum < cPublicVar.m_SelectedPicNum Then
                    blDirection1 = True
                End If

                Call cAlbumPicCopyCut.CutPicInfo(False, False)

                ' Cutting a picture that lies before the target shifts later numbers down by one,
                ' so selected 3 with target 8 pastes at 7.
                If blDirection1 = False Then cAlbumLayout.m_PicPageViewDropTargetPicNum = cAlbumLayout.m_PicPageViewDropTargetPicNum - 1

                ' If the target's page is not on screen (the current page in single layout,
                ' m_PageNumL or the next page in spreads), that page is shown first so the paste
                ' slot refers to it.
                intPageNumL = cPageAttribute.GetPicPageNum(cAlbumLayout.m_PicPageViewDropTargetPicNum)

                Select Case cPublicVar.LayoutType
                    Case cPublicVar.LayoutPage.SinglePage
                        If intPageNumL = cPublicVar.m_PageNumL Then
                        Else
                            Call cAlbum1.ShowIndicatedPage(intPageNumL, True, True)
                        End If
                    Case cPublicVar.LayoutPage.DoublePage, cPublicVar.LayoutPage.Single_DoublePage
                        If intPageNumL = cPublicVar.m_PageNumL Or intPageNumL = cPublicVar.m_PageNumL + 1 Then
                        Else
                            Call cAlbum1.ShowIndicatedPage(intPageNumL, True, True)
                        End If
                End Select

                ' ThisPicSelect turns the target into the slot fields on the displayed spread,
                ' which PastePicInfo then uses.
                Call ThisPicSelect(cAlbumLayout.m_PicPageViewDropTargetPicNum)
                Call cAlbumPicCopyCut.PastePicInfo(True, False, True)

                Call cAlbum1.ReSetAlbumSelectedFlag()
                Call cAlbum1.PagePanelRefresh()
                Call cAlbum1.frmAlbumThumbNailSelectChange()

                Call PicPageViewRefresh()

                ' After the paste, a background save runs if enabled and an MM_PicMove undo entry
                ' is reserved for the current album tab.
                If cPublicVar.m_FlagDoAlbumBackUp Then Call cAlbum1.BackGroundSave(Me)

                Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)

            Else
                ' Works on a sorted copy so the first and last entries are the lowest and highest
                ' numbers; the shared array itself is not reordered.
                Dim intSelectedPicNum2(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
                Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, intSelectedPicNum2, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
                Array.Sort(intSelectedPicNum2)

                ' Any target from the lowest to the highest selected number, gaps included, is a
                ' no-op.
                If cAlbumLayout.m_PicPageViewDropTargetPicNum >= intSelectedPicNum2(0) And cAlbumLayout.m_PicPageViewDropTargetPicNum <= intSelectedPicNum2(cDrawPicture.GetUbound(intSelectedPicNum2, 0)) Then
                    Call PicPageViewRefresh()
                    Exit Sub
                End If

                ' Dropping before highest + 1, or after lowest - 1 (which becomes lowest), is also
                ' a no-op.
                If cPublicVar.m_FlagDragDropPos = True Then
                    If cAlbumLayout.m_PicPageViewDropTargetPicNum = (intSelectedPicNum2(cDrawPicture.GetUbound(intSelectedPicNum2, 0)) + 1) Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If
                Else
                    If cAlbumLayout.m_PicPageViewDropTargetPicNum = (intSelectedPicNum2(0)) Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If
                End If

                If cAlbumLayout.m_PicPageViewDropTargetPicNum > intSelectedPicNum2(cDrawPicture.GetUbound(intSelectedPicNum2, 0)) Then
                    blDirection2 = False
                ElseIf cAlbumLayout.m_PicPageViewDropTargetPicNum < intSelectedPicNum2(0) Then
                    blDirection2 = True
                End If

                ' A target past the block moves down by the block size: selection {2, 4, 5} with
                ' target 10 pastes at 7.
                If blDirection2 = False Then cAlbumLayout.m_PicPageViewDropTargetPicNum = cAlbumLayout.m_PicPageViewDropTargetPicNum - (cDrawPicture.GetUbound(intSelectedPicNum2, 0) + 1)

                Call cAlbumMultiPicCopyCut.PreMultiPicCut()
                Call cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Move, cAlbumLayout.m_PicPageViewDropTargetPicNum)

                Call PicPageViewRefresh()
            End If
        Catch exp As Exception
            ' On any exception, the target is cleared and the previews repainted before the
            ' message is shown.
            Call PicPageViewRefresh()
            MessageBox.Show(exp.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the drop target to -1 and repaints each non-null preview. This is the common exit for
    ''' cancelled, no-op and finished drops.
    ''' </summary>
    Private Sub PicPageViewRefresh()
        cAlbumLayout.m_PicPageViewDropTargetPicNum = -1
        Dim intRow As Integer
        For intRow = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(intRow) IsNot Nothing Then PicPageView(intRow).Refresh()
        Next
    End Sub

    ''' <summary>
    ''' Makes PicNum the selected picture on the displayed spread. It derives the zero-based slot,
    ''' the selected page in spread layouts and the selected picture number, then refreshes buttons,
    ''' menus, status strip and panel.
    ''' </summary>
    Private Sub ThisPicSelect(ByVal PicNum As Integer)
        Dim intProvisionPos As Integer
        Dim intAdjPos As Integer
        Dim intPageNumL As Integer
        Dim intKosu As Integer
        Dim intPicPos As Integer

        Dim intPageNum As Integer
        intPageNum = cPageAttribute.GetPicPageNum(PicNum)
        intPicPos = cPageAttribute.GetPicPos(PicNum)

        cPublicVar.m_FlagPicSelected = True
        cPublicVar.m_SelectedPicNum = PicNum
        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
        intKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)

        ' Slots count across the spread. On the left page a slot is position - 1; on the right
        ' page it is offset by the left page's GetKosu value, so with a value of 6, the second
        ' picture on the right gets 6 + 2 - 1 = 7.
        If intPageNum = cPublicVar.m_PageNumL Then
            intProvisionPos = intPicPos - 1
        Else
            intProvisionPos = intKosu + intPicPos - 1
        End If

        cPublicVar.m_PicAddIndex = intProvisionPos
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = intProvisionPos

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            intPageNumL = cPublicVar.m_PageNumL
            intAdjPos = 0
        Else
            cPublicVar.m_FlagPageSelected = True
            ' In spreads, slots below the left page's GetKosu value select the left page; higher
            ' slots select the next page.
            If intProvisionPos < intKosu Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
            Else
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
            End If
            Call cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
            Call MenuEnablePageHandle()

            ' When the left page is 0, page 1 is the base and the left page's GetKosu value is
            ' subtracted back out below.
            If cPublicVar.m_PageNumL = 0 Then
                intPageNumL = 1
                intAdjPos = intKosu
            Else
                intPageNumL = cPublicVar.m_PageNumL
                intAdjPos = 0
            End If
        End If

        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL

        ' Recomputes the picture number from the slot. With m_PageNumL 3, GetTotalKosu(2) 10 and
        ' slot 2, the result is 10 + 2 + 1 = 13, the inverse of MouseDown's formula.
        intPicPos = cPageAttribute.GetTotalKosu(intPageNumL - 1) + intProvisionPos + 1 - intAdjPos

        cPublicVar.m_SelectedPicNum = intPicPos
        Call LayoutChangeButtonEnabled()
        Call MenuEnablePicHandle(intPicPos)

        レイアウト変更ToolStripButton2.Enabled = True
        Call cAlbum1.AlbumStatusStripRefresh()
        Call cAlbum1.PagePanelRefresh()
    End Sub

    ''' <summary>
    ''' A drag leaving a preview clears the target and repaints only that box.
    ''' </summary>
    Private Sub PicPagewView_DragLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim intTag As Integer = CType(CType(sender, PictureBox).Tag, Integer)
        cAlbumLayout.m_PicPageViewDropTargetPicNum = -1
        CType(sender, PictureBox).Refresh()
    End Sub
End Class
End Namespace
