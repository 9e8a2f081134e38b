Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum

#Region "イベントの結び付け"
    ''' <summary>
    ''' Joins the handlers of this window that carry no Handles clause (as in the main window, they
    ''' are wired by code) to their controls. Called once from the constructor.
    ''' </summary>
    Private Sub WireAlbumHandlers()
        AddHandler Me.撮影日等の挿入削除ToolStripButton2.Click, AddressOf Me.撮影日等の挿入削除ToolStripButton2_Click
        AddHandler Me.フォントの色ToolStripSplitButton2.DropDownOpening, AddressOf Me.フォントの色ToolStripSplitButton2_DropDownOpening
        AddHandler Me.フォントの色ToolStripSplitButton3.DropDownOpening, AddressOf Me.フォントの色ToolStripSplitButton3_DropDownOpening
        AddHandler Me.枠線の色ToolStripSplitButton2.DropDownOpening, AddressOf Me.枠線の色ToolStripSplitButton2_DropDownOpening
        AddHandler Me.枠線の色ToolStripSplitButton3.DropDownOpening, AddressOf Me.枠線の色ToolStripSplitButton3_DropDownOpening
        AddHandler Me.BackPanel3.MouseDown, AddressOf Me.BackPanel3_MouseDown
        AddHandler Me.ComboFontName2.DropDown, AddressOf Me.ComboFontName2_DropDown
        AddHandler Me.ComboOuterLine2.Click, AddressOf Me.ComboOuterLine2_Click
        AddHandler Me.Frame2.Paint, AddressOf Me.Frame2_Paint
        AddHandler Me.ToolStrip2.MouseDown, AddressOf Me.ToolStrip2_MouseDown
        AddHandler Me.ToolStrip3.MouseDown, AddressOf Me.ToolStrip3_MouseDown
        AddHandler Me.写真追加.MouseDown, AddressOf Me.写真追加_MouseDown
        ' These commands work on the album alone (the public variables and cAlbum1.m_AlbumForm), the
        ' same in both windows: the main window's handler of the same name runs them.
        For Each item As String In New String() {"btnPageMove", "mnuAlbumPicTagCut", "mnuAllPicTagDelete", "mnuAllTagDelete", "mnuAllTagSmall", "mnuAllTagStandard",
                "mnuBottomVAllPic", "mnuBottomVSelectedPic", "mnuCenterHAllPic", "mnuCenterHSelectedPic", "mnuDeleteThisPicTag", "mnuDeleteThisTag",
                "mnuLeftHAllPic", "mnuLeftHSelectedPic", "mnuLogoFormat", "mnuMiddleVAllPic", "mnuMiddleVSelectedPic", "mnuPageCopy", "mnuPageCopy2",
                "mnuPageCut", "mnuPageCut2", "mnuPageInsertBackward", "mnuPageMove", "mnuPageMove2", "mnuPasteBackward", "mnuPasteBackward2",
                "mnuPasteForward", "mnuPasteForward2", "mnuPicReSetSelect", "mnuPicTagCopy", "mnuPicTagEdit", "mnuPicTagPaste", "mnuPicTagRed",
                "mnuPicTagSmallSize", "mnuPicTagStandardSize", "mnuPicTagYellow", "mnuRightHAllPic", "mnuRightHSelectedPic", "mnuSelectedLayout",
                "mnuTagCopy", "mnuTagPaste", "mnuTopVAllPic", "mnuTopVSelectedPic", "アンドゥToolStripButton", "リドゥToolStripButton",
                "有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem", "無効にする自動回転しないToolStripMenuItem"}
            Const Members As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
            Dim handler = GetType(Thumbnail).GetMethod(item & "_Click", Members)
            Dim source As Object = GetType(frmAlbum).GetProperty(item, Members).GetValue(Me, Nothing)
            source.GetType().GetEvent("Click").AddEventHandler(source, New EventHandler(Sub(s As Object, e As EventArgs) handler.Invoke(My.MyProject.Forms.Thumbnail, New Object() {s, e})))
        Next
    End Sub

    ''' <summary>
    ''' A thumbnail dropped on a box without its own drop (a title, or a comment beside a hidden
    ''' small figure) is taken as a drop on picture m_DragOverIndex once the drag has ended.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        Timer3.Enabled = False
        Dim Index As Integer = m_DragOverIndex
        If Index < 0 Then Exit Sub
        DropThumbnailPictureToAlbum(Index)
        emFlagReserveThumbNailPicDragDrop = False
        m_DragOverIndex = -1
        cAlbum1.PagePanelRefresh()
    End Sub
#End Region

#Region "フォームの表示・大きさ"
    Private OldClientSize As Size
    ''' <summary>The group tab last under the mouse (TabControl2_MouseMove shows its tool tip once).</summary>
    Private m_OldTabIndex As Integer = -1

    ''' <summary>
    ''' The main window gave the album over to this window (アルバム欄分割表示): the album's controls
    ''' are made here and the shown group's data, which stays in the public variables, is shown.
    ''' </summary>
    Private Sub frmAlbum_Load(ByVal sender As Object, ByVal e As EventArgs)
        cAlbum1.m_AlbumForm = Me

        ReDim LabelColor(39)
        ReDim OptGyokan(1)
        ReDim PagePanel(1)
        ReDim LabelPageNum(1)
        ReDim TextHeader(1)
        ReDim TextFooter(1)
        ReDim PageStripe(1)

        ControlSetting()
        CreateSelectedRects()

        CreateTabControl2()
        AlbumPageInitialSetting()

        MainFormControlInitialize()

        If cPublicVar.m_frmAlbumWindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        End If
        FlagOldWindowStateMinimized = False
        SetTitle()
    End Sub

    ''' <summary>
    ''' The blue selection frames of the headers and footers (slot 0: left page, 1: right page) and
    ''' the drop frame: four strips each (0 top, 1 right, 2 bottom, 3 left) on the page canvas, hidden
    ''' until cAlbum2.SetLabelRect places them (PagePanel_Paint reads them as soon as a header or
    ''' footer is selected).
    ''' </summary>
    Private Sub CreateSelectedRects()
        ReDim HeaderSelectedRect(1)
        ReDim FooterSelectedRect(1)
        For i As Integer = 0 To 1
            ' Their strips stay empty (PaintHeaderFooterSelectedLine and the hiding skip Nothing): every
            ' page paint hides and shows them again, and on Mono each of those repaints the page below
            ' it, so the selected header or footer would repaint without end.
            HeaderSelectedRect(i) = New Label(3) {}
            FooterSelectedRect(i) = New Label(3) {}
        Next
        DragOverRect = NewRectStrips()
    End Sub

    Private Function NewRectStrips() As Label()
        Dim strips(3) As Label
        For j As Integer = 0 To 3
            strips(j) = New Label
            strips(j).Visible = False
            PageBackPanel.Controls.Add(strips(j))
        Next
        Return strips
    End Function

    ''' <summary>The caption names the album (or album template) shown; called again after an album is read.</summary>
    Public Sub SetTitle()
        Dim strName As String
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            strName = mFileSave.m_AlbumName
        Else
            strName = mFileSave.m_AlbumFrameName
        End If
        If String.IsNullOrEmpty(strName) Then
            Me.Text = "アルバム"
        Else
            Me.Text = "アルバム - " & strName
        End If
    End Sub

    ''' <summary>The window is on screen: the album is laid out for its size.</summary>
    Private Sub frmAlbum_Shown(ByVal sender As Object, ByVal e As EventArgs)
        FlagfrmAlbumShown = True
        OldClientSize = Me.ClientSize
        OnlyAlbumShow()
        cAlbum1.AlbumStatusStripRefresh()
    End Sub

    ''' <summary>幅で見る/高さで見る and their menu checks show the shown group's view (OptWH).</summary>
    Private Sub ShowPageView()
        cPublicVar.m_FlagOpt = True
        If OptWH = True Then
            Option1.Checked = True
            mnuByPageWidth.Checked = True
            mnuByPageHeight.Checked = False
        Else
            Option2.Checked = True
            mnuByPageWidth.Checked = False
            mnuByPageHeight.Checked = True
        End If
        cPublicVar.m_FlagOpt = False
    End Sub

    ''' <summary>The comment rules (cAlbum1.CommentDrawLine) are drawn once the window has been activated.</summary>
    Private Sub frmAlbum_Activated(ByVal sender As Object, ByVal e As EventArgs)
        FlagFormActivated = True
    End Sub

    ''' <summary>The album follows the window's size (not while minimized or being dragged).</summary>
    Private Sub frmAlbum_Resize(ByVal sender As Object, ByVal e As EventArgs)
        If FlagfrmAlbumShown = False Then Exit Sub
        If FlagResize Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then
            FlagOldWindowStateMinimized = True
            Exit Sub
        End If
        If FlagResizing Then Exit Sub
        FlagOldWindowStateMinimized = False
        If Me.ClientSize <> OldClientSize Then
            OldClientSize = Me.ClientSize
            OnlyAlbumShow()
        End If
    End Sub

    Private Sub frmAlbum_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs)
        FlagResizing = True
    End Sub

    Private Sub frmAlbum_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        FlagResizing = False
        If FlagfrmAlbumShown = False Then Exit Sub
        If Me.ClientSize <> OldClientSize Then
            OldClientSize = Me.ClientSize
            OnlyAlbumShow()
        End If
    End Sub

    ''' <summary>
    ''' Lays the album out in the whole window: the tool bars (the second one takes the items the
    ''' first has no room for), the page buttons, the page slide bar, then the pages themselves.
    ''' </summary>
    Public Sub OnlyAlbumShow()
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        ' As in the main window, a failing step is skipped and the layout carries on.
        On Error Resume Next

        cAlbum1.m_AlbumForm = Me
        FlagSplitter = True
        FlagPaint = True

        ' Page buttons: PanelButton1 beside PanelButton2 when it fits, else under it.
        With PanelButton1
            If PanelButton.ClientRectangle.Width - PanelButton2.Left - PanelButton2.Width - 7 > .Width Then
                .Top = 3
                .Left = PanelButton2.Left + PanelButton2.Width + 7
                PanelButton.Height = 3 + .Height + 3
            Else
                .Top = 6 + PanelButton2.Height
                .Left = PanelButton2.Left
                PanelButton.Height = 6 + .Height + PanelButton2.Height + 3
            End If
        End With

        ' Tool bars: the width beside BackPanel4 decides whether the second bar is needed.
        Dim cmdbutton2Length As Integer = Me.ClientRectangle.Width - BackPanel4.Width
        Dim FlagAllOnToolBar2 As Boolean = (cmdbutton2Length > ToolBar2Length)
        If FlagAllOnToolBar2 = FlagToolBar3 Then
            下線ToolStripButton2.Visible = FlagAllOnToolBar2
            文字太さToolStripButton2.Visible = FlagAllOnToolBar2
            フォントの色ToolStripSplitButton2.Visible = FlagAllOnToolBar2
            枠線の色ToolStripSplitButton2.Visible = FlagAllOnToolBar2
            ToolStripSeparator9.Visible = FlagAllOnToolBar2
            ComboOuterLine2.Visible = FlagAllOnToolBar2
            ToolStripSeparator10.Visible = FlagAllOnToolBar2
            ToolStripSeparator12.Visible = FlagAllOnToolBar2
            単ページ表示ToolStripButton2.Visible = FlagAllOnToolBar2
            複ページ表示ToolStripButton2.Visible = FlagAllOnToolBar2
            見開き表示ToolStripButton2.Visible = FlagAllOnToolBar2
            ToolStripSeparator11.Visible = FlagAllOnToolBar2
            拡大ToolStripButton2.Visible = FlagAllOnToolBar2
            縮小ToolStripButton2.Visible = FlagAllOnToolBar2
            全体表示ToolStripButton2.Visible = FlagAllOnToolBar2
            アルバム欄詳細表示ToolStripButton2.Visible = FlagAllOnToolBar2
            RegWordListToolStripButton2.Visible = FlagAllOnToolBar2
            ToolStripSeparator30.Visible = FlagAllOnToolBar2
            ロゴマークToolStripButton2.Visible = FlagAllOnToolBar2
            FlagToolBar3 = Not FlagAllOnToolBar2
        End If
        ToolStrip2.Visible = True
        ToolStrip3.Visible = FlagToolBar3
        If FlagToolBar3 Then
            ' Without room for the captions the view buttons of the second bar show their images only.
            If cmdbutton2Length < ToolBar3Length Then
                単ページ表示ToolStripButton3.Text = String.Empty
                複ページ表示ToolStripButton3.Text = String.Empty
                見開き表示ToolStripButton3.Text = String.Empty
            Else
                単ページ表示ToolStripButton3.Text = "1頁"
                複ページ表示ToolStripButton3.Text = "2頁"
                見開き表示ToolStripButton3.Text = "見開き"
            End If
        End If
        Me.PerformLayout()
        SetPicButtons()

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        SetPageSlideBar()
        PageSlideButttonVisibleFalse()
        ComboPicPageViewRowVisible(cPublicVar.m_FlagPageViewShow)

        ShowPageView()

        mAlbumTab.SetTabWidth(TabControl2, cPublicVar.m_FlagMode, True)
        TabControl2.Visible = True
        TabControl2.Invalidate()

        FlagLayoutChange = True
        FlagPaint = False

        LayoutChange(True)

        PageBackPanel.Visible = True
        PageBackPanel.Refresh()

        CreatePicPageView_Arrange()
        cAlbum1.PictureRenewal()
        mnuAlbum.Enabled = True
        MenuEnablePageHandle()

        FlagSplitter = False
    End Sub
#End Region

#Region "メニュー"
    ''' <summary>
    ''' Joins the menu items that share one handler into the arrays (ControlHandlerDispose releases
    ''' them). The number at the end of an item's name is its place in its array, kept in Tag for the
    ''' handler; gaps are the menu's separators. The recent album folders are listed under
    ''' mnuAlbumFolder, the registered words at the end of mnuTextEdit and mnuHeaderFooter.
    ''' </summary>
    Private Sub AlbumMenuSetting()
        mnuPageEdit = MenuArray(AddressOf mnuPageEdit_Click, mnuPageEdit0, mnuPageEdit1, mnuPageEdit2)
        mnuSubAlbum1 = MenuArray(AddressOf mnuSubAlbum1_Click, mnuSubAlbum10, mnuSubAlbum11, mnuSubAlbum12, mnuSubAlbum13)
        mnuAlbumPageMove = MenuArray(AddressOf mnuAlbumPageMove_Click, mnuAlbumPageMove0, mnuAlbumPageMove1, mnuAlbumPageMove2, mnuAlbumPageMove3, mnuAlbumPageMove4)
        mnuSubAlbum2 = MenuArray(AddressOf mnuSubAlbum2_Click, mnuSubAlbum20, mnuSubAlbum21, mnuSubAlbum22, mnuSubAlbum23, Nothing, mnuSubAlbum25, mnuSubAlbum26, mnuSubAlbum27)
        mnuPictureViewChange = MenuArray(AddressOf mnuPictureViewChange_Click, mnuPictureViewChange0, mnuPictureViewChange1, mnuPictureViewChange2, mnuPictureViewChange3, mnuPictureViewChange4)
        mnuTextSetting1 = MenuArray(AddressOf mnuTextSetting1_Click, mnuTextSetting10, mnuTextSetting11, Nothing, mnuTextSetting13)
        mnuCommentStep = MenuArray(AddressOf mnuCommentStep_Click, mnuCommentStep0, mnuCommentStep1)
        mnuTextSetting2 = MenuArray(AddressOf mnuTextSetting2_Click, Nothing, mnuTextSetting21, mnuTextSetting22, mnuTextSetting23, mnuTextSetting24, Nothing, mnuTextSetting26, Nothing, mnuTextSetting28, Nothing, mnuTextSetting210, mnuTextSetting211, mnuTextSetting212)
        mnuHFContentsEdit = MenuArray(AddressOf mnuHFContentsEdit_Click, mnuHFContentsEdit0, mnuHFContentsEdit1, mnuHFContentsEdit2, mnuHFContentsEdit3, mnuHFContentsEdit4, mnuHFContentsEdit5, mnuHFContentsEdit6, Nothing, mnuHFContentsEdit8, mnuHFContentsEdit9)
        mnuMamezuEdit = MenuArray(AddressOf mnuMamezuEdit_Click, mnuMamezuEdit00, mnuMamezuEdit01, Nothing, mnuMamezuEdit03, mnuMamezuEdit04, Nothing, mnuMamezuEdit06, mnuMamezuEdit07, mnuMamezuEdit08)
        mnuGroupe = MenuArray(AddressOf mnuGroupe_Click, mnuGroupe0, mnuGroupe1, mnuGroupe2, mnuGroupe3, mnuGroupe4, mnuGroupe5)
        mnuHFGroupe = MenuArray(AddressOf mnuHFGroupe_Click, mnuHFGroupe0, mnuHFGroupe1, mnuHFGroupe2, mnuHFGroupe3, mnuHFGroupe4, mnuHFGroupe5)
        mnuMamezuEdit2 = MenuArray(AddressOf mnuMamezuEdit2_Click, mnuMamezuEdit20, Nothing, 画像コピーToolStripMenuItem, Nothing, Nothing, 豆図コピーToolStripMenuItem, Nothing, 画像貼り付けToolStripMenuItem, 豆図貼り付けToolStripMenuItem, Nothing, mnuMamezuEdit210, mnuMamezuEdit211, Nothing, mnuMamezuEdit213, mnuMamezuEdit214)
        mnuMamezuAlignH = MenuArray(AddressOf mnuMamezuAlignH_Click, mnuMamezuAlignH0, mnuMamezuAlignH1, mnuMamezuAlignH2)
        mnuMamezuEdit3 = MenuArray(AddressOf mnuMamezuEdit3_Click, Nothing, mnuMamezuEdit31, mnuMamezuEdit32, Nothing, mnuMamezuEdit34, mnuMamezuEdit35, mnuMamezuEdit36)
        mnuPictureEdit = MenuArray(AddressOf mnuPictureEdit_Click, mnuPictureEdit0, Nothing, mnuPictureEdit2, Nothing, mnuPictureEdit4, mnuPictureEdit5, mnuPictureEdit6, mnuPictureEdit7, Nothing, mnuPictureEdit9, mnuPictureEdit10)
        mnuPictureChange = MenuArray(AddressOf mnuPictureChange_Click, mnuPictureChange0, mnuPictureChange1, mnuPictureChange2, Nothing, mnuPictureChange4, mnuPictureChange5)
        mnuPictureAttribute = MenuArray(AddressOf mnuPictureAttribute_Click, mnuPictureAttribute0, mnuPictureAttribute1, mnuPictureAttribute2, mnuPictureAttribute3, mnuPictureAttribute4)
        mnuAlbumPageEdit = MenuArray(AddressOf mnuAlbumPageEdit_Click, mnuAlbumPageEdit0, mnuAlbumPageEdit1, mnuAlbumPageEdit2)
        mnuSelectedLayoutChange = MenuArray(AddressOf mnuSelectedLayoutChange_Click, mnuSelectedLayoutChange0, mnuSelectedLayoutChange1, Nothing, mnuSelectedLayoutChange3, mnuSelectedLayoutChange4)

        ' 最近使ったアルバム（項目は履歴の数だけ作り、文字は開いたときに書く）
        ReDim mnuRecentAlbumFolder(cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0))
        For i As Integer = 0 To mnuRecentAlbumFolder.Length - 1
            mnuRecentAlbumFolder(i) = New ToolStripMenuItem((i + 1).ToString & "." & Space(5) & "-----")
            mnuRecentAlbumFolder(i).Tag = i
            AddHandler mnuRecentAlbumFolder(i).Click, AddressOf mnuRecentAlbumFolder_Click
            mnuAlbumFolder.DropDownItems.Add(mnuRecentAlbumFolder(i))
        Next
        mnuRecentAlbumFolderSeparator = New ToolStripSeparator
        mnuAlbumFolder.DropDownItems.Add(mnuRecentAlbumFolderSeparator)
        mnuRecentAlbumFolderReset = New ToolStripMenuItem("履歴のクリア(&C)")
        AddHandler mnuRecentAlbumFolderReset.Click, AddressOf mnuRecentAlbumFolderReset_Click
        mnuAlbumFolder.DropDownItems.Add(mnuRecentAlbumFolderReset)

        ' 登録単語（メイン画面と同じく 20 項目: 15 項目はメニューに、16～20 はその下に。文字は SetmnuRegWord が書く）
        ReDim mnuRegWord(19)
        ReDim mnuHFRegWord(19)
        mnuOtherRegWord = New ToolStripMenuItem("16～20 その他")
        mnuHFOtherRegWord = New ToolStripMenuItem("16～20 その他")
        For i As Integer = 0 To 19
            mnuRegWord(i) = New ToolStripMenuItem
            mnuRegWord(i).Tag = i
            AddHandler mnuRegWord(i).Click, AddressOf mnuRegWord_Click
            mnuHFRegWord(i) = New ToolStripMenuItem
            mnuHFRegWord(i).Tag = i
            AddHandler mnuHFRegWord(i).Click, AddressOf mnuHFRegWord_Click
            If i < 15 Then
                mnuTextEdit.Items.Add(mnuRegWord(i))
                mnuHeaderFooter.Items.Add(mnuHFRegWord(i))
            Else
                mnuOtherRegWord.DropDownItems.Add(mnuRegWord(i))
                mnuHFOtherRegWord.DropDownItems.Add(mnuHFRegWord(i))
            End If
        Next
        mnuTextEdit.Items.Add(mnuOtherRegWord)
        mnuHeaderFooter.Items.Add(mnuHFOtherRegWord)
    End Sub

    ''' <summary>Puts the items in an array at their own index, with Tag = index and the handler wired.</summary>
    Private Function MenuArray(ByVal handler As EventHandler, ByVal ParamArray items() As ToolStripMenuItem) As ToolStripMenuItem()
        Dim arr(items.Length - 1) As ToolStripMenuItem
        For i As Integer = 0 To items.Length - 1
            arr(i) = items(i)
            If items(i) IsNot Nothing Then
                items(i).Tag = i
                AddHandler items(i).Click, handler
            End If
        Next
        Return arr
    End Function

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagPrePrint Or cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        Thumbnail.DoSave()
    End Sub

    Private Sub mnuExcelSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExcelSave.Click
        If cAlbumLayout.m_FlagPrePrint Or cAlbumLayout.m_FlagDraw Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        Thumbnail.ShowExcelSaveDialog()
    End Sub

    Private Sub mnuSinglePage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSinglePage.Click
        単ページ表示ToolStripButton2_Click(sender, e)
    End Sub

    Private Sub mnuSingle_DoublePage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSingle_DoublePage.Click
        複ページ表示ToolStripButton2_Click(sender, e)
    End Sub

    Private Sub mnuDoublePage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDoublePage.Click
        見開き表示ToolStripButton2_Click(sender, e)
    End Sub

    Private Sub アルバム欄詳細表示ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles アルバム欄詳細表示ToolStripButton2.Click
        アルバム欄詳細表示ToolStripButton3_Click(sender, e)
    End Sub

    ''' <summary>Opens the search and replace window (one at a time); the menu item clicks this button.</summary>
    Private Sub btnSearchAndReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchAndReplace.Click
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Return
        If cAlbum1.IsFormShown("frmSearchAndReplace") Then Return
        frmSearchAndReplace.Show(Me)
    End Sub

    ''' <summary>The menu item shows the button's text (what would be undone), with its own access key.</summary>
    Private Sub アンドゥToolStripButton_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles アンドゥToolStripButton.TextChanged
        アンドゥToolStripMenuItem.Text = アンドゥToolStripButton.Text & "(&Z)"
    End Sub

    Private Sub リドゥToolStripButton_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles リドゥToolStripButton.TextChanged
        リドゥToolStripMenuItem.Text = リドゥToolStripButton.Text & "(&Y)"
    End Sub

    ''' <summary>Undo and redo follow the history of group TabIndex when it is the shown group.</summary>
    Public Sub SetReDoUnDoToolStripButtonEnabedChange(ByVal TabIndex As Integer)
        If TabIndex <> cAlbumMultiShow.m_AlbumTabIndex Then Exit Sub
        mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
    End Sub
#End Region

#Region "テキスト欄・豆図のフォーカス"
    ''' <summary>A title box got the focus: it becomes the selected box and the tool bars follow its text.</summary>
    Private Sub ExTitleGotFocus(ByVal Index As Integer)
        FlagTGetFocus = True
        FlagCGetFocus = False
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        FontButtonEnabled(True)
        SetExTitleSel(Index)
    End Sub

    ''' <summary>A comment box got the focus.</summary>
    Private Sub ExCommentGotFocus(ByVal Index As Integer)
        FlagCGetFocus = True
        FlagTGetFocus = False
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        FontButtonEnabled(True)
        SetExCommentSel(Index)
    End Sub

    ''' <summary>A footer box got the focus.</summary>
    Private Sub TextFooterGotFocus(ByVal Index As Integer)
        FlagFGetFocus = True
        FlagHGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter
        cPublicVar.m_FlagFooterSelectedIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = Index
        FontButtonEnabled(True)
        SetTextFooterSel(Index)
    End Sub

    ''' <summary>A small figure (豆図) got the focus: it has no text, so the text tools are off.</summary>
    Private Sub ExMamezuGotFocus(ByVal Index As Integer)
        FlagMamezuGetFocus = True
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagPicGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExMamezu
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        FontButtonEnabled(False)
    End Sub
#End Region

#Region "グループのタブ"
    ''' <summary>
    ''' X and Y are screen coordinates. True with the tab's index when they lie on a tab; the index
    ''' is -1 otherwise (unchanged when the point can't be converted).
    ''' </summary>
    Private Function IsCursorOnTab(ByVal tabcontrol As CustomTabControl, ByVal X As Single, ByVal Y As Single, ByRef tmpTabIndex As Integer) As Boolean
        Try
            Dim pt As Point = tabcontrol.PointToClient(New Point(CInt(X), CInt(Y)))
            tmpTabIndex = -1
            For i As Integer = 0 To tabcontrol.TabCount - 1
                If tabcontrol.GetTabRect(i).Contains(pt.X, pt.Y) Then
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
    ''' A group tab was dragged onto another: the two groups change places in the tab order and the
    ''' dragged group stays shown, now on tab DestIndex.
    ''' </summary>
    Private Sub ExchangeGroup(ByVal tab As CustomTabControl, ByVal SrcIndex As Integer, ByVal DestIndex As Integer, ByVal FlagMode As cPublicVar.AlbumModeSelection)
        If SrcIndex = DestIndex Then Exit Sub
        If SrcIndex < 0 Or DestIndex < 0 Then Exit Sub
        If SrcIndex > tab.TabCount - 1 Or DestIndex > tab.TabCount - 1 Then Exit Sub

        ' The shown group's data is stored under its own album number before the order changes.
        cAlbumMultiShow.AlbumMultiShowRestoreData(SrcIndex, True)
        If cAlbumMultiShow.mP Is Nothing Then cAlbumMultiShow.ResetmP()
        Dim tmp As Integer = cAlbumMultiShow.mP(SrcIndex)
        cAlbumMultiShow.mP(SrcIndex) = cAlbumMultiShow.mP(DestIndex)
        cAlbumMultiShow.mP(DestIndex) = tmp

        cAlbumMultiShow.m_AlbumTabIndex = DestIndex
        cAlbumMultiShow.SetTabPageText(tab, SrcIndex, FlagMode, True, False)
        cAlbumMultiShow.SetTabPageText(tab, DestIndex, FlagMode, True, False)
        SetTabIndex(DestIndex, SrcIndex, True)

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            cAlbumMultiShow.SetTabPageText(frmAlbumThumbnail.TabControl2, SrcIndex, FlagMode, True, False)
            cAlbumMultiShow.SetTabPageText(frmAlbumThumbnail.TabControl2, DestIndex, FlagMode, True, False)
            frmAlbumThumbnail.TabControl2.SelectedIndex = DestIndex
        End If
        cAlbum1.SetAlbumDirty()
    End Sub
#End Region

#Region "新規作成・ステータスバー"
    ''' <summary>
    ''' Empties the shown group for a new album (the main window's NewlyReset, for this window's
    ''' controls). CP False leaves the pages as they are drawn.
    ''' </summary>
    Public Sub NewlyReset(Optional ByVal CP As Boolean = True)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.Close()
        If cAlbum1.IsFormShown("frmRegWordList") Then frmRegWordList.Close()
        If cAlbum1.IsFormShown("frmSearchAndReplace") Then frmSearchAndReplace.Close()

        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        cPrinterSetting.cPrintSet.emCopies = 1
        cPrinterSetting.cPrintSet.emFlagCollate = True

        cAlbumLayout.m_FlagDraw = True

        cAlbum1.ReSetAlbumSelectedFlag()
        cAlbumMamezuArray.DeleteMamezuCopyObject()
        cAlbumPageEdit.DeletePageMoveInfo()
        cAlbumPicCopyCut.DeleteCutPicInfoObject()
        cAlbumPicCopyCut.DeleteCutMamezuPicInfoObject()
        cAlbumPageEdit.DeletePageInfoObject()
        cAlbumMultiPicCopyCut.DeleteMultiPicInfoObject()

        cPublicVar.m_FlagPageSelected = True
        cPublicVar.m_SelectedPageNum = 1
        撮影日等の挿入削除ToolStripButton2.Enabled = False

        cAlbum1.SetExPichBitmapArray()
        cAlbum1.SetPageAttribute(Me)
        cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, String.Empty)
        cAlbumTag.m_FlagCopyTagIndexInfo = False

        ' The public variables of the group are the main window's to reset; the tab text is this window's.
        Thumbnail.ResetPublicVar(cAlbumMultiShow.m_AlbumTabIndex, False)
        cAlbumMultiShow.SetTabPageText(TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)

        If CP Then
            LayoutChange(True)
            cAlbum1.PictureRenewal()
        End If

        cAlbum1.写真追加EnabledChange(False)
        mnuSubAlbum12.Enabled = False

        LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
        MenuEnableFalse()
        MenuEnablePageHandle()

        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        mFileSave.m_ExcelSaveFileName = String.Empty

        cAlbumLayout.m_FlagDraw = False
    End Sub

    ''' <summary>Clears the status bar's items; the last one shows the backup state.</summary>
    Public Sub StatusStripReset()
        Try
            For i As Integer = 0 To StatusStrip1.Items.Count - 1
                StatusStrip1.Items(i).Text = String.Empty
            Next
            If StatusStrip1.Items.Count > 6 Then StatusStrip1.Items(6).Text = cAlbum1.GetBackUpInfo()
            StatusStrip1.Refresh()
        Catch
        End Try
    End Sub
#End Region

#Region "写真欄のマウス"
    ' cAlbumLayout joins these to each picture frame by their names, as in the main window.
    Private Sub ExPic_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Dim Index As Integer = CType(sender, PictureBoxEx).Tag
        Dim PicNum As Integer = cPageAttribute.GetPicNum(Index)
        Dim ctrl_key As Keys = Control.ModifierKeys
        If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + If(Index < cPageAttribute.GetKosu(cPublicVar.m_PageNumL), 0, 1)
            cAlbum1.SetPageAttribute(Me)
            MenuEnablePageHandle()
        End If
        FlagExPicMouseDown = True
        FlagPicGetFocus = True
        FlagHGetFocus = False : FlagFGetFocus = False : FlagTGetFocus = False : FlagCGetFocus = False : FlagMamezuGetFocus = False
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        cPublicVar.m_GetFocusPTCIndex = Index
        cPublicVar.m_FlagPicSelected = True
        LayoutChangeButtonEnabled()
        cPublicVar.m_PicAddIndex = Index
        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
        cPublicVar.m_SelectedPicNum = PicNum
        If ctrl_key <> Keys.Control Then cAlbum1.PagePanelRefresh()
        cAlbum1.SetSelectedPicNumArrayForMouseDown(e.Button, ctrl_key, PicNum)
    End Sub

    Private Sub ExPic_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim PicNum As Integer = cPageAttribute.GetPicNum(CType(sender, PictureBoxEx).Tag)
        cAlbum1.SetSelectedPicNumArrayForMouseUp(e.Button, Control.ModifierKeys, PicNum)
        cAlbum1.PagePanelRefresh()
        MenuEnablePicHandle(PicNum)
    End Sub

    Private Sub ExPic_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        mnuPictureEdit_Click(mnuPictureEdit(0), e)
    End Sub
#End Region

End Class
End Namespace
