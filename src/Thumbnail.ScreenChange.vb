' Rebuilds the main window's layout after a change of display mode or window size, then refreshes
' the album pages and the page-related menus. ScreenChange hides the page panels, labels and tag
' controls. It then sizes Split1 from the client area and per-mode ratios, and decides whether
' ToolStrip2 holds every item or hands some to ToolStrip3. It redraws, and unless the program was
' started from an album-type file it calls LayoutChange, which lays out one or two page panels for
' the current LayoutType. ToolStripPageChange, MenuEnablePageHandle and MenuEnableFalse then align
' checks and enabled states with the shared page numbers in cPublicVar. FlagPaint, FlagSplitter
' and cAlbumLayout.m_FlagDraw are raised while the rebuild runs and lowered as it finishes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Imports Microsoft.WindowsAPICodePack.Shell
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' CP is passed straight to LayoutChange: True clears every album selection, False keeps a
    ''' picture selection that is on the current left page. The whole method is skipped while an
    ''' album save or open is in progress.
    ''' </summary>
    Public Sub ScreenChange(Optional ByVal CP As Boolean = True)
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If
        ' From here on, a failing statement is skipped and execution continues with the next one,
        ' so one missing control does not stop the rest of the rebuild.
        On Error Resume Next

        cAlbum2.LabelRectVisibleFalse(HeaderSelectedRect, FooterSelectedRect, PicSelectedRect)

        btnFlagReset.Visible = False

        Dim tmpString As String
        Dim LabelCount As Integer

        ' Walks every slot up to the upper bound of LabelIndex and skips empty slots, so sparse
        ' label arrays are handled.
        For LabelCount = 0 To cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.LabelIndex, 0)
            If cAlbum1.m_AlbumForm.LabelIndex(LabelCount) IsNot Nothing Then
                cAlbum1.m_AlbumForm.LabelIndex(LabelCount).Visible = False
            End If
        Next

        TagMenuVisibleChange(False)
        btnTagYellow.Visible = False
        btnTagRed.Visible = False

        ' The tag buttons were just hidden, so PanelButton3 moves into the yellow button's place
        ' and PanelButton1 shrinks to end at PanelButton3's right edge.
        PanelButton3.Left = btnTagYellow.Left
        PanelButton1.Width = PanelButton3.Left + PanelButton3.Width
        ' These flags stay raised during the rebuild; FlagPaint and m_FlagDraw are lowered just
        ' before PicPanelReDraw, and FlagSplitter at the very end.
        FlagSplitter = True
        FlagPaint = True

        cAlbumLayout.m_FlagDraw = True

        'アルバム欄をいったん隠す
        LabelAlbumData.Visible = False
        LabelGroupName.Visible = False

        フォルダToolStripMenuItem.Enabled = True

        ' The page slide bar is set up while the page panels are still visible; they are hidden
        ' just below.
        SetPageSlideBar()

        '変更：１５／１０／１９ 
        ComboPicPageViewRowVisible(False)

        If PageStripe((0)) IsNot Nothing Then
            PageStripe(0).Visible = False
        End If

        If PageStripe((1)) IsNot Nothing Then
            PageStripe(1).Visible = False
        End If

        StatusStripRefresh(StatusStrip1)

        PagePanel(0).Visible = False
        LabelPageNum(0).Visible = False
        LabelAlbumData.Visible = False
        If (PagePanel(1) IsNot Nothing) Then
            PagePanel(1).Visible = False

        End If
        If LabelPageNum(1) IsNot Nothing Then
            LabelPageNum(1).Visible = False
        End If

        BackPanel5.Visible = False

        MainButtonVisible(False)

        Split1.Visible = False
        HScroll2.Visible = False
        VScroll2.Visible = False
        ' Points the album helper at this form before the layout and redraw calls that follow use
        ' it.
        cAlbum1.m_AlbumForm = Me
        PicPanel.Visible = False

        ' Width and height never shrink below the last recorded scale size unless the window is
        ' maximized. Example: client 800 wide with OldScaleWidth 1024 gives 1024; client height
        ' 600 with menu 24, tool 25 and status 22 gives FrameHeight 529.
        Dim wClientWidth As Integer
        Dim FrameHeight As Integer
        '基本設定
        If ClientRectangle.Width >= OldScaleWidth Then
            wClientWidth = ClientRectangle.Width
        Else
            wClientWidth = OldScaleWidth
        End If
        If ClientRectangle.Height >= OldScaleHeight Then
            FrameHeight = ClientRectangle.Height - (MenuStrip1.Height + ToolStrip1.Height + StatusStrip1.Height)
        Else
            FrameHeight = OldScaleHeight - (MenuStrip1.Height + ToolStrip1.Height + StatusStrip1.Height)
        End If

        ' A maximized window always uses its real client size, overriding the minimums above.
        If WindowState = FormWindowState.Maximized Then
            wClientWidth = ClientRectangle.Width
            FrameHeight = ClientRectangle.Height - (MenuStrip1.Height + ToolStrip1.Height + StatusStrip1.Height)
        End If


        ' Each mode reads its own slot (0 to 3) of the saved split ratios and page-fit option.
        ' Adding btnMaximize to another Controls collection moves it there: tab page 0 in the
        ' first three modes, BackPanel6 in the folder up-down mode.
        Select Case cPublicVar.m_FlagMode
            Case cPublicVar.AlbumModeSelection.StandardMode
                BP0ratio = cPublicVar.psBP0(0)
                Tree1ratio = cPublicVar.psTree1(0)
                Tree2ratio = cPublicVar.psTree2(0)
                cPublicVar.OptWH = cPublicVar.psOptWH(0)
                TabControl1.TabPages(0).Controls.Add(Me.btnMaximize)
            Case cPublicVar.AlbumModeSelection.ThumbnailMode
                BP0ratio = cPublicVar.psBP0(1)
                Tree1ratio = cPublicVar.psTree1(1)
                Tree2ratio = cPublicVar.psTree2(1)
                cPublicVar.OptWH = cPublicVar.psOptWH(1)
                TabControl1.TabPages(0).Controls.Add(Me.btnMaximize)
            Case cPublicVar.AlbumModeSelection.AlbumMode
                BP0ratio = cPublicVar.psBP0(2)
                Tree1ratio = cPublicVar.psTree1(2)
                Tree2ratio = cPublicVar.psTree2(2)
                cPublicVar.OptWH = cPublicVar.psOptWH(2)
                TabControl1.TabPages(0).Controls.Add(Me.btnMaximize)
            Case cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
                BP0ratio = cPublicVar.psBP0(3)
                Tree1ratio = cPublicVar.psTree1(3)
                Tree2ratio = cPublicVar.psTree2(3)
                cPublicVar.OptWH = cPublicVar.psOptWH(3)
                BackPanel6.Controls.Add(Me.btnMaximize)
        End Select
        ' Syncs the toolbar mode buttons with the mode just applied.
        SetToolbar1FlagModeChecked(cPublicVar.m_FlagMode)


        With Split1
            .SetBounds(0, MenuStrip1.Height + ToolStrip1.Height, wClientWidth, FrameHeight)

            ' A zero width or a zero ratio leaves the splitter where it is. Example: BP0ratio 0.3
            ' with width 1000 puts the splitter at 300.
            If (wClientWidth > 0) And (BP0ratio > 0) Then
                .SplitterDistance = CInt((BP0ratio * wClientWidth))
            End If
        End With
        Split1.Panel1Collapsed = False
        Split1.Panel2Collapsed = False
        ' StatusStrip1 is placed directly below Split1, whose top already sits under the menu and
        ' tool strips.
        StatusStrip1.SetBounds(0, Split1.Top + Split1.Height, wClientWidth, StatusStrip1.Height)
        MainButtonVisible(True)

        ' Photo adding is enabled only on the first tab and only when at least one item is
        ' selected.
        If TabControl1.SelectedIndex = 0 Then
            If cPublicVar.m_SelectedTotalNum >= 1 Then
                cAlbum1.写真追加EnabledChange(True)
            Else
                cAlbum1.写真追加EnabledChange(False)
            End If
        Else
            cAlbum1.写真追加EnabledChange(False)
        End If

        btnFolderThumbnailMinimize.Visible = False

        Call ThumbNailFolderDeSelect()

        ' m_FlagOpt is True only while the radio buttons and menu checks are set from OptWH.
        ' Exactly one of each pair ends up checked.
        cPublicVar.m_FlagOpt = True
        If cPublicVar.OptWH Then
            Option1.Checked = True
            mnuByPageWidth.Checked = True
            mnuByPageHeight.Checked = False
        Else
            Option2.Checked = True
            mnuByPageWidth.Checked = False
            mnuByPageHeight.Checked = True
        End If
        cPublicVar.m_FlagOpt = False

        'ツールバーの枠を広げた場合
        Dim tmpButtonEnd As Integer
        ' Room left for ToolStrip2 after the fixed panel and minimize button. Example: panel 900
        ' minus 100 and 20 gives 780. If that exceeds ToolBar2Length, every item is shown on
        ' ToolStrip2; otherwise the listed items are hidden and ToolStrip3 is shown. FlagToolBar3
        ' records which state applies, so the item visibility is switched only when the state
        ' changes.
        tmpButtonEnd = Split1.Panel2.ClientRectangle.Width - BackPanel4.Width - btnAlbumWindowMinimize.Width
        If tmpButtonEnd > ToolBar2Length Then
            If FlagToolBar3 = True Then
                '全て表示
                下線ToolStripButton2.Visible = True
                文字太さToolStripButton2.Visible = True
                フォントの色ToolStripSplitButton2.Visible = True
                枠線の色ToolStripSplitButton2.Visible = True
                ToolStripSeparator9.Visible = True
                ComboOuterLine2.Visible = True
                ToolStripSeparator10.Visible = True

                ToolStripSeparator12.Visible = True
                単ページ表示ToolStripButton2.Visible = True
                複ページ表示ToolStripButton2.Visible = True
                見開き表示ToolStripButton2.Visible = True

                ToolStripSeparator11.Visible = True

                拡大ToolStripButton2.Visible = True
                縮小ToolStripButton2.Visible = True
                全体表示ToolStripButton2.Visible = True
                アルバム欄詳細表示ToolStripButton2.Visible = True

                RegWordListToolStripButton2.Visible = True
                ToolStripSeparator30.Visible = True

                'タグ２
                ToolStripSeparator39.Visible = True
                ロゴマークToolStripButton2.Visible = True
                ' The Pic line and font buttons move back to ToolStrip2 and their ToolStrip3
                ' copies are hidden, so only one copy of each is visible.
                PicLineButton2.Visible = True
                PicLineButton2.Refresh()
                PicFontButton2.Visible = True
                PicFontButton2.Refresh()
                PicLineButton3.Visible = False
                PicFontButton3.Visible = False
                ToolStrip3.Visible = False
                ToolStrip3.Refresh()
                FlagToolBar3 = False

            End If
            ' ToolStrip2 is always shown; ToolStrip3 is hidden here and shown only in the narrow
            ' branch below.
            ToolStrip2.Visible = True
            ToolStrip2.Refresh()
            ToolStrip3.Visible = False
            ToolStrip3.Refresh()


            SetPicButtons()

        Else
            If FlagToolBar3 = False Then
                '一部ツールバー（タグ２）を消す
                下線ToolStripButton2.Visible = False
                文字太さToolStripButton2.Visible = False
                フォントの色ToolStripSplitButton2.Visible = False
                枠線の色ToolStripSplitButton2.Visible = False
                ToolStripSeparator9.Visible = False
                ComboOuterLine2.Visible = False
                ToolStripSeparator10.Visible = False

                ToolStripSeparator12.Visible = False
                単ページ表示ToolStripButton2.Visible = False
                複ページ表示ToolStripButton2.Visible = False
                見開き表示ToolStripButton2.Visible = False

                ToolStripSeparator11.Visible = False

                拡大ToolStripButton2.Visible = False
                縮小ToolStripButton2.Visible = False
                全体表示ToolStripButton2.Visible = False
                アルバム欄詳細表示ToolStripButton2.Visible = False

                RegWordListToolStripButton2.Visible = False
                ToolStripSeparator30.Visible = False

                'タグ２
                ToolStripSeparator39.Visible = False
                ロゴマークToolStripButton2.Visible = False
                PicLineButton2.Visible = False
                PicFontButton2.Visible = False

                ' In the narrow state the line and font buttons are shown on ToolStrip3 instead of
                ' ToolStrip2.
                PicLineButton3.Visible = True
                PicLineButton3.Refresh()
                PicFontButton3.Visible = True
                PicFontButton3.Refresh()
                FlagToolBar3 = True
            End If
            ToolStrip2.Visible = True
            ToolStrip2.Refresh()
            ToolStrip3.Visible = True
            ToolStrip3.Refresh()
            SetPicButtons()
        End If

        ' When ToolStrip3 is in use and its width, measured here without the minimize button, is
        ' below ToolBar3Length, the page-view buttons lose their captions to fit; otherwise the
        ' short captions are restored.
        If FlagToolBar3 = True Then
            tmpButtonEnd = Split1.Panel2.ClientRectangle.Width - BackPanel4.Width
            If tmpButtonEnd < ToolBar3Length Then
                単ページ表示ToolStripButton3.Text = String.Empty
                複ページ表示ToolStripButton3.Text = String.Empty
                見開き表示ToolStripButton3.Text = String.Empty
                アルバム欄詳細表示ToolStripButton3.Text = String.Empty
            Else
                単ページ表示ToolStripButton3.Text = "1頁"
                複ページ表示ToolStripButton3.Text = "2頁"
                見開き表示ToolStripButton3.Text = "見開き"
                アルバム欄詳細表示ToolStripButton3.Text = "一覧"
            End If

        End If
        ' Heights are adjusted only after the toolbar arrangement is final, because it decides
        ' whether ToolStrip3 takes space.
        HeightChange()

        MenuStrip1.Refresh()

        ToolStrip1.Refresh()
        ToolStrip2.Refresh()

        StatusStrip1.Visible = True

        StatusStrip1.Refresh()
        ' Painting is re-enabled and PicPanel shown before the redraw, so the redraw has a visible
        ' target.
        FlagPaint = False
        PicPanel.Visible = True
        cAlbumLayout.m_FlagDraw = False
        Call PicPanelReDraw()

        ' Every branch leaves FlagLayoutChange True. FlagfrmAlbumLoadJustOver is consumed here, so
        ' it affects only the first screen change after an album load.
        If Not FlagFirstLayoutChanged Then
            FlagLayoutChange = True
        Else
            '一度もレイアウト変更を行っていない時は常に１回実行
            'Version4.0.1.1以降（最初にアルバムの内容を読み終わった状態では必ず１回実行する）
            If FlagfrmAlbumLoadJustOver = True Then
                FlagfrmAlbumLoadJustOver = False
                FlagLayoutChange = True
            Else
                FlagLayoutChange = True
                If cPublicVar.m_FormerLayoutType <> cPublicVar.LayoutType Then FlagLayoutChange = True
            End If
        End If


        ' The page layout is skipped when the program was started from an album-type file;
        ' otherwise CP decides how much selection state LayoutChange resets.
        If cPublicVar.m_FlagBootFromFile <> cPublicVar.BootFileType.MM_ALBUMTYPE Then
            If CP Then
                LayoutChange()
            Else
                LayoutChange(False)
            End If
        End If


        ' Page-view checks, page menus and the page-view arrangement follow the LayoutType that
        ' LayoutChange just used.
        ToolStripPageChange(cPublicVar.LayoutType)
        MenuEnablePageHandle()
        CreatePicPageView_Arrange()
        If cPublicVar.m_FlagBootFromFile <> cPublicVar.BootFileType.MM_ALBUMTYPE Then
            ' m_FlagDraw is raised only for the duration of PictureRenewal and lowered straight
            ' after.
            cAlbumLayout.m_FlagDraw = True
            Call cAlbum1.PictureRenewal()

            cAlbumLayout.m_FlagDraw = False
        End If

        Call AlbumMenuShow(True)

        ' The first thumbnail listing runs once per form life; the flag is set after it. The start
        ' folder path is used when a start folder is set or when the program was booted from a
        ' picture file; otherwise the home path is used.
        If FlagFirstThumbNailShoudShow = False Then
            If (cPublicVar.m_Tree1FlagStartFolder = True) Or (cPublicVar.m_FlagBootFromFile = cPublicVar.BootFileType.MM_PICTYPE) Then
                tmpString = cPublicVar.m_Tree1NodePath
            Else
                tmpString = cPublicVar.m_Tree1HomeNodePath
            End If
            ' Lets pending window messages run, so the rebuilt layout is drawn before the
            ' thumbnail load starts.
            Application.DoEvents()
            ' A recycle-bin folder is searched first and then shown, using the same PIDLs as a
            ' normal listing.
            If cPublicVar.m_FlagRecycleBin = False Then
                ThumbNailShow(tmpString, m_Csh1.PIDL, m_Csh1.relPIDL, True)
            Else
                Call RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                Call RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
            End If
            FlagFirstThumbNailShoudShow = True
            ' After the first listing, pictures added since the album was read are checked
            ' according to the stored setting.
            Call CheckAutoPicAdded(cPublicVar.m_FlagCheckPicAddedOnReadAlbum)
        End If
        ' FlagSplitter is lowered only after every resize and redraw above has finished.
        FlagSplitter = False

    End Sub

    ''' <summary>
    ''' Clears all nine page-view checks, then checks the toolbar button pair and menu item that
    ''' match the layout. Any value other than SinglePage or Single_DoublePage, DoublePage included,
    ''' checks the spread (見開き) entries.
    ''' </summary>
    Private Sub ToolStripPageChange(ByVal tmpLayoutType As cPublicVar.LayoutPage)
        '================================
        単ページ表示ToolStripButton2.Checked = False
        単ページ表示ToolStripButton3.Checked = False
        複ページ表示ToolStripButton2.Checked = False
        複ページ表示ToolStripButton3.Checked = False
        見開き表示ToolStripButton2.Checked = False
        見開き表示ToolStripButton3.Checked = False

        単ページ表示ToolStripMenuItem.Checked = False
        複ページ表示ToolStripMenuItem.Checked = False
        見開き表示ToolStripMenuItem.Checked = False

        If tmpLayoutType = cPublicVar.LayoutPage.SinglePage Then
            単ページ表示ToolStripButton2.Checked = True
            単ページ表示ToolStripButton3.Checked = True
            単ページ表示ToolStripMenuItem.Checked = True
        ElseIf tmpLayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            複ページ表示ToolStripButton2.Checked = True
            複ページ表示ToolStripButton3.Checked = True
            複ページ表示ToolStripMenuItem.Checked = True
        Else
            見開き表示ToolStripButton2.Checked = True
            見開き表示ToolStripButton3.Checked = True
            見開き表示ToolStripMenuItem.Checked = True

        End If
        ToolStrip2.Refresh()
        ToolStrip3.Refresh()
        '================================
    End Sub

    ''' <summary>
    ''' Lays out the album pages for the current LayoutType and updates selection, menus and page
    ''' labels. Any exception ends the method silently at the point where it occurs, and the steps
    ''' after it are not run.
    ''' </summary>
    Public Sub LayoutChange(Optional ByVal CP As Boolean = True)
        Try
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


            ' CP True resets everything: album selection, header and footer indexes set to -1, all
            ' focus flags, and both toolbars disabled. CP False keeps the picture selection only
            ' when a picture is selected and the left page is the page it was added to; its
            ' selection line is then redrawn at m_PicAddIndex.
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

            ' Page menu states are set before the panels are rebuilt, from the page numbers as
            ' they stand now.
            MenuEnablePageHandle()

            ' Message 11 is sent to each existing page panel with 0 before the layout work. After
            ' the panels' visibility is decided, it is sent with -1 to the visible panels only,
            ' and they are invalidated.
            If PagePanel(0) IsNot Nothing Then
                cAlbumLayout.SendMessageLong(PagePanel(0).Handle.ToInt32(), 11, 0, 0)
            End If
            If PagePanel(1) IsNot Nothing Then
                cAlbumLayout.SendMessageLong(PagePanel(1).Handle.ToInt32(), 11, 0, 0)
            End If
            LabelAlbumData.Visible = False
            LabelGroupName.Visible = False

            ' In SinglePage only the left page is laid out, and the right panel and stripe are
            ' hidden. Left page number 0 hides the left panel while its label stays visible.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbumLayout.LayoutChangeL()
                ' The right page is never shown in SinglePage (as AlbumPageVisibleChange has it).
                If PagePanel(1) IsNot Nothing Then PagePanel(1).Visible = False
                If PageStripe(1) IsNot Nothing Then PageStripe(1).Visible = False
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
                ' FlagPageBackPanelPaint is raised only around the back-panel refresh.
                FlagPageBackPanelPaint = True
                cAlbumLayout.LayoutChangeL()
                cAlbumLayout.LayoutChangeR()

                PageBackPanel.Visible = True
                PageBackPanel.Refresh()
                FlagPageBackPanelPaint = False
                ' Left page 0 shows the opening page and a left page equal to the page total shows
                ' the closing page; both are handled by cAlbum1. Any other page from 1 upward
                ' shows both panels and labels.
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
                ' In the single/double layout the last page shows only the left panel and label;
                ' every other page shows both.
                cAlbumLayout.LayoutChangeL()
                cAlbumLayout.LayoutChangeR()
                PageBackPanel.Visible = True
                PageBackPanel.Refresh()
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

            ' Page stripes are updated only after the panel visibility above is final.
            cAlbum1.PageStripeVisible()
            If PagePanel(0).Visible = True Then
                cAlbumLayout.SendMessageLong(PagePanel(0).Handle.ToInt32(), 11, -1, 0)
                PagePanel(0).Invalidate()

            End If

            If (PagePanel(1) IsNot Nothing) AndAlso (PagePanel(1).Visible = True) Then
                cAlbumLayout.SendMessageLong(PagePanel(1).Handle.ToInt32(), 11, -1, 0)
                PagePanel(1).Invalidate()
            End If
            ' Page labels are refreshed from the left page number and the page total after the
            ' layout.
            LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)


            LabelAlbumData.Visible = True
            cAlbum1.AlbumFormatSetting()
            FlagLayoutChange = True


            ' Focus moves to the left page panel so keyboard input goes to the page.
            If (PagePanel(0) IsNot Nothing) Then PagePanel(0).Select()

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Disables the album menus and buttons that need a selection on the page. Each menu array is
    ''' touched only when its upper bound reaches the highest index used, and each slot only when it
    ''' is not Nothing.
    ''' </summary>
    Public Sub MenuEnableFalse()
        Try

            'アルバム管理メニュー
            If 2 <= cDrawPicture.GetUbound(mnuSubAlbum1, 0) Then
                ' Index 2 is touched only when the array reaches index 2.
                If mnuSubAlbum1((2)) IsNot Nothing Then mnuSubAlbum1(2).Enabled = False
            End If

            'アルバム作成メニュー
            If 7 <= cDrawPicture.GetUbound(mnuSubAlbum2, 0) Then

                ' Indexes 0, 5, 6 and 7 are touched only when the array reaches index 7; a shorter
                ' array skips all four.
                If mnuSubAlbum2((0)) IsNot Nothing Then mnuSubAlbum2(0).Enabled = False
                If mnuSubAlbum2((5)) IsNot Nothing Then mnuSubAlbum2(5).Enabled = False
                If mnuSubAlbum2((7)) IsNot Nothing Then mnuSubAlbum2(7).Enabled = False
                If mnuSubAlbum2((6)) IsNot Nothing Then mnuSubAlbum2(6).Enabled = False

            End If

            'アルバム表示方式
            mnuViewChange.Enabled = False
            'アルバム写真欄移動
            mnuPicMove.Enabled = False
            ' The page-turn button is disabled along with the view and move menus.
            btnTurnPage.Enabled = False

            アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Enables page insert, delete, move and paste-to-last-page according to the layout, the
    ''' current page and the page total. It leaves the rest of the menus alone, so it can run after
    ''' MenuEnableFalse.
    ''' </summary>
    Public Sub MenuEnablePageHandle()

        Try
            Dim tmpLastPageNum As Integer
            tmpLastPageNum = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)

            ' Pasting to the last page is possible only when LastPicNum is not 0.
            If cPublicVar.LastPicNum <> 0 Then
                btnAddPasteLastPage.Enabled = True
                If mnuAlbumPageEdit((2)) IsNot Nothing Then mnuAlbumPageEdit(2).Enabled = True
            Else
                btnAddPasteLastPage.Enabled = False
                If mnuAlbumPageEdit((2)) IsNot Nothing Then mnuAlbumPageEdit(2).Enabled = False


            End If


            Dim tmpPageNum As Integer
            ' In SinglePage, insert and delete are always enabled. Page moving is turned off only
            ' when the album has a single page.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                tmpPageNum = cPublicVar.m_PageNumL
                If mnuSubAlbum2((1)) IsNot Nothing Then mnuSubAlbum2(1).Enabled = True
                btnPageInsert.Enabled = True
                If cPublicVar.m_TotalpageNum = 1 Then
                    If mnuSubAlbum2((2)) IsNot Nothing Then mnuSubAlbum2(2).Enabled = True
                    btnPageDelete.Enabled = True

                    mnuPageMoveTitle.Enabled = False

                Else

                    If mnuSubAlbum2((2)) IsNot Nothing Then mnuSubAlbum2(2).Enabled = True
                    btnPageDelete.Enabled = True

                    mnuPageMoveTitle.Enabled = True
                    If mnuAlbumPageMove((4)) IsNot Nothing Then mnuAlbumPageMove(4).Enabled = True

                    ' The four move items are set together, and only when all four exist.
                    If Not (mnuAlbumPageMove((0)) Is Nothing) And Not (mnuAlbumPageMove((1)) Is Nothing) And Not (mnuAlbumPageMove((2)) Is Nothing) And Not (mnuAlbumPageMove((3)) Is Nothing) Then

                        ' On the first page, items 0 and 3 are enabled and 1 and 2 disabled; on
                        ' the last page it is the reverse; on any page between, all four are
                        ' enabled. Example: with 5 pages, page 5 enables only items 1 and 2.
                        If tmpPageNum = 1 Then
                            mnuAlbumPageMove((0)).Enabled = True
                            mnuAlbumPageMove((1)).Enabled = False
                            mnuAlbumPageMove((2)).Enabled = False
                            mnuAlbumPageMove((3)).Enabled = True
                        ElseIf tmpPageNum = cPublicVar.m_TotalpageNum Then
                            mnuAlbumPageMove((0)).Enabled = False
                            mnuAlbumPageMove((1)).Enabled = True
                            mnuAlbumPageMove((2)).Enabled = True
                            mnuAlbumPageMove((3)).Enabled = False
                        Else
                            mnuAlbumPageMove((0)).Enabled = True
                            mnuAlbumPageMove((1)).Enabled = True
                            mnuAlbumPageMove((2)).Enabled = True
                            mnuAlbumPageMove((3)).Enabled = True
                        End If

                    End If
                End If

            Else


                ' In the spread layouts, a left page of 0 is treated as page 1 for the move items.
                If cPublicVar.m_PageNumL = 0 Then

                    tmpPageNum = 1

                Else


                    tmpPageNum = cPublicVar.m_PageNumL
                End If

                ' Insert and delete need a selected page in the spread layouts; without one, both
                ' buttons and both menu items are disabled.
                If cPublicVar.m_FlagPageSelected = False Then
                    btnPageInsert.Enabled = False
                    If mnuSubAlbum2((1)) IsNot Nothing Then mnuSubAlbum2(1).Enabled = False
                    btnPageDelete.Enabled = False
                    If mnuSubAlbum2((2)) IsNot Nothing Then mnuSubAlbum2(2).Enabled = False

                Else
                    If mnuSubAlbum2((1)) IsNot Nothing Then mnuSubAlbum2(1).Enabled = True
                    btnPageInsert.Enabled = True

                    If cPublicVar.m_TotalpageNum > 2 Then
                        btnPageDelete.Enabled = True
                        If mnuSubAlbum2((2)) IsNot Nothing Then mnuSubAlbum2(2).Enabled = True
                    Else
                        btnPageDelete.Enabled = True
                        If mnuSubAlbum2((2)) IsNot Nothing Then mnuSubAlbum2(2).Enabled = True
                    End If
                End If
                ' With exactly 2 pages, page moving is disabled in the spread layouts. Any other
                ' total sets the four move items with the same first, last and middle rule as in
                ' SinglePage.
                If cPublicVar.m_TotalpageNum = 2 Then
                    mnuPageMoveTitle.Enabled = False
                Else
                    mnuPageMoveTitle.Enabled = True
                    If mnuAlbumPageMove((4)) IsNot Nothing Then mnuAlbumPageMove(4).Enabled = True

                    If Not (mnuAlbumPageMove((0)) Is Nothing) And Not (mnuAlbumPageMove((1)) Is Nothing) And Not (mnuAlbumPageMove((2)) Is Nothing) And Not (mnuAlbumPageMove((3)) Is Nothing) Then

                        If tmpPageNum = 1 Then
                            mnuAlbumPageMove((0)).Enabled = True
                            mnuAlbumPageMove((1)).Enabled = False
                            mnuAlbumPageMove((2)).Enabled = False
                            mnuAlbumPageMove((3)).Enabled = True
                        ElseIf tmpPageNum = cPublicVar.m_TotalpageNum Then
                            mnuAlbumPageMove((0)).Enabled = False
                            mnuAlbumPageMove((1)).Enabled = True
                            mnuAlbumPageMove((2)).Enabled = True
                            mnuAlbumPageMove((3)).Enabled = False
                        Else
                            mnuAlbumPageMove((0)).Enabled = True
                            mnuAlbumPageMove((1)).Enabled = True
                            mnuAlbumPageMove((2)).Enabled = True
                            mnuAlbumPageMove((3)).Enabled = True
                        End If

                    End If
                End If

            End If

            ' The page buttons are repainted so their new enabled states show at once.
            btnPageDelete.Refresh()
            btnPageInsert.Refresh()
            btnPageAdd.Refresh()
            btnAddPasteLastPage.Refresh()

        Catch ex As Exception


        End Try


    End Sub

End Class
End Namespace
