' Paints the thumbnail window's picture panel in four layouts (a thumbnail grid, two catalog
' layouts and a list) by drawing everything into an off-screen GDI bitmap and copying it to the
' panel in one blit. ThumbNailRefreshFromOffScreen owns the off-screen DC, bitmap and font. It
' draws the header for the current mode, calls DrawDetail once per visible slot, draws grid lines
' and the selection line, then blits and frees the GDI objects. DrawDetail turns a slot number
' into pixel coordinates and hands off to the per-mode painters, which read the form's shared
' per-entry arrays (names, sizes, dates, added flags) and its selection state. Column positions
' come from arrays of cumulative right edges, and horizontal extents are widened by HScrollValue
' so the bitmap also covers the scrolled-off area.
Imports System.IO
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.cLogFile
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports ExcelAutomation
Imports System.Drawing.Imaging
Imports System.Environment
Imports FreePhotomasterPro.NET.cCommonIO
Imports FreePhotomasterPro.NET.cTableLayoutPanel

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "サムネイル描画関連"

    ''' <summary>
    ''' Builds the whole frame off screen so the panel changes in a single copy. The Graphics HDC is
    ''' held from GetHdc until the final ReleaseHdc, and it is also released on the early exit when
    ''' the bitmap cannot be created.
    ''' </summary>
    Public Sub ThumbNailRefreshFromOffScreen(g As Graphics)

        Dim BI As cPublicVar.BITMAPINFO : BI = Nothing

        ' Any failing statement below is skipped and drawing carries on, so an error in one
        ' entry's drawing does not stop the rest of the frame.
        On Error Resume Next

        'ドキュメントが無い場合は何もしない
        If FlagFormLoad = False Then Exit Sub

        Dim IndexArray() As Integer

        Dim hBackColor As Integer


        Dim hHouRe As Integer
        Dim hSaveBmp As Integer
        Dim Anser As Integer
        Dim MyYY As Integer
        Dim H As Integer

        Dim RealIndex As Integer

        ' Non-list modes need ThumbBitmap and use the panel's own back colour; the list mode
        ' always uses a white background.
        If m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            If ThumbBitmap Is Nothing Then Exit Sub
            hBackColor = cAlbum2.FromColor(PicPanel.BackColor)
        Else
            hBackColor = RGB(&HFF, &HFF, &HFF) '白
        End If

        ' With no entries at all, the panel is cleared, both scrollbars are hidden, the message
        ' panel is shown and the size, selection and menu controls are disabled, and nothing else
        ' is drawn.
        If intTotalKen = 0 Then
            g.Clear(PicPanel.BackColor) '18-08-23
            HScroll1.Visible = False
            VScroll1.Visible = False
            mnuThumbnail.Enabled = False
            PanelMessage1.Visible = True
            PanelMessage1.BringToFront()
            PanelMessage1.Refresh()
            btnBreak.Visible = False
            btnSmaller.Enabled = False
            mnuSmaller.Enabled = False
            btnBigger.Enabled = False
            mnuBigger.Enabled = False
            btnAllSelect.Enabled = False
            btnGPSSelect.Enabled = False
            btnAllReset.Enabled = False
            mnuThumbnail.Enabled = False
            Exit Sub
        End If

        ' When intFileKen is zero, sorting, printing and selection controls are disabled, but the
        ' frame is still drawn below.
        If intFileKen = 0 Then
            mnuThumbnail.Enabled = False
            サムネイル一覧印刷ToolStripButton1.Enabled = False
            ControlSortEnableChange(False)
            btnAllSelect.Enabled = False
            btnAllReset.Enabled = False
            btnGPSSelect.Enabled = False
        End If

        If intTotalKen > 0 Then
            PanelMessage1.Visible = False
        End If

        Dim BmpNo As Integer
        Dim hDC As Integer
        Dim hFnt As Integer
        Dim fnt As String
        Dim MyFontSize As Integer
        Dim flag As Integer
        Dim MyTotalKen As Integer
        Dim hOldFnt As Integer
        Dim W As Integer
        Dim EmptyRowNum As Integer
        Dim TotalMessage As Integer
        Dim TotalRow As Integer
        Dim MemoryDC As Integer

        ' The off-screen bitmap is as wide as the client area plus the horizontal scroll offset,
        ' so content from x = 0 to the right visible edge fits. For example, a client width of 800
        ' with HScrollValue 200 gives a 1000-pixel bitmap.
        W = PicPanel.ClientRectangle.Width + HScrollValue
        H = PicPanel.ClientRectangle.Height

        hDC = g.GetHdc.ToInt32()
        BI.Initialize()
        BI.bmiHeader.biSize = Marshal.SizeOf(BI.bmiHeader)
        BI.bmiHeader.biBitCount = 24
        BI.bmiHeader.biHeight = H
        BI.bmiHeader.biWidth = W
        BI.bmiHeader.biPlanes = 1
        BI.bmiHeader.biCompression = cAPIFunctions.BI_RGB
        ' Creates a 24-bit DIB section for the panel's DC. If it cannot be created, nothing is
        ' painted.
        BmpNo = cAPIFunctions.CreateDIBSection(hDC, BI, cAPIFunctions.DIB_RGB_COLORS, hHouRe, 0, 0)
        If BmpNo = 0 Then
            g.ReleaseHdc(hDC)
            Exit Sub
        End If

        ' The new bitmap is selected into a compatible memory DC; hSaveBmp keeps the DC's original
        ' bitmap so it can be put back before cleanup.
        MemoryDC = cAPIFunctions.CreateCompatibleDC(hDC)
        hSaveBmp = cAPIFunctions.SelectObject(MemoryDC, BmpNo)

        Call myFillRectangle(MemoryDC, 0, 0, W, H, hBackColor)

        SetintThumbKen()
        ' MyTotalKen is the number of slots the visible rows can hold, and EmptyRowNum is how many
        ' of those slots intThumbKen leaves unfilled.
        MyTotalKen = m_colConst * RetThumbNailVisibleRow()


        If intThumbKen < MyTotalKen Then
            EmptyRowNum = (MyTotalKen - intThumbKen)
        Else
            EmptyRowNum = 0
        End If
        ' TotalRow ends up zero or negative: it is the shortfall when fewer entries remain from
        ' the first visible row than the screen holds, and it shortens the drawing loop. Example:
        ' 4 columns and 3 visible rows (MyTotalKen 12), intThumbKen 12, intTotalKen 30 and
        ' m_PicRow 5 give TotalMessage 30 + 0 - 20 = 10 and TotalRow -2, so slots 0 to 9 are
        ' drawn. With m_PicRow 2, TotalMessage is 22 and TotalRow 10 is clamped to 0, so all 12
        ' slots are drawn.
        TotalMessage = intTotalKen + EmptyRowNum - (m_PicRow * m_colConst)

        TotalRow = TotalMessage - MyTotalKen
        If TotalRow >= 0 Then
            TotalRow = 0
        End If

        ' Selects which index array maps a slot to the entry number passed to DrawDetail: Q
        ' outside the list mode, L inside it.
        If m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            IndexArray = Q
        Else
            IndexArray = L
        End If


        ' The font is created at the configured point size converted to pixels and selected into
        ' the memory DC before any header or entry text is drawn, so every text call below uses
        ' it. It is deselected and deleted once entries and grid lines are finished.
        fnt = "MS UI Gothic"
        MyFontSize = GetThumbNailFontSize()
        flag = ToolTipWidth
        Dim hhh As Single = MyFontSize * cPublicVar.CPointToPixelY
        hFnt = cAPIFunctions.CreateFont(hhh, 0, 0, 0, flag, 0, 0, 0, &H1S, 0, 0, 0, 0, fnt)
        hOldFnt = cAPIFunctions.SelectObject(MemoryDC, hFnt)

        If m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
            Call DrawHeader(MemoryDC)
        ElseIf m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            Call DrawListHeader(MemoryDC)
        End If

        ' MyYY is the on-screen slot and RealIndex the absolute entry number, found by adding the
        ' m_PicRow rows scrolled past. For example, m_PicRow 5 with 4 columns turns slot 2 into
        ' entry 22. The bound checks skip slots past the last entry or past the index array's
        ' upper bound.
        For MyYY = 0 To intThumbKen - 1 + TotalRow
            RealIndex = MyYY + (m_PicRow * m_colConst)
            If RealIndex <= intTotalKen - 1 And RealIndex <= cDrawPicture.GetUbound(IndexArray, 0) Then
                DrawDetail(MemoryDC, MyYY, IndexArray(RealIndex), RealIndex)
            End If
        Next

        ' Grid lines are drawn after the entries so they lie on top of cell fills and highlights.
        If m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2 Then
            Call DrawLattice(MemoryDC, intThumbKen + TotalRow)
        ElseIf m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            Call DrawListHeaderLattice(MemoryDC)
        End If

        Call cAPIFunctions.SelectObject(MemoryDC, hOldFnt)
        Call cAPIFunctions.DeleteObject(hFnt)

        ' Draws on the memory DC, after the font is restored, so the selection line is included in
        ' the blit.
        DrawThumbNailSelectedLine(MemoryDC) '24-11-03

        Call cAPIFunctions.SetStretchBltMode(hDC, cAPIFunctions.COLORONCOLOR)
        ' The bitmap is copied shifted left by HScrollValue, so bitmap column HScrollValue lands
        ' at panel x = 0. In the 800/200 example, bitmap columns 200 to 999 fill the panel.
        Anser = cAPIFunctions.BitBlt(hDC, -HScrollValue, 0, W, H, MemoryDC, 0, 0, cAPIFunctions.SRCCOPY)

        ' The original bitmap is reselected before the memory DC and the DIB section are deleted,
        ' because GDI will not delete a bitmap that is still selected into a DC.
        cAPIFunctions.SelectObject(MemoryDC, hSaveBmp)
        cAPIFunctions.DeleteDC(MemoryDC)
        cAPIFunctions.DeleteObject(BmpNo)

        ' Pairs with GetHdc; the Graphics object cannot be drawn on again until this call runs.
        g.ReleaseHdc(hDC)
    End Sub

    ''' <summary>
    ''' Fills the rectangle at (pL, pT), nWidth by nHeight, with a solid GDI RGB colour. The brush
    ''' is created, used, swapped back for the DC's previous brush and deleted, so each call leaves
    ''' no GDI object behind.
    ''' </summary>
    Public Sub myFillRectangle(ByVal pHDC As Integer, ByVal pL As Integer, ByVal pT As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nColor As Integer)
        Dim WBrush As Integer
        Dim RealRect As cAPIFunctions.RECTEx
        Dim OldBrush As Integer

        WBrush = cAPIFunctions.CreateSolidBrush(nColor)
        OldBrush = cAPIFunctions.SelectObject(pHDC, WBrush)
        Call cAPIFunctions.SetRect(RealRect, pL, pT, pL + nWidth, pT + nHeight)
        Call cAPIFunctions.FillRect(pHDC, RealRect, WBrush)
        Call cAPIFunctions.SelectObject(pHDC, OldBrush)
        Call cAPIFunctions.DeleteObject(WBrush)

    End Sub

    ''' <summary>
    ''' Draws the column titles in the header band of the second catalog layout.
    ''' CatalogModeColWidth2 holds cumulative right edges, so column n runs from entry n - 1 to
    ''' entry n and column 0 starts at 0; for example, edges 100 and 250 make column 1 a 150-pixel
    ''' band from x = 100. InHeaderNo picks a column to paint white behind its title, with -1
    ''' meaning none. The titles read image, file name, modified date, file size, dimensions and
    ''' shooting date, and the first is inset 4 pixels.
    ''' </summary>
    Private Sub DrawHeader(ByVal pHDC As Integer)
        Dim r As cAPIFunctions.RECTEx
        Dim MyName As String
        Dim MW As Single = 9.0

        If InHeaderNo <> -1 Then
            If InHeaderNo = 0 Then
                Call myFillRectangle(pHDC, 0, 0, CatalogModeColWidth2(InHeaderNo), CatalogHeaderRowHeight, RGB(&HFF, &HFF, &HFF))
            Else
                Call myFillRectangle(pHDC, CatalogModeColWidth2(InHeaderNo - 1), 0, CatalogModeColWidth2(InHeaderNo) - CatalogModeColWidth2(InHeaderNo - 1), CatalogHeaderRowHeight, RGB(&HFF, &HFF, &HFF))
            End If
        End If
        Call cAPIFunctions.SetRect(r, 4, 0, CatalogModeColWidth2(0), CatalogHeaderRowHeight)

        MyName = "画像"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, CatalogModeColWidth2(0), 0, CatalogModeColWidth2(1), CatalogHeaderRowHeight)
        MyName = "ファイル名"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, CatalogModeColWidth2(1), 0, CatalogModeColWidth2(2), CatalogHeaderRowHeight)
        MyName = "更新日時"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, CatalogModeColWidth2(2), 0, CatalogModeColWidth2(3), CatalogHeaderRowHeight)
        MyName = "容量"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, CatalogModeColWidth2(3), 0, CatalogModeColWidth2(4), CatalogHeaderRowHeight)
        MyName = "サイズ"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, CatalogModeColWidth2(4), 0, CatalogModeColWidth2(5), CatalogHeaderRowHeight)
        MyName = "撮影日時"
        Call DrawItem(pHDC, MyName, r, 1, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)
    End Sub

    ''' <summary>
    ''' Draws the header for the list layout. The whole band, including the scrolled-off width, is
    ''' first filled with the light control colour; then the InHeaderNo column, unless it is -1, is
    ''' repainted white using the cumulative edges in ListColWidth. Four titles follow (file name,
    ''' file size, dimensions, shooting date), each 7 pixels right of its column's left edge.
    ''' </summary>
    Private Sub DrawListHeader(ByVal pHDC As Integer)
        Dim r As cAPIFunctions.RECTEx
        Dim MyName As String
        Dim MW As Single = 9.0

        Call myFillRectangle(pHDC, 0, 0, PicPanel.Width + HScrollValue, ListHeaderRowHeight, cAlbum2.FromColor(SystemColors.ControlLight))

        If InHeaderNo <> -1 Then
            If InHeaderNo = 0 Then
                Call myFillRectangle(pHDC, 0, 0, ListColWidth(InHeaderNo), ListHeaderRowHeight, RGB(&HFF, &HFF, &HFF))
            Else
                Call myFillRectangle(pHDC, ListColWidth(InHeaderNo - 1), 0, ListColWidth(InHeaderNo) - ListColWidth(InHeaderNo - 1), ListHeaderRowHeight, RGB(&HFF, &HFF, &HFF))
            End If
        End If

        Call cAPIFunctions.SetRect(r, 7, 0, ListColWidth(0), ListHeaderRowHeight)

        MyName = "ファイル名"
        Call DrawItem(pHDC, MyName, r, 0, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, 7 + ListColWidth(0), 0, ListColWidth(1), ListHeaderRowHeight)
        MyName = "容量"
        Call DrawItem(pHDC, MyName, r, 0, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, 7 + ListColWidth(1), 0, ListColWidth(2), ListHeaderRowHeight)
        MyName = "サイズ"
        Call DrawItem(pHDC, MyName, r, 0, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)

        Call cAPIFunctions.SetRect(r, 7 + ListColWidth(2), 0, ListColWidth(3), ListHeaderRowHeight)
        MyName = "撮影日時"
        Call DrawItem(pHDC, MyName, r, 0, mObjectCommon.nAlignV.mm_vCenter, RGB(0, 0, 0), MW, False)
    End Sub

    ''' <summary>
    ''' Draws the second catalog layout's header grid: a 2-pixel grey line along the bottom of the
    ''' header across the full scrolled width, then 1-pixel grey separators at the six cumulative
    ''' column edges from the top down to the header height. Each pen is selected, used, replaced by
    ''' the previous pen and deleted before the next one is made.
    ''' </summary>
    Private Sub DrawLattice(ByVal pHDC As Integer, ByVal Row As Integer)
        Dim HRow As Integer
        Dim hPen As Integer
        Dim hOldPen As Integer

        Dim StartPt As Point
        Dim hPicBox As PictureBoxInPutKey

        Dim MyBT As Integer
        Dim BH As Integer

        HRow = CatalogHeaderRowHeight
        BH = CatalogModeRowHeight
        hPicBox = PicPanel

        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 2, RGB(128, 128, 128))
        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)
        Call cAPIFunctions.MoveToEx(pHDC, -HScrollValue, HRow, StartPt)
        Call cAPIFunctions.LineTo(pHDC, hPicBox.Width + HScrollValue, HRow)

        Call cAPIFunctions.SelectObject(pHDC, hOldPen)

        Call cAPIFunctions.DeleteObject(hPen)

        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))
        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)


        MyBT = CatalogHeaderRowHeight

        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(0), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(0), MyBT)


        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(1), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(1), MyBT)

        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(2), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(2), MyBT)

        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(3), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(3), MyBT)

        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(4), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(4), MyBT)

        Call cAPIFunctions.MoveToEx(pHDC, CatalogModeColWidth2(5), 0, StartPt)
        Call cAPIFunctions.LineTo(pHDC, CatalogModeColWidth2(5), MyBT)

        Call cAPIFunctions.SelectObject(pHDC, hOldPen)

        Call cAPIFunctions.DeleteObject(hPen)

        hPicBox = Nothing
    End Sub

    ''' <summary>
    ''' List-layout counterpart of DrawLattice: it draws the same 2-pixel line under the header,
    ''' then 1-pixel separators at the first four ListColWidth edges, each running from y = 2 down
    ''' to y = IconColWidth.
    ''' </summary>
    Private Sub DrawListHeaderLattice(ByVal pHDC As Integer)
        Dim hPen As Integer
        Dim hOldPen As Integer
        Dim StartPt As Point
        Dim nr As Integer

        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 2, RGB(128, 128, 128))
        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)

        Call cAPIFunctions.MoveToEx(pHDC, -HScrollValue, ListHeaderRowHeight, StartPt)
        Call cAPIFunctions.LineTo(pHDC, PicPanel.Width + HScrollValue, ListHeaderRowHeight)

        Call cAPIFunctions.SelectObject(pHDC, hOldPen)

        Call cAPIFunctions.DeleteObject(hPen)

        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_SOLID, 1, RGB(128, 128, 128))

        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)

        For nr = 0 To 3
            Call cAPIFunctions.MoveToEx(pHDC, ListColWidth(nr), 2, StartPt)
            Call cAPIFunctions.LineTo(pHDC, ListColWidth(nr), IconColWidth)
        Next nr
        Call cAPIFunctions.SelectObject(pHDC, hOldPen)

        Call cAPIFunctions.DeleteObject(hPen)
    End Sub

    ''' <summary>
    ''' Returns the display name for an entry, or an empty string when Index is past the end of
    ''' ThumbFileName. When extensions are turned off, only entries at or after intFolderKen lose
    ''' their extension; the first intFolderKen entries, which the catalog painters treat as
    ''' folders, keep their full name. Example: with intFolderKen 2, index 1 "a.b" stays "a.b" and
    ''' index 2 "c.jpg" becomes "c".
    ''' </summary>
    Private Function GetThumbFileName(ByVal Index As Integer) As String
        Dim RetStr As String
        RetStr = String.Empty

        If Index <= cDrawPicture.GetUbound(ThumbFileName, 0) Then
            RetStr = ThumbFileName(Index)
            If m_FlagFileNameWithExtention = False Then
                If Index >= intFolderKen Then
                    RetStr = IO.Path.GetFileNameWithoutExtension(RetStr)
                End If
            End If
        End If
        Return RetStr
    End Function

    ''' <summary>
    ''' サムネイル描画
    ''' </summary>
    ''' <param name="pHDC"></param>
    ''' <param name="NowIndex"></param>
    ''' <param name="DIndex"></param>
    ''' <param name="QIndex"></param>
    Private Sub DrawDetail(ByVal pHDC As Integer, ByVal NowIndex As Integer, ByVal DIndex As Integer, ByVal QIndex As Integer)

        Dim MyLeft As Integer
        Dim MyCol As Integer
        Dim MyTop As Integer
        Dim MyRow As Integer

        ' As called from ThumbNailRefreshFromOffScreen, NowIndex is the on-screen slot, DIndex the
        ' entry read from the index array and QIndex the absolute entry number.
        Select Case m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                ' Grid layout: the slot is split into column and row by the column count, so with
                ' 4 columns slot 6 is column 2, row 1. Each column is one image width plus an HBT
                ' gap, with an extra HBT margin on the left, and each row is totalBT tall below a
                ' VBT top margin.
                MyCol = NowIndex Mod m_colConst
                MyRow = NowIndex \ m_colConst
                MyLeft = MyCol * (MyW + HBT) + HBT
                MyTop = MyRow * totalBT + VBT
                Call PaintThumbNail(pHDC, MyLeft, MyTop, QIndex, DIndex)

                ' The name label sits under the image after an LBT gap; the date label, when
                ' enabled, goes one label height (MyLH) further down.
                MyTop = MyTop + MyH + LBT
                Dim FileName As String
                FileName = GetThumbFileName(DIndex)
                Call LabelPaint(pHDC, NowIndex, DIndex, FileName, MyLeft, MyTop)

                If FlagDate = True Then
                    Call LabelPaint(pHDC, NowIndex, DIndex, ThumbDateTime(DIndex), MyLeft, MyTop + MyLH)
                End If

            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                ' First catalog layout: the same slot-to-cell split, but each cell is
                ' CatalogModeColWidth1(1) wide and CatalogModeRowHeight tall.
                MyCol = NowIndex Mod m_colConst
                MyRow = NowIndex \ m_colConst
                MyLeft = MyCol * CatalogModeColWidth1(1)
                MyTop = MyRow * CatalogModeRowHeight

                Call PaintCatalogThumbnail1(pHDC, MyLeft, MyTop, DIndex)

                Call DrawCatalogContent1(pHDC, NowIndex, DIndex, MyLeft, MyTop)

            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                ' Second catalog layout: one full-width row per slot; only the row index is used,
                ' and DrawCatalogContent2 adds the header offset.
                MyCol = 0
                MyRow = NowIndex \ m_colConst
                MyLeft = 0
                MyTop = MyRow * CatalogModeRowHeight

                Call PaintCatalogThumbnail2(pHDC, MyLeft, MyTop, DIndex)

                Call DrawCatalogContent2(pHDC, NowIndex, DIndex, MyLeft, MyTop)

            Case cPublicVar.EnumThumbNailMode.MM_ListMode
                ' List layout: slot n is row n, each row ListRowHeight tall.
                MyCol = 0
                MyRow = NowIndex
                MyLeft = 0
                MyTop = MyRow * ListRowHeight

                Call DrawList(pHDC, NowIndex, DIndex, MyLeft, MyTop)

        End Select
    End Sub

    ''' <summary>
    ''' Writes the text lines beside a thumbnail in the first catalog layout, inside the band from
    ''' CatalogModeColWidth1(0) to CatalogModeColWidth1(1) of the cell at (Dx, Dy). The QIndex
    ''' parameter receives the entry that DrawDetail gets as DIndex. An empty file name paints the
    ''' whole cell in the control colour and draws nothing else.
    ''' </summary>
    Private Sub DrawCatalogContent1(ByVal pHDC As Integer, ByVal NowIndex As Integer, ByVal QIndex As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
        Dim MStr As String
        Dim B As Integer
        Dim FlagBack As Boolean
        Dim FlagFront As Boolean
        Dim TextHeight As Integer
        Dim nr As Integer
        Dim Y As Integer
        Dim HH As Integer
        Dim rtn As Integer
        Dim rr As cAPIFunctions.RECTEx
        Dim color As Integer
        Dim C As String
        Dim KK As Integer
        Dim MW As Single = 9.0

        Dim CureentPageTotal As Integer

        FlagFront = False
        FlagBack = False
        CureentPageTotal = intFolderKen
        If ThumbFileName(QIndex) = String.Empty Then
            Call myFillRectangle(pHDC, Dx, Dy, CatalogModeColWidth1(1), CatalogModeRowHeight, cAlbum2.FromColor(SystemColors.Control))
            Exit Sub
        End If

        ' Text is black by default. The added-entry marker and the selection highlight each paint
        ' a background inset 4 pixels and switch the text to white; the selection is painted
        ' second, so it covers the marker.
        color = RGB(&H0, &H0, &H0) '黒

        If m_FlagThumbAddedTempMarker = True Then
            If QIndex <= cDrawPicture.GetUbound(ThumbAdded, 0) Then
                If ThumbAdded(QIndex) Then
                    Call myFillRectangle(pHDC, Dx + CatalogModeColWidth1(0), Dy + 4, CatalogModeColWidth1(1) - CatalogModeColWidth1(0) - 4, CatalogModeRowHeight - 8, ThumbAddedBackColor)
                    color = RGB(&HFF, &HFF, &HFF) '白
                End If
            End If
        End If

        ' When a folder label is selected, only that one entry is highlighted.
        ' FolderLabelNameIndex is an absolute entry number, turned into an on-screen slot by
        ' subtracting the m_PicRow * m_colConst entries scrolled past.
        If FlagFolderLabelNameSelected Then 'In mcmbFolderLabelName
            KK = FolderLabelNameIndex
            If NowIndex = KK - (m_PicRow * m_colConst) Then
                color = RGB(&HFF, &HFF, &HFF)
                Call myFillRectangle(pHDC, Dx + CatalogModeColWidth1(0), Dy + 4, CatalogModeColWidth1(1) - CatalogModeColWidth1(0) - 4, CatalogModeRowHeight - 8, HighlightColor)
            End If
        Else
            ' Otherwise the selection list PicNumStorage(1 to m_SelectedTotalNum) is scanned. Its
            ' numbers count from the first entry after the intFolderKen leading entries, so
            ' intFolderKen is added before converting to a slot; for example, intFolderKen 3,
            ' stored number 5, m_PicRow 1 and 4 columns give entry 8 and slot 4. The scan stops at
            ' the first match, and with zero selections the loop does not run.
            For nr = 1 To m_SelectedTotalNum
                Y = cPublicVar.PicNumStorage(nr) + CureentPageTotal
                KK = Y
                If NowIndex = KK - (m_PicRow * m_colConst) Then
                    FlagBack = True
                    Exit For
                End If
            Next

            If FlagBack Then
                color = RGB(&HFF, &HFF, &HFF)
                Call myFillRectangle(pHDC, Dx + CatalogModeColWidth1(0), Dy + 4, CatalogModeColWidth1(1) - CatalogModeColWidth1(0) - 4, CatalogModeRowHeight - 8, HighlightColor)
            End If
        End If

        ' Draws a single letter into rr; the height rr has after this call is taken as the line
        ' height used to space the lines below.
        B = &HFFFFFFFF
        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), Dy, Dx + CatalogModeColWidth1(1), Dy + IconColWidth)
        Call cAPIFunctions.DrawTextExLong(pHDC, "A", B, rr, 11264, 0)

        ' Lines start 8 pixels below the cell top. Each DrawItem call returns a value that is
        ' added, plus 1, to reach the next line.
        HH = Dy + 8
        TextHeight = rr.intBottom - rr.intTop + 1

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), HH, Dx + CatalogModeColWidth1(1), HH + TextHeight)
        MStr = GetThumbFileName(QIndex)
        rtn = DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vCenter, color, MW, False)

        ' Absolute entry numbers past intFolderKen - 1 are handled as files and get size,
        ' dimensions with bit depth, and shooting date. Earlier entries are shown with the
        ' directory's last write time instead.
        If NowIndex + (m_PicRow * m_colConst) > intFolderKen - 1 Then

            ' An extra TextHeight gap separates the name from the detail lines.
            HH = HH + rtn + 1 + TextHeight
            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), HH, Dx + CatalogModeColWidth1(1), HH + TextHeight)

            MStr = GetFileSizeEx(mstrPath & ThumbFileName(QIndex))
            rtn = DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vCenter, color, MW, False)

            HH = HH + rtn + 1
            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), HH, Dx + CatalogModeColWidth1(1), HH + TextHeight)

            MStr = ThumbPicSize(QIndex) & Space(1) & ThumbBitCount(QIndex).ToString & "bit"
            rtn = DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vCenter, color, MW, False)

            HH = HH + rtn + 1
            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), HH, Dx + CatalogModeColWidth1(1), HH + TextHeight)
            ' The shooting date is cached in ThumbPicDateTime, where an empty string means not yet
            ' looked up. A failed lookup is stored as a single space so later repaints skip the
            ' lookup, and neither an empty string nor a space gets the shooting prefix.
            If ThumbPicDateTime(QIndex) <> String.Empty Then
                MStr = ThumbPicDateTime(QIndex)
            Else
                C = GetThumbNailPicSATUEIBITime(mstrPath & ThumbFileName(QIndex))
                If C = String.Empty Then
                    C = Space(1)
                End If
                MStr = C
                ThumbPicDateTime(QIndex) = C
            End If

            If (MStr <> String.Empty And MStr <> Space(1)) Then
                MStr = "撮影" & MStr
            End If

            rtn = DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vCenter, color, MW, False)

        Else

            'DirectoryInfo
            If cAlbum1.DirectoryExists(mstrPath & ThumbFileName(QIndex)) Then
                Dim di As System.IO.DirectoryInfo
                di = New System.IO.DirectoryInfo(mstrPath & ThumbFileName(QIndex))

                C = di.LastWriteTime
                HH = HH + rtn + 1 + TextHeight
                Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth1(0), HH, Dx + CatalogModeColWidth1(1), HH + TextHeight)
                rtn = DrawItem(pHDC, C, rr, 0, mObjectCommon.nAlignV.mm_vCenter, color, MW, False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Draws one table row per entry under the header in the second catalog layout. Cells are
    ''' bounded by the cumulative edges in CatalogModeColWidth2, and the last cell runs to the
    ''' panel's scrolled width. Selection and added-marker rules match DrawCatalogContent1, but the
    ''' coloured band spans from the first column edge to the panel width.
    ''' </summary>
    Private Sub DrawCatalogContent2(ByVal pHDC As Integer, ByVal NowIndex As Integer, ByVal QIndex As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
        Dim MStr As String
        Dim B As Integer
        Dim FlagBack As Boolean
        Dim FlagFront As Boolean
        Dim nr As Integer
        Dim Y As Integer
        Dim rr As cAPIFunctions.RECTEx
        Dim color As Integer
        Dim C As String
        Dim KK As Integer
        Dim MW As Single = 9.0

        Dim CureentPageTotal As Integer

        FlagFront = False
        FlagBack = False
        CureentPageTotal = intFolderKen
        ' Rows start below the header band, so Dy is moved down by its height before any drawing.
        Dy = Dy + CatalogHeaderRowHeight
        ' An entry with no name blanks the full row width in the control colour.
        If ThumbFileName(QIndex) = String.Empty Then
            Call myFillRectangle(pHDC, 0, Dy, PicPanel.Width + HScrollValue, CatalogModeRowHeight, cAlbum2.FromColor(SystemColors.Control))
            Exit Sub
        End If

        color = RGB(&H0, &H0, &H0) '黒

        If m_FlagThumbAddedTempMarker = True Then
            If QIndex <= cDrawPicture.GetUbound(ThumbAdded, 0) Then
                If ThumbAdded(QIndex) Then
                    Call myFillRectangle(pHDC, Dx + CatalogModeColWidth2(0), Dy, PicPanel.Width - CatalogModeColWidth2(0), CatalogModeRowHeight, ThumbAddedBackColor)
                    color = RGB(&HFF, &HFF, &HFF) '白
                End If
            End If
        End If

        If FlagFolderLabelNameSelected Then 'In mcmbFolderLabelName
            KK = FolderLabelNameIndex
            If NowIndex = KK - (m_PicRow * m_colConst) Then
                color = RGB(&HFF, &HFF, &HFF)
                Call myFillRectangle(pHDC, Dx + CatalogModeColWidth2(0), Dy, PicPanel.Width - CatalogModeColWidth2(0), CatalogModeRowHeight, HighlightColor)
            End If
        Else
            For nr = 1 To m_SelectedTotalNum
                Y = cPublicVar.PicNumStorage(nr) + CureentPageTotal
                KK = Y
                If NowIndex = KK - (m_PicRow * m_colConst) Then
                    FlagBack = True
                    Exit For
                End If
            Next

            If FlagBack Then
                color = RGB(&HFF, &HFF, &HFF)
                Call myFillRectangle(pHDC, Dx + CatalogModeColWidth2(0), Dy, PicPanel.Width - CatalogModeColWidth2(0), CatalogModeRowHeight, HighlightColor)
            End If
        End If

        ' An edge is drawn around the full row and then around each of the seven column cells,
        ' forming the table grid; every cell uses the same edge arguments.
        Call cAPIFunctions.SetRect(rr, Dx, Dy, Dx + PicPanel.Width + HScrollValue, Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(0), Dy, Dx + CatalogModeColWidth2(1), Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(1), Dy, Dx + CatalogModeColWidth2(2), Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)


        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(2), Dy, Dx + CatalogModeColWidth2(3), Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(3), Dy, Dx + CatalogModeColWidth2(4), Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(4), Dy, Dx + CatalogModeColWidth2(5), Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(5), Dy, PicPanel.Width + HScrollValue, Dy + CatalogModeRowHeight)
        Call cAPIFunctions.DrawEdge(pHDC, rr, MaxStep, 15)

        B = &HFFFFFFFF
        ' Cell text starts 8 pixels below the row top and is top-aligned within each column's own
        ' rectangle.
        Dy = Dy + 8

        Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(0), Dy, Dx + CatalogModeColWidth2(1), Dy + CatalogModeRowHeight)
        MStr = GetThumbFileName(QIndex)
        Call DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)

        ' File entries fill modified time (blank if the file does not exist), size, dimensions
        ' with bit depth, and shooting date. Entries before intFolderKen fill only the modified
        ' column.
        If NowIndex + (m_PicRow * m_colConst) > intFolderKen - 1 Then

            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(1), Dy, Dx + CatalogModeColWidth2(2), Dy + CatalogModeRowHeight)
            If System.IO.File.Exists(mstrPath & ThumbFileName(QIndex)) Then
                Dim fi As System.IO.FileInfo
                fi = New System.IO.FileInfo(mstrPath & ThumbFileName(QIndex))
                MStr = fi.LastWriteTime
            Else
                MStr = Space(1)
            End If

            Call DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)


            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(2), Dy, Dx + CatalogModeColWidth2(3), Dy + CatalogModeRowHeight)
            MStr = GetFileSizeEx(mstrPath & ThumbFileName(QIndex))
            Call DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)

            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(3), Dy, Dx + CatalogModeColWidth2(4), Dy + CatalogModeRowHeight)
            MStr = ThumbPicSize(QIndex) & Space(1) & ThumbBitCount(QIndex).ToString & "bit"
            Call DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)

            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(4), Dy, Dx + CatalogModeColWidth2(5), Dy + CatalogModeRowHeight)
            ' Uses the same shooting-date cache as DrawCatalogContent1; here the prefix is
            ' followed by a space.
            If ThumbPicDateTime(QIndex) <> String.Empty Then
                MStr = ThumbPicDateTime(QIndex)
            Else
                C = GetThumbNailPicSATUEIBITime(mstrPath & ThumbFileName(QIndex))
                If C = String.Empty Then
                    C = Space(1)
                End If
                MStr = C
                ThumbPicDateTime(QIndex) = C
            End If
            If (MStr <> String.Empty And MStr <> Space(1)) Then
                MStr = "撮影" & Space(1) & MStr
            End If

            Call DrawItem(pHDC, MStr, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)

        Else


            'DirectoryInfo
            Call cAPIFunctions.SetRect(rr, Dx + CatalogModeColWidth2(1), Dy, Dx + CatalogModeColWidth2(2), Dy + CatalogModeRowHeight)
            ' Gets the folder's modified time, or a single space when the directory does not
            ' exist, so the cell is still drawn.
            If cAlbum1.DirectoryExists(mstrPath & ThumbFileName(QIndex)) Then
                Dim di As System.IO.DirectoryInfo
                di = New System.IO.DirectoryInfo(mstrPath & ThumbFileName(QIndex))
                C = di.LastWriteTime
            Else
                C = Space(1)
            End If

            Call DrawItem(pHDC, C, rr, 0, mObjectCommon.nAlignV.mm_vUp, color, MW, True)

        End If

    End Sub

#End Region


End Class
End Namespace
