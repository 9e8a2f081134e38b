' Sets up the Thumbnail form's starting state: shared flags, print and resize defaults, DPI-based
' unit factors, and the look of its controls. PublicVarSetting copies saved values into working
' arrays and resets run-time flags. It also clears the two pane-minimized flags when both are set,
' and MainFormControlInitialize reads those flags to decide which panels to hide. Panel2Width in
' PublicVarSetting is built from CMillToPixelX, which MetricSetting computes, so it depends on
' MetricSetting's result. CheckDefaultPrinter makes a named printer the default only if it is
' installed.
Option Strict Off
Option Explicit On

Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports cc = FreePhotomasterPro.NET.cDrawPicture

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    '
    'パブリック関数、サブルーチン
    '
    Private Sub MainFormControlInitialize()
        Dim i As Integer
        Dim hExpand1 As IntPtr
        Dim hExpand2 As IntPtr

        ' Every step runs inside one Try: any exception skips the remaining steps, shows its
        ' message in a warning box and clears m_FlagTVSelected.
        Try
            ComboSortItem.Enabled = False '解析していない 
            ComboSortOrder.Enabled = False '解析していない 

            '分割線作成
            CreateSplitterBar()
            'カタログスライダ作成
            SetPageSlideBar()
            'カタログ頁数テキスト作成
            CreateTextPageNum()

            ' One page index serves both the layout-name label and cAlbum1.SetAlbumAttribute.
            ' Single-page layout uses m_PageNumL; every other layout uses m_SelectedPageNum.
            If LayoutType = cPublicVar.LayoutPage.SinglePage Then
                i = m_PageNumL
            Else
                i = m_SelectedPageNum
            End If
            LabelLayoutName.Text = cPageAttribute.GetLayoutName(i)
            LabelLayoutName.Refresh()

            cAlbum1.SetAlbumAttribute(Me, i)

            FlagFirstThumbNailShoudShow = True

            ' FlagCheck is True only while the check boxes below are loaded from the saved flags,
            ' and goes back to False once they are set.
            FlagCheck = False

            ' Starting from no file, an album or an album backup restores the saved OrgFlagMode.
            ' Starting from a picture file forces ViewerMode and clears both minimized flags so
            ' neither pane starts minimized. Any other boot type leaves m_FlagMode as it was.
            Select Case m_FlagBootFromFile
                Case cPublicVar.BootFileType.MM_NONETYPE, cPublicVar.BootFileType.MM_ALBUMTYPE
                    '   通常のBOOT
                    m_FlagMode = OrgFlagMode
                    SetToolbar1FlagModeChecked(m_FlagMode)
                Case cPublicVar.BootFileType.MM_PICTYPE
                    '   画像フォルダをスモールビューで開く
                    FlagFolderMinimized = False
                    FlagThumbNailMinimized = False
                    m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode
                    SetToolbar1FlagModeChecked(m_FlagMode)
                Case cPublicVar.BootFileType.MM_ALBUMBACKUP
                    '   通常のBOOT
                    m_FlagMode = OrgFlagMode
                    SetToolbar1FlagModeChecked(m_FlagMode)
            End Select

            戻るButton1.Enabled = False
            進むButton1.Enabled = False

            '縮小ButtonはButtonクリック時に枝番を付加
            縮小ToolStripButton2.Enabled = False
            縮小ToolStripButton3.Enabled = False
            撮影日等の挿入削除ToolStripButton2.Enabled = False
            LabelLayoutName.SendToBack()

            ListFavoriteMargin = 7
            ShowListFavorite(ListFavorite)

            ' m_FlagOpt is held True only while the OptGyokan choice is made: index 1 for
            ' step-by-step input, index 0 otherwise.
            m_FlagOpt = True
            If m_FlagStepByStepInput Then
                OptGyokan(1).Checked = True
            Else
                OptGyokan(0).Checked = True
            End If
            m_FlagOpt = False

            FlagCheck = True

            Dim rc As Integer

            ' Each toggle takes its state from the saved flag. Its tooltip names the action the
            ' next click performs: "show" while unchecked, "hide" while checked.
            CheckFavorite.Checked = m_FlagFavoriteOnOff
            If CheckFavorite.Checked = False Then
                ToolTip1.SetToolTip(CheckFavorite, "「お気に入りフォルダ」欄を表示する")
            Else
                ToolTip1.SetToolTip(CheckFavorite, "「お気に入りフォルダ」欄を非表示にする")
            End If
            ListFavorite.Visible = m_FlagFavoriteOnOff

            CheckShowPicNum.Checked = m_FlagShowPicNumOnOff
            If CheckShowPicNum.Checked = False Then
                ToolTip1.SetToolTip(CheckShowPicNum, "画像枚数を表示する")
            Else
                ToolTip1.SetToolTip(CheckShowPicNum, "画像枚数を非表示にする")
            End If
            Tv1.ShowPicNum = m_FlagShowPicNumOnOff

            CheckShowAlbumDataNum.Checked = m_FlagShowAlbumDataNumOnOff
            SetCheckShowAlbumDataNum()
            Tv2.ShowPicNum = m_FlagShowAlbumDataNumOnOff

            CheckPageNumber.Checked = m_FlagShowNumber
            CheckCommentKeisen.Checked = m_FlagCommentKeisenDraw

            FlagCheck = False

            '   表示順序を記憶
            FlagFirstThumbNailShoudShow = True

            ' Folder pane minimized: the folder tree, favorites list and message panel are hidden,
            ' and the restore button and BackPanel6 are shown in their place.
            If FlagFolderMinimized = True Then
                '   フォルダツリーを部分最小化
                SetBtnThumbNailVisible(False)
                ListFavorite.Visible = False
                PanelMessage3.Visible = False
                Tv1.Visible = False
                btnThumbNailMinimize.Enabled = False
                btnMaximize.Visible = True
                ToolTip1.SetToolTip(btnMaximize, "フォルダ欄を元のサイズに戻す")
                BackPanel6.Visible = True
            End If
            ' Thumbnail pane minimized: the thumbnail controls and menu are disabled, and the
            ' current tree node path is recorded as the one shown.
            If FlagThumbNailMinimized = True Then
                'アルバムツリーを部分最小化

                btnFolderMinimize.Enabled = False
                btnThumbNailMinimize.Visible = False
                btnMaximize.Visible = True
                PanelMessage1.Visible = False
                ToolTip1.SetToolTip(btnMaximize, "サムネイル欄を元のサイズに戻す")
                BackPanel6.Visible = True
                ThumbNailShownNodePath = m_Tree1NodePath
                mnuThumbnail.Enabled = False

                MenuStrip1.Refresh()
            End If

            ' Standard, Thumbnail, Album and FolderThumbnailUpDown modes use the two-pane screen,
            ' with file and selection buttons disabled until there is something to act on.
            ' ViewerMode and AlbumSplitMode go through ViewerChange instead, and OnlyAlbumMode
            ' through OnlyAlbumShow. Any other mode takes none of these branches.
            If m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode Or m_FlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Or m_FlagMode = cPublicVar.AlbumModeSelection.AlbumMode Or m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then
                '   2画面表示
                mnuSplitAlbum(1).Checked = True '1
                mnuSplitAlbum(0).Checked = False '0
                PanelMessage2.Visible = False
                btnNewFolder.Enabled = False
                btnNewFolder.Refresh()
                btnSaveAs.Enabled = False
                btnSave.Enabled = False
                btnRead.Enabled = False
                btnDelete.Enabled = False
                PanelMessage1.Visible = False

                btnAllSelect.Enabled = False
                btnGPSSelect.Enabled = False
                btnAllReset.Enabled = False
                btnThumbNailRefresh.Enabled = False
                ScreenChange(True)

            ElseIf m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
                '   画像フォルダ
                '   1画面表示
                mnuSplitAlbum(1).Checked = True '1
                mnuSplitAlbum(0).Checked = False '0
                btnAllSelect.Enabled = False
                btnGPSSelect.Enabled = False
                btnAllReset.Enabled = False
                btnThumbNailRefresh.Enabled = False
                ViewerChange(True)
                StatusStrip1.Refresh()
                AlbumMenuShow(False)
            ElseIf m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Then

                mnuSplitAlbum(1).Checked = True '1
                mnuSplitAlbum(0).Checked = False '0
                OnlyAlbumShow()
                FlagFirstThumbNailShoudShow = False
                '   ステータスストリップの内容をファイル名と内容に応じて設定
                SetStatusBarThumbNailItem(StatusStrip1)

            ElseIf m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
                ' 2013/1/30　分割を可能にした
                mnuSplitAlbum(1).Checked = False '1
                mnuSplitAlbum(0).Checked = True '0
                btnNewFolder.Enabled = False
                btnNewFolder.Refresh()
                ViewerChange(True)

            End If

            '   ステータスストリップのイメージパラメータ
            StatusStripPicInfoShow(StatusStrip1, 0)

            'タブ設定
            cAlbumMultiShow.InitialTabSetting(TabControl2, m_FlagMode)

            ' rc is the client width of Split2's second panel, the basis for the default column
            ' widths below.
            With Split2.Panel2.ClientRectangle
                rc = .Width
            End With

            ' A -1 in the first saved width means no widths were stored. The defaults are
            ' cumulative right edges at 40%, 55%, 75% and 100% of rc. For example, rc = 800 gives
            ' 320, 440, 600 and 800.
            If m_ListColWidth(0) = -1 Then
                '   初期値の設定
                ListColWidth(0) = CInt(0.4 * rc)
                ListColWidth(1) = ListColWidth(0) + CInt(0.15 * rc)
                ListColWidth(2) = ListColWidth(1) + CInt(0.2 * rc)
                ListColWidth(3) = ListColWidth(2) + CInt(0.25 * rc)
            Else
                '   前回作業開始時の値を設定
                ListColWidth(0) = m_ListColWidth(0)
                ListColWidth(1) = m_ListColWidth(1)
                ListColWidth(2) = m_ListColWidth(2)
                ListColWidth(3) = m_ListColWidth(3)
            End If

            ' LargeChange is the largest whole multiple of totalBT not above 500. For example,
            ' totalBT = 120 gives Int(500/120) = 4, so 480, and one page always scrolls a whole
            ' number of rows.
            With VScroll1
                .Maximum = 1000
                .SmallChange = totalBT
                .LargeChange = CInt(totalBT * Int(500 / totalBT))
            End With

            With HScroll1
                .Maximum = 1000
                .SmallChange = MyW + HBT
                .LargeChange = 500
            End With

            CheckMenuSortBy()

            ' Every column's sort direction starts ascending, up to the upper bound returned by
            ' cc.GetUbound.
            For i = 0 To cc.GetUbound(ColumnSortOrder, 0)
                ColumnSortOrder(i) = SortOrder.Ascending
            Next i

            ' Each of the five list columns gets its own comparison kind: text for 0 and 4,
            ' date-time for 1, and Val for 2 and 3. The sort column and order are then restored
            ' from m_SorterInfo.
            ListViewItemSorter = New ListViewItemComparer
            With ListViewItemSorter
                Dim cm(4) As ListViewItemComparer.ComparerMode
                cm(0) = ListViewItemComparer.ComparerMode.String
                cm(1) = ListViewItemComparer.ComparerMode.DateTime
                cm(2) = ListViewItemComparer.ComparerMode.Val
                cm(3) = ListViewItemComparer.ComparerMode.Val
                cm(4) = ListViewItemComparer.ComparerMode.String
                .ColumnModes = cm
            End With

            '   初期化
            ListViewItemSorter.Column = m_SorterInfo.Column
            ListViewItemSorter.Order = m_SorterInfo.SortOrder

            SystemImageListManager.SetTreeViewImageList(Tv1, False)
            SystemImageListManager.SetTreeViewImageList(Tv2, False)

            m_ThumbNailMode = cPublicVar.OrgThumbNailMode
            SetCheckThumbNail(m_ThumbNailMode)

            ' m_FlagTVSelected is True only while TV1DoExpand opens the last virtual path. It is
            ' cleared on success and also in the Catch, so it is never left set.
            m_FlagTVSelected = True
            TV1DoExpand(m_Tree1LastVirtualPath, hExpand1, hExpand2, False)

            ' Tv1 and Tv3 share the same space, so Tv1 is brought to the front while Tv3 is sent
            ' back and hidden.
            Tv1.Visible = True
            Tv1.Refresh()
            Tv1.BringToFront()
            Tv1.Refresh()
            Tv3.SendToBack()
            Tv3.Visible = False

            m_FlagTVSelected = False

        Catch ex As Exception
            m_FlagTVSelected = False
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub


    ''' <summary>
    ''' The factors fall into two groups. The Excel correction ratios use the DPI from
    ''' cDrawPicture.GetDPI, while all unit conversions use the DPI of a Graphics made from
    ''' PageBackPanel.
    ''' </summary>
    Private Sub MetricSetting()


        m_FlagPERPROCESSSYSTEMDPIFORCEOFF_HIGHDPIAWARE = cc.IsPERPROCESSSYSTEMDPIFORCEOFF_HIGHDPIAWARE()

        Dim oldDpiX As Single
        Dim oldDpiY As Single
        Dim NewDpiX As Single
        Dim NewDpiY As Single

        cDrawPicture.GetDPI(NewDpiX, NewDpiY)

        Dim g As Graphics
        g = PageBackPanel.CreateGraphics
        oldDpiX = g.DpiX
        oldDpiY = g.DpiY
        ' The Graphics is only needed for its DPI values, so it is disposed at once.
        g.Dispose()

        ''''エクセル用のライン高さ補正率　96dpi ----> 120 dpi を前提
        m_ExcelLineHeightCorrectRatio = 1.0 - (1.0 - (96.0 / NewDpiX)) / 2
        ' Each listed DPI is compared with the step below it. 120 against 96 gives 0.9, 144
        ' against 120 gives about 0.917, and 168 against 144 gives about 0.929. Any other DPI, 96
        ' included, gets 1. The Y ratio follows the same table with the vertical DPI.
        Select Case NewDpiX
            Case 120
                m_ExcelWidthCorrectRatioX = 1.0 - (1.0 - (96.0 / NewDpiX)) / 2
            Case 144
                m_ExcelWidthCorrectRatioX = 1.0 - (1.0 - (120.0 / NewDpiX)) / 2
            Case 168
                m_ExcelWidthCorrectRatioX = 1.0 - (1.0 - (144.0 / NewDpiX)) / 2
            Case Else
                m_ExcelWidthCorrectRatioX = 1.0!
        End Select
        Select Case NewDpiY
            Case 120
                m_ExcelWidthCorrectRatioY = 1.0 - (1.0 - (96.0 / NewDpiY)) / 2
            Case 144
                m_ExcelWidthCorrectRatioY = 1.0 - (1.0 - (120.0 / NewDpiY)) / 2
            Case 168
                m_ExcelWidthCorrectRatioY = 1.0 - (1.0 - (144.0 / NewDpiY)) / 2
            Case Else
                m_ExcelWidthCorrectRatioY = 1.0!
        End Select

        ' One inch is 25.4 mm, so pixels per millimetre is DPI/25.4. At 96 dpi that is about 3.78,
        ' which makes the 4 mm and 6 mm page margins about 15 and 23 pixels.
        CMillToPixelX = oldDpiX / 25.4
        CMillToPixelY = oldDpiY / 25.4

        cAlbumLayout.PageMarginV = 4 * cPublicVar.CMillToPixelY
        cAlbumLayout.PageMarginH = 6 * cPublicVar.CMillToPixelX

        ' A point is 1/72 inch, so 96 dpi gives 1.333 pixels per point.
        CPointToPixelX = oldDpiX / 72 ' CSng(72)
        CPointToPixelY = oldDpiY / 72 ' CSng(72)

        CPixelToMillX = 25.4 / oldDpiX
        CPixelToMillY = 25.4 / oldDpiY
        CPointToMillX = CSng(25.4) / CSng(72)
        CPointToMillY = CSng(25.4) / CSng(72)
        CPixelToPointX = CSng(72) / oldDpiX
        CPixelToPointY = CSng(72) / oldDpiY
        ' A twip is 1/1440 inch, so 96 dpi gives 15 twips per pixel. Millimetre-to-twip (about
        ' 56.69) does not depend on DPI.
        CPixelToTwipX = CSng(1440) / oldDpiX
        CPixelToTwipY = CSng(1440) / oldDpiY
        CMillToTwipX = CSng(1440 / 25.4)
        CMillToTwipY = CMillToTwipX
        CPointToTwip = 20 '１ポイント＝２０ツイップＷＯＲＤの定義で定数
        ' (DPI/25.4) × (72/DPI) cancels the DPI, leaving 72/25.4, about 2.835 points per
        ' millimetre.
        CMillToPointX = CMillToPixelX * CPixelToPointX

    End Sub

    ''' <summary>
    ''' Resets the form's working state: the ps arrays take the saved s values, pane and print
    ''' options are normalized, marker bitmaps are loaded, and resize, sort and search settings get
    ''' their starting values.
    ''' </summary>
    Private Sub PublicVarSetting()
        Dim i As Integer , bpex As cPublicVar.BitmapEx
        Dim bm As Bitmap


        cPrinterSetting.cPrintSet.emCopies = 1
        cPrinterSetting.cPrintSet.emFlagCollate = True
        ' Entries 0 to 3 of each saved array are copied in the loop. The two tree arrays also have
        ' an entry 4, and favorites use entries 0 and 1.
        For i = 0 To 3
            psBP0(i) = sBP0(i)
            psTree1(i) = sTree1(i)
            psTree2(i) = sTree2(i)
            psOptWH(i) = sOptWH(i)
        Next i
        psTree1(4) = sTree1(4)
        psTree2(4) = sTree2(4)
        psFavorite(0) = sFavorite(0)
        psFavorite(1) = sFavorite(1)
        psAlbumFavorite = sAlbumFavorite
        m_SortMethodType = OrgSortMethodType
        m_FlagSortOrder = OrgFlagSortOrder
        m_SortString = OrgSortString
        LayoutType = OrgLayoutType

        cPrinterSetting.SetPaperPrinterName(Me.Handle.ToInt32())

        MyH0 = 80

        SetThumbNailSize(m_PictValue, True)

        UDValue = m_PictValue
        UDValue = m_PictValue
        CatalogFileCreationTimeCheck()
        StepUDValue = CatalogHeaderRowHeight '      題_170119

        VirtualFolderPoint = -1
        FlagDoUnDoFunction = False

        cc.m_FlagFolderSelectedByCode = False
        Split2Panel2Width = 220

        ' Without last-album mode, both panes start unminimized. Otherwise a minimized pane is
        ' kept only for a non-picture boot in one of the four two-pane modes. In that case the
        ' mode's psBP0 entry takes cc.m_LastBP0, which falls back to sBP0(OrgFlagMode), or to
        ' sBP0(1) when that index is past the array, if it is zero or less.
        If Not m_FlagLastAlbumMode Then
            FlagFolderMinimized = False
            FlagThumbNailMinimized = False
        Else
            If (m_FlagBootFromFile <> cPublicVar.BootFileType.MM_PICTYPE) AndAlso
                (OrgFlagMode = cPublicVar.AlbumModeSelection.StandardMode Or OrgFlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Or OrgFlagMode = cPublicVar.AlbumModeSelection.AlbumMode Or OrgFlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode) AndAlso
                (FlagFolderMinimized Or FlagThumbNailMinimized) Then
                '     最近の履歴にある場合も個票の場合も表示に応じた全画面モードで開始
                If cc.m_LastBP0 <= 0 Then
                    If OrgFlagMode <= cc.GetUbound(sBP0, 0) Then
                        cc.m_LastBP0 = sBP0(OrgFlagMode)
                    Else
                        cc.m_LastBP0 = sBP0(1)
                    End If
                End If
                psBP0(OrgFlagMode) = cc.m_LastBP0
            End If
        End If
        ' Both panes minimized at once is not allowed, so that case starts with both restored and
        ' at most one pane can remain minimized.
        If FlagFolderMinimized And FlagThumbNailMinimized Then
            FlagFolderMinimized = False
            FlagThumbNailMinimized = False
        End If

        FlagResize = False
        FlagScroll = False
        ' GetHbitmap makes a separate GDI bitmap, so the managed Bitmap can be disposed at once
        ' while the handle stays in the field that owns it.
        bm = My.Resources.gps.ToBitmap
        hGPSMarkerBitmap = bm.GetHbitmap
        bm.Dispose()

        bm = My.Resources.check5
        hThumbAddedMarkerBitmap = bm.GetHbitmap
        bm.Dispose()
        ' The check-mark handle is read back into a BitmapEx structure only to learn its width in
        ' pixels.
        cAPIFunctions.GetBitmapObject(hThumbAddedMarkerBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bpex)
        ThumbAddedMarkerWidth = bpex.bmWidth

        mFileSave.m_NewAlbumDataPath = String.Empty
        mFileSave.m_LayoutSettingFileName = String.Empty
        mFileSave.m_RegWordFileName = String.Empty

        FlagLayoutChange = True

        m_FlagThumbNailPicDragDrop = False
        m_FlagOtherAppDragDrop = False
        DragIndex = -1
        FlagFormActivated = False
        FlagResizing = False
        FlagCaptionTitleMouseDown = False
        FlagFormLoad = False
        FlagTab = False
        FlagTab0Change = False
        FlagTab1Change = False
        OldKosuL = 0
        OldKosuR = 0
        m_FlagOpt = False
        m_FlagCommentAlign = False
        m_FormerLayoutType = cPublicVar.LayoutPage.SinglePage
        cAlbumLayout.m_FlagPrePrint = False
        cAlbumLayout.m_FlagDraw = False
        FlagNewTab1 = False
        mFileOpenNew.SetAlbumSaveAs(False)
        FlagPanelColorShow = False
        m_FlagAngleWise = True
        FlagPicPanelGetFocus = False
        FlagListThumbNailGetFocus = False
        m_MaxPicNum = 0
        LastPicNum = 0
        tmCutPicInfo.PicNum = 0
        FlagFirstLayoutChanged = False
        cAlbum1.m_FlagText = False
        emFlagCatalogOpen = False
        emFileHandle = 0
        ChangeIndex = 0
        emFlagCatalogOpen = False
        intFileKen = 0
        intFolderKen = 0
        intTotalKen = 0
        currPicPanelLeft = 0
        RGBGrayColor = RGB(129, 129, 129) '薄い灰色
        FlagPageBackPanelPaint = False
        m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_None
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
        m_FlagAllCtrlFormatChange = False
        m_FlagPageFolderExcelSave = False
        m_FlagPageRollExcelSave = False
        cPrinterSetting.cPrintSet.emColorMode = 2
        cPrinterSetting.cPrintSet.emPrinterQuality = -4
        cc.m_FlagFolderSelectedByCode = False
        m_FlagThumbNailFormActivate = False
        FlagfrmAlbumLoadJustOver = False
        m_FormerLayoutType = cPublicVar.LayoutPage.SinglePage
        FlagPagePanelGetFocus = False
        FlagDoUnDoFunction = False
        FlagUnDo = False
        VirtualFolderPoint = -1
        FlagFolderLabelNameSelected = False
        cAlbum1.FlagPageInfoAdd = cAlbum1.PageInfoAddOption.MM_Default
        cPublicVar.FlagCoverPrintOrientation = 0
        emDisplayPic = cPublicVar.DisplayPic.MM_Thumbnail
        m_FlagDisplayAllPic = False
        emDisplayTool = DisplayTool.MM_GoogleEarth
        FlagGPSTempMarker = True
        cAlbum2.m_FontColorIndex = 1
        cAlbum2.m_FontBold = False
        cAlbum2.m_FontULine = False
        cPrinterSetting.RTFAdobePDFForA4 = 0
        cPrinterSetting.RTFAdobePDFForA3 = 0
        FlagAlbumSearchDoEvents = True
        FlagFavoriteButtonPress = False
        m_FlagThumbNailFormActivate = False
        m_FlagWow64bit = Is64BitOS()
        m_AlbumLineColorIndex = 4
        m_AlbumFontColorIndex = 2
        cAlbumLayout.PageStripeWidth = 2
        FlagThumbnailSelected = False

        ' After ControlSetting, the restore button, break button and progress bar start hidden.
        ' MainFormControlInitialize shows the restore button again when a pane is minimized.
        ControlSetting()

        btnMaximize.Visible = False
        btnBreak.Visible = False
        ProgressBar1.Visible = False

        m_FlagPicResize = True

        ' Picture and panorama resizing start from identical defaults: no fixed size, aspect ratio
        ' locked, ratio index 8, quality 60 and file size 500.
        m_AlbumResizeSetting.FlagPanoramaSetting = False
        m_AlbumResizeSetting.PicResizeSetting.OptionIndex = 0
        m_AlbumResizeSetting.PicResizeSetting.bW = 0
        m_AlbumResizeSetting.PicResizeSetting.bH = 0
        m_AlbumResizeSetting.PicResizeSetting.FlagLockAspectRatio = True
        m_AlbumResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
        m_AlbumResizeSetting.PicResizeSetting.SaveQuality = 60
        m_AlbumResizeSetting.PicResizeSetting.SaveFileSize = 500
        m_AlbumResizeSetting.PicResizeSetting.IntRatioIndex = 8
        m_AlbumResizeSetting.PicResizeSetting.FlagResizeOverDisable = True

        m_AlbumResizeSetting.PanoramaResizeSetting.OptionIndex = 0
        m_AlbumResizeSetting.PanoramaResizeSetting.bW = 0
        m_AlbumResizeSetting.PanoramaResizeSetting.bH = 0
        m_AlbumResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True
        m_AlbumResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
        m_AlbumResizeSetting.PanoramaResizeSetting.SaveQuality = 60
        m_AlbumResizeSetting.PanoramaResizeSetting.SaveFileSize = 500
        m_AlbumResizeSetting.PanoramaResizeSetting.IntRatioIndex = 8
        m_AlbumResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = True

        m_AlbumResizeSetting.FlagDisplayPic = cPublicVar.DisplayPic.MM_Album

        m_AlbumResizeAutoSetting.OptionIndex = 1
        m_AlbumResizeAutoSetting.bW = 0
        m_AlbumResizeAutoSetting.bH = 0
        m_AlbumResizeAutoSetting.FlagLockAspectRatio = True
        m_AlbumResizeAutoSetting.IntRatioIndex = 8
        m_AlbumResizeAutoSetting.FlagResizeOverDisable = True

        m_AlbumResizeUserSetting.FlagLockAspectRatio = True
        m_AlbumResizeUserSetting.IntRatioIndex = 8
        m_AlbumResizeUserSetting.FlagResizeOverDisable = True

        ' Standard presets: option 1 is 1280×960, option 2 is 1600×1200, and any other value is
        ' normalized to option 3 at 2048×1536.
        If m_AlbumResizeStandardSetting.OptionIndex = 1 Then
            m_AlbumResizeStandardSetting.bW = 1280
            m_AlbumResizeStandardSetting.bH = 960
        ElseIf m_AlbumResizeStandardSetting.OptionIndex = 2 Then
            m_AlbumResizeStandardSetting.bW = 1600
            m_AlbumResizeStandardSetting.bH = 1200
        Else
            m_AlbumResizeStandardSetting.OptionIndex = 3
            m_AlbumResizeStandardSetting.bW = 2048
            m_AlbumResizeStandardSetting.bH = 1536
        End If
        m_AlbumResizeStandardSetting.FlagLockAspectRatio = True
        m_AlbumResizeStandardSetting.IntRatioIndex = 8
        m_AlbumResizeStandardSetting.FlagResizeOverDisable = True

        ' The chosen resize method (auto, standard or user) becomes the picture resize setting.
        ' Any other value keeps the defaults assigned above.
        Select Case m_AlbumResizeAuto_UserSetting
            Case cPublicVar.EnumAlbumResizeMethod.MM_Auto
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeAutoSetting
            Case cPublicVar.EnumAlbumResizeMethod.MM_Standard
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeStandardSetting
            Case cPublicVar.EnumAlbumResizeMethod.MM_User
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeUserSetting
            Case Else
        End Select
        m_LabelFileNameIndex = -1
        m_LabelFileDateIndex = -1

        FlagFolderThumbNailShown = False
        FlagListThumbNailShown = False
        HScrollValue = 0
        Split2UpSideDownSplitterMoving = False
        FlagPicThumbViewPaint = False


        ' The thumbnail view handle is zeroed before SetFilehBitmap runs.
        ThumbViewhBitmap = 0
        SetFilehBitmap()

        cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage
        m_WhatPicToFit = cPublicVar.EnumWhatPicToFit.MM_ThisPic
        FlagMouseOnPicPanel = False
        ' The page bitmap handles start at zero. Panel2Width is one millimetre in pixels, so it
        ' depends on CMillToPixelX from MetricSetting.
        cAlbumPageSlideLayout.m_hViewBitmap(0) = 0
        cAlbumPageSlideLayout.m_hViewBitmap(1) = 0
        cAlbumLayout.Panel2Width = 1 * CMillToPixelX
        For i = 0 To cc.GetUbound(cAlbumPageViewLayout.m_hPageViewBitmap, 0)
            cAlbumPageViewLayout.m_hPageViewBitmap(i) = 0
        Next i
        ' Default album sort is by title, ascending, using logical string order.
        m_SortInfo.SortKind = cPublicVar.EnumSortKind.MM_title '0
        m_SortInfo.SortOrder = cPublicVar.EnumSortOrder.MM_AscendingOrder '1
        m_SortInfo.SortString = cPublicVar.EnumSortString.MM_LogicalString   '0 　'Windows準拠ソート

        FlagGroupTabMove = False
        FlagTabMouseDown = False
        m_FlagFirstTimePrint = True
        FlagOldWindowStateMinimized = False
        ' Search starts with the pattern "*", today as both start and end date, the date filter
        ' off, case-insensitive matching and subfolders included.
        mFileSearch.m_AlbumFolderSearchInfo.SearchPattern = "*"
        mFileSearch.m_AlbumFolderSearchInfo.StartDateTime = Now.Date
        mFileSearch.m_AlbumFolderSearchInfo.EndDateTime = Now.Date
        mFileSearch.m_AlbumFolderSearchInfo.FlagDate = False
        mFileSearch.m_AlbumFolderSearchInfo.FlagCase = False
        mFileSearch.m_AlbumFolderSearchInfo.FlagSubFolder = True

        cAlbumTag.SetInitialIndexData()
        m_FlagDoFullBackUp = False
        m_FlagThumbNailPrintYOHAKU = cPublicVar.EnumThumbNailPrintYOHAKU.MM_ZEROYOHAKU


    End Sub


    ''' <summary>
    ''' Makes PrinterName the default printer only when an installed printer matches it, ignoring
    ''' case. Any exception, including a Nothing name, ends in a warning box.
    ''' </summary>
    Public Sub CheckDefaultPrinter(ByVal PrinterName As String)

        Dim pr As String = String.Empty
        Try
            For Each pr In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If pr.ToLower = PrinterName.ToLower Then
                    Exit For
                End If
            Next
            ' The match is tested again after the loop because a loop that ends without Exit For
            ' leaves pr holding the last installed printer, not a match.
            If pr.ToLower = PrinterName.ToLower Then SetDefaultPrinter(pr)

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try


    End Sub

End Class
End Namespace
