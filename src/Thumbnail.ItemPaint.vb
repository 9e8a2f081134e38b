' Paints the thumbnail window's items straight onto a device context with GDI calls: detail-list
' rows, grid thumbnails with their caption labels, and two catalog layouts. It also sizes the
' thumbnail cells and releases the cached bitmaps. Items share one index space in which the first
' intFolderKen entries are folders. Arrays that hold only files (sizes, dates) are read at index
' minus that count, and selected pictures in PicNumStorage are stored without it. Every bitmap is
' drawn through a short-lived memory DC that is created, given the bitmap, blitted from, given
' back its previous object and deleted. SetThumbNailSize sets MyW, MyH, MyLH and the catalog
' column edges that the paint routines read.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ' Thumbnail size

#Region "Thumbnail"
    ''' <summary>
    ''' Paints one detail-list row: selection highlight, icon, name, then size, picture size and
    ''' date for files. RealIndex is compared with selection indices after subtracting m_PicRow, so
    ''' it is the row's position relative to that offset. LIndex addresses the item arrays.
    ''' </summary>
    Private Sub DrawList(ByVal pHDC As Integer, ByVal RealIndex As Integer, ByVal LIndex As Integer, ByVal dx As Integer, ByVal dy As Integer)
        Dim strText As String
        Dim FlagSelected As Boolean = False
        Dim FlagSingleSelected As Boolean = False


        Dim emFontColor As Integer
        Dim rcText As RECTEx
        Dim n As Integer

        Dim FilehBitmapIndex As Integer
        Dim tmpIndex As Integer

        Dim CenterIconWidth As Integer

        Dim FolderKen As Integer = intFolderKen

        ' Rows start below the header, so a caller's dy of 0 lands at ListHeaderRowHeight.
        dy = dy + ListHeaderRowHeight
        ' A row past the end of the name array, or with an empty name, is blanked white across the
        ' full scrolled width and nothing else is drawn.
        If LIndex > GetUbound(ThumbFileName, 0) OrElse ThumbFileName(LIndex) = String.Empty Then
            Call myFillRectangle(pHDC, 0, dy, PicPanel.Width + HScrollValue, ListRowHeight, RGB(255, 255, 255))
            Exit Sub
        End If

        emFontColor = RGB(0, 0, 0)

        If FlagFolderLabelNameSelected Then
            tmpIndex = FolderLabelNameIndex
            If RealIndex = tmpIndex - m_PicRow Then
                emFontColor = RGB(255, 255, 255)
                ' The highlight starts 2 px before the name column, so the icon column keeps its
                ' own background.
                Call myFillRectangle(pHDC, dx + IconColWidth - 2, dy, PicPanel.Width + HScrollValue, ListRowHeight, HighlightColor)
            End If
        Else
            Dim jj As Integer
            For jj = 1 To m_SelectedTotalNum
                ' PicNumStorage is read from index 1 to m_SelectedTotalNum and holds file-relative
                ' numbers, so the folder count is added back before comparing.
                tmpIndex = PicNumStorage(jj) + FolderKen
                If RealIndex = tmpIndex - m_PicRow Then
                    FlagSelected = True
                    Exit For
                End If
            Next jj
            If FlagSelected Then
                emFontColor = RGB(255, 255, 255)
                Call myFillRectangle(pHDC, dx + IconColWidth - 2, dy, PicPanel.Width + HScrollValue, ListRowHeight, HighlightColor)
            End If
        End If

        ' With the added-marker flag set, the icon is shifted right by one small-icon width to
        ' leave room for the marker that DrawListIcon draws at x = 2.
        If m_FlagThumbAddedTempMarker Then
            n = GetSystemMetrics(SM_CXSMICON)
            CenterIconWidth = n
        Else
            CenterIconWidth = 0
        End If
        Call DrawListIcon(pHDC, RealIndex, LIndex, dx + CenterIconWidth, dy)

        FilehBitmapIndex = -1

        ' ListColWidth holds cumulative right edges: the name spans up to ListColWidth(0), size
        ' from (0) to (1), picture size from (1) to (2), date from (2) to (3).
        Call SetRect(rcText, CenterIconWidth + 18, dy, ListColWidth(0), dy + ListRowHeight)
        strText = GetThumbFileName(LIndex)
        Call DrawItem(pHDC, strText, rcText, 0, mObjectCommon.nAlignV.mm_vCenter, emFontColor, 9, True)

        ' Folders give a negative file index here, so folder rows show only their name.
        If LIndex - FolderKen >= 0 And LIndex - FolderKen <= GetUbound(ListThumbFileSize, 0) Then
            Call SetRect(rcText, ListColWidth(0), dy, ListColWidth(1), dy + ListRowHeight) ' File Size
            Call DrawItem(pHDC, ListThumbFileSize(LIndex - FolderKen), rcText, 0, mObjectCommon.nAlignV.mm_vCenter, emFontColor, 9, True)

            Call SetRect(rcText, ListColWidth(1), dy, ListColWidth(2), dy + ListRowHeight) ' Pic. Size
            Call DrawItem(pHDC, ListThumbPicSize(LIndex - FolderKen), rcText, 0, mObjectCommon.nAlignV.mm_vCenter, emFontColor, 9, True)

            Call SetRect(rcText, ListColWidth(2), dy, ListColWidth(3), dy + ListRowHeight)
            Call DrawItem(pHDC, ListThumbPicDate(LIndex - FolderKen), rcText, 0, mObjectCommon.nAlignV.mm_vCenter, emFontColor, 9, True)
        End If
    End Sub

    ''' <summary>
    ''' Draws the row's small icon, centred in the icon column, and, for items flagged in
    ''' ThumbAdded, the added marker scaled to a square at the row's left edge.
    ''' </summary>
    Private Sub DrawListIcon(ByVal pHDC As Integer, ByVal RealIndex As Integer, ByVal LIndex As Integer, ByVal dx As Integer, ByVal dy As Integer)
        Dim KAKUTYOSI As String
        Dim FilehBitmapIndex As Integer
        Dim xDest, yDest As Integer
        Dim ret As Integer
        Dim hFile As Integer
        Dim hDCMemory As Integer
        Dim hPreDCMemory As Integer
        Dim IconWidth, IconHeight As Integer

        Dim FolderKen As Integer = intFolderKen

        IconWidth = GetSystemMetrics(SM_CXSMICON)
        IconHeight = GetSystemMetrics(SM_CYSMICON)
        If m_FlagThumbAddedTempMarker Then
            If LIndex <= GetUbound(ThumbAdded, 0) Then
                If ThumbAdded(LIndex) Then
                    Dim hDCMemoryMarker As Integer
                    Dim hPreDCMemoryMarker As Integer
                    hDCMemoryMarker = CreateCompatibleDC(pHDC)
                    hPreDCMemoryMarker = SelectObject(hDCMemoryMarker, hThumbAddedMarkerBitmap)
                    ' Width and height both use IconWidth - 2, so the marker is square even if
                    ' small icons are not.
                    ret = StretchBlt(pHDC, 2, dy + 2, IconWidth - 2, IconWidth - 2, hDCMemoryMarker, 0, 0, ThumbAddedMarkerWidth, ThumbAddedMarkerWidth, cAPIFunctions.SRCCOPY)
                    ' The previous object is selected back before DeleteDC so the marker bitmap is
                    ' released from the memory DC and can be selected again on the next row.
                    hPreDCMemoryMarker = SelectObject(hDCMemoryMarker, hPreDCMemoryMarker)
                    ret = DeleteDC(hDCMemoryMarker)
                End If
            End If
        End If

        ' With IconColWidth 24 and a 16 px icon, (24 - 16) / 2 puts the icon 4 px in. Integer
        ' assignment rounds a .5 result to even.
        xDest = dx + (IconColWidth - IconWidth) / 2
        yDest = dy + (ListRowHeight - IconHeight) / 2
        ' Indices below the folder count are folders and use their own icon handles; all others
        ' get a bitmap chosen by file extension.
        If LIndex <= FolderKen - 1 Then  ' Folder
            Dim hIcon As Integer
            hIcon = GetFolderIcon(LIndex)
            If hIcon Then
                ret = DrawIconEx(pHDC, xDest, yDest, hIcon, IconWidth, IconHeight, 0, 0, DI_NORMAL)
            End If
        Else
            ' File
            KAKUTYOSI = GetKAKUTYOSI(ThumbFileName(LIndex))
            ' Cases are upper-case extensions with the dot. An extension not listed leaves the
            ' index at its default of 0, so the first file bitmap is drawn.
            Select Case KAKUTYOSI
                Case ".JPG", ".JPEG"
                    FilehBitmapIndex = 0
                Case ".BMP"
                    FilehBitmapIndex = 1
                Case ".TIF", ".TIFF"
                    FilehBitmapIndex = 2
                Case ".GIF"
                    FilehBitmapIndex = 3
                Case ".PNG"
                    FilehBitmapIndex = 4
                Case ".HEIC", ".HEIF"
                    FilehBitmapIndex = 5
            End Select
            hFile = FilehBitmap(FilehBitmapIndex)
            hDCMemory = CreateCompatibleDC(pHDC)
            hPreDCMemory = SelectObject(hDCMemory, hFile)
            ret = BitBlt(pHDC, xDest, yDest, IconWidth, IconHeight, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY)
            hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
            ret = DeleteDC(hDCMemory)

        End If

    End Sub

    ''' <summary>
    ''' Formats a file's length for display. For example, 500 bytes is clamped to "1 KB", 204800
    ''' bytes gives "200 KB", and 2621440 bytes gives 2560 KB, shown as "2.50 MB". Returns an empty
    ''' string when the file does not exist.
    ''' </summary>
    Private Function GetFileSizeEx(ByVal tmpFilePath As String) As String
        Dim FileSize As Single
        Dim TmpSize As Single

        If System.IO.File.Exists(tmpFilePath) = False Then
            GetFileSizeEx = String.Empty
            Exit Function
        End If
        Dim fInfo As New System.IO.FileInfo(tmpFilePath)
        FileSize = fInfo.Length

        ' Sizes under 1 KB are raised to 1 so a non-empty file never shows "0 KB".
        FileSize = fInfo.Length / 1024
        If FileSize < 1 Then
            FileSize = 1
        End If
        If FileSize >= 1024 Then
            TmpSize = FileSize / 1024
            GetFileSizeEx = (TmpSize).ToString("#####0.00") & Space(1) & "MB"
        Else
            GetFileSizeEx = CInt(FileSize).ToString & Space(1) & "KB"
        End If
    End Function

    ''' <summary>
    ''' Returns the file's last-write time as local time, formatted by Date.ToString with the
    ''' current culture's default pattern.
    ''' </summary>
    Private Function GetLastWriteTime(ByVal tmpFilePath As String) As String
        Dim myDate As Date
        myDate = System.IO.File.GetLastWriteTime(tmpFilePath)
        GetLastWriteTime = myDate.ToString
    End Function

    ''' <summary>
    ''' Draws one text cell. The text is measured first, and the cell is moved down by half the
    ''' spare height when vertical centring is asked for. It is then narrowed by 4 px on each side
    ''' and drawn. lpRect is passed ByVal, so the caller's rectangle is not changed. The return
    ''' value is the rectangle's height after inflation, not the drawn text's height.
    ''' </summary>
    Private Function DrawItem(ByVal pHDC As Integer, ByVal strItem As String, ByVal lpRect As RECTEx, ByVal HorizontalAlign As Integer, ByVal VerticalAlign As mObjectCommon.nAlignV, ByVal emFontColor As Integer, ByVal emFontSize As Single, Optional ByVal blnWordBreak As Boolean = False) As Integer
        Dim cchText As Integer
        Dim uFormat As Integer
        Dim CalcRect As RECTEx
        Dim RowHeight As Integer
        Dim moveRowHeight As Integer
        Dim returnHeight As Integer

        cchText = -1 ' NULL terminated string

        Call SetTextColor(pHDC, emFontColor)
        ' Mode 1 makes text backgrounds transparent so the highlight fill already painted shows
        ' through; mode 1 for mapping keeps units in pixels.
        Call SetBkMode(pHDC, 1)
        Call SetMapMode(pHDC, 1)

        uFormat = &H2C00 ' DT_EDITCONTROL Or DT_NOPREFIX Or DT_CALCRECT
        ' CalcRect starts empty, so this measurement is for the text laid out on one line; only
        ' its height is used below.
        Call DrawTextExLong(pHDC, strItem, cchText, CalcRect, uFormat, 0)
        If VerticalAlign = mObjectCommon.nAlignV.mm_vCenter Then
            RowHeight = lpRect.intBottom - lpRect.intTop
            ' For a 20 px row and 15 px of text, (20 - 15) / 2 = 2.5 is stored as 2. Text taller
            ' than the row gives a non-positive shift and stays at the top.
            moveRowHeight = (RowHeight - (CalcRect.intBottom - CalcRect.intTop)) / 2
            If moveRowHeight > 0 Then
                Call OffsetRect(lpRect, 0, moveRowHeight)
            End If
        End If

        Call InflateRect(lpRect, -4, 0)
        If blnWordBreak = False Then
            uFormat = &H2800 Or HorizontalAlign ' DT_EDITCONTROL Or DT_NOPREFIX
        Else
            ' Word break is added only when asked for, so long names may wrap within the cell
            ' instead of running past its right edge.
            uFormat = &H2800 Or HorizontalAlign Or DT_WORDBREAK
        End If
        returnHeight = DrawTextExLong(pHDC, strItem, cchText, lpRect, uFormat, 0)
        DrawItem = lpRect.intBottom - lpRect.intTop
    End Function

    ''' <summary>
    ''' Looks up a folder's bitmap in two steps: FolderBitmapIndex maps the entry to a slot in
    ''' FolderBitmapImage. Returns 0 when the index is past the array, which callers treat as having
    ''' no image.
    ''' </summary>
    Private Function GetFolderBitmap(ByVal tmpIndex As Integer) As Integer
        GetFolderBitmap = 0
        If GetUbound(FolderBitmapIndex, 0) >= tmpIndex Then
            ' The sentinel entry bypasses the slot table and returns the shared album-folder
            ' bitmap.
            If FolderBitmapIndex(tmpIndex) <> 10000 Then    ' 10000 = Album data folder
                If tmpIndex <= GetUbound(FolderBitmapIndex, 0) Then
                    GetFolderBitmap = FolderBitmapImage(FolderBitmapIndex(tmpIndex))
                End If
            Else
                GetFolderBitmap = emAlbumDataFolderhBitmap
            End If
        End If
    End Function

    ''' <summary>
    ''' Same two-step lookup as GetFolderBitmap, but for small icon handles, with the album-folder
    ''' icon for the sentinel. Returns 0 when there is no icon, and DrawListIcon then draws nothing.
    ''' </summary>
    Private Function GetFolderIcon(ByVal LIndex As Integer) As Integer
        GetFolderIcon = 0
        If GetUbound(FolderhIconIndex, 0) >= LIndex Then
            If FolderhIconIndex(LIndex) <> 10000 Then    ' 10000 = Album data folder
                If LIndex <= GetUbound(FolderhIconIndex, 0) Then
                    GetFolderIcon = FolderhIcon(FolderhIconIndex(LIndex))
                End If
            Else
                GetFolderIcon = emAlbumDataFolderIcon.Handle
            End If
        End If
    End Function

    ''' <summary>
    ''' Draws one grid thumbnail at MyW x MyH. QIndex decides whether the item is a folder; tmpIndex
    ''' selects its bitmap. A missing bitmap is replaced by NoImagehBitmap, and in that case no GPS
    ''' or added marker is drawn.
    ''' </summary>
    Private Sub PaintThumbNail(ByVal pHDC As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal QIndex As Integer, ByVal tmpIndex As Integer)
        Dim n, hFile As Integer
        Dim FlagNoImage As Boolean
        Dim ret As Integer
        Dim hDCMemory As Integer
        Dim hPreDCMemory As Integer

        If QIndex <= intFolderKen - 1 Then
            hFile = GetFolderBitmap(tmpIndex)
        Else
            ' An index past the bitmap array leaves hFile at 0, which falls through to the
            ' placeholder below.
            If GetUbound(ThumbBitmap, 0) >= tmpIndex Then
                hFile = ThumbBitmap(tmpIndex)
            End If
        End If

        FlagNoImage = False
        If hFile = 0 Then

            hFile = NoImagehBitmap

            FlagNoImage = True
        End If
        hDCMemory = CreateCompatibleDC(pHDC)
        hPreDCMemory = SelectObject(hDCMemory, hFile)
        n = SetStretchBltMode(pHDC, 3)
        ret = BitBlt(pHDC, dx, dy, MyW, MyH, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) '=SRCCOPY
        hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
        n = DeleteDC(hDCMemory)

        If FlagNoImage = False Then
            If FlagGPSTempMarker Then
                If tmpIndex <= GetUbound(ThumbGPS, 0) Then
                    If ThumbGPS(tmpIndex) = True Then
                        hDCMemory = CreateCompatibleDC(pHDC)
                        hPreDCMemory = SelectObject(hDCMemory, hGPSMarkerBitmap)
                        ' The GPS marker is a MaxStep square in the bottom-right corner of the
                        ' thumbnail.
                        n = BitBlt(pHDC, dx + MyW - MaxStep, dy + MyH - MaxStep, MaxStep, MaxStep, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                        hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                        n = DeleteDC(hDCMemory)
                    End If
                End If
            End If

            If m_FlagThumbAddedTempMarker Then
                If tmpIndex <= GetUbound(ThumbAdded, 0) Then
                    If ThumbAdded(tmpIndex) = True Then
                        hDCMemory = CreateCompatibleDC(pHDC)
                        hPreDCMemory = SelectObject(hDCMemory, hThumbAddedMarkerBitmap)
                        ' The added marker is a ThumbAddedMarkerWidth square in the top-right
                        ' corner of the thumbnail.
                        n = BitBlt(pHDC, dx + MyW - ThumbAddedMarkerWidth, dy, ThumbAddedMarkerWidth, ThumbAddedMarkerWidth,
                              hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                        hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                        n = DeleteDC(hDCMemory)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the image cell of the first catalog layout. A missing bitmap gives a control-coloured
    ''' box with a border instead.
    ''' </summary>
    Private Sub PaintCatalogThumbnail1(ByVal pHDC As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal tmpIndex As Integer)
        Dim n, hFile As Integer
        Dim ret As Integer
        Dim hDCMemory As Integer
        Dim hPreDCMemory As Integer
        Dim rcNoImage As RECTEx

        If tmpIndex <= intFolderKen - 1 Then
            hFile = GetFolderBitmap(tmpIndex)
        Else
            hFile = ThumbBitmap(tmpIndex)
        End If

        If hFile = 0 Then
            ' The blank box spans CatalogModeColWidth1(1), which covers the image column and the
            ' next column, not just the image.
            Call myFillRectangle(pHDC, dx, dy, CatalogModeColWidth1(1), CatalogModeRowHeight, FromColor(SystemColors.Control))
            Call SetRect(rcNoImage, dx, dy, dx + CatalogModeColWidth1(1), dy + CatalogModeRowHeight)
            Call DrawEdge(pHDC, rcNoImage, &HA, &HF)
            Exit Sub
        End If

        hDCMemory = CreateCompatibleDC(pHDC)
        hPreDCMemory = SelectObject(hDCMemory, hFile)
        n = SetStretchBltMode(pHDC, 3)
        ' CatalogModeColWidth1(0) is MyW + 8 and CatalogModeRowHeight is MyH + 8, so the 4 px
        ' inset leaves exactly MyW x MyH for the bitmap.
        ret = BitBlt(pHDC, dx + 4, dy + 4, CatalogModeColWidth1(0) - 8, CatalogModeRowHeight - 8, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) '=SRCCOPY
        hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
        n = DeleteDC(hDCMemory)

        If FlagGPSTempMarker Then
            If tmpIndex <= GetUbound(ThumbGPS, 0) Then
                If ThumbGPS(tmpIndex) = True Then
                    hDCMemory = CreateCompatibleDC(pHDC)
                    hPreDCMemory = SelectObject(hDCMemory, hGPSMarkerBitmap)
                    ' In catalog cells the GPS marker sits at the bottom-left, 4 px in from the
                    ' edges.
                    n = BitBlt(pHDC, dx + 4, dy + CatalogModeRowHeight - 4 - MaxStep, MaxStep, MaxStep, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                    hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                    n = DeleteDC(hDCMemory)
                End If
            End If

        End If

        If m_FlagThumbAddedTempMarker Then
            If tmpIndex <= GetUbound(ThumbAdded, 0) Then
                If ThumbAdded(tmpIndex) = True Then
                    hDCMemory = CreateCompatibleDC(pHDC)
                    hPreDCMemory = SelectObject(hDCMemory, hThumbAddedMarkerBitmap)
                    n = BitBlt(pHDC, dx + CatalogModeColWidth1(0) - 4 - ThumbAddedMarkerWidth, dy + 4, ThumbAddedMarkerWidth, ThumbAddedMarkerWidth,
                                  hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                    hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                    n = DeleteDC(hDCMemory)
                End If
            End If
        End If

        ' The border is drawn last so it frames the whole cell on top of the image and markers.
        Call SetRect(rcNoImage, dx, dy, dx + CatalogModeColWidth1(1), dy + CatalogModeRowHeight)
        Call DrawEdge(pHDC, rcNoImage, &HA, &HF)
    End Sub

    ''' <summary>
    ''' Draws the image cell of the second catalog layout below its header row. Insets and marker
    ''' placement match PaintCatalogThumbnail1, but no border is drawn.
    ''' </summary>
    Private Sub PaintCatalogThumbnail2(ByVal pHDC As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal tmpIndex As Integer)
        Dim n, hFile As Integer
        Dim ret As Integer
        Dim hDCMemory As Integer
        Dim hPreDCMemory As Integer

        If tmpIndex <= intFolderKen - 1 Then
            hFile = GetFolderBitmap(tmpIndex)
        Else
            hFile = ThumbBitmap(tmpIndex)
        End If

        dy = dy + CatalogHeaderRowHeight
        If hFile = 0 Then
            ' A missing bitmap blanks the whole row across the visible width plus the horizontal
            ' scroll offset, not just the image column.
            Call myFillRectangle(pHDC, dx, dy, PicPanel.Width + HScrollValue, CatalogModeRowHeight, FromColor(SystemColors.Control))
            Exit Sub
        End If

        hDCMemory = CreateCompatibleDC(pHDC)
        hPreDCMemory = SelectObject(hDCMemory, hFile)
        n = SetStretchBltMode(pHDC, 3)
        ret = BitBlt(pHDC, dx + 4, dy + 4, CatalogModeColWidth2(0) - 8, CatalogModeRowHeight - 8, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) '=SRCCOPY
        hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
        n = DeleteDC(hDCMemory)

        If FlagGPSTempMarker Then
            If tmpIndex <= GetUbound(ThumbGPS, 0) Then
                If ThumbGPS(tmpIndex) = True Then
                    hDCMemory = CreateCompatibleDC(pHDC)
                    hPreDCMemory = SelectObject(hDCMemory, hGPSMarkerBitmap)
                    n = BitBlt(pHDC, dx + 4, dy + CatalogModeRowHeight - 4 - MaxStep, MaxStep, MaxStep, hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                    hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                    n = DeleteDC(hDCMemory)
                End If
            End If

        End If

        If m_FlagThumbAddedTempMarker Then
            If tmpIndex <= GetUbound(ThumbAdded, 0) Then
                If ThumbAdded(tmpIndex) = True Then
                    hDCMemory = CreateCompatibleDC(pHDC)
                    hPreDCMemory = SelectObject(hDCMemory, hThumbAddedMarkerBitmap)
                    n = BitBlt(pHDC, dx + CatalogModeColWidth2(0) - 4 - ThumbAddedMarkerWidth, dy + 4, ThumbAddedMarkerWidth, ThumbAddedMarkerWidth,
                                  hDCMemory, 0, 0, cAPIFunctions.SRCCOPY) ' 13369376=SRCCOPY
                    hPreDCMemory = SelectObject(hDCMemory, hPreDCMemory)
                    n = DeleteDC(hDCMemory)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Paints the caption box under a grid thumbnail: chooses colours from the selection state,
    ''' then draws the text centred horizontally and vertically in a MyW x MyLH box. The border is
    ''' drawn last.
    ''' </summary>
    Private Sub LabelPaint(ByVal pHDC As Integer, ByVal RealIndex As Integer, ByVal tmpIndex As Integer, ByVal strText As String, ByVal dx As Integer, ByVal dy As Integer)
        Dim str As String
        Dim FlagSelected As Boolean = False
        Dim FlagSingleSelected As Boolean = False
        Dim emBackColor As Integer
        Dim emFontColor As Integer
        Dim rcText, rcBounds As RECTEx
        Dim returnHeight As Integer
        Dim cchText As Integer
        Dim uFormat As Integer
        Dim CalcRect As RECTEx
        Dim RowHeight As Integer
        Dim moveRowHeight As Integer
        Dim PicIndex As Integer
        Dim FolderKen As Integer = intFolderKen

        ' An empty caption still gets a white, bordered box so the grid stays uniform.
        If strText = String.Empty Then
            Call myFillRectangle(pHDC, dx, dy, MyW, MyLH, RGB(255, 255, 255))
            Call SetRect(rcBounds, dx, dy, dx + MyW, dy + MyLH)
            Call DrawEdge(pHDC, rcBounds, &HA, &HF)
            Exit Sub
        End If
        ' Doubling "&" makes DrawText show a literal ampersand instead of treating it as an
        ' underline prefix, since prefix handling is on for this call.
        strText = strText.Replace("&", "&&")

        If FlagThumbnailSelected Then
            Dim jj As Integer
            For jj = 1 To m_SelectedTotalNum
                PicIndex = PicNumStorage(jj) + FolderKen
                ' The grid shows m_colConst items per row, so the offset subtracted is the row
                ' offset times the column count.
                If RealIndex = PicIndex - m_PicRow * m_colConst Then
                    FlagSelected = True
                    Exit For
                End If
            Next jj
        End If

        If FlagFolderLabelNameSelected Then
            If RealIndex = FolderLabelNameIndex - m_PicRow * m_colConst Then
                emBackColor = RGB(91, 91, 255)
                emFontColor = RGB(255, 255, 255)
                FlagSingleSelected = True
            End If
        End If

        ' Multi-selection blue takes precedence over the folder-label colours. When neither
        ' applies, the label is white unless the item is flagged as added.
        If FlagSelected Then
            emBackColor = RGB(0, 0, 255)
            emFontColor = RGB(255, 255, 255)
        ElseIf FlagSingleSelected = False Then
            emBackColor = RGB(255, 255, 255)
            emFontColor = RGB(0, 0, 0)
            If m_FlagThumbAddedTempMarker Then
                If tmpIndex <= GetUbound(ThumbAdded, 0) Then
                    If ThumbAdded(tmpIndex) = True Then
                        emBackColor = ThumbAddedBackColor
                        emFontColor = RGB(255, 255, 255)
                    End If
                End If
            End If
        End If

        Call myFillRectangle(pHDC, dx, dy, MyW, MyLH, emBackColor)
        Call SetRect(rcBounds, dx, dy, dx + MyW, dy + MyLH)
        Call CopyRect(rcText, rcBounds)
        Call CopyRect(CalcRect, rcBounds)

        cchText = -1 ' NULL terminated string
        str = strText
        uFormat = 1 ' DT_CENTER

        Call SetTextColor(pHDC, emFontColor)
        Call SetBkMode(pHDC, 1)
        Call SetMapMode(pHDC, 1)

        ' CalcRect keeps the box's width and receives the measured text height, which sets the
        ' vertical offset below, rounded half to even as in DrawItem.
        Call DrawTextExLong(pHDC, str, cchText, CalcRect, DT_CALCRECT, 0)
        RowHeight = rcText.intBottom - rcText.intTop
        moveRowHeight = (RowHeight - (CalcRect.intBottom - CalcRect.intTop)) / 2
        If moveRowHeight > 0 Then
            Call OffsetRect(rcText, 0, moveRowHeight)
        End If
        returnHeight = DrawTextExLong(pHDC, str, cchText, rcText, uFormat, 0)

        Call DrawEdge(pHDC, rcBounds, &HA, &HF)

    End Sub

    ''' <summary>
    ''' Deletes every cached thumbnail and folder GDI bitmap and clears the item arrays, so they
    ''' must be rebuilt before any paint routine runs. Errors are ignored so the later statements
    ''' still run. Nothing is released when ThumbBitmap is Nothing.
    ''' </summary>
    Private Sub DeleteThumbBitmap()
        Dim i As Integer

        On Error Resume Next
        If ThumbBitmap Is Nothing Then Exit Sub
        For i = 0 To GetUbound(ThumbBitmap, 0)
            ' Each handle is zeroed after deletion, so a second pass over the same array will not
            ' delete it again.
            If ThumbBitmap(i) <> 0 Then
                Call DeleteObject(ThumbBitmap(i))
                ThumbBitmap(i) = 0
            End If
        Next

        For i = 0 To GetUbound(FolderBitmapImage, 0)
            If FolderBitmapImage(i) <> 0 Then
                Call DeleteObject(FolderBitmapImage(i))
                FolderBitmapImage(i) = 0
            End If
        Next

        ThumbBitmap = Nothing
        FolderBitmapImage = Nothing
        FolderBitmapIndex = Nothing

        ThumbFileName = Nothing
        ThumbDateTime = Nothing
    End Sub

    ''' <summary>
    ''' Derives the cell geometry from a size offset: MyH = 80 + tempValue, and MyW is MyH * 4/3
    ''' rounded. For example, tempValue 20 gives MyH 100, and 133.33 + 0.5 truncates to MyW 133. It
    ''' then updates the catalog column edges and the row height.
    ''' </summary>
    Private Sub SetThumbNailSize(ByVal tempValue As Integer, Optional ByVal FlagInit As Boolean = False)
        Dim OldCatalogModeColWidth1 As Integer
        Dim OldCatalogModeColWidth2 As Integer
        Dim wdiff1 As Integer
        Dim wdiff2 As Integer

        MyH0 = 80
        MyH = MyH0 + tempValue
        MyW = Int(MyH * 4 / 3 + 0.5)
        HBT = 5
        VBT = 7
        LBT = 7
        ' One label line of the thumbnail font with a 2-pixel margin above and below: 16 at 96 dpi.
        MyLH = CInt(GetThumbNailFontSize() * CPointToPixelY) + 4

        If FlagDate = False Then
            ' Total cell height is the top gap, image, label gap and one label line, plus a second
            ' label line when dates are shown. With MyH 100 and MyLH 16 this gives 130, or 146
            ' with dates.
            totalBT = VBT + MyH + LBT + MyLH
        Else
            totalBT = VBT + MyH + LBT + MyLH * 2
        End If
        OldCatalogModeColWidth1 = CatalogModeColWidth1(0)
        OldCatalogModeColWidth2 = CatalogModeColWidth2(0)
        CatalogModeColWidth1(0) = MyW + 8
        CatalogModeColWidth2(0) = MyW + 8
        ' The change in image-column width is added to every later edge, so the user's other
        ' column widths are kept when the thumbnail size changes.
        wdiff1 = CatalogModeColWidth1(0) - OldCatalogModeColWidth1
        wdiff2 = CatalogModeColWidth2(0) - OldCatalogModeColWidth2
        If FlagInit Then
            CatalogModeColWidth1(1) = CatalogModeColWidth1(0) + 140
            ' On first set-up, edges are built from stored default widths. A -1 in slot 1, or any
            ' edge that does not come out above 1, drops to the fixed widths below. The jump is
            ' taken only when all five edges are valid.
            If m_CatalogModeColWidth2Def(1) <> -1 Then
                CatalogModeColWidth2(1) = CatalogModeColWidth2(0) + m_CatalogModeColWidth2Def(1)
                If CatalogModeColWidth2(1) > 1 Then
                    CatalogModeColWidth2(2) = CatalogModeColWidth2(1) + m_CatalogModeColWidth2Def(2)
                    If CatalogModeColWidth2(2) > 1 Then
                        CatalogModeColWidth2(3) = CatalogModeColWidth2(2) + m_CatalogModeColWidth2Def(3)
                        If CatalogModeColWidth2(3) > 1 Then
                            CatalogModeColWidth2(4) = CatalogModeColWidth2(3) + m_CatalogModeColWidth2Def(4)
                            If CatalogModeColWidth2(4) > 1 Then
                                CatalogModeColWidth2(5) = CatalogModeColWidth2(4) + m_CatalogModeColWidth2Def(5)
                                If CatalogModeColWidth2(5) > 1 Then
                                    GoTo 999
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' With MyW 133, column 0 ends at 141 and these widths give edges 291, 391, 451, 601
            ' and 751.
            CatalogModeColWidth2(1) = CatalogModeColWidth2(0) + 150
            CatalogModeColWidth2(2) = CatalogModeColWidth2(1) + 100
            CatalogModeColWidth2(3) = CatalogModeColWidth2(2) + 60
            CatalogModeColWidth2(4) = CatalogModeColWidth2(3) + 150
            CatalogModeColWidth2(5) = CatalogModeColWidth2(4) + 150
        Else
            CatalogModeColWidth1(1) += wdiff1
            CatalogModeColWidth2(1) += wdiff2
            CatalogModeColWidth2(2) += wdiff2
            CatalogModeColWidth2(3) += wdiff2
            CatalogModeColWidth2(4) += wdiff2
            CatalogModeColWidth2(5) += wdiff2
        End If
999:
        CatalogModeRowHeight = MyH + 8

        ' Called last, after MyW and MyH hold the new size.
        Call MakeNoImagehBitmap()
    End Sub
#End Region

End Class
End Namespace
