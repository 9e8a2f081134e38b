' Switches the main window between an album-only layout and a folder/thumbnail layout, and re-lays
' out both sides when the form is resized. OnlyAlbumShow collapses Split1's Panel1 so the album
' side fills the split, and ViewerChange collapses Panel2 so the folder tree and thumbnail tabs
' fill it. HeightChange repositions controls in both panels. All three take the usable width and
' height from the client area, with OldScaleWidth and OldScaleHeight as a floor, minus the menu,
' tool and status strips. All three run under On Error Resume Next, so a failing statement is
' skipped and the rest of the layout still runs. The two mode switches return at once while
' m_FlagAlbumSaveOrOpenBusy is set, and they keep FlagSplitter and FlagPaint raised while they
' rearrange.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    'PagePanel、PageNum、Index


    ''' <summary>アルバムのみ最大化</summary>
    Public Sub OnlyAlbumShow()


        ' While an album save or open is in progress, the method returns before anything is
        ' hidden, so the current layout stays exactly as it was.
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub


        ' From here on, any exception is swallowed and the next statement runs, so one failing
        ' control call does not stop the rest of the switch.
        On Error Resume Next

        LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        ' Hides every label held in the album form's LabelIndex array, from index 0 to the upper
        ' bound given by GetUbound. Empty slots are skipped.
        For J As Integer = 0 To GetUbound(cAlbum1.m_AlbumForm.LabelIndex, 0)
            If cAlbum1.m_AlbumForm.LabelIndex(J) IsNot Nothing Then
                cAlbum1.m_AlbumForm.LabelIndex(J).Visible = False
            End If
        Next J

        Call TagMenuVisibleChange(True)

        Me.LabelAlbumData.Visible = False
        Me.LabelGroupName.Visible = False


        Me.フォルダToolStripMenuItem.Enabled = False

        ' Closes the image view, and the panorama form if it is open, before the album takes over
        ' the window.
        Call cAlbum1.ImageViewClose()

        If cAlbum1.IsFormShown("frmMakePanorama") Then
            My.Forms.frmMakePanorama.Close()
        End If

        StatusStripRefresh(Me.StatusStrip1)

        ' Hides both page panels and their page-number labels. Slot 1 of each array may not exist,
        ' so it is checked for Nothing first.
        Me.PagePanel(0).Visible = False
        Me.LabelPageNum(0).Visible = False
        Me.LabelAlbumData.Visible = False
        If Not Me.PagePanel(1) Is Nothing Then Me.PagePanel(1).Visible = False
        If Not Me.LabelPageNum(1) Is Nothing Then Me.LabelPageNum(1).Visible = False
        ' FlagSplitter and FlagPaint stay True through the rearrangement. FlagPaint is cleared
        ' just before LayoutChange and FlagSplitter at the very end.
        FlagSplitter = True

        Me.Split1.Visible = False

        Me.ToolStrip2.Visible = False
        Me.ToolStrip3.Visible = False

        Me.PanelButton.Visible = False

        FlagPaint = True

        Me.HScroll2.Visible = False
        Me.VScroll2.Visible = False

        Me.BackPanel4.Refresh()

        ' Album operations that go through cAlbum1.m_AlbumForm now act on this form.
        cAlbum1.m_AlbumForm = Me

        cAlbum1.写真追加EnabledChange(False)


        Dim ang As Integer

        ' ang is the usable width: the client width, but never less than OldScaleWidth. For
        ' example, a client width of 800 with OldScaleWidth 1024 gives 1024.
        If Me.ClientRectangle.Width >= OldScaleWidth Then
            ang = Me.ClientRectangle.Width
        Else
            ang = OldScaleWidth
        End If


        Dim ane As Integer

        ' ane is the usable height below the menu and tool strips and above the status strip,
        ' floored the same way. For example, a client height of 700 with strips of 24, 25 and 22
        ' gives 629.
        If Me.ClientRectangle.Height >= OldScaleHeight Then
            ane = Me.ClientRectangle.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        Else
            ane = OldScaleHeight - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        End If


        ' When the window is maximized, the OldScale floor is dropped and the real client size is
        ' used, so the layout never extends past the screen.
        If Me.WindowState = FormWindowState.Maximized Then
            ang = Me.ClientRectangle.Width
            ane = Me.ClientRectangle.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        End If


        ' In this layout BackPanel5 sits at the left edge, and Split1 starts right after it and
        ' takes the rest of the width. ViewerChange puts BackPanel5 at the right edge instead.
        With Me.BackPanel5
            .Left = 0
            .Top = Me.MenuStrip1.Height + Me.ToolStrip1.Height
            .Height = ane
            .Visible = True
            .Refresh()
        End With

        Me.Split1.SetBounds(Me.BackPanel5.Left + Me.BackPanel5.Width, Me.MenuStrip1.Height + Me.ToolStrip1.Height, ang - (Me.BackPanel5.Left + Me.BackPanel5.Width), ane)

        ' Collapsing Panel1 hides the folder/thumbnail side, so Panel2 (the album side) gets the
        ' whole split.
        Me.Split1.Panel1Collapsed = True
        Me.Split1.Panel2Collapsed = False

        ' The status strip goes directly under Split1 and spans the full usable width.
        Me.StatusStrip1.SetBounds(0, Me.Split1.Top + Me.Split1.Height, ang, Me.StatusStrip1.Height)


        Me.btnPageIndicate.Visible = True
        Me.btnPageIndicate.Refresh()

        Me.PanelButton.Visible = True
        Me.PanelButton.Refresh()

        Me.btnTagYellow.Visible = True
        Me.btnTagRed.Visible = True

        ' PanelButton3 follows btnPageIndicate with the same gap as the one between the yellow and
        ' red tag buttons, and btnFlagReset follows PanelButton3 with that gap too. For example,
        ' yellow at 0 with width 20 and red at 24 give a gap of 4.
        Me.PanelButton3.Left = btnPageIndicate.Left + btnPageIndicate.Width + (Me.btnTagRed.Left - Me.btnTagYellow.Left - Me.btnTagYellow.Width)
        Me.PanelButton3.Top = 0
        Me.btnFlagReset.Left = Me.PanelButton3.Left + Me.PanelButton3.Width + (Me.btnTagRed.Left - Me.btnTagYellow.Left - Me.btnTagYellow.Width)
        Me.btnFlagReset.Top = Me.btnTagRed.Top
        ' PanelButton1 is sized to end at btnFlagReset's right edge. The button is then hidden,
        ' but its space is still counted in that width.
        Me.PanelButton1.Width = Me.btnFlagReset.Left + Me.btnFlagReset.Width
        Me.btnFlagReset.Visible = False
        '１段目の高さ
        With Me.PanelButton1
            ' If PanelButton1 fits to the right of PanelButton2 with 7 pixels to spare, it shares
            ' the row and PanelButton is 3 + height + 3 tall. Otherwise it wraps under
            ' PanelButton2 and PanelButton grows to hold both rows. For example, width 500 with
            ' PanelButton2 at 0 and width 300 leaves 193, so a 150-wide PanelButton1 fits.
            If Me.PanelButton.ClientRectangle.Width - Me.PanelButton2.Left - Me.PanelButton2.Width - 7 > .Width Then
                '下に続かない

                .Top = 3
                .Left = Me.PanelButton2.Left + Me.PanelButton2.Width + 7

                Me.PanelButton.Height = 3 + .Height + 3

            Else
                '下に続く
                .Top = 6 + Me.PanelButton2.Height
                .Left = Me.PanelButton2.Left
                Me.PanelButton.Height = 6 + .Height + Me.PanelButton2.Height + 3
            End If

            Me.PanelButton.Refresh()
            .Refresh()
        End With

        Dim cmdbutton2Length As Integer
        ' This is the room left for ToolStrip2 after BackPanel4 and the album minimize button.
        cmdbutton2Length = Me.Split1.Panel2.ClientRectangle.Width - Me.BackPanel4.Width - Me.btnAlbumWindowMinimize.Width

        ' If the room exceeds ToolBar2Length, the formatting and page-view buttons show on
        ' ToolStrip2 and ToolStrip3 is hidden. Otherwise those buttons are hidden on ToolStrip2
        ' and ToolStrip3 is shown as well. FlagToolBar3 records the current state, so the buttons
        ' are toggled only when the state actually changes.
        If cmdbutton2Length > Me.ToolBar2Length Then

            If Me.FlagToolBar3 = True Then
                Me.下線ToolStripButton2.Visible = True
                Me.文字太さToolStripButton2.Visible = True
                Me.フォントの色ToolStripSplitButton2.Visible = True
                Me.枠線の色ToolStripSplitButton2.Visible = True
                Me.ToolStripSeparator9.Visible = True
                Me.ComboOuterLine2.Visible = True
                Me.ToolStripSeparator10.Visible = True
                Me.ToolStripSeparator12.Visible = True
                Me.単ページ表示ToolStripButton2.Visible = True
                Me.複ページ表示ToolStripButton2.Visible = True
                Me.見開き表示ToolStripButton2.Visible = True
                Me.ToolStripSeparator11.Visible = True
                Me.拡大ToolStripButton2.Visible = True
                Me.縮小ToolStripButton2.Visible = True
                Me.全体表示ToolStripButton2.Visible = True
                Me.アルバム欄詳細表示ToolStripButton2.Visible = True
                Me.RegWordListToolStripButton2.Visible = True
                Me.ToolStripSeparator30.Visible = True
                Me.ToolStripSeparator39.Visible = True
                Me.ロゴマークToolStripButton2.Visible = True


                Me.FlagToolBar3 = False
            End If
            Me.ToolStrip2.Visible = True
            Me.ToolStrip2.Refresh()
            Me.ToolStrip3.Visible = False
            Me.ToolStrip3.Refresh()
            SetPicButtons()

        Else

            If Me.FlagToolBar3 = False Then
                Me.下線ToolStripButton2.Visible = False
                Me.文字太さToolStripButton2.Visible = False
                Me.フォントの色ToolStripSplitButton2.Visible = False
                Me.枠線の色ToolStripSplitButton2.Visible = False
                Me.ToolStripSeparator9.Visible = False
                Me.ComboOuterLine2.Visible = False
                Me.ToolStripSeparator10.Visible = False
                Me.ToolStripSeparator12.Visible = False
                Me.単ページ表示ToolStripButton2.Visible = False
                Me.複ページ表示ToolStripButton2.Visible = False
                Me.見開き表示ToolStripButton2.Visible = False
                Me.ToolStripSeparator11.Visible = False
                Me.拡大ToolStripButton2.Visible = False
                Me.縮小ToolStripButton2.Visible = False
                Me.全体表示ToolStripButton2.Visible = False
                Me.アルバム欄詳細表示ToolStripButton2.Visible = False
                Me.RegWordListToolStripButton2.Visible = False
                Me.ToolStripSeparator30.Visible = False
                Me.ToolStripSeparator39.Visible = False
                Me.ロゴマークToolStripButton2.Visible = False


                Me.FlagToolBar3 = True
            End If
            Me.ToolStrip2.Visible = True
            Me.ToolStrip2.Refresh()
            Me.ToolStrip3.Visible = True
            Me.ToolStrip3.Refresh()
            SetPicButtons()
        End If


        ' When the second bar is in use and the room is narrower than ToolBar3Length, the three
        ' page-view buttons on ToolStrip3 lose their captions to save space.
        If Me.FlagToolBar3 Then
            Dim a As Integer

            a = Me.Split1.Panel2.ClientRectangle.Width - Me.BackPanel4.Width

            If a < ToolBar3Length Then
                Me.単ページ表示ToolStripButton3.Text = String.Empty
                Me.複ページ表示ToolStripButton3.Text = String.Empty
                Me.見開き表示ToolStripButton3.Text = String.Empty
            Else
                Me.単ページ表示ToolStripButton3.Text = "1頁"
                Me.複ページ表示ToolStripButton3.Text = "2頁"
                Me.見開き表示ToolStripButton3.Text = "見開き"
            End If

        End If

        ' The colour panel is closed if it was open, and its flag is reset to match.
        If Me.FlagPanelColorShow = True Then
            Me.PanelColor.Visible = False
            Me.FlagPanelColorShow = False
        End If

        Call SetPageSlideBar()

        Call PageSlideButttonVisibleFalse()


        Call ComboPicPageViewRowVisible(m_FlagPageViewShow)


        ToolTip1.SetToolTip(Me.btnWindow, "フォルダ・サムネイル欄を元のサイズに戻す")
        Me.btnWindow.Refresh()

        'ツールストリップボタンのレイアウト
        With Me.ToolStrip2
            .Top = 0
            .Left = Me.BackPanel4.Left + Me.BackPanel4.Width
            .Width = Me.Split1.Panel2.ClientRectangle.Width - .Left
            .Refresh()
        End With

        'アルバム制御ボタン１のレイアウト
        With Me.btnAlbumWindowMinimize
            .Top = 0
            .Left = Me.Split1.Panel2.ClientRectangle.Width - .Width
            ToolTip1.SetToolTip(Me.btnAlbumWindowMinimize, "アルバム欄を最小化する")
            .Enabled = True
            .Visible = True
            .Refresh()
        End With

        ' m_FlagOpt is True only while these check states are set. OptWH chooses fit-by-page-width
        ' (Option1) or fit-by-page-height (Option2), and the menu checks are kept in step with it.
        m_FlagOpt = True
        If OptWH = True Then
            Me.Option1.Checked = True
            Me.mnuByPageWidth.Checked = True
            Me.mnuByPageHeight.Checked = False
        Else
            Me.Option2.Checked = True
            Me.mnuByPageWidth.Checked = False
            Me.mnuByPageHeight.Checked = True
        End If
        m_FlagOpt = False

        Me.Split1.Visible = True

        Call MainButtonRefresh()

        Me.Split1.Refresh()

        SetTabWidth(Me.TabControl2, m_FlagMode, True)
        Me.TabControl2.Visible = True
        Me.TabControl2.Invalidate()

        Me.Refresh()

        ' Every branch below sets FlagLayoutChange to True, so after this block it is always True,
        ' whatever the earlier layout or mode was.
        If Me.FlagFirstLayoutChanged = False Then

            Me.FlagLayoutChange = True

        Else
            If Me.FlagfrmAlbumLoadJustOver Then

                Me.FlagLayoutChange = True

            Else
                Me.FlagLayoutChange = True

                If m_FormerLayoutType <> LayoutType Then
                    Me.FlagLayoutChange = True
                End If

            End If
        End If

        If m_FormerFlagMode <> AlbumModeSelection.OnlyAlbumMode And m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
            Me.FlagLayoutChange = True

        End If

        Me.FlagPaint = False

        ' LayoutChange runs unless the program was started from an album file
        ' (BootFileType.MM_ALBUMTYPE).
        If m_FlagBootFromFile <> BootFileType.MM_ALBUMTYPE Then
            Call LayoutChange(True)

        End If

        Me.PageBackPanel.Visible = True
        Me.PageBackPanel.Refresh()

        ' With the page area visible, page views are created and arranged, the pictures are
        ' renewed, and the album menus are shown. Only then is FlagSplitter cleared.
        Call CreatePicPageView_Arrange()

        Call cAlbum1.PictureRenewal()

        Call AlbumMenuShow(True)


        Call MenuEnablePageHandle()


        Me.FlagSplitter = False

    End Sub

    ''' <summary>ビューアーに表示</summary>
    ''' <param name="FlagTabChange">binary value when tabindex will be changed or not</param>
    Private Sub ViewerChange(Optional ByVal FlagTabChange As Boolean = True)


        ' Same busy guard as OnlyAlbumShow: nothing changes while an album save or open is in
        ' progress.
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        On Error Resume Next

        Call Me.TagMenuVisibleChange(False)


        Me.フォルダToolStripMenuItem.Enabled = True

        ' Disposes the page views that OnlyAlbumShow built with CreatePicPageView_Arrange, since
        ' the album side is about to be collapsed.
        Call DisposePicPageView()

        StatusStripRefresh(Me.StatusStrip1)

        Me.Split1.Visible = False
        Me.FlagSplitter = True
        Me.FlagPaint = True
        Me.PicPanel.Visible = False

        ' The thumbnail-mode panel is moved back onto TabPage1, and btnMaximize onto the first
        ' page of TabControl1.
        Me.PanelThumbNailMode.Parent = Me.TabPage1

        ' In the split mode the album stays in frmAlbum, which keeps it as m_AlbumForm.
        If cPublicVar.m_FlagMode <> cPublicVar.AlbumModeSelection.AlbumSplitMode Then cAlbum1.m_AlbumForm = Me
        Me.TabControl1.TabPages(0).Controls.Add(Me.btnMaximize)


        ' FlagTab0Change is raised, and any folder selected among the thumbnails is deselected.
        Me.FlagTab0Change = True
        Call ThumbNailFolderDeSelect() 'サムネイルのフォルダ選択を外す

        '**************************************

        Dim tabPageHeight As Integer
        Dim tabPageWidth As Integer


        'サムネイル描画
        Dim ang As Integer

        ' Same usable width and height rule as OnlyAlbumShow: client size floored at
        ' OldScaleWidth/OldScaleHeight, minus the strip heights, with no floor when maximized.
        If Me.ClientRectangle.Width >= OldScaleWidth Then
            ang = Me.ClientRectangle.Width
        Else
            ang = OldScaleWidth
        End If


        Dim ane As Integer

        If Me.ClientRectangle.Height >= OldScaleHeight Then
            ane = Me.ClientRectangle.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        Else
            ane = OldScaleHeight - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        End If


        If Me.WindowState = FormWindowState.Maximized Then
            ang = Me.ClientRectangle.Width
            ane = Me.ClientRectangle.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - Me.StatusStrip1.Height
        End If


        Dim totalKen As Integer = Me.intTotalKen

        'サムネイルとフォルダ単独表示用
        Tree1ratio = psTree1(4)
        Tree2ratio = psTree2(4)


        Me.StatusStrip1.Refresh()

        ' Here BackPanel5 is pinned to the right edge (ang minus its width). Split1 runs from x =
        ' 0 up to BackPanel5, and Panel2 is collapsed so the folder/thumbnail side fills it.
        With Me.BackPanel5
            .Top = Me.MenuStrip1.Height + Me.ToolStrip1.Height
            .Left = ang - .Width
            .Height = ane
            .Visible = True
            .Refresh()
        End With

        With Me.Split1
            .SetBounds(0, Me.MenuStrip1.Height + Me.ToolStrip1.Height, ang - Me.BackPanel5.Width, ane)
        End With

        Me.Split1.Panel1Collapsed = False
        Me.Split1.Panel2Collapsed = True

        Me.StatusStrip1.SetBounds(0, Me.Split1.Top + Me.Split1.Height, ang, Me.StatusStrip1.Height)

        'アルバムのコマンドボタン８
        ToolTip1.SetToolTip(Me.btnWindow, "ウィンドウを元のサイズに戻す")
        Me.btnWindow.Refresh()

        'フォルダのツールストリップボタンの再配置
        With Me.btnAddressPaste
            ' The address-bar buttons are right-aligned in Panel1: Paste at the edge, then Copy
            ' and Move each 1 pixel further left, and ComboAddress stretched to stop 2 pixels
            ' before Move. For example, a 400-wide panel with 24-wide buttons gives 376, 351 and
            ' 326, and a combo starting at 10 gets width 314.
            .Left = Me.Split1.Panel1.ClientRectangle.Width - Me.btnAddressPaste.Width
        End With
        With Me.btnAddressCopy
            .Left = Me.btnAddressPaste.Left - .Width - 1
        End With
        With Me.btnAddressMove
            .Left = Me.btnAddressCopy.Left - .Width - 1
        End With
        With Me.ComboAddress
            .Width = Me.btnAddressMove.Left - Me.ComboAddress.Left - 2
        End With

        'フォルダのコマンドボタン４
        With Me.btnFolderThumbnailMinimize
            ' The folder minimize button sits just under the address combo at the right edge. It
            ' is disabled in this layout, and HeightChange enables it again.
            .Top = Me.ComboAddress.Top + Me.ComboAddress.Height + 2
            .Left = Me.Split1.Panel1.ClientRectangle.Width - .Width
            .Enabled = False
            .Visible = True
            .Refresh()
        End With


        'Tab1の再配置
        With Me.TabControl1
            ' TabControl1 fills Panel1 from its current top down to the bottom.
            .Width = Me.Split1.Panel1.ClientRectangle.Width
            .Height = Me.Split1.Panel1.ClientRectangle.Height - Me.TabControl1.Top

            tabPageHeight = Me.TabPage1.ClientRectangle.Height
            tabPageWidth = Me.TabPage1.ClientRectangle.Width
        End With

        ' With FlagTabChange (True by default), the first tab is selected. FlagTab is raised only
        ' while SelectedIndex changes.
        If FlagTabChange Then
            Me.FlagTab = True
            Me.TabControl1.SelectedIndex = 0
            Me.FlagTab = False
        End If

        ' The selected tab is then arranged for the new width: TabPage1Arrange for tab 0,
        ' otherwise TabPage2Arrange, which also raises FlagTab1Change.
        If Me.TabControl1.SelectedIndex = 0 Then
            Call TabPage1Arrange(ang, True)
        Else
            Call TabPage2Arrange(ang)
            Me.FlagTab1Change = True
        End If


        Me.Split1.Visible = True
        Me.Split1.Refresh()
        'サムネイル描画

        If Me.FlagFirstThumbNailShoudShow = False Then
            Dim targetPath As String
            Dim longFolder As IntPtr
            Dim index As IntPtr

            If m_Tree1FlagStartFolder = True Or m_FlagBootFromFile = BootFileType.MM_PICTYPE Then
                targetPath = m_Tree1LastVirtualPath
            Else
                targetPath = m_Tree1HomeVirtualPath
            End If

            Call TV1DoExpand(targetPath, longFolder, index, False)

            Me.FlagFirstThumbNailShoudShow = True
        End If


        ' Flags are cleared before PicPanel is shown and redrawn, and the album menus are hidden
        ' last.
        Me.FlagSplitter = False
        Me.FlagPaint = False

        Me.PicPanel.Visible = True

        '写真更新
        Call PicPanelReDraw()

        Call AlbumMenuShow(False)


    End Sub

    ''' <summary>Formの寸法を変えたときの再配置</summary>
    Private Sub HeightChange()

        'Split1の大きさを決定するクラスだが、
        'Formに直接貼られているコントロールも高さに
        'かかわるものなので、改良。


        On Error Resume Next

        ' Same width and height rule as the mode switches, except that there is no maximized
        ' override, so the OldScale floor always applies here.
        Dim ang As Integer

        If Me.ClientRectangle.Width >= OldScaleWidth Then
            ang = Me.ClientRectangle.Width
        Else
            ang = OldScaleWidth
        End If

        Dim ane As Integer

        If Me.ClientRectangle.Height >= OldScaleHeight Then
            ane = Me.ClientRectangle.Height - (Me.MenuStrip1.Height + Me.ToolStrip1.Height + Me.StatusStrip1.Height)
        Else
            ane = OldScaleHeight - (Me.MenuStrip1.Height + Me.ToolStrip1.Height + Me.StatusStrip1.Height)
        End If

        Me.StatusStrip1.Refresh()

        ' ToolStrip2 spans Panel2 from the right edge of BackPanel4 to the panel's edge.
        With Me.ToolStrip2
            .Top = 0
            .Left = Me.BackPanel4.Left + Me.BackPanel4.Width
            .Width = Me.Split1.Panel2.ClientRectangle.Width - .Left
            .Refresh()
        End With

        ' The address bar is right-aligned as in ViewerChange. Here the folder minimize button is
        ' enabled and given its tooltip.
        With Me.btnAddressPaste
            .Left = Me.Split1.Panel1.ClientRectangle.Width - Me.btnAddressPaste.Width
        End With
        With Me.btnAddressCopy
            .Left = Me.btnAddressPaste.Left - .Width - 1
        End With
        With Me.btnAddressMove
            .Left = Me.btnAddressCopy.Left - .Width - 1
        End With
        With Me.ComboAddress
            .Width = Me.btnAddressMove.Left - Me.ComboAddress.Left - 2
        End With
        With Me.btnFolderThumbnailMinimize
            .Top = Me.ComboAddress.Top + Me.ComboAddress.Height + 2
            .Left = Me.Split1.Panel1.ClientRectangle.Width - .Width
            ToolTip1.SetToolTip(Me.btnFolderThumbnailMinimize, "フォルダ・サムネイル欄を最小化する")
            .Enabled = True
            .Visible = True
            .Refresh()
        End With

        'アルバム制御ボタン１のレイアウト
        With Me.btnAlbumWindowMinimize
            .Top = 0
            .Left = Me.Split1.Panel2.ClientRectangle.Width - .Width
            ToolTip1.SetToolTip(Me.btnAlbumWindowMinimize, "アルバム欄を最小化する")
            .Enabled = True
            .Visible = True
            .Refresh()
        End With


        ' ToolStrip3 is placed directly under ToolStrip2, but only while the two-bar state chosen
        ' in OnlyAlbumShow is on.
        If Me.FlagToolBar3 Then
            With Me.ToolStrip3
                .Top = Me.ToolStrip2.Height
                .Left = Me.BackPanel4.Left + Me.BackPanel4.Width
                .Width = Me.Split1.Panel2.ClientRectangle.Width - .Left
                .Visible = True
                .Refresh()
            End With
        End If

        ' btnPageIndicate is hidden here, although OnlyAlbumShow shows it.
        Me.btnPageIndicate.Visible = False
        Me.btnPageIndicate.Refresh()

        '１段目の高さ
        With Me.PanelButton1
            ' Same wrap rule as in OnlyAlbumShow, except that the horizontal gap and the bottom
            ' margin are multiplied by m_SCX and m_SCY.
            If Me.PanelButton.ClientRectangle.Width - Me.PanelButton2.Left - Me.PanelButton2.Width - 7 > .Width Then
                '下に続かない

                .Top = 3
                .Left = Me.PanelButton2.Left + Me.PanelButton2.Width + 7 * m_SCX

                Me.PanelButton.Height = 3 + .Height + 3 * m_SCY
            Else
                '下に続く
                .Top = 6 + Me.PanelButton2.Height
                .Left = Me.PanelButton2.Left
                Me.PanelButton.Height = 6 + .Height + Me.PanelButton2.Height + 3 * m_SCY
            End If

            Me.PanelButton.Refresh()
            .Refresh()
        End With

        With Me.TabControl1
            .Width = Me.Split1.Panel1.ClientRectangle.Width
            .Height = Me.Split1.Panel1.ClientRectangle.Height - Me.TabControl1.Top
        End With

        ' FlagTab stays raised for the whole rearrangement and is cleared on the last line. Tab 1
        ' is arranged by TabPage2Arrange. Any other tab is arranged by TabPage1Arrange followed by
        ' ArrangePanel(False, 0).
        Me.FlagTab = True
        If Me.TabControl1.SelectedIndex = 1 Then
            Me.FlagTab1Change = True
            TabPage2Arrange(ang)

        Else
            Me.FlagTab0Change = True
            Call TabPage1Arrange(ang, False)
            Call ArrangePanel(False, 0)

        End If

        ' FlagSplitter is set here and is still True when this method returns.
        Me.FlagSplitter = True

        Me.Split1.Visible = True
        ' TabPage2Arrange laid the album-data lists out while Split1 was hidden, and Mono then stacks
        ' a list's rows over its column header: they lay out again now that they are shown.
        If Me.TabControl1.SelectedIndex = 1 Then ListView1.EndUpdate() : LVRecentAlbumData.EndUpdate()
        Me.Split1.Refresh()
        ' Clears any highlighted text in the address combo left over from the resize.
        Me.ComboAddress.SelectionLength = 0
        Me.ComboAddress.Refresh()

        ' Tab widths of TabControl2 are recomputed for the current mode, as the mode switches also
        ' do.
        SetTabWidth(Me.TabControl2, m_FlagMode, True)
        Me.TabControl2.Visible = True
        Me.TabControl2.Invalidate()

        Me.ToolStrip2.Visible = True
        Me.ToolStrip2.Refresh()
        Me.ToolStrip3.Refresh()

        Me.PicPanel.Refresh()

        Me.BackPanel4.Visible = True
        Me.BackPanel4.Refresh()

        Call MainButtonRefresh()

        Me.FlagTab = False
    End Sub

End Class
End Namespace
