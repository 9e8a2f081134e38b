' Builds the Thumbnail form's runtime controls and the album pane. It sizes the shared control
' arrays and gathers the designer menu items into index-tagged arrays that share one click
' handler. It also creates the history and registered-word menu entries, the group tabs, the page
' panels with their footers and stripes, the page-number labels, the splitter bar and the page
' slide view. ControlSetting runs the setup in order: colour labels, menus, the slot-0 page panel
' with its header, footer and stripe, then the labels, tool bar combos, context menus and
' selection frames. PageBackPanel is the canvas that most created controls sit on, and
' SetAlbumCanvasPage moves it between group tabs. FlagTab marks tab changes made by code so that
' TabControl2_SelectedIndexChanged ignores them. Most Create methods dispose what is already in
' their slot first, and the Dispose methods guard against a missing array or slot before clearing
' it.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

#Region "コントロールの初期設定"
    ''' <summary>
    ''' Run once from PublicVarSetting (Load): sizes the control arrays, builds the colour palette and
    ''' the menu arrays (each item's Tag holds its index), makes the first page panel with its header,
    ''' footer and stripe, the page-number labels, and fills the tool bar combos.
    ''' </summary>
    Private Sub ControlSetting()
        Dim i As Integer

        ' The interval is in milliseconds, so the timer ticks every 100 ms.
        doubleClickTimer.Interval = 100

        ' ReDim to an upper bound of 39 gives 40 empty slots; ArrangeLabelColor fills them as the
        ' colour palette.
        ReDim LabelColor(39)
        ReDim OptGyokan(1)
        ' These arrays are resized only when they are still Nothing. AlbumPageInitialSetting may
        ' already have made them, and a plain ReDim would throw away any controls already in their
        ' slots.
        If PagePanel Is Nothing Then ReDim PagePanel(1)
        If LabelPageNum Is Nothing Then ReDim LabelPageNum(1)
        If TextHeader Is Nothing Then ReDim TextHeader(1)
        If TextFooter Is Nothing Then ReDim TextFooter(1)
        If PageStripe Is Nothing Then ReDim PageStripe(1)
        ' There is one bitmap slot per EnumIconIndex member: GetValues returns the members, and
        ' Length - 1 is the upper bound. With 5 members, ReDim(4) gives slots 0 to 4.
        ReDim FilehBitmap([Enum].GetValues(GetType(EnumIconIndex)).Length - 1)
        ' The upper bounds give 4 list column widths, 5 column sort orders, 4 list sort orders and
        ' 6 catalog sort orders.
        ReDim ListColWidth(3)
        ReDim ColumnSortOrder(4)
        ReDim ListColumnSortOrder(3)
        ReDim Catalog2ColumnSortOrder(5)
        If CatalogModeColWidth1 Is Nothing Then ReDim CatalogModeColWidth1(1)
        If CatalogModeColWidth2 Is Nothing Then ReDim CatalogModeColWidth2(5)
        ' Every list and catalog column starts ascending. ColumnSortOrder keeps the enum default
        ' of 0, which is SortOrder.None.
        For i = 0 To ListColumnSortOrder.Length - 1
            ListColumnSortOrder(i) = SortOrder.Ascending
        Next
        For i = 0 To Catalog2ColumnSortOrder.Length - 1
            Catalog2ColumnSortOrder(i) = SortOrder.Ascending
        Next
        ListThumbNailItemSorter = New ListThumbNailItemComparer

        '色設定パネル
        ArrangeLabelColor()

        ' The two designer radio buttons go into one array so that one handler serves both. Tag
        ' carries each button's index to that handler.
        OptGyokan(0) = OptGyokan0
        OptGyokan(1) = OptGyokan1
        For i = 0 To OptGyokan.Length - 1
            OptGyokan(i).Tag = i
            AddHandler OptGyokan(i).CheckedChanged, AddressOf OptGyokan_CheckedChanged
        Next

        'メニュー作成
        AlbumMenuSetting()

        'アルバムページパネル作成
        CreatePagePanel(0)
        CreateHeader(0)
        CreateFooter(0)
        CreatePageStripe(0)
        ' There are two labels, one above each page panel. They start hidden, and LabelPageNumShow
        ' positions them and writes their text. BackColor copies the canvas colour so only the
        ' white text stands out.
        For i = 0 To 1
            LabelPageNum(i) = New Label
            PageBackPanel.Controls.Add(LabelPageNum(i))
            With LabelPageNum(i)
                .ForeColor = Color.White
                .AutoSize = False
                .Size = New Size(100, 15)
                .BackColor = PageBackPanel.BackColor
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
        Next

        'ツールバー関連設定
        FlagCombo = True
        ' FlagCombo is held True while the four combos are filled and is reset afterwards, so code
        ' that reads it can tell this filling apart from a later change.
        mFontName.InitialSetComboFontName(ComboFontName2)
        mComboSetting.InitialSetComboFontSize(ComboFontSize2)
        mComboSetting.InitialSetComboBoxOuterLine(ComboOuterLine2)
        mComboSetting.InitialSetComboBoxOuterLine(ComboOuterLine3)
        ' OwnerDrawFixed makes each ComboBox raise DrawItem for every item. Without it, the two
        ' DrawItem handlers attached below would never be called.
        ComboOuterLine2.ComboBox.DrawMode = DrawMode.OwnerDrawFixed
        ComboOuterLine3.ComboBox.DrawMode = DrawMode.OwnerDrawFixed
        AddHandler ComboOuterLine2.ComboBox.DrawItem, AddressOf ComboBoxOuterLine2_DrawItem
        AddHandler ComboOuterLine3.ComboBox.DrawItem, AddressOf ComboBoxOuterLine3_DrawItem
        FlagCombo = False

        'コンテキストメニュー
        PicPanel.ContextMenuStrip = mnuThumbNailEdit
        ' Each list or panel gets its own right-click menu, opened by Windows Forms without any
        ' extra handler.
        LVRecentAlbumData.ContextMenuStrip = mnuRecentAlbumData
        ListView1.ContextMenuStrip = mnuAlbumDataEdit
        Split1.Panel1.ContextMenuStrip = mnu画面構成比を既定登録

        'ステータスバー初回処理
        StatusStrip1.Tag = 1
        ' The strip itself is passed in after its Tag is set to 1 for this first call.
        SetStatusBarThumbNailItem(StatusStrip1)

        ' ヘッダ・フッタの選択枠
        CreateSelectedRects()
    End Sub

    ''' <summary>
    ''' The blue selection frames of the headers and footers (slot 0: left page, 1: right page) and
    ''' the drop frame: four strips each (0 top, 1 right, 2 bottom, 3 left) on the page canvas, hidden
    ''' until cAlbum2.SetLabelRect places them (PagePanel_Paint reads them as soon as a header or
    ''' footer is selected).
    ''' </summary>
    Private Sub CreateSelectedRects()
        ' Slot 0 belongs to the left page and slot 1 to the right page, for both the header frames
        ' and the footer frames.
        ReDim HeaderSelectedRect(1)
        ReDim FooterSelectedRect(1)
        For i As Integer = 0 To 1
            ' Their strips stay empty (PaintHeaderFooterSelectedLine and the hiding skip Nothing): every
            ' page paint hides and shows them again, and on Mono each of those repaints the page below
            ' it, so the selected header or footer would repaint without end.
            HeaderSelectedRect(i) = New Label(3) {}
            FooterSelectedRect(i) = New Label(3) {}
        Next
        ' Only the drop frame gets four real labels, placed on the canvas.
        DragOverRect = NewRectStrips()
    End Sub

    ''' <summary>
    ''' Each strip starts hidden and is added to PageBackPanel, so all four share the canvas
    ''' coordinates of the page panels.
    ''' </summary>
    Private Function NewRectStrips() As Label()
        Dim strips(3) As Label
        For j As Integer = 0 To 3
            strips(j) = New Label
            strips(j).Visible = False
            PageBackPanel.Controls.Add(strips(j))
        Next
        Return strips
    End Function

    ''' <summary>
    ''' Joins the menu items that share one handler into the arrays ControlHandlerDispose releases.
    ''' The number at the end of an item's name is its place in its array, kept in Tag for the
    ''' handler; gaps in the numbering are the menu's separators.
    ''' </summary>
    Private Sub AlbumMenuSetting()
        Dim i As Integer

        ' Each item's position in the argument list becomes its array index and its Tag. Nothing
        ' entries keep the numbering aligned: in the next line, mnuFolderSetting2 lands at index 2
        ' although only one item comes before it.
        mnuSortItem = MenuArray(AddressOf mnuSortItem_Click, mnuSortItem0名前順, mnuSortItem1撮影日順, mnuSortItem2更新日順, mnuSortItem3サイズ順, mnuSortItem4拡張子順, mnuSortItem5ソートなし)
        mnuFolderSetting = MenuArray(AddressOf mnuFolderSetting_Click, mnuFolderSetting0, Nothing, mnuFolderSetting2, mnuFolderSetting3, mnuFolderSetting4, mnuFolderSetting5)
        mnuFavoriteEdit = MenuArray(AddressOf mnuFavoriteEdit_Click, mnuFavoriteEdit0, Nothing, mnuFavoriteEdit2, mnuFavoriteEdit3)
        mnuPageEdit = MenuArray(AddressOf mnuPageEdit_Click, mnuPageEdit0, mnuPageEdit1, mnuPageEdit2)
        mnuSubAlbum1 = MenuArray(AddressOf mnuSubAlbum1_Click, mnuSubAlbum10, mnuSubAlbum11, mnuSubAlbum12, mnuSubAlbum13)
        mnuAlbumPageMove = MenuArray(AddressOf mnuAlbumPageMove_Click, mnuAlbumPageMove0, mnuAlbumPageMove1, mnuAlbumPageMove2, mnuAlbumPageMove3, mnuAlbumPageMove4)
        mnuSubAlbum2 = MenuArray(AddressOf mnuSubAlbum2_Click, mnuSubAlbum20, mnuSubAlbum21, mnuSubAlbum22, mnuSubAlbum23, Nothing, mnuSubAlbum25, mnuSubAlbum26, mnuSubAlbum27)
        mnuPictureViewChange = MenuArray(AddressOf mnuPictureViewChange_Click, mnuPictureViewChange0, mnuPictureViewChange1, mnuPictureViewChange2, mnuPictureViewChange3, mnuPictureViewChange4)
        mnuTextSetting1 = MenuArray(AddressOf mnuTextSetting1_Click, mnuTextSetting10, mnuTextSetting11, Nothing, mnuTextSetting13)
        mnuCommentStep = MenuArray(AddressOf mnuCommentStep_Click, mnuCommentStep0, mnuCommentStep1)
        ' The array starts with Nothing, so index 0 is empty. Counting positions,
        ' mnuTextSetting210 lands at index 10 and mnuTextSetting212 at 12, giving 13 slots in all.
        mnuTextSetting2 = MenuArray(AddressOf mnuTextSetting2_Click, Nothing, mnuTextSetting21, mnuTextSetting22, mnuTextSetting23, mnuTextSetting24, Nothing, mnuTextSetting26, Nothing, mnuTextSetting28, Nothing, mnuTextSetting210, mnuTextSetting211, mnuTextSetting212)
        mnuHFContentsEdit = MenuArray(AddressOf mnuHFContentsEdit_Click, mnuHFContentsEdit0, mnuHFContentsEdit1, mnuHFContentsEdit2, mnuHFContentsEdit3, mnuHFContentsEdit4, mnuHFContentsEdit5, mnuHFContentsEdit6, Nothing, mnuHFContentsEdit8, mnuHFContentsEdit9)
        mnuMamezuEdit = MenuArray(AddressOf mnuMamezuEdit_Click, mnuMamezuEdit00, mnuMamezuEdit01, Nothing, mnuMamezuEdit03, mnuMamezuEdit04, Nothing, mnuMamezuEdit06, mnuMamezuEdit07, mnuMamezuEdit08)
        mnuGroupe = MenuArray(AddressOf mnuGroupe_Click, mnuGroupe0, mnuGroupe1, mnuGroupe2, mnuGroupe3, mnuGroupe4, mnuGroupe5)
        mnuHFGroupe = MenuArray(AddressOf mnuHFGroupe_Click, mnuHFGroupe0, mnuHFGroupe1, mnuHFGroupe2, mnuHFGroupe3, mnuHFGroupe4, mnuHFGroupe5)
        ' mnuMamezuEdit2: 2 図柄コピー, 5 オブジェクトファイルコピー, 7 図柄貼り付け, 8 オブジェクトファイル貼り付け, 10 前の豆図, 11 ファイルを開く, 13 コメント入力, 14 書式
        mnuMamezuEdit2 = MenuArray(AddressOf mnuMamezuEdit2_Click, mnuMamezuEdit20, Nothing, 画像コピーToolStripMenuItem, Nothing, Nothing, 豆図コピーToolStripMenuItem, Nothing, 画像貼り付けToolStripMenuItem, 豆図貼り付けToolStripMenuItem, Nothing, mnuMamezuEdit210, mnuMamezuEdit211, Nothing, mnuMamezuEdit213, mnuMamezuEdit214)
        mnuMamezuAlignH = MenuArray(AddressOf mnuMamezuAlignH_Click, mnuMamezuAlignH0, mnuMamezuAlignH1, mnuMamezuAlignH2)
        mnuMamezuEdit3 = MenuArray(AddressOf mnuMamezuEdit3_Click, Nothing, mnuMamezuEdit31, mnuMamezuEdit32, Nothing, mnuMamezuEdit34, mnuMamezuEdit35, mnuMamezuEdit36)
        mnuThumbNailPopUp = MenuArray(AddressOf mnuThumbNailPopUp_Click, mnuThumbNailPopUp0, Nothing, mnuThumbNailPopUp2, mnuThumbNailPopUp3, mnuThumbNailPopUp4, mnuThumbNailPopUp5, mnuThumbNailPopUp6, mnuThumbNailPopUp7)
        mnuPictureEdit = MenuArray(AddressOf mnuPictureEdit_Click, mnuPictureEdit0, Nothing, mnuPictureEdit2, Nothing, mnuPictureEdit4, mnuPictureEdit5, mnuPictureEdit6, mnuPictureEdit7, Nothing, mnuPictureEdit9, mnuPictureEdit10)
        mnuPictureChange = MenuArray(AddressOf mnuPictureChange_Click, mnuPictureChange0, mnuPictureChange1, mnuPictureChange2, Nothing, mnuPictureChange4, mnuPictureChange5)
        mnuPictureAttribute = MenuArray(AddressOf mnuPictureAttribute_Click, mnuPictureAttribute0, mnuPictureAttribute1, mnuPictureAttribute2, mnuPictureAttribute3, mnuPictureAttribute4)
        mnuAlbumPageEdit = MenuArray(AddressOf mnuAlbumPageEdit_Click, mnuAlbumPageEdit0, mnuAlbumPageEdit1, mnuAlbumPageEdit2)
        mnuSelectedLayoutChange = MenuArray(AddressOf mnuSelectedLayoutChange_Click, mnuSelectedLayoutChange0, mnuSelectedLayoutChange1, Nothing, mnuSelectedLayoutChange3, mnuSelectedLayoutChange4)
        mnuSplitAlbum = MenuArray(AddressOf mnuSplitAlbum_Click, mnuSplitAlbum0, mnuSplitAlbum1)

        ' 最近使ったフォルダ / アルバム（項目は履歴の数だけ作り、文字は開いたときに SetRecentFolder が書く）
        ReDim mnuRecentFolder(cDrawPicture.GetUbound(strRecentFolderPath, 0))
        ' There is one item per slot of the recent-folder history, using its upper bound in
        ' dimension 0. An upper bound of 4 gives five items labelled "1.     -----" to "5.
        ' -----". Tag i is the history index that mnuRecentFolder_Click reads.
        For i = 0 To mnuRecentFolder.Length - 1
            mnuRecentFolder(i) = New ToolStripMenuItem((i + 1).ToString & "." & Space(5) & "-----")
            mnuRecentFolder(i).Tag = i
            AddHandler mnuRecentFolder(i).Click, AddressOf mnuRecentFolder_Click
            mnuThumbNailFolder.DropDownItems.Add(mnuRecentFolder(i))
        Next
        ' The separator and the clear-history item are appended after the history items, so they
        ' stay at the bottom of the drop-down.
        mnuRecentFolderSeparator = New ToolStripSeparator
        mnuThumbNailFolder.DropDownItems.Add(mnuRecentFolderSeparator)
        mnuRecentFolderReset = New ToolStripMenuItem("履歴のクリア(&C)")
        AddHandler mnuRecentFolderReset.Click, AddressOf mnuRecentFolderReset_Click
        mnuThumbNailFolder.DropDownItems.Add(mnuRecentFolderReset)

        ' The album-folder history follows the same pattern under mnuAlbumFolder, with its own
        ' click and clear handlers.
        ReDim mnuRecentAlbumFolder(cDrawPicture.GetUbound(strRecentAlbumFolderPath, 0))
        For i = 0 To mnuRecentAlbumFolder.Length - 1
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

        ' 登録単語（CommentInfo と同じく 20 項目: 15 項目はメニューに、16～20 はその下に。文字は SetmnuRegWord が書く）
        ReDim mnuRegWord(19)
        ' Both arrays have 20 slots (0 to 19). The text-edit menu and the header/footer menu get
        ' parallel items with the same Tag index, each wired to its own handler.
        ReDim mnuHFRegWord(19)
        mnuOtherRegWord = New ToolStripMenuItem("16～20 その他")
        mnuHFOtherRegWord = New ToolStripMenuItem("16～20 その他")
        For i = 0 To 19
            mnuRegWord(i) = New ToolStripMenuItem
            mnuRegWord(i).Tag = i
            AddHandler mnuRegWord(i).Click, AddressOf mnuRegWord_Click
            mnuHFRegWord(i) = New ToolStripMenuItem
            mnuHFRegWord(i).Tag = i
            AddHandler mnuHFRegWord(i).Click, AddressOf mnuHFRegWord_Click
            ' Indexes 0 to 14 are added directly to the context menus. Indexes 15 to 19 go into
            ' the "16～20" submenu, so item i always shows word i + 1.
            If i < 15 Then
                mnuTextEdit.Items.Add(mnuRegWord(i))
                mnuHeaderFooter.Items.Add(mnuHFRegWord(i))
            Else
                mnuOtherRegWord.DropDownItems.Add(mnuRegWord(i))
                mnuHFOtherRegWord.DropDownItems.Add(mnuHFRegWord(i))
            End If
        Next
        ' The submenu is added after the loop, so it follows the 15 direct items.
        mnuTextEdit.Items.Add(mnuOtherRegWord)
        mnuHeaderFooter.Items.Add(mnuHFOtherRegWord)

        ' 終了
        mnuSeparator = New ToolStripSeparator
        ' The separator and the Exit item are appended at the end of the designer's File menu.
        mnuFile.DropDownItems.Add(mnuSeparator)
        mnuExit = New ToolStripMenuItem("終了(&X)")
        AddHandler mnuExit.Click, AddressOf mnuExit_Click
        mnuFile.DropDownItems.Add(mnuExit)
    End Sub

    ''' <summary>Puts the items in an array at their own index, with Tag = index and the handler wired.</summary>
    Private Function MenuArray(ByVal handler As EventHandler, ByVal ParamArray items() As ToolStripMenuItem) As ToolStripMenuItem()
        ' The result has one slot per argument, and Nothing arguments stay Nothing in it. Code
        ' that walks these arrays, such as a release in ControlHandlerDispose, must skip empty
        ' slots. Every non-empty item gets the same handler, which tells items apart by Tag.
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
#End Region

#Region "アルバム欄のページ（グループのタブ・ページパネル）"
    ''' <summary>
    ''' Makes the group tabs: one tab per album group (m_AlbumTabNum), holding the page canvas
    ''' (PageBackPanel) in the selected tab. Right-clicking a tab opens the group menu.
    ''' </summary>
    Private Sub CreateTabControl2()
        ' The tab control is built at runtime. With an m_AlbumTabNum of 0 the loop adds no tabs,
        ' and later index checks against TabPages.Count then reject every index.
        TabControl2 = New CustomTabControl
        With TabControl2
            .Name = "TabControl2"
            .AllowDrop = True
            .HotTrack = True
            .ItemSize = New Size(80, 22)
            ' Fixed size mode makes every tab 80 by 22 pixels, whatever its text, so
            ' GetTabIndexAt's hit areas stay the same width.
            .SizeMode = TabSizeMode.Fixed
            .Dock = DockStyle.Fill
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                Dim tp As New TabPage
                tp.BackColor = Color.Gray
                .TabPages.Add(tp)
            Next
            .ContextMenuStrip = mnuAlbumGroup
        End With
        ' BringToFront puts the Fill-docked tabs last in docking order, so they take whatever
        ' space BackPanel3's other docked children leave.
        BackPanel3.Controls.Add(TabControl2)
        TabControl2.BringToFront()
        AddHandler TabControl2.Selecting, AddressOf TabControl2_Selecting
        AddHandler TabControl2.SelectedIndexChanged, AddressOf TabControl2_SelectedIndexChanged
        AddHandler TabControl2.MouseDown, AddressOf TabControl2_MouseDown
        AddHandler TabControl2.MouseMove, AddressOf TabControl2_MouseMove
        AddHandler TabControl2.MouseUp, AddressOf TabControl2_MouseUp
        AddHandler TabControl2.DoubleClick, AddressOf TabControl2_DoubleClick
    End Sub

    ''' <summary>Releases the group tabs and their pages (at closing).</summary>
    Private Sub DeleteTabControl2()
        ' The Nothing guard makes a second call harmless.
        If TabControl2 Is Nothing Then Exit Sub
        RemoveHandler TabControl2.Selecting, AddressOf TabControl2_Selecting
        RemoveHandler TabControl2.SelectedIndexChanged, AddressOf TabControl2_SelectedIndexChanged
        RemoveHandler TabControl2.MouseDown, AddressOf TabControl2_MouseDown
        RemoveHandler TabControl2.MouseMove, AddressOf TabControl2_MouseMove
        RemoveHandler TabControl2.MouseUp, AddressOf TabControl2_MouseUp
        RemoveHandler TabControl2.DoubleClick, AddressOf TabControl2_DoubleClick
        ' Pages are walked backwards so that RemoveAt does not shift the indexes still to be
        ' visited. PageBackPanel is taken out before each page is disposed, because disposing a
        ' control also disposes its children, and the canvas must survive.
        For i As Integer = TabControl2.TabPages.Count - 1 To 0 Step -1
            Dim tp As TabPage = TabControl2.TabPages(i)
            tp.Controls.Remove(PageBackPanel)
            TabControl2.TabPages.RemoveAt(i)
            tp.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' First setting of the album pane: the tabs get their colour, the first group is selected and
    ''' the page canvas goes into its tab.
    ''' </summary>
    Private Sub AlbumPageInitialSetting()
        ' The control arrays exist (slots empty) before Load reads the settings: InitialSetting's
        ' PublicVarInput refreshes PagePanel(0)/(1) when they are there (cAlbum1.PagePanelRefresh),
        ' and PublicVarSetting sizes the catalog columns (SetThumbNailSize) before ControlSetting.
        If PagePanel Is Nothing Then ReDim PagePanel(1)
        If LabelPageNum Is Nothing Then ReDim LabelPageNum(1)
        If TextHeader Is Nothing Then ReDim TextHeader(1)
        If TextFooter Is Nothing Then ReDim TextFooter(1)
        If PageStripe Is Nothing Then ReDim PageStripe(1)
        If CatalogModeColWidth1 Is Nothing Then ReDim CatalogModeColWidth1(1)
        If CatalogModeColWidth2 Is Nothing Then ReDim CatalogModeColWidth2(5)
        ' FlagTab is True while SelectedIndex is set, so TabControl2_SelectedIndexChanged exits
        ' instead of saving and loading group data.
        FlagTab = True
        For i As Integer = 0 To TabControl2.TabPages.Count - 1
            TabControl2.TabPages(i).BackColor = Color.Gray
        Next
        ' An out-of-range stored index leaves the selection as it is. SetAlbumCanvasPage then
        ' ignores the same index, so the canvas is not placed in any tab.
        If cAlbumMultiShow.m_AlbumTabIndex >= 0 And cAlbumMultiShow.m_AlbumTabIndex < TabControl2.TabPages.Count Then
            TabControl2.SelectedIndex = cAlbumMultiShow.m_AlbumTabIndex
        End If
        FlagTab = False
        ' An old index of -1 means nothing is removed, and the canvas is only added to the stored
        ' group's tab.
        SetAlbumCanvasPage(cAlbumMultiShow.m_AlbumTabIndex, -1)
        ' emOldAlbumTabIndex records the shown group, which the change handler saves before
        ' switching.
        emOldAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex
        FlagTabControl2Changed = True
    End Sub

    ''' <summary>Moves the page canvas from the old group's tab into the new one's.</summary>
    Private Sub SetAlbumCanvasPage(ByVal tmpTabIndex As Integer, ByVal tmpOldTabIndex As Integer)
        ' The canvas is removed only from a valid old tab, and added only to a valid new one.
        ' Calling SetAlbumCanvasPage(2, 0) moves it from tab 0 to tab 2 and docks it to fill.
        If tmpOldTabIndex >= 0 And tmpOldTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages(tmpOldTabIndex).Controls.Remove(PageBackPanel)
        End If
        If tmpTabIndex >= 0 And tmpTabIndex <= TabControl2.TabPages.Count - 1 Then
            TabControl2.TabPages(tmpTabIndex).Controls.Add(PageBackPanel)
            PageBackPanel.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' Shows group TabIndex: the tab is selected without running the tab-change handler, the canvas
    ''' moves into it and the pages are laid out again. The group's data must already be loaded
    ''' (AlbumMultiShowSetData). OldTabIndex -1: the canvas is taken from whatever tab holds it.
    ''' </summary>
    Public Sub SetTabIndex(ByVal TabIndex As Integer, ByVal OldTabIndex As Integer, ByVal FlagRenewal As Boolean)
        If TabControl2 Is Nothing Then Exit Sub
        If TabIndex < 0 Or TabIndex > TabControl2.TabPages.Count - 1 Then Exit Sub
        ' When no old index is given, the tab currently holding the canvas is found. If the canvas
        ' is not in a tab, IndexOf is never reached and the index stays -1, so nothing is removed.
        If OldTabIndex < 0 Then
            If PageBackPanel.Parent IsNot Nothing AndAlso TypeOf PageBackPanel.Parent Is TabPage Then
                OldTabIndex = TabControl2.TabPages.IndexOf(CType(PageBackPanel.Parent, TabPage))
            End If
        End If
        ' The flag around the selection keeps the change handler from running while this code
        ' switches tabs itself.
        FlagTab = True
        TabControl2.SelectedIndex = TabIndex
        FlagTab = False
        ' The stored tab index and emOldAlbumTabIndex are updated before layout, so the code that
        ' follows sees the new group as the shown one.
        cAlbumMultiShow.m_AlbumTabIndex = TabIndex
        SetAlbumCanvasPage(TabIndex, OldTabIndex)
        emOldAlbumTabIndex = TabIndex
        mAlbumReDoUnDoDef.SetAlbumReDoUnDoToolTipText()
        ' Layout and picture renewal run once the canvas is docked in the new tab. FlagRenewal
        ' False skips only the status strip and the page attributes.
        LayoutChange(True)
        cAlbum1.PictureRenewal()
        If FlagRenewal Then
            cAlbum1.AlbumStatusStripRefresh()
            cAlbum1.SetPageAttribute(Me)
        End If
        ' Refresh repaints the tab strip at once, with the new selection.
        TabControl2.Refresh()
    End Sub

    ''' <summary>The user chose another group tab: the shown group's data is kept and the chosen one's shown.</summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' FlagTab is raised by SetTabIndex and AlbumPageInitialSetting, so selections made by code
        ' stop here.
        If FlagTab = True Then Exit Sub
        Dim NewIndex As Integer = TabControl2.SelectedIndex
        ' SelectedIndex is -1 when no tab is selected. Choosing the tab that is already shown
        ' needs no save or load.
        If NewIndex < 0 Or NewIndex = emOldAlbumTabIndex Then Exit Sub
        ' The flag stays False for the whole switch and is set back to True at the end.
        FlagTabControl2Changed = False
        cAlbum1.ReSetAlbumSelectedFlag()
        ' RestoreData stores the shown group's public variables, SetData loads a group into them.
        cAlbumMultiShow.AlbumMultiShowRestoreData(emOldAlbumTabIndex, True)
        cAlbumMultiShow.m_AlbumTabIndex = NewIndex
        cAlbumMultiShow.AlbumMultiShowSetData(NewIndex)
        ' The option buttons and menu checks show the chosen group's view, as the open sets them.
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
        ' The selected page becomes the chosen group's left page (page 1 for a left page of 0).
        cPublicVar.m_SelectedPageNum = If(cPublicVar.m_PageNumL <> 0, cPublicVar.m_PageNumL, 1)
        ' emOldAlbumTabIndex still names the previous tab here, so SetTabIndex takes the canvas
        ' out of it and then records NewIndex.
        SetTabIndex(NewIndex, emOldAlbumTabIndex, True)
        ' When frmAlbumThumbnail is open, its tab control is kept on the same group.
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.TabControl2.SelectedIndex = NewIndex
        End If
        FlagTabControl2Changed = True
    End Sub

    Private Sub TabControl2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The colour panel is hidden on any press, and the tab under the pointer is kept for the
        ' double click and the group menu.
        PanelColorVisibleFalse()
        Dim Index As Integer = GetTabIndexAt(e.X, e.Y)
        emMouseOnTabIndex = Index
        If e.Button = MouseButtons.Left Then
            ' A click on a tab allows the change (Selecting refuses changes made by code).
            FlagTabControl2Changed = True
            FlagTabMouseDown = True
            Dim dragSize As Size = SystemInformation.DragSize
            ' dragBox is a system-drag-size rectangle centred on the press point, found with
            ' integer halving. A 4 by 4 drag size at (50, 10) gives (48, 8, 4, 4). MouseUp clears
            ' it.
            dragBox = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
        ElseIf e.Button = MouseButtons.Right Then
            ' On a right click, the group menu's name item shows the clicked group before the
            ' context menu opens. A press outside every tab leaves the text as it was.
            If Index >= 0 Then mnuGroupName.Text = cAlbumMultiShow.GetAlbumGroupName(Index)
        End If
    End Sub

    Private Sub TabControl2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The tab under the pointer is updated only while no button is held, so during a press the
        ' index from MouseDown is kept.
        If e.Button = MouseButtons.None Then
            emMouseOnTabIndex = GetTabIndexAt(e.X, e.Y)
        End If
    End Sub

    Private Sub TabControl2_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Releasing the button ends the press and clears dragBox.
        FlagTabMouseDown = False
        dragBox = Rectangle.Empty
    End Sub

    Private Sub TabControl2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Renaming is blocked while frmPicStatus is shown. Otherwise, a double click on a tab runs
        ' the rename item's own click handler.
        If cAlbum1.IsFormShown("frmPicStatus") = True Then Exit Sub
        If emMouseOnTabIndex >= 0 Then
            mnuGroupReName.PerformClick()
        End If
    End Sub

    ''' <summary>The group tab under the point (client coordinates of TabControl2), or -1.</summary>
    Private Function GetTabIndexAt(ByVal X As Integer, ByVal Y As Integer) As Integer
        ' The first tab whose rectangle contains the point wins. The empty strip area and the page
        ' body both give -1.
        For i As Integer = 0 To TabControl2.TabCount - 1
            If TabControl2.GetTabRect(i).Contains(X, Y) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Page panel i (0: left page, 1: right page) on the page canvas.</summary>
    Public Sub CreatePagePanel(ByVal i As Integer)
        ' The array grows when needed. With 2 slots, i = 3 runs ReDim Preserve(3), which keeps
        ' slots 0 and 1, leaves slot 2 empty and fills slot 3. An existing panel is fully released
        ' first.
        If PagePanel Is Nothing Then ReDim PagePanel(1)
        If i > PagePanel.Length - 1 Then ReDim Preserve PagePanel(i)
        If PagePanel(i) IsNot Nothing Then DisposePagePanel(i)
        PagePanel(i) = New PanelEx
        With PagePanel(i)
            .Visible = False
            ' Tag holds the slot index, so the shared handlers know which page raised an event.
            .Tag = i
            .BackColor = Color.White
            .AllowDrop = True
            .ContextMenuStrip = mnuPage
            ' The panel is added hidden to the canvas, and it is wired to the page handlers and
            ' the mnuPage context menu.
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

    Public Sub DisposePagePanel(ByVal i As Integer)
        ' The method returns without work if the array is missing, i is past the end or the slot
        ' is empty. Handlers are detached before Dispose.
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
        ' The slot is cleared so that a later Create or Dispose sees it as empty.
        PagePanel(i) = Nothing
    End Sub

    ''' <summary>Footer text box of page i (the twin of CreateHeader).</summary>
    Public Sub CreateFooter(ByVal i As Integer)
        ' The array grows as in CreatePagePanel. The footer is added to PagePanel(i), so
        ' CreatePagePanel(i) must run first, as ControlSetting does for slot 0.
        If TextFooter Is Nothing Then ReDim TextFooter(1)
        If i > TextFooter.Length - 1 Then ReDim Preserve TextFooter(i)
        If TextFooter(i) IsNot Nothing Then DisposeFooter(i)
        TextFooter(i) = New RichTextBoxEx
        With TextFooter(i)
            .Visible = False
            .Tag = i
            .ScrollBars = RichTextBoxScrollBars.None
            .BackColor = Color.White
            .BorderStyle = BorderStyle.None
            .Multiline = True
            .ContextMenuStrip = mnuHeaderFooter
            PagePanel(i).Controls.Add(TextFooter(i))
            ' BringToFront keeps the footer above the other children of its page panel.
            .BringToFront()
            ' the footer's own handlers (Thumbnail.InPlaceEdit.vb), as CreateHeader's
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

    Public Sub DisposeFooter(ByVal i As Integer)
        ' The guards match DisposePagePanel: a missing array, an index past the end or an empty
        ' slot returns at once.
        If TextFooter Is Nothing OrElse i > TextFooter.Length - 1 Then Exit Sub
        If TextFooter(i) Is Nothing Then Exit Sub
        TextFooter(i).Dispose()
        TextFooter(i) = Nothing
    End Sub

    ''' <summary>The stripe drawn beside page i (the binding side of the page).</summary>
    Public Sub CreatePageStripe(ByVal i As Integer)
        ' The stripe's colour and width are read from m_SeparatorColor and PageStripeWidth when it
        ' is created.
        If PageStripe Is Nothing Then ReDim PageStripe(1)
        If i > PageStripe.Length - 1 Then ReDim Preserve PageStripe(i)
        If PageStripe(i) IsNot Nothing Then DisposePageStripe(i)
        PageStripe(i) = New PictureBox
        With PageStripe(i)
            .Visible = False
            .Tag = i
            .BackColor = cPublicVar.m_SeparatorColor
            .Width = cAlbumLayout.PageStripeWidth
            PageBackPanel.Controls.Add(PageStripe(i))
            AddHandler .Click, AddressOf PageStripe_Click
            AddHandler .MouseMove, AddressOf PageStripe_MouseMove
        End With
    End Sub

    Public Sub DisposeTitle(ByVal i As Integer)
        ' The same guard-then-clear pattern as the other Dispose methods applies to the title,
        ' comment, picture and mamezu slots.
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
        ' The picture's DragEnter and DragLeave handlers are detached before it is disposed.
        RemoveHandler ExPic(i).DragEnter, AddressOf ExPic_DragEnter
        RemoveHandler ExPic(i).DragLeave, AddressOf ExPic_DragLeave
        ExPic(i).Dispose()
        ExPic(i) = Nothing
    End Sub

    Public Sub DisposeExMamezu(ByVal i As Integer)
        If ExMamezu Is Nothing OrElse i > ExMamezu.Length - 1 Then Exit Sub
        If ExMamezu(i) Is Nothing Then Exit Sub
        ExMamezu(i).Dispose()
        ExMamezu(i) = Nothing
    End Sub

    ''' <summary>Room for Num picture-number marks (cAlbum1.ShowExPicNum fills them).</summary>
    Public Sub CreateExPicNum(ByVal Num As Integer)
        ' A Num of 0 or less clears the array. Num 3 replaces it with three empty slots (0 to 2),
        ' ready for ShowExPicNum.
        If Num <= 0 Then
            ExPicNum = Nothing
        Else
            ReDim ExPicNum(Num - 1)
        End If
    End Sub

    Public Sub ExPicNumAddHandler(ByVal i As Integer)
        ' An empty slot is skipped. Otherwise, the mark gets mnuPicture as its context menu, and
        ' the remove method clears it again.
        If ExPicNum(i) Is Nothing Then Exit Sub
        ExPicNum(i).ContextMenuStrip = mnuPicture
    End Sub

    Public Sub ExPicNumRemoveHandler(ByVal i As Integer)
        If ExPicNum(i) Is Nothing Then Exit Sub
        ExPicNum(i).ContextMenuStrip = Nothing
    End Sub

    Public Sub DisposeLabelPageNum()
        ' Every label is disposed and its slot cleared, while the array itself stays.
        If LabelPageNum Is Nothing Then Exit Sub
        For i As Integer = 0 To LabelPageNum.Length - 1
            If LabelPageNum(i) IsNot Nothing Then
                LabelPageNum(i).Dispose()
                LabelPageNum(i) = Nothing
            End If
        Next
    End Sub

    ''' <summary>Writes the page numbers over the page panels (left page PageNum; spreads also PageNum + 1).</summary>
    Public Sub LabelPageNumShow(ByVal PageNum As Integer, ByVal TotalPageNum As Integer)
        If LabelPageNum Is Nothing Then Exit Sub
        ' Each label shows the next page number. With PageNum 0 and Total 10, the labels read "表紙"
        ' and "1 / 10 ページ". With PageNum 10 and Total 10, they read "10 / 10 ページ" and an empty
        ' text for the missing right page.
        Dim tmpPageNum As Integer = PageNum
        For i As Integer = 0 To LabelPageNum.Length - 1
            If LabelPageNum(i) Is Nothing Then Continue For
            If PagePanel IsNot Nothing AndAlso i <= PagePanel.Length - 1 AndAlso PagePanel(i) IsNot Nothing Then
                LabelPageNum(i).Left = PagePanel(i).Left
                ' The label sits 2 pixels above its panel. With a panel top of 40 and a label
                ' height of 15, the label top is 23.
                LabelPageNum(i).Top = PagePanel(i).Top - LabelPageNum(i).Height - 2
            End If
            If tmpPageNum = 0 Then
                LabelPageNum(i).Text = "表紙"
            ElseIf tmpPageNum > TotalPageNum Then
                LabelPageNum(i).Text = String.Empty
            Else
                LabelPageNum(i).Text = tmpPageNum.ToString & " / " & TotalPageNum.ToString & " ページ"
            End If
            ' BringToFront and Refresh draw the label at once, above the other canvas children.
            LabelPageNum(i).BringToFront()
            LabelPageNum(i).Refresh()
            tmpPageNum += 1
        Next
    End Sub

    ''' <summary>The splitter bar shown while a title/comment/picture border of a page is dragged.</summary>
    Private Sub CreateSplitterBar()
        ' Any previous bar is disposed first, so only one bar exists on the canvas. It starts 3 by
        ' 3 and hidden.
        DisposeSplitterBar()
        PanelSplitterBar = New Panel
        With PanelSplitterBar
            .Visible = False
            .BackColor = Color.DimGray
            .Size = New Size(3, 3)
            PageBackPanel.Controls.Add(PanelSplitterBar)
        End With
    End Sub

    Public Sub DisposeSplitterBar()
        If PanelSplitterBar Is Nothing Then Exit Sub
        PanelSplitterBar.Dispose()
        PanelSplitterBar = Nothing
    End Sub

    ''' <summary>The page-number boxes of the page slide bar (left page and right page).</summary>
    Private Sub CreateTextPageNum()
        ' Both boxes are recreated from scratch. They are read-only, borderless, centred and 40
        ' pixels wide, and they start hidden on the canvas.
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

    Public Sub DisposeTextPageNum()
        If txtLeftPageNum IsNot Nothing Then
            txtLeftPageNum.Dispose()
            txtLeftPageNum = Nothing
        End If
        If txtRightPageNum IsNot Nothing Then
            txtRightPageNum.Dispose()
            txtRightPageNum = Nothing
        End If
    End Sub

    ''' <summary>Removes the page slide bar and its buttons (CreatePageSlideBar makes them).</summary>
    Public Sub DisposePageSlideBar()
        ' The page view is released first. Each slide bar part is then checked on its own, its
        ' handlers are detached, it is disposed and its field is cleared, so a partly built bar
        ' can also be released.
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

    ''' <summary>A click on the slide button itself moves to the page under it.</summary>
    Private Sub PanelSlideButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        PanelSlideBar.Focus()
    End Sub

    ''' <summary>While the slide button is not held, the pointer's page is shown as a tool tip.</summary>
    Private Sub PicSlideBar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ToolTip1.SetToolTip(PicSlideBar, String.Empty)
    End Sub

    ''' <summary>A click on the bar (outside the slide button) goes to that page.</summary>
    Private Sub PicSlideBar_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only a left click counts, and only when the slide button exists and is not being
        ' dragged.
        If e.Button <> MouseButtons.Left Then Exit Sub
        If PanelSlideButton Is Nothing Then Exit Sub
        If FlagPanelSlideButtonMouseDown Then Exit Sub
        ' The button is centred on the click and clamped between the first-page button and the
        ' last-page button. With a first-page bottom of 20, a last-page top of 300 and a height of
        ' 30, a click at Y 10 gives 20 and a click at Y 200 gives 185. The page is then read from
        ' the button's new position.
        PanelSlideButton.Top = Math.Max(PanelFirstPageButton.Bottom, Math.Min(e.Y - PanelSlideButton.Height \ 2, PanelLastPageButton.Top - PanelSlideButton.Height))
        PanelPageMove(GetPageNumFromSliderButtonPos())
    End Sub

    ''' <summary>The page preview shown beside the slide bar while the slide button is dragged.</summary>
    Private Sub CreatePicSlideView()
        ' Any previous view and its bitmaps are released first.
        DisposePicSlideView()
        PicSlideView = New PictureBox
        With PicSlideView
            .Visible = False
            .BackColor = Color.Gray
            ' The width is a third of BackPanel3 but at least 200 pixels, and the height is three
            ' quarters of the width plus the header band. A pane 900 wide gives 300 by 225 plus
            ' CatalogHeaderRowHeight.
            Dim W As Integer = Math.Max(200, CInt(BackPanel3.ClientRectangle.Width / 3))
            Dim H As Integer = CInt(W * 3 / 4) + CatalogHeaderRowHeight
            .Size = New Size(W, H)
            BackPanel3.Controls.Add(PicSlideView)
            ' The view is placed at the right of BackPanel3, 4 pixels left of the slide bar, and
            ' centred vertically. Both coordinates are clamped to 0 when the pane is too small.
            Dim x As Integer = BackPanel3.ClientRectangle.Width - W - If(PanelSlideBar IsNot Nothing, PanelSlideBar.Width, 0) - 4
            .Location = New Point(Math.Max(0, x), Math.Max(0, CInt((BackPanel3.ClientRectangle.Height - H) / 2)))
            .BringToFront()
            .Visible = True
        End With
        AddHandler PicSlideView.Paint, AddressOf PicSlideView_Paint
    End Sub

    Private Sub DisposePicSlideView()
        ' Disposing the view also frees the page bitmaps held by cAlbumPageSlideLayout.
        If PicSlideView Is Nothing Then Exit Sub
        RemoveHandler PicSlideView.Paint, AddressOf PicSlideView_Paint
        PicSlideView.Dispose()
        PicSlideView = Nothing
        cAlbumPageSlideLayout.DeletehViewBitmap()
    End Sub

    ''' <summary>
    ''' Renders page PageNum (and the right page of a spread) into the slide view's bitmaps with the
    ''' page's layout template; FlagQuality False is the quick render used while dragging.
    ''' </summary>
    Private Sub GethViewBitmap(ByVal PageNum As Integer, ByVal FlagQuality As Boolean)
        If PicSlideView Is Nothing Then Exit Sub
        ' Old bitmaps are freed before new ones are made.
        cAlbumPageSlideLayout.DeletehViewBitmap()
        ' A spread renders two pages side by side within the view's width minus an 8-pixel margin.
        ' A view 308 wide gives 150 pixels per page, or 300 for a single page. If the width or
        ' height comes to 0 or less, the method returns without making any bitmaps.
        Dim nPage As Integer = If(LayoutType = LayoutPage.SinglePage, 1, 2)
        Dim W As Integer = CInt((PicSlideView.ClientRectangle.Width - 8) / nPage)
        Dim H As Integer = PicSlideView.ClientRectangle.Height - CatalogHeaderRowHeight - 8
        If W <= 0 Or H <= 0 Then Exit Sub
        For i As Integer = 0 To nPage - 1
            Dim tmpPageNum As Integer = PageNum + i
            ' Pages outside 1 to m_TotalpageNum get no bitmap, such as the cover page 0 or the
            ' right page after the last page.
            If tmpPageNum < 1 Or tmpPageNum > m_TotalpageNum Then Continue For
            Dim rc As cAPIFunctions.RECTEx
            cAPIFunctions.SetRect(rc, 0, 0, W, H)
            cAlbumPageSlideLayout.m_hViewBitmap(i) = cAlbumPageSlideLayout.GethBitmap(rc)
            ' A handle of 0 means the bitmap could not be made, so that page is skipped.
            If cAlbumPageSlideLayout.m_hViewBitmap(i) = 0 Then Continue For
            ' The page's layout style picks its template. A style other than 1 to 4 leaves the new
            ' bitmap undrawn.
            Select Case cPageAttribute.GetLayoutStyle(tmpPageNum)
                Case 1 : cAlbumPageSlideLayout.TemplateDraw1(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 2 : cAlbumPageSlideLayout.TemplateDraw2(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 3 : cAlbumPageSlideLayout.TemplateDraw3(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
                Case 4 : cAlbumPageSlideLayout.TemplateDraw4(cAlbumPageSlideLayout.m_hViewBitmap(i), tmpPageNum, FlagQuality, True)
            End Select
        Next
        ' Refresh repaints the view at once with the new bitmaps.
        PicSlideView.Refresh()
    End Sub

    ''' <summary>Draws the slide view's page bitmaps below its title band.</summary>
    Private Sub DrawPicSlideView(ByVal g As Graphics)
        If PicSlideView Is Nothing Then Exit Sub
        ' The view is cleared to grey. The first bitmap is drawn 4 pixels from the left and 4
        ' below the header band, at its own size, and each next one starts 2 pixels after the
        ' previous one's width.
        g.Clear(Color.Gray)
        Dim x As Integer = 4
        For i As Integer = 0 To 1
            Dim hBmp As Integer = cAlbumPageSlideLayout.m_hViewBitmap(i)
            If hBmp = 0 Then Continue For
            ' The Bitmap made from the handle is disposed by Using. The handle itself stays with
            ' cAlbumPageSlideLayout, which frees it in DeletehViewBitmap.
            Using bmp As Bitmap = Image.FromHbitmap(New IntPtr(hBmp))
                g.DrawImage(bmp, x, CatalogHeaderRowHeight + 4)
                x += bmp.Width + 2
            End Using
        Next
    End Sub
#End Region

End Class
End Namespace
