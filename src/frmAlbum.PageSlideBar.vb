' Builds a page navigator docked at the right edge of the album form and handles drag-and-drop of
' pictures onto it. The navigator has a header strip with a 3/5 row choice and a collapse button,
' a gray bar area, first/last/slider buttons, and a column of thumbnail boxes, each showing one
' page or spread near the current page. CreatePageSlideBar builds the fixed controls.
' CreatePicPageView_Arrange disposes and rebuilds the thumbnail boxes from the row count and panel
' size, then PicPageViewVisibleChange decides which boxes show a page. While dragging, DragOver
' stores the picture under the cursor in m_PicPageViewDropTargetPicNum and Paint frames it.
' DragDrop turns that number into an insertion number and moves the selected picture or run of
' pictures there. PicPageViewRefresh resets it to -1.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

#Region "ページスライドバーの作成"

    'アルバムPicBox上ドラッグ中フラグ


    'ページスライドバー

    'ページビュー欄
    '最大・最小化ボタン
    '段表示

    Private Sub CreatePageSlideBar()
        '計算間違いしないようにconst?

        Dim shift As Integer = CInt(1.0! * CMillToPixelX)

        'スライドバーの生成
        Call DisposePageSlideBar()

        'スライドバーパネル
        PanelSlideBar = New Panel
        ' Each control here is created hidden, added to its parent, then sized, docked and shown,
        ' so it is laid out against its real parent.
        With PanelSlideBar
            .Visible = False
            .Width = 40
            .BackColor = Color.Gray
            .BorderStyle = BorderStyle.Fixed3D
        End With
        Me.BackPanel3.Controls.Add(PanelSlideBar)
        ' SendToBack comes before Dock because WinForms docks controls from the back of the
        ' z-order first, so the bar claims the right edge of BackPanel3 ahead of docked siblings
        ' added earlier.
        PanelSlideBar.SendToBack()
        PanelSlideBar.Dock = DockStyle.Right


        'ページビュー欄の生成・設置
        PanelPageView = New Panel
        With PanelPageView
            .Visible = False
            .BackColor = SystemColors.ControlLight
            .BorderStyle = BorderStyle.None
        End With
        PanelSlideBar.Controls.Add(PanelPageView)
        With PanelPageView
            .Height = 25
            ' The 25-pixel header height is subtracted again in CalcPageViewWidthHeight and
            ' CreatePicPageView_Arrange to find the height left for thumbnails.
            .Dock = DockStyle.Top
            .Visible = True
        End With
        AddHandler PanelPageView.Paint, AddressOf PanelPageView_Paint

        '最大化ボタンの生成・設置
        btnPageView = New Button
        With btnPageView
            .Visible = False
            .BackColor = Color.White
        End With
        PanelPageView.Controls.Add(btnPageView)

        With btnPageView
            .Width = 22
            .Height = 20
            ' The button is right-aligned with a 2-pixel margin and centred vertically: (25 - 20)
            ' / 2 = 2.5, which CInt rounds to even, giving a top of 2.
            .Location = New Point(PanelPageView.ClientRectangle.Width - .Width - 2, CInt((PanelPageView.ClientRectangle.Height - .Height) / 2))
            .Text = String.Empty
            .Image = My.Resources.ウインドウの最小化2.ToBitmap
            .Visible = True
        End With
        AddHandler btnPageView.Click, AddressOf btnPageView_Click

        ' The tooltip follows m_FlagPageViewShow: "minimise" while the view is shown, "maximise"
        ' while it is collapsed. The image set above is the same in both cases.
        If m_FlagPageViewShow = True Then
            Me.ToolTip1.SetToolTip(btnPageView, "ページビュー欄を最小化")
        Else
            Me.ToolTip1.SetToolTip(btnPageView, "ページビュー欄を最大化")
        End If

        '段表示のラベル
        LabelPicPageViewRow = New Label
        With LabelPicPageViewRow
            .Visible = False
        End With
        PanelPageView.Controls.Add(LabelPicPageViewRow)

        With LabelPicPageViewRow
            .AutoSize = True
            .Text = "段表示"
            ' Text is set before Location, so AutoSize has already given the label its real width.
            ' The label then sits 5 pixels left of the button and is centred on the button's
            ' height.
            .Location = New Point(btnPageView.Left - .Width - 5, CInt(btnPageView.Top + (btnPageView.Height - .Height) / 2))
            .Visible = True
        End With

        '段表示コンボボックス
        ComboPicPageViewRow = New ComboBox
        With ComboPicPageViewRow
            .Visible = False
        End With
        PanelPageView.Controls.Add(ComboPicPageViewRow)

        With ComboPicPageViewRow
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Width = 40
            ' The combo sits 2 pixels left of the label, top-aligned with the button.
            .Location = New Point(LabelPicPageViewRow.Left - .Width - 2, btnPageView.Top)
            .Items.Clear()

            .Items.Add("3")
            .Items.Add("5")

            ' Only 3 and 5 are offered, so any m_PicPageViewRow other than 3 selects the "5"
            ' entry. The field itself is not changed here.
            If m_PicPageViewRow = 3 Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = 1
            End If

            .Visible = True

        End With
        ' The handler is attached after SelectedIndex is set, so the initial selection does not
        ' run OnlyAlbumShow.
        AddHandler ComboPicPageViewRow.SelectedIndexChanged, AddressOf ComboPicPageViewRow_SelectedIndexChanged

        PanelButton.SendToBack()

        'PageSlideBar
        PicSlideBar = New PictureBox
        With PicSlideBar
            .Visible = False
            .BackColor = Color.Gray
            .BorderStyle = BorderStyle.None
        End With
        PanelSlideBar.Controls.Add(PicSlideBar)
        With PicSlideBar
            ' Fill takes the space left under the top header. Later children of PanelSlideBar
            ' (buttons, thumbnail boxes) call BringToFront to show above this box.
            .Dock = DockStyle.Fill
            .Visible = True
        End With

        AddHandler PicSlideBar.MouseMove, AddressOf PicSlideBar_MouseMove

        AddHandler PicSlideBar.MouseUp, AddressOf PicSlideBar_MouseUp
        AddHandler PicSlideBar.MouseWheel, AddressOf PicSlideBar_MouseWheel
        AddHandler PicSlideBar.Paint, AddressOf PicSlideBar_Paint
        ' Drag-over on the bar background only rejects the drop, so releasing between thumbnails
        ' does nothing.
        AddHandler PicSlideBar.DragOver, AddressOf PicSlideBar_DragOver


        'PanelFirstPageButton
        PanelFirstPageButton = New Button
        With PanelFirstPageButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
        End With
        PanelSlideBar.Controls.Add(PanelFirstPageButton)
        With PanelFirstPageButton
            .Size = New Size(20, 20)
            .Font = New Font("MS UI Gothic", 9)
            .Text = String.Empty
            .TextAlign = ContentAlignment.MiddleCenter
            .Image = My.Resources.上矢印2.ToBitmap
            ' BringToFront keeps the button above the Fill-docked PicSlideBar. No location is set
            ' for it in this method.
            .BringToFront()

        End With
        AddHandler PanelFirstPageButton.Click, AddressOf PanelFirstPageButton_Click

        'PanelLastPageButton
        PanelLastPageButton = New Button
        With PanelLastPageButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
        End With
        PanelSlideBar.Controls.Add(PanelLastPageButton)
        With PanelLastPageButton
            .Size = New Size(20, 20)
            .Font = New Font("MS UI Gothic", 9)
            .Text = String.Empty
            .TextAlign = ContentAlignment.MiddleCenter
            .Image = My.Resources.下矢印.ToBitmap
            .BringToFront()

        End With

        AddHandler PanelLastPageButton.Click, AddressOf PanelLastPageButton_Click


        'PanelSlideButton
        PanelSlideButton = New Button
        With PanelSlideButton
            .Visible = False
            .BackColor = SystemColors.Window
            .ForeColor = SystemColors.GradientInactiveCaption
        End With
        PanelSlideBar.Controls.Add(PanelSlideButton)
        With PanelSlideButton
            .Size = New Size(20, 17)
            .Image = My.Resources.スライドバー4.ToBitmap
            .BringToFront()
        End With

        AddHandler PanelSlideButton.Click, AddressOf PanelSlideButton_Click
        AddHandler PanelSlideButton.MouseDown, AddressOf PanelSlideButton_MouseDown
        AddHandler PanelSlideButton.MouseMove, AddressOf PanelSlideButton_MouseMove
        AddHandler PanelSlideButton.MouseUp, AddressOf PanelSlideButton_MouseUp

        ' The bar is shown only after all its children exist.
        PanelSlideBar.Visible = True

    End Sub

    Private Sub ComboPicPageViewRow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' While m_FlagDraw, m_FlagPrePrint or FlagCombo is set, a selection change leaves
        ' m_PicPageViewRow and the view untouched.
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If FlagCombo = True Then Exit Sub

        ' Focus is taken back to the form before the row count changes.
        Me.Select()
        If DirectCast(sender, ComboBox).SelectedIndex = 0 Then
            m_PicPageViewRow = 3
        Else
            m_PicPageViewRow = 5
        End If
        ' Index 0 maps to 3 rows and anything else to 5. OnlyAlbumShow then redraws using the new
        ' count.
        Call OnlyAlbumShow()

    End Sub

    Private Sub CalcPageViewWidthHeight(ByRef W As Integer, ByRef H As Integer)

        Dim mgnTop As Integer = 0

        ' CusorH is the bar's client height minus the header and 20 pixels. A further 40 is
        ' removed before dividing among the rows.
        Dim CusorH As Integer = PanelSlideBar.ClientRectangle.Height - PanelPageView.Height - 20

        ' Example: client height 600 and header 25 give CusorH = 555, so with 5 rows H = CInt(515
        ' / 5) = 103.
        H = CInt((CusorH - 40) / m_PicPageViewRow)


        Select Case cPublicVar.LayoutType
            Case cPublicVar.LayoutPage.SinglePage
                If cPublicVar.m_FlagPaperSize <> 4 Then
                    ' Single page uses a fixed 210:297 width-to-height ratio: H = 103 gives W =
                    ' CInt(72.83) = 73.
                    W = CInt(H * 210.0F / 297.0F)
                Else
                    ' For m_FlagPaperSize 4 the user's mUserYoko:mUserTate ratio is used only when
                    ' both are non-zero. Otherwise it falls back to 210:297, so there is no
                    ' division by zero.
                    If cPublicVar.mUserTate <> 0 And cPublicVar.mUserYoko <> 0 Then
                        W = CInt(H * cPublicVar.mUserYoko / cPublicVar.mUserTate)
                    Else
                        W = CInt(H * 210.0F / 297.0F)
                    End If
                End If
            Case Else
                If cPublicVar.m_FlagPaperSize <> 4 Then
                    ' Other layouts show two pages side by side with 3 pixels between them: H =
                    ' 103 gives CInt(145.66 + 3) = 149.
                    W = CInt(H * 210.0F / 297.0F * 2.0F + 3.0F)
                Else
                    If cPublicVar.mUserTate <> 0 And cPublicVar.mUserYoko <> 0 Then
                        W = CInt(H * cPublicVar.mUserYoko / cPublicVar.mUserTate * 2.0F + 3.0F)
                    Else
                        W = CInt(H * 210.0F / 297.0F * 2.0F + 3.0F)
                    End If
                End If
        End Select


    End Sub

    Private Sub DisposePicPageView()
        ' Unhooks exactly the handler pairs attached in CreatePicPageView_Arrange, for shown and
        ' hidden boxes alike, before disposing. Empty slots are skipped, so a second call finds
        ' only Nothing.
        For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then
                RemoveHandler PicPageView(i).Paint, AddressOf PicPageView_Paint
                RemoveHandler PicPageView(i).Click, AddressOf PicPageView_Click
                RemoveHandler PicPageView(i).MouseDown, AddressOf PicPageView_MouseDown
                RemoveHandler PicPageView(i).DragEnter, AddressOf PicPageView_DragDrop
                RemoveHandler PicPageView(i).DragLeave, AddressOf PicPagewView_DragLeave
                RemoveHandler PicPageView(i).DragOver, AddressOf PicPageView_DragOver
                RemoveHandler PicPageView(i).DragDrop, AddressOf PicPageView_DragDrop
                PicPageView(i).Dispose()
                PicPageView(i) = Nothing
            End If
        Next

        ' Cached page-view bitmaps are dropped together with the boxes, and the bar is repainted
        ' so no old thumbnails remain.
        cAlbumPageViewLayout.DeletehPageViewBitmap()

        If PicSlideBar IsNot Nothing Then
            PicSlideBar.Refresh()
        End If

    End Sub

    Public Sub CreatePicPageView_Arrange()

        Dim i As Integer

        Dim NewPicSizeW As Integer
        Dim NewPicSizeH As Integer

        Dim StartPosX As Integer
        Dim StartPosY As Integer

        'PicPageView
        Call DisposePicPageView()

        ' Boxes are rebuilt only when both the slide bar and the page view are shown. Otherwise
        ' the bar stays empty after disposal and is just repainted.
        If m_FlagPageSlideBarShow = True And m_FlagPageViewShow = True Then
            'アルバムPicBoxの縦横は決定するだけでよい
            Call CalcPageViewWidthHeight(NewPicSizeW, NewPicSizeH)
            ' Centres the boxes horizontally in the client width minus 25 pixels.
            StartPosX = CInt((PanelSlideBar.ClientRectangle.Width - 25 - NewPicSizeW) / 2)
            ' Centres the stack vertically below the header, with 10-pixel gaps: 600 - 25 - 5*103
            ' - 4*10 = 20, giving StartPosY = 10.
            StartPosY = CInt((PanelSlideBar.ClientRectangle.Height - PanelPageView.Height - (NewPicSizeH * m_PicPageViewRow) - (10 * (m_PicPageViewRow - 1))) / 2)
            ' One box per row. Tag holds the row index, which every handler reads back as
            ' PicBoxIndex.
            For i = 0 To m_PicPageViewRow - 1
                PicPageView(i) = New PictureBox
                With PicPageView(i)
                    .Visible = False
                    .AllowDrop = True
                    .BorderStyle = BorderStyle.None
                    .BackColor = Color.Gray
                End With
                PanelSlideBar.Controls.Add(PicPageView(i))
                With PicPageView(i)
                    .Tag = i
                    ' Row i's top is header bottom + StartPosY + i * (H + 10). With the numbers
                    ' above, row 2 starts 10 + 226 = 236 pixels below the header.
                    .SetBounds(StartPosX, PanelPageView.Top + PanelPageView.Height + StartPosY + (i * (NewPicSizeH + 10)), NewPicSizeW, NewPicSizeH)
                End With
                AddHandler PicPageView(i).Paint, AddressOf PicPageView_Paint
                AddHandler PicPageView(i).Click, AddressOf PicPageView_Click
                AddHandler PicPageView(i).MouseDown, AddressOf PicPageView_MouseDown
                AddHandler PicPageView(i).DragEnter, AddressOf PicPageView_DragDrop
                AddHandler PicPageView(i).DragLeave, AddressOf PicPagewView_DragLeave
                AddHandler PicPageView(i).DragOver, AddressOf PicPageView_DragOver
                AddHandler PicPageView(i).DragDrop, AddressOf PicPageView_DragDrop
            Next i

            'PicPageView
            For i = m_PicPageViewRow To cDrawPicture.GetUbound(PicPageView, 0)
                ' Slots past the row count are filled with hidden boxes and handlers but are never
                ' added to PanelSlideBar, so they never appear on screen. PicPageView must have at
                ' least m_PicPageViewRow entries.
                PicPageView(i) = New PictureBox
                PicPageView(i).Visible = False
                AddHandler PicPageView(i).Paint, AddressOf PicPageView_Paint
                AddHandler PicPageView(i).Click, AddressOf PicPageView_Click
                AddHandler PicPageView(i).MouseDown, AddressOf PicPageView_MouseDown
                AddHandler PicPageView(i).DragEnter, AddressOf PicPageView_DragDrop
                AddHandler PicPageView(i).DragLeave, AddressOf PicPagewView_DragLeave
                AddHandler PicPageView(i).DragOver, AddressOf PicPageView_DragOver
                AddHandler PicPageView(i).DragDrop, AddressOf PicPageView_DragDrop
            Next i

            'ページビューのPictureBoxの配置
            Call PicPageViewVisibleChange()
        Else
            If PicSlideBar IsNot Nothing Then
                PicSlideBar.Refresh()
            End If

        End If

    End Sub


    ''' <summary>
    ''' Moves the selected picture or run of pictures to the position recorded by DragOver. Every
    ''' exit path ends in PicPageViewRefresh, which clears the magenta target frame.
    ''' </summary>
    Private Sub PicPageView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)
        ' Nothing happens if DragOver rejected the drop or no target picture was recorded.
        If e.Effect = DragDropEffects.None Then Exit Sub

        If m_PicPageViewDropTargetPicNum = -1 Then Exit Sub


        Try

            ' m_PicMovePos selects the mode. MM_Option asks through a dialog. MM_MoveForward sets
            ' m_FlagDragDropPos True, inserting at the target. Any other value sets it False,
            ' inserting after the target. In the Option branch this method leaves
            ' m_FlagDragDropPos as it stands.
            If m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option Then
                '確認ダイアログの表示
                cAPIFunctions.MessageBeep(64)
                frmAlbumThumbNailDragDropInfo.ShowDialog(Me)
                System.Windows.Forms.Application.DoEvents()

                If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Call PicPageViewRefresh()
                    Exit Sub
                End If
            ElseIf m_PicMovePos = cPublicVar.EnumPicMovePos.MM_MoveForward Then
                m_FlagDragDropPos = True
            Else
                m_FlagDragDropPos = False

            End If


            ' Converts "after picture N" into insertion number N+1; every comparison below uses
            ' this number. Example: dropping after picture 4 gives 5.
            If m_FlagDragDropPos = False Then
                m_PicPageViewDropTargetPicNum += 1
            End If

            ' GetUbound <= 0 means at most one entry in m_SelectedPicNumArray, so the single
            ' m_SelectedPicNum is moved.
            If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then

                '移動元と移動先が同じならば処理を抜ける
                If m_FlagDragDropPos = True Then
                    ' Inserting at the picture itself or just after it leaves the order unchanged.
                    ' Example: with picture 5 selected, targets 5 and 6 are ignored.
                    If m_PicPageViewDropTargetPicNum = m_SelectedPicNum + 1 OrElse m_PicPageViewDropTargetPicNum = m_SelectedPicNum Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If

                Else
                    If m_PicPageViewDropTargetPicNum = m_SelectedPicNum Then
                        Call PicPageViewRefresh()
                        Exit Sub
                    End If
                End If

                '単体移動です
                'cutpaste
                Dim FlagNextPageShow As Boolean

                ' Equal numbers returned above, so the target is strictly before or after the
                ' source here.
                If m_PicPageViewDropTargetPicNum > m_SelectedPicNum Then
                    FlagNextPageShow = False
                ElseIf m_PicPageViewDropTargetPicNum < m_SelectedPicNum Then
                    FlagNextPageShow = True
                End If

                Call cAlbumPicCopyCut.CutPicInfo(False, False)

                '過去のコード
                'キーを離した時にPageを移動していますからPageNumがきまってしまいます
                'しかしドラッグドロップは移動中なので別に考える必要がありました


                If FlagNextPageShow = False Then
                    ' Cutting the source shifts later pictures down by one. Example: source 3 and
                    ' target 7 give 6 after the cut.
                    m_PicPageViewDropTargetPicNum -= 1
                End If

                ' If the target's page is not in view (the left page, or for spreads the left or
                ' right page), it is shown first, because the paste below must run after the page
                ' has moved.
                Dim PicPageNum As Integer = cPageAttribute.GetPicPageNum(m_PicPageViewDropTargetPicNum)
                Dim PicFocusPageNum As Integer

                Select Case cPublicVar.LayoutType
                    Case cPublicVar.LayoutPage.SinglePage
                        If PicPageNum <> cPublicVar.m_PageNumL Then
                            PicFocusPageNum = PicPageNum

                            Call cAlbum1.ShowIndicatedPage(PicFocusPageNum, True, True)
                        End If

                    Case cPublicVar.LayoutPage.DoublePage, cPublicVar.LayoutPage.Single_DoublePage
                        If PicPageNum <> cPublicVar.m_PageNumL And PicPageNum <> cPublicVar.m_PageNumL + 1 Then
                            PicFocusPageNum = PicPageNum

                            Call cAlbum1.ShowIndicatedPage(PicFocusPageNum, True, True)

                        End If
                End Select
                ' Selecting the target sets m_PicAddIndex and the page fields that PastePicInfo
                ' uses to place the cut picture.
                Call ThisPicSelect(m_PicPageViewDropTargetPicNum)

                'Pageを移動した後に呼んでください
                Call cAlbumPicCopyCut.PastePicInfo(True, False, True)

                Call cAlbum1.ReSetAlbumSelectedFlag()
                Call cAlbum1.PagePanelRefresh()
                Call cAlbum1.frmAlbumThumbNailSelectChange() 'cut--paste
                Call PicPageViewRefresh()

                ' After the move an optional background save runs, then an undo entry is recorded
                ' as a picture move.
                If cPublicVar.m_FlagDoAlbumBackUp = True Then
                    cAlbum1.BackGroundSave(Me)
                End If
                Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
            Else
                '選択ピクチャがある場合の処理です
                '選択したピクチャのうちの1つに移動先ピクチャの場合は何もしない
                Dim TempPicNumArray() As Integer = New Integer(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0)) {}
                Array.Copy(m_SelectedPicNumArray, TempPicNumArray, cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)
                Array.Sort(TempPicNumArray)

                Dim FlagNextPageShow As Boolean

                ' The selection is sorted so its first and last entries bound the run. Dropping
                ' anywhere inside that range is ignored.
                If m_PicPageViewDropTargetPicNum >= TempPicNumArray(0) And m_PicPageViewDropTargetPicNum <= TempPicNumArray(TempPicNumArray.Length - 1) Then
                    Call PicPageViewRefresh()
                    Exit Sub

                Else
                    If m_FlagDragDropPos = True Then
                        '単体ドロップと違い、常に前にドロップ　か?
                        If m_PicPageViewDropTargetPicNum = TempPicNumArray(TempPicNumArray.Length - 1) + 1 Then
                            Call PicPageViewRefresh()
                            Exit Sub
                        End If
                    Else
                        ' Inserting at the first selected picture leaves the order unchanged.
                        If m_PicPageViewDropTargetPicNum = TempPicNumArray(0) Then
                            Call PicPageViewRefresh()
                            Exit Sub
                        End If
                    End If
                    If m_PicPageViewDropTargetPicNum > TempPicNumArray(TempPicNumArray.Length - 1) Then
                        FlagNextPageShow = False
                    ElseIf m_PicPageViewDropTargetPicNum < TempPicNumArray(0) Then
                        FlagNextPageShow = True
                    End If

                    If FlagNextPageShow = False Then
                        ' Cutting the whole run shifts later numbers down by its length. Example:
                        ' selection 4,5,6 and target 10 give 10 - 3 = 7.
                        m_PicPageViewDropTargetPicNum -= (cDrawPicture.GetUbound(TempPicNumArray, 0) + 1)
                    End If

                    Call cAlbumMultiPicCopyCut.PreMultiPicCut()
                    Call cAlbumMultiPicCopyCut.MultiPicCutPaste(EnumPageEdit.MM_Move, m_PicPageViewDropTargetPicNum)
                End If
                Call PicPageViewRefresh()
            End If
        Catch ex As Exception
            ' Any exception resets the drop highlight and is shown to the user in a message box.
            Call PicPageViewRefresh()
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub PicPageViewRefresh()
        ' -1 means no drop target. The repaint removes the magenta frame from every box.
        m_PicPageViewDropTargetPicNum = -1
        For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
            If PicPageView(i) IsNot Nothing Then
                PicPageView(i).Refresh()
            End If
        Next i

    End Sub

    Private Sub ThisPicSelect(ByVal PicNum As Integer)

        'ページビューでピクチャを単に選択した時の処理
        Dim PicIndex As Integer
        Dim HPicIndex As Integer
        Dim PicPos As Integer
        Dim ThisPageTotalKosu As Integer
        Dim SelectPageNum As Integer
        Dim EraceKosu As Integer

        ' Selects one picture from the page view: records it as the selected picture and the paste
        ' position, then updates menus, status and the page panel.
        Dim PicPageNum As Integer = cPageAttribute.GetPicPageNum(PicNum)
        PicPos = cPageAttribute.GetPicPos(PicNum)

        m_FlagPicSelected = True
        m_SelectedPicNum = PicNum
        m_PicAddPageNum = m_PageNumL


        ThisPageTotalKosu = cPageAttribute.GetKosu(m_PageNumL)
        ' PicIndex is the 0-based index within the shown spread. Example: the left page holds 6
        ' pictures and the picture is 2nd on the right page, so PicIndex = 6 + 2 - 1 = 7.
        If PicPageNum = m_PageNumL Then
            PicIndex = PicPos - 1
        Else
            PicIndex = ThisPageTotalKosu + PicPos - 1

        End If
        'コピー・切取・貼付用PicIndex
        m_PicAddIndex = PicIndex
        m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        ' Header and footer selections are cleared, so only the picture is focused.
        m_FlagHeaderSelectedIndex = -1
        m_FlagFooterSelectedIndex = -1
        m_GetFocusPTCIndex = PicIndex


        If LayoutType = LayoutPage.SinglePage Then
            SelectPageNum = m_PageNumL
            EraceKosu = 0
        Else
            m_FlagPageSelected = True
            ' In spread layouts, an index beyond the left page's count selects the right page.
            If PicIndex < ThisPageTotalKosu Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = m_PageNumL + 1
            End If
            'ページが選択された時のメニュー制御
            Call cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
            Call MenuEnablePageHandle()

            ' When the spread starts at page 0, page 1 is the base. PicIndex already counts page
            ' 0's pictures, so EraceKosu removes them again.
            If m_PageNumL = 0 Then
                SelectPageNum = 1
                EraceKosu = ThisPageTotalKosu
            Else
                SelectPageNum = m_PageNumL
                EraceKosu = 0
            End If

        End If

        'm_SelectedPicHPicIndexとm_SelectedPicPageNum変更
        m_PicAddPageNum = m_PageNumL
        ' Rebuilds the picture number as GetTotalKosu of the page before SelectPageNum, plus the
        ' 1-based spread index, minus EraceKosu. This overwrites the value set earlier from
        ' PicNum.
        PicPos = cPageAttribute.GetTotalKosu(SelectPageNum - 1) + PicIndex + 1 - EraceKosu
        HPicIndex = PicPos
        m_SelectedPicNum = HPicIndex

        ' Menus, toolbar and status are refreshed to match the new selection.
        Call LayoutChangeButtonEnabled()
        Call MenuEnablePicHandle(HPicIndex)
        Me.レイアウト変更ToolStripButton2.Enabled = True

        Call cAlbum1.AlbumStatusStripRefresh()
        Call cAlbum1.PagePanelRefresh() '右

    End Sub
    Private Sub PicPagewView_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)

        ' Leaving a box clears the target, and that box is repainted without the frame.
        m_PicPageViewDropTargetPicNum = -1
        DirectCast(sender, PictureBox).Refresh()
    End Sub

    Private Sub PicPageView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)

        Dim ScreenPos As Point


        ' DragEventArgs coordinates are in screen space, so they are converted to the box's client
        ' space before hit-testing.
        ScreenPos = New Point(e.X, e.Y)
        If FlagAlbumPicDragDrop = True Then
            'コントロールの座標に変換
            Dim ClientPos As Point = DirectCast(sender, PictureBox).PointToClient(ScreenPos)

            ' The layout helper maps the point in this box to a picture number, or -1 if none.
            m_PicPageViewDropTargetPicNum = cAlbumPageViewLayout.GetPicPageViewDropTargetPicNum(DirectCast(sender, PictureBox), PicBoxIndex, ClientPos)

            '結論
            'PicPageViewのPoint座標に対するピクチャ番号を求め、その部分に枠を描く
            '移動元のピクチャ欄には移動不可、それ以外の部分に移動可能である
            'ただし、前後に動かすドラッグドロップであり、移動元のピクチャ欄と
            'その後部分には移動不可、それ以外の部分に移動可能である

            '-1は概要差枚を考慮していないとき返る可能性あり
            If m_PicPageViewDropTargetPicNum = -1 Then
                ' No picture under the cursor means no drop effect. DragDrop also checks for -1
                ' before doing anything.
                e.Effect = DragDropEffects.None
            End If
            '選択がある場合
            '現ページからの移動は禁止しない
            If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
                ' A single selected picture cannot be dropped onto itself.
                If m_PicPageViewDropTargetPicNum = m_SelectedPicNum Then
                    e.Effect = DragDropEffects.None
                    m_PicPageViewDropTargetPicNum = -1
                Else
                    e.Effect = DragDropEffects.Move
                End If
            Else
                '連番になっていなければ意味がない
                If GetSelectedPicNumArrayAttri() = EnumSelectedPicNumArrayAttri.mm_Sequence Then
                    ' Multi-selections can move only when they form a sequence, and never onto one
                    ' of their own pictures.
                    If m_SelectedPicNumArray.Contains(m_PicPageViewDropTargetPicNum) = True Then
                        e.Effect = DragDropEffects.None
                        m_PicPageViewDropTargetPicNum = -1
                        Exit Sub
                    Else
                        e.Effect = DragDropEffects.Move
                    End If
                Else
                    ' Non-sequential selections are always rejected.
                    e.Effect = DragDropEffects.None
                    m_PicPageViewDropTargetPicNum = -1
                End If
            End If
        Else
            ' Only album picture drags (FlagAlbumPicDragDrop) are accepted. Any other drag is
            ' refused and the target cleared.
            e.Effect = DragDropEffects.None
            m_PicPageViewDropTargetPicNum = -1
        End If
        'ここで再描画
        DirectCast(sender, PictureBox).Refresh()
    End Sub

    Private Sub PicSlideBar_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Dropping on the bar background between thumbnails is refused, and any target recorded
        ' earlier is dropped.
        e.Effect = DragDropEffects.None
        m_PicPageViewDropTargetPicNum = -1
    End Sub

    Private Sub PicPageView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim PicBoxIndex As Integer = CInt(DirectCast(sender, PictureBox).Tag)

        ' The thumbnail is drawn first, then blue frames for the selection, then the magenta
        ' drop-target frame, so the frames appear on top.
        Call cAlbumPageViewLayout.DrawPicPageView(DirectCast(sender, PictureBox), e.Graphics, PicBoxIndex)

        ' With more than one entry, every selected picture gets a frame. Otherwise one frame is
        ' drawn when a single picture with a number above 0 is selected.
        If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
            '複数選択になっている場合
            For i As Integer = 0 To cDrawPicture.GetUbound(m_SelectedPicNumArray, 0)
                '選択されたPicBox上のピクチャを水色枠で囲む
                Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_SelectedPicNumArray(i), e.Graphics, PicBoxIndex, Color.Blue)
            Next i

            '単体選択の場合
        ElseIf m_FlagPicSelected = True And m_SelectedPicNum > 0 Then
            Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_SelectedPicNum, e.Graphics, PicBoxIndex, Color.Blue)
        End If

        ' The target frame is skipped when the target is the selected picture itself.
        If m_PicPageViewDropTargetPicNum > 0 And m_PicPageViewDropTargetPicNum <> m_SelectedPicNum Then
            Call cAlbumPageViewLayout.DrawPicPageViewSelectedRectangle(DirectCast(sender, PictureBox), m_PicPageViewDropTargetPicNum, e.Graphics, PicBoxIndex, cAlbum2.ToColor(RGB(255, 0, 255)))

        End If
    End Sub


    Public Sub PicPageViewVisibleChange()

        ' Integer division centres the current page: 3 rows give 1 and 5 rows give 2 boxes above
        ' it.
        Dim PageSlideButtonCount As Integer = m_PicPageViewRow \ 2
        If LayoutType = LayoutPage.SinglePage Then
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Box i shows page m_PageNumL - half + i and is visible only when that page is
                    ' between 1 and m_TotalpageNum. Example: 5 rows, page 2: boxes show 0..4, and
                    ' box 0 is hidden.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - PageSlideButtonCount + i And m_PageNumL - PageSlideButtonCount + i > 0
                    ' BringToFront lifts each box above the Fill-docked PicSlideBar before it is
                    ' repainted.
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Spreads step by two pages per box. Example: 5 rows, page 6: boxes show 2, 4,
                    ' 6, 8, 10, and those past m_TotalpageNum are hidden.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) And m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) > 0
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        Else
            For i As Integer = 0 To cDrawPicture.GetUbound(PicPageView, 0)
                If PicPageView(i) IsNot Nothing Then
                    ' Unlike the layout above, page 0 is allowed here, so the first spread's box
                    ' stays visible.
                    PicPageView(i).Visible = m_TotalpageNum >= m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) And m_PageNumL - (PageSlideButtonCount * 2) + (i * 2) >= 0
                    PicPageView(i).BringToFront()
                    '再描画
                    PicPageView(i).Refresh()
                End If
            Next i
        End If
        ' The bar and its slider area are repainted after visibility changes.
        If PanelSlideBar IsNot Nothing Then
            PanelSlideBar.Refresh()
        End If

        If PicSlideBar IsNot Nothing Then
            PicSlideBar.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' A click on the slide view disposes it.
    ''' </summary>
    Private Sub PicSlideView_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DisposePicSlideView()
    End Sub

#End Region


End Class
End Namespace
