' Mouse and drag handlers for the album page panels, which are told apart by the index kept in
' each panel's Tag (0 for the left panel, 1 for the right). A left press in PagePanel_MouseDown
' checks the edges of titles, comments, pictures, headers and footers. On an edge it records that
' element in one em* index field and shows PanelSplitterBar. It also sets FlagYohakuClick when the
' press falls outside the page's margin rectangle. PagePanel_MouseMove then moves the bar for
' whichever em* index is not -1, or sets hover cursors, and PagePanel_Click, which follows the
' press, reads FlagYohakuClick to turn pages. DragEnter and DragDrop accept only a copy while
' m_FlagThumbNailPicDragDrop is set, and add pictures through PictureFirstAdd or the PicAdd
' dialog.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
        Inherits System.Windows.Forms.Form

#Region "グローバル変数"

        'メニューをコントロール配列に変更

        'テキスト、ブック、画像のコントロール配列

        ''動きを判定

#End Region

#Region "アルバムコントロールのMouseEvents"
        ''' <summary>
        ''' Runs after PagePanel_MouseDown for the same press, so it relies on the FlagYohakuClick
        ''' value computed there. In single-page layout it only clears the selection and disables
        ''' menus; in two-page layouts a margin click on panel 0 turns back and on panel 1 turns
        ''' forward.
        ''' </summary>
        Private Sub PagePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' Tag holds an Object, and assigning it to an Integer compiles only because Option
            ' Strict is Off; a Tag that is not numeric would throw here.
            Dim Index As Integer

            'PagePanel のTagプロパティにインデックス番号を格納していたので取得
            Index = CType(sender, PanelEx).Tag


            ' In pre-print mode the click is ignored before the panel takes focus.
            If m_FlagPrePrint = True Then Exit Sub

            PagePanel(Index).Select()

            ' Single-page clicks never turn pages, even if MouseDown set FlagYohakuClick.
            If LayoutType = LayoutPage.SinglePage Then
                ReSetAlbumSelectedFlag()
                PagePanel(Index).Refresh()
                MenuEnableFalse()
            Else
                MenuEnablePageHandle()
                ' FlagYohakuClick is reset to False on every MouseDown and set again only for the
                ' left button, so a right click never turns a page.
                If FlagYohakuClick = True Then
                    ' Index values other than 0 and 1 fall through the Select without any action.
                    Select Case Index
                        Case 0
                            PageBackward() '左クリック　前ページ
                        Case 1
                            PageForward() '右クリック　次ページ
                    End Select
                End If
            End If

        End Sub
        ''' <summary>
        ''' Completes a drag of thumbnails onto a page. Drops of files, drops from other
        ''' applications and drops with no selected thumbnails leave at the first two checks.
        ''' </summary>
        Private Sub PagePanel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

            'ドラッグ中の画像がない(ファイルのドロップか，別アプリからのドロップ(IE等)なら処理中止
            If m_FlagThumbNailPicDragDrop = False Then Exit Sub
            ' With nothing selected there is no picture to add, so the drop ends before any state
            ' is changed.
            If m_SelectedTotalNum = 0 Then Exit Sub

            ' Every exit path from here clears DragIndex to -1, including the early exits and the
            ' Catch, so no later drag starts with a stale index.
            Try
                ' Copy is set only when the source offers it; otherwise the effect stays as
                ' WinForms passed it in.
                If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                    e.Effect = DragDropEffects.Copy

                End If


                ' Clears m_FlagPicDragDrop before either insertion path runs.
                m_FlagPicDragDrop = False
                ' With no pictures yet placed, PictureFirstAdd(-1) inserts directly instead of
                ' going through the dialog. A False result ends the drop without touching menus or
                ' the thumbnail state.
                If LastPicNum = 0 Then  'はじめて画像を貼り付ける場合はドラッグドロップ時の座標にしないと何も表示されない
                    If PictureFirstAdd(-1) = False Then
                        DragIndex = -1
                        Exit Sub
                    End If
                Else

                    ' Both flags are cleared before the modal PicAdd dialog opens. The dialog
                    ' blocks until it is closed, and only then are the panels repainted and
                    ' m_ReturnDialog checked.
                    FlagExPicDrop = False
                    m_FlagPicAdd = False
                    PicAdd.ShowDialog()

                    'リフレッシュ
                    PagePanelRefresh()  'PagePanelRefresh

                    'キャンセルボタンがクリックされたとき
                    If m_ReturnDialog = DialogResult.Cancel Then
                        ' After a cancel the panels have already been repainted, but menus and the
                        ' thumbnail "added" state are left unchanged.
                        DragIndex = -1
                        Exit Sub
                    End If
                End If

                ' mnuSubAlbum12 is enabled as soon as at least one picture exists; it is never
                ' disabled here.
                If LastPicNum > 0 Then mnuSubAlbum12.Enabled = True

                ' Menus are first disabled and then the page-handling items re-enabled, so only
                ' the latter stay on after a drop.
                MenuEnableFalse()
                MenuEnablePageHandle()
                DragIndex = -1
                ' Marks the thumbnails as added, but only on a completed drop, never on cancel or
                ' failure.
                Thumbnail.SetThumbAdded()
            Catch ex As System.Exception
                m_FlagDraw = False  '描画中止
                DragIndex = -1
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End Sub


        ''' <summary>
        ''' Decides the drop effect when a drag enters a panel. Only a thumbnail picture drag gets
        ''' Copy; album picture drags, thumbnail folder drags and all other data get None.
        ''' </summary>
        Private Sub PagePanel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

            ' For a thumbnail drag, page selection is cleared and the panels repainted, so no
            ' selected page stays highlighted while the drop target is shown.
            If m_FlagThumbNailPicDragDrop = True Then

                e.Effect = DragDropEffects.Copy

                MenuEnableFalse()

                ReSetAlbumSelectedFlag()
                PagePanelRefresh()
            ElseIf FlagAlbumPicDragDrop = True Then 'アルバム上のドラッグドロップ
                e.Effect = DragDropEffects.None
                PagePanelRefresh()
                MenuEnableFalse()
            ElseIf Thumbnail.FlagThumbNailFolderDragDrop = True Then
                e.Effect = DragDropEffects.None

            Else
                e.Effect = DragDropEffects.None
            End If
        End Sub

        Private Sub PagePanel_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        End Sub

        Private Sub PagePanel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        End Sub

        'アルバム(BocPage)のMouseDown
        Private Sub PagePanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' Handles a press on a page panel. Every press selects the page under it and clears
            ' splitter state. A right press prepares the page context menu. A left press may start
            ' a splitter drag on an element edge and computes FlagYohakuClick for the Click
            ' handler.
            Dim Button As System.Windows.Forms.MouseButtons = e.Button
            Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys
            Dim MouseX As Single = e.X
            Dim MouseY As Single = e.Y

            Dim RightYohakuRect As System.Drawing.Rectangle
            Dim YohakuRight As Single
            Dim YohakuLeft As Single
            Dim YohakuBottom As Single
            Dim YohakuTop As Single
            Dim PagePanelHeight As Single
            Dim PagePanelWidth As Single
            Dim FirstPageNum As Integer
            Dim KosuR As Integer
            Dim LastPage As Integer
            Dim FlagSelectedPage As Integer
            Dim PicPageNum As Integer
            Dim HanireiRate As Single
            Dim Edit_EmPicIndex As Integer
            Dim Edit_CommentIndex As Integer

            Dim TextHeaderIndex As Integer
            Dim TextFooterIndex As Integer
            Dim Max As Integer
            Dim PagePanelIndex As Integer 'このパネルのPanelIndex


            ' Index of the pressed panel; it picks the page number and which margins apply below.
            PagePanelIndex = CType(sender, PanelEx).Tag

            ' Colour panel and the second and third tool bars are reset on every press, whatever
            ' the button.
            PanelColorVisibleFalse()

            ToolBar2_Enabled_False()
            ToolBar3_Enabled_False()

            KosuR = GetKosu(m_PageNumL)

            If LayoutType = LayoutPage.SinglePage Then
                FirstPageNum = m_PageNumL
                LastPage = 0
            Else
                If m_PageNumL = 0 Then
                    FirstPageNum = 1
                    LastPage = KosuR
                Else
                    FirstPageNum = m_PageNumL
                    LastPage = 0
                End If


            End If

            ' Both flags are cleared on every press; only the left-button branch sets
            ' FlagYohakuClick again.
            FlagYohakuClick = False
            FlagMamezuGetFocus = False

            ' The left panel maps to m_PageNumL and the right to m_PageNumL + 1; with m_PageNumL =
            ' 4, a press on panel 1 selects page 5.
            m_FlagPageSelected = True	'アルバムの背景クリックでフラグセット
            If PagePanelIndex = 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = m_PageNumL + 1
            End If

            ' Repaint comes before SetPageAttribute so the panels show the new selection before
            ' the page flags are updated.
            PagePanelRefresh()
            SetPageAttribute(Me)	' フラグセット

            ' Right button: enable page-edit items according to layout, then set paste by
            ' clipboard state.
            If Button = MouseButtons.Right Then	'右クリックの場合

                If LayoutType = LayoutPage.SinglePage Then
                    mnuPageEdit(0).Enabled = True '単ページレイアウトの場合
                    If m_TotalpageNum = 1 Then
                        mnuPageEdit(1).Enabled = True
                    Else

                        mnuPageEdit(1).Enabled = True
                    End If
                Else
                    ' In two-page layouts the page-handling items are enabled first; the two
                    ' page-edit items are then set individually.
                    MenuEnablePageHandle()

                    If m_FlagPageSelected = False Then	'ページが選択されていない場合
                        mnuPageEdit(0).Enabled = False
                        mnuPageEdit(1).Enabled = False
                    Else

                        'ページ内に画像があるかどうか
                        PicPageNum = GetPicPageNum(LastPicNum)

                        If m_TotalpageNum <= 2 Then
                            mnuPageEdit(1).Enabled = True
                        Else
                            mnuPageEdit(1).Enabled = True

                        End If

                        mnuPageEdit(0).Enabled = True

                    End If

                End If


                ' Paste is enabled only while page information from a cut or a copy is held.
                If (m_HasCutPageInfo = True) Or (m_HasCopyPageInfo = True) Then
                    mnuPagePaste2.Enabled = True
                Else
                    mnuPagePaste2.Enabled = False
                End If

                ' The menu is attached during the press, so the panel shows mnuPage with the item
                ' states just set.
                PagePanel(PagePanelIndex).ContextMenuStrip = mnuPage
            ElseIf Button = MouseButtons.Left Then


                ' Every em* index is set to -1 so that at most one is set by the ElseIf chain
                ' below. MouseMove tests them in this same order and treats -1 as "not dragging
                ' this kind of edge".
                FlagPanelSplitterBarMove = False
                emExPicLeftIndex = -1
                emExPicRightIndex = -1
                emExPicBottomIndex = -1
                emExCommentTopIndex = -1
                emExCommentBottomIndex = -1
                emExTitleIndex = -1
                emTextHeaderIndex = -1
                emTextFooterIndex = -1


                ' The first edge test that matches wins, in this order: title bottom, comment top,
                ' comment bottom, picture left, picture right, picture bottom, header bottom,
                ' footer bottom. Each IsOn* call writes the matched element's index into its last
                ' argument, which the branch then uses.
                If IsOnExTitleBottom(PagePanelIndex, MouseX, MouseY, Edit_EmPicIndex) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    ' Horizontal edges record the press Y. The 3-pixel bar is placed in the form's
                    ' coordinates and centred on the pointer: panel Top 20 and MouseY 100 give
                    ' 118.5, which converts implicitly to 118 under banker's rounding.
                    PanelSplitterBarMouseDownY = MouseY
                    emExTitleIndex = Edit_EmPicIndex

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + ExTitle(Edit_EmPicIndex).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = ExTitle(Edit_EmPicIndex).Width
                        .Height = 3
                        ' BringToFront keeps the bar drawn above the page panels while it is
                        ' dragged.
                        .BringToFront()
                        .Visible = True
                    End With

                ElseIf IsOnExCommentTop(PagePanelIndex, MouseX, MouseY, Edit_CommentIndex) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownY = MouseY
                    emExCommentTopIndex = Edit_CommentIndex

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + ExComment(Edit_CommentIndex).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = ExComment(Edit_CommentIndex).Width
                        .Height = 3
                        .BringToFront()
                        .Visible = True
                    End With

                ElseIf IsOnExCommentBottom(PagePanelIndex, MouseX, MouseY, Edit_CommentIndex) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownY = MouseY
                    emExCommentBottomIndex = Edit_CommentIndex

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + ExComment(Edit_CommentIndex).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = ExComment(Edit_CommentIndex).Width
                        .Height = 3
                        .BringToFront()
                        .Visible = True
                    End With

                    '画像のエッジにある場合
                ElseIf IsOnExPicLeft(PagePanelIndex, MouseX, MouseY, Max) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.VSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownX = MouseX
                    emExPicLeftIndex = Max

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + MouseX - 1.5
                        .Top = CType(sender, PanelEx).Top + ExPic(Max).Top
                        .Width = 3
                        .Height = ExPic(Max).Height
                        .BringToFront()
                        .Visible = True
                    End With

                ElseIf IsOnExPicRight(PagePanelIndex, MouseX, MouseY, Max) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.VSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownX = MouseX
                    emExPicRightIndex = Max

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + MouseX - 1.5
                        .Top = CType(sender, PanelEx).Top + ExPic(Max).Top
                        .Width = 3
                        .Height = ExPic(Max).Height
                        .BringToFront()
                        .Visible = True
                    End With

                ElseIf IsOnExPicBottom(PagePanelIndex, MouseX, MouseY, Max) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownY = MouseY
                    emExPicBottomIndex = Max

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + ExPic(Max).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = ExPic(Max).Width
                        .Height = 3
                        .BringToFront()
                        .Visible = True
                    End With

                    ''テキストの境目にある場合
                ElseIf IsOnTextHeaderBottom(PagePanelIndex, MouseX, MouseY, TextHeaderIndex) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownY = MouseY
                    emTextHeaderIndex = TextHeaderIndex

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + TextHeader(TextHeaderIndex).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = TextHeader(TextHeaderIndex).Width
                        .Height = 3
                        .BringToFront()
                        .Visible = True
                    End With

                ElseIf IsOnTextFooterBottom(PagePanelIndex, MouseX, MouseY, TextFooterIndex) = True Then

                    CType(sender, PanelEx).Cursor = Cursors.HSplit
                    FlagPanelSplitterBarMove = True

                    PanelSplitterBarMouseDownY = MouseY
                    emTextFooterIndex = TextFooterIndex

                    With PanelSplitterBar
                        .Left = CType(sender, PanelEx).Left + TextFooter(TextFooterIndex).Left
                        .Top = CType(sender, PanelEx).Top + MouseY - 1.5
                        .Width = TextFooter(TextFooterIndex).Width
                        .Height = 3
                        .BringToFront()
                        .Visible = True
                    End With
                End If

                ' This runs for every left press, whether or not an edge was hit. Margins are
                ' stored in millimetres per paper type, converted with CMillToPixelX and
                ' CMillToPixelY, and scaled by PageScale. For example, a 10 mm margin at 4 pixels
                ' per mm and scale 0.5 becomes a 20-pixel inset.
                FlagSelectedPage = m_FlagSelectedPaper
                HanireiRate = PageScale
                If PagePanelIndex = 0 Then '左側の場合
                    ' For the left panel, GetFlagTY of its page chooses between the stored margins
                    ' and a set with left/right and top/bottom swapped. The right panel always
                    ' swaps left/right but keeps top/bottom.
                    If GetFlagTY(m_PageNumL + PagePanelIndex) = 0 Then '縦構図の場合
                        YohakuRight = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                        YohakuLeft = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                        YohakuTop = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                        YohakuBottom = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                    Else  '横構図の場合

                        YohakuRight = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                        YohakuLeft = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                        YohakuTop = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                        YohakuBottom = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate


                    End If

                Else '右側の場合

                    YohakuRight = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                    YohakuLeft = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                    YohakuTop = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                    YohakuBottom = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate

                End If

                PagePanelWidth = PagePanel(PagePanelIndex).ClientRectangle.Width
                PagePanelHeight = PagePanel(PagePanelIndex).ClientRectangle.Height

                ' The rectangle's X origin is YohakuRight and its width is the panel width minus
                ' both insets. With width 400, YohakuRight 20 and YohakuLeft 30 it spans x = 20 to
                ' 370.
                RightYohakuRect = New System.Drawing.Rectangle(CInt(YohakuRight), CInt(YohakuTop), CInt(PagePanelWidth - YohakuRight - YohakuLeft), CInt(PagePanelHeight - YohakuTop - YohakuBottom))

                ' A press inside the rectangle is on the page body; one outside it is a margin
                ' click, which PagePanel_Click turns into a page change in two-page layouts.
                If RightYohakuRect.Contains(MouseX, MouseY) = True Then FlagYohakuClick = False Else FlagYohakuClick = True


            End If
        End Sub

        'アルバムのMouseMove
        Private Sub PagePanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' Handles pointer motion. While a splitter drag is active, it moves PanelSplitterBar
            ' if the matching Can*SplitterMove check allows the new position. With no button held,
            ' it shows split cursors over grabbable edges. In two-page layouts it can then switch
            ' between the hand and default cursors around the margin.
            Dim Button As System.Windows.Forms.MouseButtons = e.Button

            Dim PagePanelIndex As Integer

            Dim Edit_XPicIndex As Integer
            Dim Edit_CommentIndex As Integer
            Dim Edit_EmPicIndex As Integer

            Dim MouseX As Single = e.X
            Dim MouseY As Single = e.Y

            ' Same Tag-to-Integer conversion as the other handlers.
            PagePanelIndex = CType(sender, PanelEx).Tag

            Dim FlagSelectedPage As Integer
            Dim PagePanelHeight As Single
            Dim PagePanelWidth As Single
            Dim HanireiRate As Single
            Dim YohakuRight As Single
            Dim YohakuLeft As Single
            Dim YohakuTop As Single
            Dim YohakuBottom As Single

            Dim FlgDraw As Boolean

            Dim TextHeaderIndex As Integer
            Dim TextFooterIndex As Integer

            ' Any exception in this handler is discarded, leaving the cursor and bar as they were.
            Try

                '罫線の移動中の処理
                If FlagPanelSplitterBarMove = True Then
                    '選択されたテキスト(ExTitle)があり
                    If emExTitleIndex <> -1 Then

                        ' The recorded index is checked against the array's upper bound and for
                        ' Nothing before use, so a title removed during the drag ends the move
                        ' quietly.
                        If GetUbound(ExTitle, 0) < emExTitleIndex Then
                            Exit Sub
                        End If

                        If ExTitle(emExTitleIndex) Is Nothing Then Exit Sub

                        ' When the move is allowed, the bar follows the pointer exactly, without
                        ' the 1.5 offset used in MouseDown. When it is refused, the Exit Sub is
                        ' skipped and execution falls through to the layout cursor section below.
                        If CanTitleSplitterMove(emExTitleIndex, PagePanelIndex, MouseY) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If
                        '選択されたテキスト(ExComment)があり
                    ElseIf emExCommentTopIndex <> -1 Then

                        If GetUbound(ExComment, 0) < emExCommentTopIndex Then
                            Exit Sub
                        End If

                        If ExComment(emExCommentTopIndex) Is Nothing Then Exit Sub

                        ' The final True marks the comment's top edge; the bottom-edge branch
                        ' passes False.
                        If CanCommentSplitterMove(emExCommentTopIndex, PagePanelIndex, MouseY, True) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If

                    ElseIf emExCommentBottomIndex <> -1 Then

                        If GetUbound(ExComment, 0) < emExCommentBottomIndex Then
                            Exit Sub
                        End If

                        If ExComment(emExCommentBottomIndex) Is Nothing Then Exit Sub

                        If CanCommentSplitterMove(emExCommentBottomIndex, PagePanelIndex, MouseY, False) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If

                    ElseIf emExPicLeftIndex <> -1 Then

                        If GetUbound(ExPic, 0) < emExPicLeftIndex Then
                            Exit Sub
                        End If

                        If ExPic(emExPicLeftIndex) Is Nothing Then Exit Sub

                        ' Left and right picture edges move the bar horizontally through Left; the
                        ' bottom edge moves it through Top. EnumPicEdge tells CanPicSplitterMove
                        ' which edge is tested.
                        If CanPicSplitterMove(emExPicLeftIndex, PagePanelIndex, MouseX, MouseY, EnumPicEdge.MM_Left) = True Then
                            PanelSplitterBar.Left = CType(sender, PanelEx).Left + MouseX
                            Exit Sub
                        End If

                    ElseIf emExPicRightIndex <> -1 Then

                        If GetUbound(ExPic, 0) < emExPicRightIndex Then
                            Exit Sub
                        End If

                        If ExPic(emExPicRightIndex) Is Nothing Then Exit Sub

                        If CanPicSplitterMove(emExPicRightIndex, PagePanelIndex, MouseX, MouseY, EnumPicEdge.MM_Right) = True Then
                            PanelSplitterBar.Left = CType(sender, PanelEx).Left + MouseX
                            Exit Sub
                        End If

                    ElseIf emExPicBottomIndex <> -1 Then

                        If GetUbound(ExPic, 0) < emExPicBottomIndex Then
                            Exit Sub
                        End If

                        If ExPic(emExPicBottomIndex) Is Nothing Then Exit Sub

                        If CanPicSplitterMove(emExPicBottomIndex, PagePanelIndex, MouseX, MouseY, EnumPicEdge.MM_Bottom) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If
                        '選択されたテキスト(TextHeader)があり
                    ElseIf emTextHeaderIndex <> -1 Then

                        If GetUbound(TextHeader, 0) < emTextHeaderIndex Then
                            Exit Sub
                        End If

                        If TextHeader(emTextHeaderIndex) Is Nothing Then Exit Sub

                        ' Header and footer moves check their own arrays and CanHeaderSplitterMove
                        ' or CanFooterSplitterMove in the same way.
                        If CanHeaderSplitterMove(emTextHeaderIndex, PagePanelIndex, MouseY) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If
                    ElseIf emTextFooterIndex <> -1 Then

                        If GetUbound(TextFooter, 0) < emTextFooterIndex Then
                            Exit Sub
                        End If

                        If TextFooter(emTextFooterIndex) Is Nothing Then Exit Sub

                        If CanFooterSplitterMove(emTextFooterIndex, PagePanelIndex, MouseY) = True Then
                            PanelSplitterBar.Top = CType(sender, PanelEx).Top + MouseY
                            Exit Sub
                        End If
                    End If

                    '罫線の移動中ではない際の処理
                Else

                    ' Hover cursors are set only when no button is held. The tests run in the same
                    ' order as in MouseDown, so the cursor shown matches the edge a press will
                    ' grab; the index outputs are not used here.
                    If Button = MouseButtons.None Then

                        If IsOnExTitleBottom(PagePanelIndex, MouseX, MouseY, Edit_EmPicIndex) = True Then
                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub
                        ElseIf IsOnExCommentTop(PagePanelIndex, MouseX, MouseY, Edit_CommentIndex) = True Then
                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub
                        ElseIf IsOnExCommentBottom(PagePanelIndex, MouseX, MouseY, Edit_CommentIndex) = True Then
                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub
                        ElseIf IsOnExPicLeft(PagePanelIndex, MouseX, MouseY, Edit_XPicIndex) = True Then

                            CType(sender, PanelEx).Cursor = Cursors.VSplit
                            Exit Sub

                        ElseIf IsOnExPicRight(PagePanelIndex, MouseX, MouseY, Edit_XPicIndex) = True Then

                            CType(sender, PanelEx).Cursor = Cursors.VSplit
                            Exit Sub

                        ElseIf IsOnExPicBottom(PagePanelIndex, MouseX, MouseY, Edit_XPicIndex) = True Then

                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub
                        ElseIf IsOnTextHeaderBottom(PagePanelIndex, MouseX, MouseY, TextHeaderIndex) = True Then

                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub

                        ElseIf IsOnTextFooterBottom(PagePanelIndex, MouseX, MouseY, TextFooterIndex) = True Then

                            CType(sender, PanelEx).Cursor = Cursors.HSplit
                            Exit Sub
                        End If
                        ' No edge is under the pointer, so the cursor returns to Default before
                        ' the layout section may change it again.
                        CType(sender, PanelEx).Cursor = Cursors.Default
                    End If

                End If


                ' This section is reached only when no edge hover or allowed splitter move has
                ' already exited. FlgDraw decides whether this panel may show the hand cursor over
                ' its margin.
                If LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.DoublePage Then
                    FlgDraw = False

                    'Single_DoublePageレイアウトの場合
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        ' In Single_DoublePage with m_PageNumL = 1, the left panel never gets the
                        ' hand cursor; the right one gets it unless the album has exactly 2 pages.
                        If m_PageNumL = 1 Then '左ページに設定で開くと、表紙が右側のパネルに描かれているため
                            If PagePanelIndex = 0 Then '左側パネル
                                FlgDraw = False

                            Else
                                If m_TotalpageNum = 2 Then '幼稚園版
                                    FlgDraw = False
                                Else
                                    FlgDraw = True

                                End If
                            End If

                        ElseIf m_PageNumL = m_TotalpageNum Then

                            FlgDraw = True
                        ElseIf m_PageNumL = m_TotalpageNum - 1 Then

                            If PagePanelIndex = 0 Then '左側パネル

                                FlgDraw = True
                            Else
                                FlgDraw = False

                            End If
                        Else
                            FlgDraw = True


                        End If
                    Else

                        '2ページごと(LayoutPage.DoublePage)の場合
                        FlgDraw = True

                    End If

                    ' The margin rectangle is built exactly as in PagePanel_MouseDown, so the hand
                    ' cursor covers the same area that MouseDown treats as a margin click.
                    If FlgDraw = True Then


                        FlagSelectedPage = m_FlagSelectedPaper
                        HanireiRate = PageScale

                        'ポインタのある位置により，はみ出るかどうか判定
                        If PagePanelIndex = 0 Then  '左側パネル

                            If GetFlagTY(m_PageNumL + PagePanelIndex) = 0 Then '縦構図の場合
                                YohakuRight = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                                YohakuLeft = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                                YohakuTop = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                                YohakuBottom = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate

                            Else  '横構図の場合

                                YohakuRight = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                                YohakuLeft = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                                YohakuTop = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                                YohakuBottom = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate

                            End If

                        Else '右側の場合

                            YohakuRight = Lmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                            YohakuLeft = Rmargin(FlagSelectedPage) * CMillToPixelX * HanireiRate
                            YohakuTop = Umargin(FlagSelectedPage) * CMillToPixelY * HanireiRate
                            YohakuBottom = Dmargin(FlagSelectedPage) * CMillToPixelY * HanireiRate

                        End If

                        'Single_DoublePageレイアウトの場合　各ページ画像がだぶって掛かれている部分の処理
                        PagePanelWidth = PagePanel(PagePanelIndex).ClientRectangle.Width
                        PagePanelHeight = PagePanel(PagePanelIndex).ClientRectangle.Height

                        Dim RightYohakuRect As System.Drawing.Rectangle
                        RightYohakuRect = New System.Drawing.Rectangle(CInt(YohakuRight), CInt(YohakuTop), CInt(PagePanelWidth - YohakuRight - YohakuLeft), CInt(PagePanelHeight - YohakuTop - YohakuBottom))

                        If RightYohakuRect.Contains(MouseX, MouseY) = True Then
                            PagePanel(PagePanelIndex).Cursor = System.Windows.Forms.Cursors.Default

                        Else
                            ' Outside the page body the hand cursor signals a page-turning click.
                            PagePanel(PagePanelIndex).Cursor = System.Windows.Forms.Cursors.Hand

                        End If
                    Else

                        ' Panels excluded by FlgDraw always get the default cursor, even over
                        ' their margins.
                        PagePanel(PagePanelIndex).Cursor = System.Windows.Forms.Cursors.Default

                    End If
                End If
            Catch ex As System.Exception

            End Try
        End Sub

#End Region

    End Class
End Namespace
