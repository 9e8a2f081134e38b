' Loads the cover settings into this form's controls, caps out-of-range cover style indices, and
' renders a one-page cover preview. For the preview, the shared cPublicVar cover values are
' swapped for the form's working values and then put back. It also builds the group title tab: a
' list of album groups with photo counts and paper, plus combo boxes bound to
' emGroupTitleFormatSetting, where each user change writes back and repaints PicPreview. FlagCombo
' mutes the combo handlers while code fills or selects items, and FlagfrmShown keeps the group
' title handlers inactive until the form's Shown event. Group title defaults can be reloaded from,
' or saved to, a GroupTitleFormatSetting.ini file in the settings folder.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Public Class frmCover
    Inherits System.Windows.Forms.Form
#Region "メソッド"
    '表紙の設定をコントロールに設定
    Private Sub SetControl(ByVal tmpFlagCoverCheck() As Boolean, ByVal tmpCoverContents() As String)
        Dim tmpCnt As Integer
        Dim tmpCnt2 As Integer
        ' Paired with LockWindow(0) as the last step, after every control and the selected tab
        ' have been set up.
        cDrawPicture.LockWindow(Me.TabControl1.Handle.ToInt32)

        ' While FlagCombo is True, the SelectedIndexChanged handlers that test it return at once,
        ' so the selections made here are not written back as user edits.
        FlagCombo = True
        ' The frames stay hidden during the rebuild and are shown again only after the tab setup
        ' below has finished.
        Me.Frame1.Visible = False
        Me.Frame2.Visible = False
        With Me.ComboTitleName
            .Items.Clear()
            For tmpCnt = 0 To UBound(emCoverTitleCandidates)
                .Items.Add(emCoverTitleCandidates(tmpCnt))
            Next
            .SelectedIndex = emTitleIndex
        End With
        For tmpCnt = 0 To cDrawPicture.GetUbound(Me.Check, 0)
            If tmpFlagCoverCheck(tmpCnt) Then
                Check(tmpCnt).CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Check(tmpCnt).CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            With ComboItem(tmpCnt)
                .Items.Clear()
                For tmpCnt2 = 0 To UBound(emCoverItemCandidates)
                    .Items.Add(emCoverItemCandidates(tmpCnt2))
                Next
                .SelectedIndex = emItemIndex(tmpCnt)
            End With
            txtContent(tmpCnt).Text = tmpCoverContents(tmpCnt)
        Next
        ' Runs after every row's check state, item selection and text are in place.
        Call ComboItemCheck()
        ' Clears FlagTab for all four tabs, matching the four cases below, before only the tab
        ' currently selected in SSTab1 is set up again; an index outside 0 to 3 sets up none.
        For tmpCnt = 0 To 3
            FlagTab(tmpCnt) = False
        Next
        Select Case SSTab1.SelectedIndex
            Case 0
                Call Tab0Setting()
            Case 1
                Call Tab1Setting()
            Case 2
                Call Tab2Setting()
            Case 3
                Call Tab3Setting()
        End Select

        Me.Frame1.Visible = True
        Me.Frame2.Visible = True
        ' FlagCombo is released only here, so the handlers stay muted through the TabNSetting
        ' calls as well.
        FlagCombo = False
        cDrawPicture.LockWindow(0)
    End Sub
    ''' <summary>
    ''' Only values above each limit are replaced, and they are replaced by a fixed default rather
    ''' than by the limit itself. For example, OuterlineIndex 2 becomes 0, while TitleFontSizeIndex
    ''' over its limit becomes 17.
    ''' </summary>
    Public Sub emCheckCoverVar()
        '表紙変数チェック
        If OuterlineIndex > 1 Then OuterlineIndex = 0
        If OuterlineBoldIndex > 1 Then OuterlineBoldIndex = 1
        ' A font name index beyond the upper bound of mFontName.FontNameArray resets to index 2.
        If TitleFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then TitleFontNameIndex = 2
        ' With Option Strict Off, "/" is floating-point division. For m_MaxFontSize 72 the limit
        ' is 13 + 26 + 1 = 40, so 41 resets to 17. For 73 the limit is 40.5, so 40 is kept and 41
        ' is reset.
        If TitleFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then TitleFontSizeIndex = 17
        If TitleFontBoldIndex > 1 Then TitleFontBoldIndex = 1
        If TitleUnderlineIndex > 1 Then TitleUnderlineIndex = 1

        If ItemFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then ItemFontNameIndex = 2
        ' Item and Contents font sizes share the title's limit but fall back to 6 instead of 17.
        If ItemFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then ItemFontSizeIndex = 6
        If ItemFontBoldIndex > 1 Then ItemFontBoldIndex = 1
        If ItemAlignIndex > 3 Then ItemAlignIndex = 3
        If ItemWidthIndex > 4 Then ItemWidthIndex = 2
        If ItemUnderlineIndex > 1 Then ItemUnderlineIndex = 1

        If ContentsFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then ContentsFontNameIndex = 2
        If ContentsFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then ContentsFontSizeIndex = 6
        If ContentsFontBoldIndex > 1 Then ContentsFontBoldIndex = 1
        ' The Contents limits differ from the Item ones: alignment allows 0 to 2 and resets to 0,
        ' underline resets to 0 instead of 1, and width allows up to 7 with a fallback of 5.
        If ContentsAlignIndex > 2 Then ContentsAlignIndex = 0
        If ContentsUnderlineIndex > 1 Then ContentsUnderlineIndex = 0
        If ContentsWidthIndex > 7 Then ContentsWidthIndex = 5
    End Sub
#End Region

    ''' <summary>
    ''' DoEvents lets pending window messages be processed before the button's click handler runs
    ''' through PerformClick.
    ''' </summary>
    Private Sub mnuGroupNamePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupNamePreview.Click
        '表紙レイアウト
        System.Windows.Forms.Application.DoEvents()
        btnGroupNamePreview.PerformClick()
    End Sub

    ''' <summary>
    ''' Every cover value in cPublicVar is first saved in locals, then overwritten with this form's
    ''' working values while the preview page is built, then restored. The shared settings therefore
    ''' end as they started, and a new cover field has to be added to all three blocks.
    ''' </summary>
    Private Sub 表紙プレビュー_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 表紙プレビュー.Click
        Dim i As Integer
        ' These arrays have ten elements (0 to 9). The copy loop below runs to the upper bound of
        ' cPublicVar.FlagCoverShowCheck, so that array, CoverItemIndex and CoverContents must not
        ' exceed ten elements.
        Dim oldCoverItemIndex(9) As Integer
        Dim oldCoverContents(9) As String
        Dim tmpTitleCandidates() As String
        Dim tmpItemCandidates() As String
        Dim tmpFlagCoverShowCheck(9) As Boolean
        ' An already shown preview is hidden before its report is rebuilt.
        If cPublicVar.FlagPrintPreviewFormShown Then cPrinterSetting.PrintPreviewForm.Visible = False

        ' The candidate lists are copied element by element into new arrays, because the shared
        ' arrays are re-dimensioned below and ReDim without Preserve discards their contents.
        ReDim tmpTitleCandidates(UBound(cPublicVar.CoverTitleCandidates))
        For i = 0 To UBound(cPublicVar.CoverTitleCandidates)
            tmpTitleCandidates(i) = cPublicVar.CoverTitleCandidates(i)
        Next
        Dim emOldCoverTitleIndex As Integer = cPublicVar.CoverTitleIndex

        ReDim tmpItemCandidates(UBound(cPublicVar.CoverItemCandidates))
        For i = 0 To UBound(cPublicVar.CoverItemCandidates)
            tmpItemCandidates(i) = cPublicVar.CoverItemCandidates(i)
        Next

        ' The bound comes from FlagCoverShowCheck, so CoverItemIndex and CoverContents must be at
        ' least as long.
        For i = 0 To cDrawPicture.GetUbound(cPublicVar.FlagCoverShowCheck, 0)
            tmpFlagCoverShowCheck(i) = cPublicVar.FlagCoverShowCheck(i)
            oldCoverItemIndex(i) = cPublicVar.CoverItemIndex(i)
            oldCoverContents(i) = cPublicVar.CoverContents(i)
        Next
        Dim emOldCoverOuterLineIndex As Integer = cPublicVar.CoverOuterLineIndex
        Dim emOldCoverOuterLineBoldIndex As Integer = cPublicVar.CoverOuterLineBoldIndex
        Dim emOldCoverTitleFontNameIndex As Integer = cPublicVar.CoverTitleFontNameIndex
        Dim emOldCoverTitleFontSizeIndex As Integer = cPublicVar.CoverTitleFontSizeIndex
        Dim emOldCoverTitleFontBoldIndex As Integer = cPublicVar.CoverTitleFontBoldIndex
        Dim emOldCoverTitleUnderLineIndex As Integer = cPublicVar.CoverTitleUnderLineIndex
        Dim emOldCoverItemFontNameIndex As Integer = cPublicVar.CoverItemFontNameIndex
        Dim emOldCoverItemFontSizeIndex As Integer = cPublicVar.CoverItemFontSizeIndex
        Dim emOldCoverItemFontBoldIndex As Integer = cPublicVar.CoverItemFontBoldIndex
        Dim emOldCoverItemAlignIndex As Integer = cPublicVar.CoverItemAlignIndex
        Dim emOldCoverItemWidthIndex As Integer = cPublicVar.CoverItemWidthIndex
        Dim emOldCoverItemUnderLineIndex As Integer = cPublicVar.CoverItemUnderLineIndex
        Dim emOldCoverContentsFontNameIndex As Integer = cPublicVar.CoverContentsFontNameIndex
        Dim emOldCoverContentsFontSizeIndex As Integer = cPublicVar.CoverContentsFontSizeIndex
        Dim emOldCoverContentsFontBoldIndex As Integer = cPublicVar.CoverContentsFontBoldIndex
        Dim emOldCoverContentsAlignIndex As Integer = cPublicVar.CoverContentsAlignIndex
        Dim emOldCoverContentsWidthIndex As Integer = cPublicVar.CoverContentsWidthIndex
        Dim emOldCoverContentsUnderLineIndex As Integer = cPublicVar.CoverContentsUnderLineIndex

        '表紙用の値に設定
        cPublicVar.CoverTitleIndex = Me.ComboTitleName.SelectedIndex
        ReDim cPublicVar.CoverTitleCandidates(UBound(emCoverTitleCandidates))
        For i = 0 To UBound(emCoverTitleCandidates)
            cPublicVar.CoverTitleCandidates(i) = emCoverTitleCandidates(i)
        Next
        ReDim cPublicVar.CoverItemCandidates(UBound(emCoverItemCandidates))
        For i = 0 To UBound(emCoverItemCandidates)
            cPublicVar.CoverItemCandidates(i) = emCoverItemCandidates(i)
        Next
        ' The bound here comes from the Check controls while the writes go into the shared arrays,
        ' so those arrays must have at least as many elements as Check.
        For i = 0 To cDrawPicture.GetUbound(Me.Check, 0)
            ' CheckState is tested as a number under Option Strict Off. Unchecked (0) gives False,
            ' and both Checked (1) and Indeterminate (2) give True.
            If Me.Check(i).CheckState Then
                cPublicVar.FlagCoverShowCheck(i) = True
            Else
                cPublicVar.FlagCoverShowCheck(i) = False
            End If
            cPublicVar.CoverItemIndex(i) = emItemIndex(i)
            cPublicVar.CoverContents(i) = Me.txtContent(i).Text
        Next
        cPublicVar.CoverOuterLineIndex = OuterlineIndex
        cPublicVar.CoverOuterLineBoldIndex = OuterlineBoldIndex
        cPublicVar.CoverTitleFontNameIndex = TitleFontNameIndex
        cPublicVar.CoverTitleFontSizeIndex = TitleFontSizeIndex
        cPublicVar.CoverTitleFontBoldIndex = TitleFontBoldIndex
        cPublicVar.CoverTitleUnderLineIndex = TitleUnderlineIndex
        cPublicVar.CoverItemFontNameIndex = ItemFontNameIndex
        cPublicVar.CoverItemFontSizeIndex = ItemFontSizeIndex
        cPublicVar.CoverItemFontBoldIndex = ItemFontBoldIndex
        cPublicVar.CoverItemAlignIndex = ItemAlignIndex
        cPublicVar.CoverItemWidthIndex = ItemWidthIndex
        cPublicVar.CoverItemUnderLineIndex = ItemUnderlineIndex
        cPublicVar.CoverContentsFontNameIndex = ContentsFontNameIndex
        cPublicVar.CoverContentsFontSizeIndex = ContentsFontSizeIndex
        cPublicVar.CoverContentsFontBoldIndex = ContentsFontBoldIndex
        cPublicVar.CoverContentsAlignIndex = ContentsAlignIndex
        cPublicVar.CoverContentsWidthIndex = ContentsWidthIndex
        cPublicVar.CoverContentsUnderLineIndex = ContentsUnderlineIndex
        cPrinterSetting.m_FlagCoverPreview = True
        cPrintPreviewEx.ColPoint = 1.97
        ' The group output flags are cleared here and put back with the other values below. They
        ' are made by the print settings dialog, which may not have been opened yet.
        If cPublicVar.m_GroupTabOutPut Is Nothing Then ReDim cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabNum - 1)
        ' Clone of a Boolean array copies the values, so clearing the shared array below leaves
        ' this snapshot unchanged.
        Dim tmpGroupTabOutPut() As Boolean = CType(cPublicVar.m_GroupTabOutPut.Clone(), Boolean())
        ' Assumes the shared array has at least m_AlbumTabNum elements; an existing array sized
        ' for fewer tabs would raise IndexOutOfRangeException here.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            cPublicVar.m_GroupTabOutPut(i) = False
        Next
        ' The cover preview is always a single page, so the page counter is fixed at 1/1.
        cPrinterSetting.PrintPreviewForm.emTotalPageNum = 1
        cPrinterSetting.PrintPreviewForm.txtPageNum.Text = "1/1"
        With cPrinterSetting.PrintPreviewForm.XlsxReport1
            .Option.ViewCaption = "印刷プレビュー "
            .Option.ViewSaveButtonHide = True   '保存ボタン非表示
            .Option.DspMarginArea = True        '余白領域表示
            .Option.ViewZoom = XlsxReport.XLSX_ZOOMMODE.XLSX_ZOOMMODE_ONE
            ' The cover is drawn on one sheet, between Page.Begin and Page.End. Only after the
            ' page is closed are the fit and page options set and PreView called.
            .Start.Create(XlsxReport.XLSX_VERSION.XLSX_VERSION_EXCEL2007)
            .Page.Begin("sheet1", 1)
            Call cPrintAttr.PrintCoverDraw(cPrinterSetting.vbReportOutPut.MM_Preview)
            .Page.End()
            .Option.OverFit = True
            .Option.ViewPage = 1
            .Out.PreView()
        End With
        'プレビュー表示
        cPrinterSetting.PrintPreviewForm.Show()

        '元の設定に戻す
        ReDim cPublicVar.CoverTitleCandidates(UBound(tmpTitleCandidates))
        For i = 0 To UBound(tmpTitleCandidates)
            cPublicVar.CoverTitleCandidates(i) = tmpTitleCandidates(i)
        Next
        cPublicVar.CoverTitleIndex = emOldCoverTitleIndex
        ReDim cPublicVar.CoverItemCandidates(UBound(tmpItemCandidates))
        For i = 0 To UBound(tmpItemCandidates)
            cPublicVar.CoverItemCandidates(i) = tmpItemCandidates(i)
        Next
        For i = 0 To cDrawPicture.GetUbound(cPublicVar.FlagCoverShowCheck, 0)
            cPublicVar.FlagCoverShowCheck(i) = tmpFlagCoverShowCheck(i)
            cPublicVar.CoverItemIndex(i) = oldCoverItemIndex(i)
            cPublicVar.CoverContents(i) = oldCoverContents(i)
        Next
        cPublicVar.CoverOuterLineIndex = emOldCoverOuterLineIndex
        cPublicVar.CoverOuterLineBoldIndex = emOldCoverOuterLineBoldIndex
        cPublicVar.CoverTitleFontNameIndex = emOldCoverTitleFontNameIndex
        cPublicVar.CoverTitleFontSizeIndex = emOldCoverTitleFontSizeIndex
        cPublicVar.CoverTitleFontBoldIndex = emOldCoverTitleFontBoldIndex
        cPublicVar.CoverTitleUnderLineIndex = emOldCoverTitleUnderLineIndex
        cPublicVar.CoverItemFontNameIndex = emOldCoverItemFontNameIndex
        cPublicVar.CoverItemFontSizeIndex = emOldCoverItemFontSizeIndex
        cPublicVar.CoverItemFontBoldIndex = emOldCoverItemFontBoldIndex
        cPublicVar.CoverItemAlignIndex = emOldCoverItemAlignIndex
        cPublicVar.CoverItemWidthIndex = emOldCoverItemWidthIndex
        cPublicVar.CoverItemUnderLineIndex = emOldCoverItemUnderLineIndex
        cPublicVar.CoverContentsFontNameIndex = emOldCoverContentsFontNameIndex
        cPublicVar.CoverContentsFontSizeIndex = emOldCoverContentsFontSizeIndex
        cPublicVar.CoverContentsFontBoldIndex = emOldCoverContentsFontBoldIndex
        cPublicVar.CoverContentsAlignIndex = emOldCoverContentsAlignIndex
        cPublicVar.CoverContentsWidthIndex = emOldCoverContentsWidthIndex
        cPublicVar.CoverContentsUnderLineIndex = emOldCoverContentsUnderLineIndex
        ' The snapshot array replaces the shared reference rather than being copied into it. If
        ' the array was created above, it ends as that all-False array.
        cPublicVar.m_GroupTabOutPut = tmpGroupTabOutPut
    End Sub

    Private Sub frmCover_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Once this is True, the group title combo handlers stop returning early.
        FlagfrmShown = True
        Me.Refresh()
        ' Focus goes to the first content box only when it is enabled.
        If txtContent(0).Enabled Then txtContent(0).Select()
        Me.Refresh()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Each frame and group box paint handler passes its own control and the event's Graphics to
    ''' GroupBoxDraw3DStyle.
    ''' </summary>
    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame1, e.Graphics)
    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame2, e.Graphics)
    End Sub

    Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame3.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame3, e.Graphics)
    End Sub

    Private Sub Frame4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame4, e.Graphics)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' While FlagTab1 is True, tab switches do nothing. Only tab 1 has work, and its list and
        ' combos are rebuilt every time it is selected.
        If FlagTab1 Then Exit Sub
        Select Case CType(sender, TabControl).SelectedIndex
            Case 0
            Case 1
                FlagGroupTitleTab = True
                Call SetPicPreview()
                '写真枚数データ読み込み
                With Me.ListView1
                    ' The list is emptied, hidden and put into BeginUpdate before columns and rows
                    ' are rebuilt; EndUpdate and Visible = True follow after the rows are added.
                    .Items.Clear()
                    .BeginUpdate()
                    .Visible = False
                    .BorderStyle = BorderStyle.Fixed3D
                    .MultiSelect = False
                    .FullRowSelect = True
                    .HideSelection = False
                    .View = View.Details
                    Dim listWidth As Integer = .Width
                    .Columns.Clear()

                    Dim colW1 As Integer
                    ' Assigning a Double to an Integer rounds to even. With Width 300 and a client
                    ' width of 296, colW1 = 150, colW2 = 75 and colW3 = 296 - 150 - 75 - 2 = 69,
                    ' so the last column takes the rest of the client area.
                    colW1 = 0.5 * listWidth
                    .Columns.Add("グループ名", colW1, HorizontalAlignment.Left)
                    Dim colW2 As Integer
                    colW2 = 0.25 * listWidth
                    .Columns.Add("写真枚数", colW2, HorizontalAlignment.Center)
                    Dim colW3 As Integer
                    colW3 = .ClientRectangle.Width - colW1 - colW2 - 2
                    .Columns.Add("用紙", colW3, HorizontalAlignment.Center)

                    Dim tmpTabIndex As Integer
                    ' One row is added per album tab, in order, on a list just cleared. The row
                    ' index therefore equals the tab index, which Items(tmpTabIndex) relies on.
                    For tmpTabIndex = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                        Dim tmpGroupPath As String = cAlbumMultiShow.GetAlbumTempDataFolderPath(tmpTabIndex)
                        Dim tmpDataNum As Integer = 0
                        ' A group whose temp data folder does not exist shows a photo count of 0.
                        If cAlbum1.DirectoryExists(tmpGroupPath) Then tmpDataNum = Thumbnail.FileCount(tmpGroupPath)
                        .Items.Add(cAlbumMultiShow.GetAlbumGroupName(tmpTabIndex))
                        .Items(tmpTabIndex).SubItems.Add(tmpDataNum.ToString)
                        Dim tmpPaperSize As String = cAlbumAddPreview.GetPaperSizeAndOrientationFromFlagSelectedPaper(cAlbumMultiShow.GetAlbumFlagSelectedPaper(tmpTabIndex))
                        .Items(tmpTabIndex).SubItems.Add(tmpPaperSize)
                    Next
                    ' m_AlbumTabIndex must be below m_AlbumTabNum, or the Items lookup throws.
                    .Items(cAlbumMultiShow.m_AlbumTabIndex).Selected = True
                    .EndUpdate()
                    .Visible = True
                    .Refresh()
                End With
                ' If a stored index is out of range, SelectedIndex throws and the Catch writes
                ' defaults (0, 1, 0) into emGroupTitleFormatSetting. The combos keep whatever
                ' selections were reached before the exception.
                Try
                    FlagCombo = True
                    With Me.GroupTitleOuterLine
                        .Items.Clear()
                        .Items.Add("外枠あり")
                        .Items.Add("外枠なし")
                        .SelectedIndex = emGroupTitleFormatSetting.GroupTitleOuterLineIndex
                    End With
                    With Me.GroupTitleOuterlineBold
                        .Items.Clear()
                        .Items.Add("細線")
                        .Items.Add("太線")
                        .SelectedIndex = emGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex
                    End With
                    With Me.ComboGroupTitleOrientation
                        .Items.Clear()
                        .Items.Add("縦方向")
                        .Items.Add("横方向")
                        .SelectedIndex = emGroupTitleFormatSetting.FlagGroupTilePrintOrientation
                    End With
                    FlagCombo = False
                Catch
                    FlagCombo = False
                    emGroupTitleFormatSetting.GroupTitleOuterLineIndex = 0
                    emGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex = 1
                    emGroupTitleFormatSetting.FlagGroupTilePrintOrientation = 0
                End Try
                ' On failure this block falls back to the same title defaults that emCheckCoverVar
                ' uses: font name 2, size 17, bold 1, underline 1, centred, and vertical position
                ' 0.
                Try
                    FlagCombo = True
                    '書体名
                    Call mComboSetting.ComboFontNameSetting(GroupTitleFontName)
                    GroupTitleFontName.SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontNameIndex
                    With Me.GroupTitleFontBold
                        .Items.Clear()
                        .Items.Add("標準")
                        .Items.Add("太字")
                        .SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontBoldIndex
                    End With
                    '書体サイズ
                    Call mComboSetting.ComboFontSizeSetting(GroupTitleFontSize)
                    GroupTitleFontSize.SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontSizeIndex
                    With Me.GroupTitleAlignH
                        .BeginUpdate()
                        .Items.Clear()
                        .Items.Add("左寄せ")
                        .Items.Add("中央")
                        .Items.Add("右寄せ")
                        ' The horizontal alignment is stored as an nAlignH value and mapped to
                        ' list positions 0 to 2. Any other value leaves the freshly cleared combo
                        ' unselected.
                        Select Case emGroupTitleFormatSetting.GroupTitleAlignHIndex
                            Case nAlignH.mm_hLeft
                                .SelectedIndex = 0
                            Case nAlignH.mm_Center
                                .SelectedIndex = 1
                            Case nAlignH.mm_hRight
                                .SelectedIndex = 2
                        End Select
                        .EndUpdate()
                    End With
                    With Me.GroupTitleUnderline
                        .Items.Clear()
                        .Items.Add("下線あり")
                        .Items.Add("下線なし")
                        .SelectedIndex = emGroupTitleFormatSetting.GroupTitleUnderLineIndex
                    End With
                    With Me.GroupTitleAlignV
                        .Items.Clear()
                        .Items.Add("用紙高1/3位置")
                        .Items.Add("用紙中央")
                        .SelectedIndex = emGroupTitleFormatSetting.GroupTitleAlignVIndex
                    End With
                    FlagCombo = False
                Catch
                    FlagCombo = False
                    emGroupTitleFormatSetting.GroupTitleFontNameIndex = 2
                    emGroupTitleFormatSetting.GroupTitleFontSizeIndex = 17
                    emGroupTitleFormatSetting.GroupTitleFontBoldIndex = 1
                    emGroupTitleFormatSetting.GroupTitleUnderLineIndex = 1
                    emGroupTitleFormatSetting.GroupTitleAlignHIndex = nAlignH.mm_Center
                    emGroupTitleFormatSetting.GroupTitleAlignVIndex = 0
                End Try
                ListView1.Select()
                ListView1.Focus()
                PicPreview.Refresh()
            Case 2
            Case 3
        End Select

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox2, e.Graphics)
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox3, e.Graphics)
    End Sub

    Private Sub GroupBox4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox4, e.Graphics)
    End Sub

    ''' <summary>
    ''' Each group title combo handler follows one pattern: ignore changes before the form is shown
    ''' or while FlagCombo is set, store the new index in emGroupTitleFormatSetting, move focus to
    ''' btnOK, and repaint PicPreview.
    ''' </summary>
    Private Sub GroupTitleOuterLine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleOuterLine.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleOuterLineIndex = GroupTitleOuterLine.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub
    Private Sub GroupTitleOuterlineBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleOuterlineBold.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex = GroupTitleOuterlineBold.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike the other combos, an orientation change also calls SetPicPreview before repainting.
    ''' </summary>
    Private Sub ComboGroupTitleOrientation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboGroupTitleOrientation.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        If FlagfrmShown = False Then Exit Sub
        emGroupTitleFormatSetting.FlagGroupTilePrintOrientation = ComboGroupTitleOrientation.SelectedIndex
        ' Choosing index 1 forces the vertical position to 1 in both the setting and its combo.
        ' FlagCombo is raised around that selection so the vertical handler does not fire.
        If emGroupTitleFormatSetting.FlagGroupTilePrintOrientation = 1 Then
            emGroupTitleFormatSetting.GroupTitleAlignVIndex = 1
            FlagCombo = True
            GroupTitleAlignV.SelectedIndex = 1
            FlagCombo = False
        End If
        btnOK.Select()
        Call SetPicPreview()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleFontName.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleFontNameIndex = GroupTitleFontName.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleFontSize.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub

        emGroupTitleFormatSetting.GroupTitleFontSizeIndex = GroupTitleFontSize.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleFontBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleFontBold.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleFontBoldIndex = GroupTitleFontBold.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleUnderline_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleUnderline.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleUnderLineIndex = GroupTitleUnderline.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleAlignH.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        ' This is the inverse of the mapping used when the combo is filled, turning list positions
        ' 0, 1 and 2 back into nAlignH values.
        Select Case GroupTitleAlignH.SelectedIndex
            Case 0
                emGroupTitleFormatSetting.GroupTitleAlignHIndex = nAlignH.mm_hLeft
            Case 1
                emGroupTitleFormatSetting.GroupTitleAlignHIndex = nAlignH.mm_Center
            Case 2
                emGroupTitleFormatSetting.GroupTitleAlignHIndex = nAlignH.mm_hRight
        End Select
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub GroupTitleAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupTitleAlignV.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        If FlagCombo Then Exit Sub
        emGroupTitleFormatSetting.GroupTitleAlignVIndex = GroupTitleAlignV.SelectedIndex
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    Private Sub btnResetGroupTitleFormatSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetGroupTitleFormatSetting.Click
        ' The defaults file sits in the settings folder returned by GetSettingFileFolderPath,
        ' joined with the platform path separator.
        Dim mPathSettingFileFolder As String = cDrawPicture.GetSettingFileFolderPath & cPublicVar.m_strPathSeparatorChar
        Dim mPathGroupTitleFormatSettingFile As String = mPathSettingFileFolder & "GroupTitleFormatSetting.ini"
        ' When no defaults file exists, the values come from GroupTitleDataSetting instead.
        If System.IO.File.Exists(mPathGroupTitleFormatSettingFile) = False Then
            MessageBox.Show("既定ファイルが登録されていませんので既定値を設定します。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cDrawPicture.GroupTitleDataSetting(emGroupTitleFormatSetting)
        Else
            ' If reading fails, the setting is replaced from cPublicVar.m_GroupTitleFormatSetting
            ' and the method returns without touching the combos or the window lock.
            If cDrawPicture.ReadGroupTitleFormatSetting(emGroupTitleFormatSetting) = False Then
                MessageBox.Show("既定値の読み込みに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                emGroupTitleFormatSetting = cPublicVar.m_GroupTitleFormatSetting
                Exit Sub
            End If
        End If
        '読み込んだ値を表示
        cDrawPicture.LockWindow(Me.TabControl1.Handle.ToInt32)
        ' With FlagCombo set, the selections below only mirror the loaded values. Because the
        ' orientation handler is muted, its forced vertical position is not applied here.
        FlagCombo = True
        Try
            GroupTitleOuterLine.SelectedIndex = emGroupTitleFormatSetting.GroupTitleOuterLineIndex
            GroupTitleOuterlineBold.SelectedIndex = emGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex
            ComboGroupTitleOrientation.SelectedIndex = emGroupTitleFormatSetting.FlagGroupTilePrintOrientation
            GroupTitleFontName.SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontNameIndex
            GroupTitleFontBold.SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontBoldIndex
            GroupTitleFontSize.SelectedIndex = emGroupTitleFormatSetting.GroupTitleFontSizeIndex
            With Me.GroupTitleAlignH
                Select Case emGroupTitleFormatSetting.GroupTitleAlignHIndex
                    Case nAlignH.mm_hLeft
                        .SelectedIndex = 0
                    Case nAlignH.mm_Center
                        .SelectedIndex = 1
                    Case nAlignH.mm_hRight
                        .SelectedIndex = 2
                End Select
            End With
            GroupTitleUnderline.SelectedIndex = emGroupTitleFormatSetting.GroupTitleUnderLineIndex
            GroupTitleAlignV.SelectedIndex = emGroupTitleFormatSetting.GroupTitleAlignVIndex
            FlagCombo = False
            ' Both the success path and the Catch path release FlagCombo and the window lock
            ' before any message box is shown.
            cDrawPicture.LockWindow(0)
            MessageBox.Show("既定値に戻しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            FlagCombo = False
            cDrawPicture.LockWindow(0)
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' The current working setting is saved as the new defaults. Any error is reported with the
    ''' form's caption as the message box title.
    ''' </summary>
    Private Sub btnRegGroupTitleFormatSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegGroupTitleFormatSetting.Click
        Try
            Call cDrawPicture.SaveGroupTitleFormatSetting(emGroupTitleFormatSetting)
            MessageBox.Show("既定値に登録しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Class
End Namespace
