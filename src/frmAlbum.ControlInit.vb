' Initializes and refreshes the album form's controls, and applies colors picked from a palette.
' MainFormControlInitialize builds helper controls and sets the starting page, selection and
' toolbar states. OpenSubProc resets print, checkbox, option and tab state when an album is
' opened, then restores tab 0's data. Both set m_PageNumL from LayoutType, select page 1 and call
' ToolStripPageChange, so the toolbar buttons and menu items follow the layout. ArrangeLabelColor
' builds a 40-swatch palette; a click goes through LabelColor_Click to DoFontColor or
' DoBorderLineColor, chosen by m_ColorSelect, and the color is written to the tmStyle entry of the
' focused element.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OpenSubProc sets these three check boxes from m_FlagShowNumber, m_FlagCommentKeisenDraw and
    ''' m_FlagYohakuShow while FlagCheck is True. MainFormControlInitialize sets only the first two.
    ''' </summary>
    Public WithEvents CheckCommentKeisen As System.Windows.Forms.CheckBox
    Public WithEvents CheckPageNumber As System.Windows.Forms.CheckBox
    Public WithEvents CheckYohaku As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' MainFormControlInitialize sends this label to the back of the z-order once the toolbars are
    ''' set up.
    ''' </summary>
    Public WithEvents LabelLayoutName As System.Windows.Forms.Label

    '                             False:スクロールバーは表示しない
    '                             True:スクロールバーを表示する


#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Sets the form's starting state: helper controls, toolbar widths, the starting page and
    ''' selection, menu and toolbar enablement, and the tab setup for m_FlagMode. Later steps read
    ''' values set by earlier ones; for example tmpCurIndex uses the page numbers assigned just
    ''' above it.
    ''' </summary>
    Private Sub MainFormControlInitialize()

        Dim tmpCurIndex As Integer

        CreateSplitterBar()

        Call SetPageSlideBar()

        CreateTextPageNum()

        'ユーザーの定義したToolStripのサイズ
        ToolBar2Length = ToolStrip2.Items(ToolStrip2.Items.Count - 1).Bounds.Left + ToolStrip2.Items(ToolStrip2.Items.Count - 1).Bounds.Width + 5
        ' Each width is the right edge of the strip's last item plus 5 pixels. It needs at least
        ' one item in the strip, because Items(Count - 1) with Count = 0 throws.
        ToolBar3Length = ToolStrip3.Items(ToolStrip3.Items.Count - 1).Bounds.Left + ToolStrip3.Items(ToolStrip3.Items.Count - 1).Bounds.Width + 5
        If LayoutType = LayoutPage.SinglePage Then 'Singleならば選択されたページ番号はpageNumLだし
            m_PageNumL = 1
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            m_PageNumL = 1
        Else
            m_PageNumL = 0 'pageNumL=0,pageNumR=1の場合にはpageNumR>pageNumLであるが、複ページ表示なのか単ページ表示なのか区別できないのでここでは複ページ表示とする
        End If

        ReSetAlbumSelectedFlag()
        ' The selection is reset to page 1 with no picture selected: the page is flagged as
        ' selected and the delete target is set to thumbnail pictures.
        FlagDeleteSelect = EnumDeleteSelect.MM_ThumbNailPicture
        m_SelectedPicNum = 0
        m_FlagPageSelected = True
        m_SelectedPageNum = 1

        StatusStripReset()

        FlagFirstLayoutChanged = False

        FlagLayoutChange = True   '一度レイアウト変更したがどうかを示す

        FlagPagePanelGetFocus = False

        OptWH = False
        ChangeIndex = 0
        FlagScroll = False
        DragIndex = -1
        ' The add-picture commands are enabled only when m_SelectedTotalNum is non-zero.
        If m_SelectedTotalNum <> 0 Then
            Call 写真追加EnabledChange(True)
        Else
            Call 写真追加EnabledChange(False)
        End If

        MenuEnableFalse()
        MenuEnablePageHandle()

        ' Both branches give 1 here. In single-page layout m_PageNumL was just set to 1, and
        ' otherwise m_SelectedPageNum was set to 1. SetAlbumAttribute therefore always receives
        ' page 1 from this method.
        If LayoutType = LayoutPage.SinglePage Then
            tmpCurIndex = m_PageNumL
        Else
            tmpCurIndex = m_SelectedPageNum
        End If
        SetAlbumAttribute(Me, tmpCurIndex)

        ' m_FlagOpt is True only while the option buttons are set from m_FlagStepByStepInput. Any
        ' change logic that tests the flag can then tell these assignments apart from a user
        ' click.
        m_FlagOpt = True
        If m_FlagStepByStepInput Then
            Me.OptGyokan(1).Checked = True
        Else
            Me.OptGyokan(0).Checked = True
        End If
        m_FlagOpt = False

        ' ページ番号 and 罫線 show what the album draws, as OpenSubProc sets them
        FlagCheck = True
        Me.CheckPageNumber.Checked = m_FlagShowNumber
        Me.CheckCommentKeisen.Checked = m_FlagCommentKeisenDraw
        FlagCheck = False

        縮小ToolStripButton2.Enabled = False '縮小をオフに設定 今は 全部オフにしておく 
        縮小ToolStripButton3.Enabled = False '縮小をオフに設定 今は 全部オフにしておく 

        'スタンプ日付共通設定の挿入 129252 追加
        If LastPicNum = 0 Then
            撮影日等の挿入削除ToolStripButton2.Enabled = False
        Else
            撮影日等の挿入削除ToolStripButton2.Enabled = True
        End If

        ' With no pictures (LastPicNum = 0), both the date-stamp button above and the
        ' layout-change button are disabled.
        If LastPicNum = 0 Then
            レイアウト変更ToolStripButton2.Enabled = False
        Else
            レイアウト変更ToolStripButton2.Enabled = True
        End If

        ' The toolbars are disabled before ToolStripPageChange runs. The layout buttons still get
        ' their checked state, and the tab control is set up last.
        Call ToolBar2_Enabled_False()
        Call ToolBar3_Enabled_False()
        LabelLayoutName.SendToBack()
        Call ToolStripPageChange(LayoutType)
        Call cAlbumMultiShow.InitialTabSetting(Me.TabControl2, m_FlagMode)

    End Sub
    '1996.10.2  修正  分割
    '10/3 ページ属性とアルバム全体の属性の表示された値が一致しない場合の修正
    '1996.11.8
    '1998.12.19  frmAlbum_frmPrintで用いられるものと統合

    Public Sub OpenSubProc()

        ' Runs when an album is opened. It starts tab 0 and page 1 selected, copies the album's
        ' display flags into the check boxes and options, restores tab 0's data, clears the
        ' undo/redo reservations and recomputes the auto-resize picture size.
        Dim tmpIndex As Integer

        '2011/11/24 起動する前に赤枠が残る件解消
        m_FlagReadAlbumDataBusy = False

        ' The current and previous tab indexes both start at 0, so no earlier tab exists to
        ' compare against.
        cAlbumMultiShow.m_AlbumTabIndex = 0  '2015.04.13 追加
        emOldAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex '2015.04.13  追加

        If LayoutType = LayoutPage.SinglePage Then
            m_PageNumL = 1
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            m_PageNumL = 1
        Else
            m_PageNumL = 0
        End If

        ' Print settings return to one collated copy on every open.
        cPrinterSetting.cPrintSet.emCopies = 1
        cPrinterSetting.cPrintSet.emFlagCollate = True  'コレートする

        FlagCheck = True
        ' The comment-rule flag is copied from m_FlagKeisenShow before the check boxes are set, so
        ' CheckCommentKeisen shows the album's value.
        m_FlagCommentKeisenDraw = m_FlagKeisenShow

        Me.CheckPageNumber.Checked = m_FlagShowNumber
        Me.CheckCommentKeisen.Checked = m_FlagCommentKeisenDraw
        Me.CheckYohaku.Checked = m_FlagYohakuShow

        FlagCheck = False

        m_FlagOpt = True

        ' OptWH picks exactly one of Option1 (True) or Option2 (False).
        If OptWH Then
            Me.Option1.Checked = True
        Else
            Me.Option2.Checked = True
        End If

        m_FlagOpt = False

        ToolStripPageChange(LayoutType)
        m_FlagPageSelected = True
        m_SelectedPageNum = 1

        ' SetPageAttribute runs after page 1 is marked as selected, so it reads that page.
        Call SetPageAttribute(Me)

        m_FlagOpt = True
        If m_FlagStepByStepInput Then
            Me.OptGyokan(1).Checked = True
        Else
            Me.OptGyokan(0).Checked = True
        End If
        m_FlagOpt = False

        ' Tab 0's saved data is restored first. SetTabIndex then switches to tab 0, with -1 as the
        ' second argument and False as the third.
        Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        Call SetTabIndex(cAlbumMultiShow.m_AlbumTabIndex, -1, False)

        '撮影日等の挿入削除ツールバーの状態を復帰
        撮影日等の挿入削除ToolStripButton2.Enabled = True

        'アンドゥ・リドゥ予約テーブル初期化
        Call EraseReserveArray()

        ' Computes the optimized picture size for tab 0, page 0, using the quality index and the
        ' album's auto-resize width and height.
        Call cAlbumObjectDraw.CalcAutoResizedPicSize(cAlbumMultiShow.m_AlbumTabIndex, 0, m_PicQualityIndex, m_AlbumResizeAutoSetting.bW, m_AlbumResizeAutoSetting.bH) '写真サイズ最適化サイズを作成 ver 1.75.1793

        ' Every non-Nothing picture box is repainted. An exception from any Refresh ends the loop
        ' and is discarded, so the boxes after it are not repainted.
        Try
            For tmpIndex = 0 To GetUbound(ExPic, 0)
                If ExPic(tmpIndex) IsNot Nothing Then
                    Me.ExPic(tmpIndex).Refresh()
                End If
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Clears the single, multi-page and spread states on both tool strips and the three menu
    ''' items, then checks one group. Clearing first leaves exactly one group checked. Any layout
    ''' other than SinglePage or Single_DoublePage falls through to the spread buttons and
    ''' mnuDoublePage.
    ''' </summary>
    Private Sub ToolStripPageChange(ByVal tmpLayoutType As LayoutPage)

        単ページ表示ToolStripButton2.Checked = False
        単ページ表示ToolStripButton3.Checked = False
        複ページ表示ToolStripButton2.Checked = False
        複ページ表示ToolStripButton3.Checked = False
        見開き表示ToolStripButton2.Checked = False
        見開き表示ToolStripButton3.Checked = False
        mnuSinglePage.Checked = False
        mnuSingle_DoublePage.Checked = False
        mnuDoublePage.Checked = False

        If tmpLayoutType = LayoutPage.SinglePage Then
            単ページ表示ToolStripButton2.Checked = True
            単ページ表示ToolStripButton3.Checked = True
            mnuSinglePage.Checked = True
        ElseIf tmpLayoutType = LayoutPage.Single_DoublePage Then
            複ページ表示ToolStripButton2.Checked = True
            複ページ表示ToolStripButton3.Checked = True
            mnuSingle_DoublePage.Checked = True
        Else
            見開き表示ToolStripButton2.Checked = True
            見開き表示ToolStripButton3.Checked = True
            mnuDoublePage.Checked = True
        End If

        ' Both strips are repainted so the new checked states show at once.
        ToolStrip2.Refresh()
        ToolStrip3.Refresh()

    End Sub

    ''' <summary>
    ''' Builds a 5-row by 8-column palette of 40 labels, indexed i * 8 + j. Each call creates 40 new
    ''' labels, adds them to PanelColor and attaches a click handler. LabelColor must hold at least
    ''' 40 slots.
    ''' </summary>
    Private Sub ArrangeLabelColor()

        Dim i, j As Integer
        For i = 0 To 4
            For j = 0 To 7
                LabelColor(i * 8 + j) = New System.Windows.Forms.Label
                PanelColor.Controls.Add(LabelColor(i * 8 + j))
                AddHandler LabelColor(i * 8 + j).Click, AddressOf LabelColor_Click
                With LabelColor(i * 8 + j)
                    .Visible = True
                    ' The palette index stored here is the only value LabelColor_Click reads to
                    ' find out which swatch was clicked.
                    .Tag = i * 8 + j                                     '色のインデックスを格納
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                End With
            Next
        Next

        For i = 0 To 4
            For j = 0 To 7
                With LabelColor(i * 8 + j)
                    ' Swatches are 15 pixels square on a 20-pixel pitch, leaving a 5-pixel gap.
                    ' For example, index 13 is i = 1, j = 5, which gives Left = 110 and Top = 35.
                    .Left = 10 + j * 20
                    .Top = 15 + i * 20
                    .Width = 15
                    .Height = 15
                    ' The swatch color comes from retColor at the same palette index, so the
                    ' tooltips below follow the same row-by-row order.
                    .BackColor = ToColor(retColor(i * 8 + j))
                    .Visible = True
                End With
            Next
        Next

        ' The panel size comes from the corner swatches. Width is 150 + 15 - 10 + 20 = 175, using
        ' the last swatch of the first row. Height is 95 + 15 + 10 = 120, using swatch 39.
        PanelColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
        PanelColor.Height = LabelColor(39).Top + LabelColor(39).Height + 10

        ToolTip1.SetToolTip(LabelColor(0), "黒")
        ToolTip1.SetToolTip(LabelColor(1), "茶")
        ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        ToolTip1.SetToolTip(LabelColor(7), "80%灰色")
        ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        ToolTip1.SetToolTip(LabelColor(10), "濃い黄")
        ToolTip1.SetToolTip(LabelColor(11), "緑")
        ToolTip1.SetToolTip(LabelColor(12), "青緑")
        ToolTip1.SetToolTip(LabelColor(13), "青")
        ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        ToolTip1.SetToolTip(LabelColor(15), "50%灰色")
        ToolTip1.SetToolTip(LabelColor(16), "赤")
        ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        ToolTip1.SetToolTip(LabelColor(18), "ライム")
        ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        ToolTip1.SetToolTip(LabelColor(20), "アクア")
        ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        ToolTip1.SetToolTip(LabelColor(22), "紫")
        ToolTip1.SetToolTip(LabelColor(23), "40%灰色")
        ToolTip1.SetToolTip(LabelColor(24), "ピンク")
        ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        ToolTip1.SetToolTip(LabelColor(26), "黄")
        ToolTip1.SetToolTip(LabelColor(27), "明るい緑")
        ToolTip1.SetToolTip(LabelColor(28), "水色")
        ToolTip1.SetToolTip(LabelColor(29), "スカイブルー")
        ToolTip1.SetToolTip(LabelColor(30), "プラム")
        ToolTip1.SetToolTip(LabelColor(31), "25%灰色")
        ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        ToolTip1.SetToolTip(LabelColor(36), "薄い水色")
        ToolTip1.SetToolTip(LabelColor(37), "ペールブルー")
        ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        ToolTip1.SetToolTip(LabelColor(39), "白")

    End Sub

    ''' <summary>
    ''' Reads the palette index from the clicked label's Tag and hides the palette. m_ColorSelect
    ''' decides whether the color becomes the font color or the line color. In both cases the
    ''' palette index is first converted to an album color index by GetAlbumIndexFromColorIndex.
    ''' </summary>
    Private Sub LabelColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim tmpNumber As Integer
        tmpNumber = CInt(DirectCast(sender, Label).Tag)
        PanelColor.Visible = False
        FlagPanelColorShow = False

        If m_ColorSelect = EnumColorSelect.mm_FontColor Then
            m_AlbumFontColorIndex = GetAlbumIndexFromColorIndex(tmpNumber)
            DoFontColor()
        Else
            m_AlbumLineColorIndex = GetAlbumIndexFromColorIndex(tmpNumber)
            DoBorderLineColor()
        End If

    End Sub

    ''' <summary>
    ''' Applies m_AlbumFontColorIndex to the font color buttons and then to the focused element.
    ''' Only the first focus flag set, in the order header, footer, title, comment, is used. If none
    ''' is set, nothing is applied to text.
    ''' </summary>
    Private Sub DoFontColor()

        Dim tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum As Integer
        Dim tmpIndex As Integer

        ' In single-page layout the page is m_PageNumL; otherwise it is the selected page. That
        ' page's info supplies the tmStyle indexes.
        If LayoutType = LayoutPage.SinglePage Then
            tmpIndex = m_PageNumL
        Else
            tmpIndex = m_SelectedPageNum
        End If

        ' The three tmStyle indexes are tmLayoutStyle, tmSelectedPicSheetNum and
        ' tmFlagSelectedPaper, in that order, stored in variables named as they stand.
        tmpLayoutType = tmPageInfo(tmpIndex).tmLayoutStyle
        tmpLayoutStyle = tmPageInfo(tmpIndex).tmSelectedPicSheetNum
        tmpPicSheetNum = tmPageInfo(tmpIndex).tmFlagSelectedPaper

        PicFontButton2.BackColor = ToColor(GetAlbumRGBColor(m_AlbumFontColorIndex))
        PicFontButton3.BackColor = ToColor(GetAlbumRGBColor(m_AlbumFontColorIndex))
        PicFontButton2.Refresh()
        PicFontButton3.Refresh()

        m_emFontSetting = FontSetting.mm_FontColor
        m_FontColorIndex = m_AlbumFontColorIndex
        ' Without the whole-format change mode, the color goes to the focused text through its
        ' align routine and m_FlagTextFormatChanged is set. In that mode, the page's tmStyle font
        ' entry is updated instead and AlbumCharFormatChange applies the change to the page,
        ' without setting the flag.
        If Not m_FlagAllCtrlFormatChange Then  '全体フォーマット一括変更可能状態でない時
            If FlagHGetFocus Then
                TextHeaderFooterAlign(TextBoxType.HeaderType)
            ElseIf FlagFGetFocus Then
                TextHeaderFooterAlign(TextBoxType.FooterType)
            ElseIf FlagTGetFocus Then
                ExTitleAlign()
            ElseIf FlagCGetFocus Then
                ExCommentAlign()
            End If
            HFTCGetFocus()
            m_FlagTextFormatChanged = True
        Else
            If FlagHGetFocus Then
                tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmHeaderFont.tmFontColor = m_AlbumFontColorIndex
                AlbumCharFormatChange(tmpIndex, FontSetting.mm_FontColor, TextBoxType.HeaderType)
            ElseIf FlagFGetFocus Then
                tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmFooterFont.tmFontColor = m_AlbumFontColorIndex
                AlbumCharFormatChange(tmpIndex, FontSetting.mm_FontColor, TextBoxType.FooterType)
            ElseIf FlagTGetFocus Then
                tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmTitleFont.tmFontColor = m_AlbumFontColorIndex
                AlbumCharFormatChange(tmpIndex, FontSetting.mm_FontColor, TextBoxType.TitleType)
            ElseIf FlagCGetFocus Then
                tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmCommentFont.tmFontColor = m_AlbumFontColorIndex
                AlbumCharFormatChange(tmpIndex, FontSetting.mm_FontColor, TextBoxType.CommentType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets m_AlbumLineColorIndex as the line color of the focused element, checking header,
    ''' footer, title, comment, bean figure and picture in that order. It updates the tmStyle entry
    ''' and the per-side m_AlbumAngleInfo entry, and also the opposite side when both pages share a
    ''' layout. The album is marked dirty even when no focus flag is set.
    ''' </summary>
    Private Sub DoBorderLineColor()

        Dim tmpIndex, tmpIndex2 As Integer
        Dim tmpCenterIndex As Integer
        Dim tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum As Integer
        Dim tmpSideIndex As Integer

        If LayoutType = LayoutPage.SinglePage Then
            tmpCenterIndex = m_PageNumL
        Else
            tmpCenterIndex = m_SelectedPageNum
        End If

        ' tmpSideIndex is the side being edited (0 left, 1 right). tmpIndex2 is the other side to
        ' update, or -1 for none. For example, with m_PageNumL = 4 and page 5 selected, the side
        ' is 1, and if pages 5 and 4 have the same layout tmpIndex2 becomes 0, so both sides get
        ' the color.
        If LayoutType = LayoutPage.SinglePage Then
            tmpSideIndex = 0
            tmpIndex2 = -1
        ElseIf tmpCenterIndex = m_PageNumL Then
            tmpSideIndex = 0
            If IsLayoutDifferent(tmpCenterIndex, tmpCenterIndex + 1) Then
                tmpIndex2 = -1
            Else
                tmpIndex2 = 1
            End If
        Else
            tmpSideIndex = 1
            If IsLayoutDifferent(tmpCenterIndex, tmpCenterIndex - 1) Then
                tmpIndex2 = -1
            Else
                tmpIndex2 = 0
            End If
        End If

        tmpLayoutType = tmPageInfo(tmpCenterIndex).tmLayoutStyle
        tmpLayoutStyle = tmPageInfo(tmpCenterIndex).tmSelectedPicSheetNum
        tmpPicSheetNum = tmPageInfo(tmpCenterIndex).tmFlagSelectedPaper

        PicLineButton2.BackColor = ToColor(GetAlbumRGBColor(m_AlbumLineColorIndex))
        PicLineButton3.BackColor = ToColor(GetAlbumRGBColor(m_AlbumLineColorIndex))
        PicLineButton2.Refresh()
        PicLineButton3.Refresh()

        ' Each branch sets the undo button text for its element before it changes the color.
        If FlagHGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmHeaderFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpHeaderStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpHeaderStyleColor = m_AlbumLineColorIndex
            End If
            PagePanelRefresh()
        ElseIf FlagFGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmFooterFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpFooterStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpFooterStyleColor = m_AlbumLineColorIndex
            End If
            PagePanelRefresh()
        ElseIf FlagTGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmTitleFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpTitleStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpTitleStyleColor = m_AlbumLineColorIndex
            End If
            PagePanelRefresh()
        ElseIf FlagCGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmCommentFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpCommentStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpCommentStyleColor = m_AlbumLineColorIndex
            End If
            PagePanelRefresh()
        ElseIf FlagMamezuGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExMamezu)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmMamezuFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpMamezuStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpMamezuStyleColor = m_AlbumLineColorIndex
            End If

            PagePanelRefresh()

            ' The bean-figure boxes are repainted up to the upper bound minus one, so the last
            ' index is not refreshed here.
            For tmpIndex = 0 To GetUbound(ExMamezu, 0) - 1  ''' 2001.02.13 追加 WSNEW3
                Me.ExMamezu(tmpIndex).Refresh() ''' 2001.02.13 追加 WSNEW3
            Next
        ElseIf FlagPicGetFocus Then
            Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)
            tmStyle(tmpLayoutType, tmpLayoutStyle, tmpPicSheetNum).tmPicFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(tmpSideIndex).tmpPicStyleColor = m_AlbumLineColorIndex
            If tmpIndex2 <> -1 Then
                m_AlbumAngleInfo(tmpIndex2).tmpPicStyleColor = m_AlbumLineColorIndex
            End If
            PagePanelRefresh()
        End If
        ' Dirty marking and the format-changed flag run after any branch, or after none.
        SetAlbumDirty()
        m_FlagTextFormatChanged = True

    End Sub


#End Region
End Class
End Namespace
