' Draws the rows of the album thumbnail detail list onto a GDI device context, either one row per
' picture (page-number span, thumbnail, contents) or one row per page (page number, layout name,
' layout preview, picture file names). It also builds the row and column grid in PicRowCol that
' maps each picture to its place in the list, and keeps the scroll position and selection of the
' list in step with the main view. Every drawing routine turns a 1-based row into a y position as
' ThumbNailDetailHeaderHeight plus emRowHeight times (row minus 1 minus m_ThumbNailDetailRow), so
' m_ThumbNailDetailRow is the count of rows scrolled off the top. GetRowCol must have filled
' PicRowCol before the per-picture drawing and visibility checks run.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form
#Region "定数定義"

#End Region

#Region "サムネイル明細表示"
    ''' <summary>
    ''' Draws the text of one picture row. The page number appears once per page, in a box spanning
    ''' that page's rows, and only when this picture sits on the middle row of the span. The row's
    ''' contents are always drawn.
    ''' </summary>
    Private Sub DrawDetailText(ByVal pHDC As Integer, ByVal IntNum As Integer)
        Dim RectItem As RECTEx
        Dim StrPageDateTime As String
        Dim PageNum As Integer
        Dim w1 As Integer
        Dim DetailRow As Integer
        Dim BeforePageNum As Integer
        Dim NextPageNum As Integer

        ' An empty PicRowCol (upper bound -1) or an index past its end means there is no grid cell
        ' to draw.
        If cDrawPicture.GetUbound(PicRowCol, 0) = -1 Then Exit Sub
        If cDrawPicture.GetUbound(PicRowCol, 0) < IntNum Then
            Exit Sub
        End If
        ' Horizontal offset of the picture's column block; column 1 gives 0, column 2 gives one
        ' ThumbNailDetailColWidth(4).
        w1 = ThumbNailDetailColWidth(4) * (PicRowCol(IntNum).Col - 1)
        ' Zero-based row relative to the first visible row, for DrawDetailContents.
        DetailRow = PicRowCol(IntNum).Row - 1 - m_ThumbNailDetailRow
        If Not IsRowVisible(PicRowCol(IntNum).Row) Then Exit Sub
        ' Page span bounds are made relative to the scroll offset so they can be used directly as
        ' row multipliers below.
        BeforePageNum = GetBeforePageNum(IntNum) - m_ThumbNailDetailRow
        NextPageNum = GetNextPageNum(IntNum) - m_ThumbNailDetailRow
        ' Middle row of the page span. For example, before 2 and next 5 give CInt((2+1+5)/2) = 4,
        ' so the number is drawn on row 4 plus the scroll offset. CInt rounds halves to even, so
        ' 4.5 becomes 4.
        If PicRowCol(IntNum).Row = CInt((BeforePageNum + 1 + NextPageNum) / 2) + m_ThumbNailDetailRow Then
            PageNum = cPageAttribute.GetPicPageNum(IntNum)
            ' The page number is not drawn while that page is part of the current page selection.
            If SelectedPageNum = 0 Or (SelectedPageNum > 0 And Not IsPageSelected(PageNum)) Then
                ' The box covers every row from BeforePageNum to NextPageNum, and DrawItem centres
                ' the number vertically inside it.
                Call SetRect(RectItem, w1, ThumbNailDetailHeaderHeight + emRowHeight * BeforePageNum, w1 + ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * NextPageNum)
                Call DrawItem(pHDC, CStr(PageNum), RectItem, DT_CENTER, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, True, True)
            End If
        End If
        Call DrawDetailContents(pHDC, IntNum, DetailRow, RGB(0, 0, 0))
    End Sub

    ''' <summary>
    ''' Draws the text of one page row. Here IntNum is both the page number and its 1-based row.
    ''' Columns are the page number (0 to ColWidth(0)), the layout name (ColWidth(1) to ColWidth(2))
    ''' and the picture file names (ColWidth(2) to the right edge of the picture box).
    ''' </summary>
    Private Sub DrawPageDetailText(ByVal pHDC As Integer, ByVal IntNum As Integer)
        Dim RectItem As RECTEx
        Dim ld As Object
        Dim sPos As Integer
        Dim itemLayout As PageLayoutInfo
        Dim strLayoutName As String
        Dim strTemp As String
        Call SetRect(RectItem, 0, ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow), ThumbNailDetailColWidth(0), ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow) + emRowHeight)
        Call DrawItem(pHDC, CStr(IntNum), RectItem, DT_CENTER, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, True)

        '２行目
        Call SetRect(RectItem, ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow), ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow) + emRowHeight)
        ' Layout lookup key built as layout style * 100 + selected sheet number * LABEL_EDGE +
        ' paper flag, for example style 3, sheet 0, flag 1 gives "301". DrawPageDetailImage builds
        ' the same key, so the two must stay in step.
        ld = colLayoutInfo(CStr(tmPageInfo(IntNum).tmLayoutStyle * 100 + tmPageInfo(IntNum).tmSelectedPicSheetNum * LABEL_EDGE + tmPageInfo(IntNum).tmFlagSelectedPaper))
        ' When no layout matches the key, the layout column is left blank.
        If Not ld Is Nothing Then
            itemLayout = ld
            strLayoutName = itemLayout.tmLayoutName
            ' A line break is inserted just after the first slash, so "A/B" is drawn as "A/" on
            ' one line and "B" on the next.
            sPos = strLayoutName.IndexOf("/")
            If sPos >= 0 Then
                strTemp = strLayoutName.Insert(sPos + 1, vbCrLf)
                strLayoutName = strTemp
            End If
            Call DrawItem(pHDC, strLayoutName, RectItem, DT_CENTER, RGB(0, 0, 0), 9, mObjectCommon.nAlignV.mm_vCenter, True)
        End If

        '3行目
        Call SetRect(RectItem, ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow), picThumbNailDetail.Width, ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow) + emRowHeight)
        ' Lists the page's pictures in the remaining width of the row.
        Call DrawPagePicFileName(pHDC, IntNum, RectItem, RGB(0, 0, 0), 9)
    End Sub
    ''' <summary>
    ''' Returns the shooting date of picture IntNum as year-month-day text, read from the file in
    ''' the album temp folder. It returns an empty string for an empty slot, and "---" when the read
    ''' fails, the text has no space, the date part is empty, or the month or day parses to 0.
    ''' </summary>
    Private Function GetAlbumPicSATUEIBIDay(ByVal IntNum As Integer) As String
        Dim strResult As String
        Dim StrDateTime As String
        Dim Pos As Integer
        Dim r As Integer
        Dim StrPageDate As String
        Dim strPageTime As String
        Dim strTemp As String
        Dim strYear As String
        Dim strMonth As String
        Dim strDate As String
        Dim strHour As String
        Dim strMinute As String
        Dim strSecond As String
        ' Preallocated 30-character NUL buffer for GetTimeInfo to fill. gGetStrFromBuffer trims it
        ' afterwards.
        strTemp = New String(Chr(0), 30)
        If PicArray(IntNum) = String.Empty Then
            GetAlbumPicSATUEIBIDay = String.Empty
            Exit Function
        End If
        r = cDrawPicture.GetTimeInfo(m_AlbumTempDataFolderPath & PicArray(IntNum), strTemp)
        If r = 0 Then
            GetAlbumPicSATUEIBIDay = "---"
            Exit Function
        Else
            strTemp = cDrawPicture.gGetStrFromBuffer(strTemp)
            ' The first space separates the date part from the time part.
            Pos = strTemp.IndexOf(Space(1))
            If Pos < 0 Then
                GetAlbumPicSATUEIBIDay = "---"
                Exit Function
            Else
                StrDateTime = strTemp.Substring(0, Pos)
                If StrDateTime = String.Empty Then
                    GetAlbumPicSATUEIBIDay = "---"
                    Exit Function
                End If
                strYear = String.Empty
                strMonth = String.Empty
                strDate = String.Empty
                strHour = String.Empty
                strMinute = String.Empty
                strSecond = String.Empty
                StrPageDate = strTemp.Substring(Pos + 1)
                ' The date part is split into year, month and day. Val turns any unparsable part
                ' into 0, which the check below rejects.
                mPicNum.DateDevide(StrDateTime, strYear, strMonth, strDate)
                TimeDevideEx(StrPageDate, strHour, strMinute, strSecond)
                If Val(strMonth) = 0 Or Val(strDate) = 0 Then
                    GetAlbumPicSATUEIBIDay = "---"
                    Exit Function
                Else
                    ' Year is unpadded, month and day are two digits; year 2010, month 3, day 7
                    ' gives "2010-03-07".
                    strResult = Val(strYear).ToString("####0") & "-" & Val(strMonth).ToString("00") & "-" & Val(strDate).ToString("#00")
                End If
            End If
        End If
        GetAlbumPicSATUEIBIDay = strResult
    End Function
    ''' <summary>
    ''' Splits a colon-separated time into hour, minute and second. Each field is assigned only when
    ''' a colon follows it, so a field with no closing colon keeps the value passed in. The caller
    ''' passes empty strings.
    ''' </summary>
    Private Sub TimeDevideEx(ByVal strTime As String, ByRef strHour As String, ByRef strMinute As String, ByRef strSecond As String)
        Dim DevidePos As Integer
        DevidePos = strTime.IndexOf(":")
        If DevidePos >= 0 Then
            strHour = strTime.Substring(0, DevidePos)
            strTime = strTime.Substring(DevidePos + 1)
            DevidePos = strTime.IndexOf(":")
            If DevidePos >= 0 Then
                strMinute = strTime.Substring(0, DevidePos)
                strTime = strTime.Substring(DevidePos + 1)
                DevidePos = strTime.IndexOf(":")
                If DevidePos >= 0 Then
                    strSecond = strTime.Substring(0, DevidePos)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills Row and Col (both 1-based) of PicRowCol for every picture in album order. In
    ''' one-column style, picture m goes to row m. Otherwise a page's pictures run down consecutive
    ''' rows of one column. A following page with the same layout starts again at that page block's
    ''' first row in the next column, up to m_FlagColStyle columns. A different layout or a full set
    ''' of columns starts a new block on the row after the last one used.
    ''' </summary>
    Private Sub GetRowCol()
        Dim COL As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ROW As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim z As Integer
        i = 1
        j = 0
        COL = 1
        k = 0
        ' Total number of pictures in all pages; the loop stops once it has placed this many.
        l = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        Select Case m_FlagColStyle
            Case EnumColStyle.MM_1Col
                For m = 1 To cDrawPicture.GetUbound(PicRowCol, 0)
                    PicRowCol(m).Col = 1
                    PicRowCol(m).Row = m
                Next
            Case Else
                ' n is the number of pictures on page i, and z is the first row of the current
                ' block. m starts at 0 here because the For loop above did not run.
                n = cPageAttribute.GetKosu(i)
                z = j + 1
                Do
                    ' Next picture on the same page goes one row down in the same column.
                    If m < n Then
                        m = m + 1
                        j = j + 1
                    Else
                        ' Page finished. Example with two columns and three pages of three
                        ' pictures each, all with the same layout: pictures 1-3 go to rows 1-3 of
                        ' column 1, pictures 4-6 to rows 1-3 of column 2, and picture 7 to row 4
                        ' of column 1.
                        If Not cPageAttribute.IsLayoutDifferent(i, i + 1) Then
                            COL = COL + 1
                            If COL > m_FlagColStyle Then
                                j = j + 1
                                z = j
                                COL = 1
                            Else
                                j = z
                            End If
                        Else
                            j = j + 1
                            z = j
                            COL = 1
                        End If
                        i = i + 1
                        n = cPageAttribute.GetKosu(i)
                        ' m = 1 because the first picture of the new page is placed at the row
                        ' just chosen.
                        m = 1
                    End If
                    k = k + 1
                    If k > l Then Exit Do
                    ' Pictures beyond the bounds of PicRowCol are counted but not stored.
                    If k <= cDrawPicture.GetUbound(PicRowCol, 0) Then
                        PicRowCol(k).Col = COL
                        PicRowCol(k).Row = j
                    End If
                Loop
        End Select
    End Sub
    ''' <summary>
    ''' Walks the pictures in album order to find the one that opens (MM_Top, column 1) or closes
    ''' (last column) the given row. It returns the count of pictures passed before the match, since
    ''' the test runs before each step. In one-column style the row number itself is returned. With
    ''' no match, the total picture count is returned.
    ''' </summary>
    Private Function GetTopLastPicNumofThisRow(ByVal DetailRow As Integer, ByVal TopLast As EnumTopLast) As Integer
        Dim pageNum As Integer
        Dim PicNumInPage As Integer
        Dim COL As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ROW As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim blnAddFlag As Boolean
        Dim z As Integer
        Dim x As Integer
        i = 1
        j = 0
        COL = 0
        k = 1
        l = 0
        blnAddFlag = 0
        m = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        Select Case m_FlagColStyle
            Case EnumColStyle.MM_1Col
                GetTopLastPicNumofThisRow = DetailRow
                Exit Function
            Case Else
        End Select
        ' k is the column position within a block, j the running row position, and l the number of
        ' pictures passed so far.
        Do
            If TopLast = EnumTopLast.MM_Top Then
                If k = 1 And j = DetailRow Then
                    GetTopLastPicNumofThisRow = l
                    Exit Function
                End If
            Else
                If k = m_FlagColStyle And j = DetailRow Then
                    GetTopLastPicNumofThisRow = l
                    Exit Function
                End If
            End If
            ' pageNum holds the number of pictures on page i, not a page number. When PicNumInPage
            ' reaches it, the walk moves on to page i + 1.
            pageNum = cPageAttribute.GetKosu(i)
            If PicNumInPage = pageNum Then
                PicNumInPage = 0 '最初に戻す
                j = COL
                blnAddFlag = True
            End If
            If blnAddFlag Then
                ' The same-layout versus new-block choice follows GetRowCol. A block is advanced
                ' by the picture count of the page, and the column resets to 1.
                If Not cPageAttribute.IsLayoutDifferent(i, i + 1) Then
                    k = k + 1
                    If k > m_FlagColStyle Then
                        COL = COL + pageNum
                        j = COL
                        k = 1
                    End If
                Else
                    COL = COL + pageNum
                    j = COL
                    k = 1
                End If
                i = i + 1
            End If
            blnAddFlag = False
            PicNumInPage = PicNumInPage + 1
            j = j + 1
            l = l + 1
            If l >= m Then Exit Do
        Loop
        GetTopLastPicNumofThisRow = l
    End Function
    ''' <summary>
    ''' Draws the thumbnail of picture IntNum into its grid cell between ColWidth(1) and
    ''' ColWidth(2), shifted by its column block. An empty slot gets the grey 余白 label instead of an
    ''' image.
    ''' </summary>
    Private Sub DrawDetailImage(ByVal pHDC As Integer, ByVal IntNum As Integer)
        Dim nretc As Integer
        Dim i As Integer
        Dim j As Integer
        Dim RectItem As RECTEx
        Dim intW As Integer
        Dim intH As Integer
        Dim intRectW As Integer
        Dim intRectH As Integer
        Dim hDC As Integer
        Dim hBitmapPic As Integer
        Dim hOldBitmap As Integer
        Dim hOldStretchMode As Integer
        Dim OldStretchMode As Integer
        Dim strPicInfo As String
        Dim udtPicInfo As BitmapEx
        Dim Pitch As Integer
        Dim w1 As Integer
        Dim DetailRow As Integer
        Dim BeforePageNum As Integer
        Dim NextPageNum As Integer
        If cDrawPicture.GetUbound(PicRowCol, 0) = -1 Then Exit Sub
        If cDrawPicture.GetUbound(PicRowCol, 0) < IntNum Then Exit Sub
        w1 = ThumbNailDetailColWidth(4) * (PicRowCol(IntNum).Col - 1)
        If Not IsRowVisible(PicRowCol(IntNum).Row) Then Exit Sub
        intRectW = ThumbNailDetailColWidth(2) - ThumbNailDetailColWidth(1)
        intRectH = emRowHeight
        ' Stop when there is no thumbnail bitmap entry for this index.
        If IntNum > cDrawPicture.GetUbound(m_AlbumThumbBitmap, 0) Then Exit Sub
        If PicArray(IntNum) = String.Empty Then
            Call SetRect(RectItem, w1 + ThumbNailDetailColWidth(1), ThumbNailDetailHeaderHeight + emRowHeight * (PicRowCol(IntNum).Row - 1 - m_ThumbNailDetailRow), w1 + ThumbNailDetailColWidth(2), ThumbNailDetailHeaderHeight + emRowHeight * (PicRowCol(IntNum).Row - m_ThumbNailDetailRow))
            Call DrawItem(pHDC, "余白", RectItem, DT_CENTER, RGB(128, 128, 128), 8, mObjectCommon.nAlignV.mm_vCenter, True)
            Exit Sub
        End If
        hBitmapPic = m_AlbumThumbBitmap(IntNum).hBitmap
        If hBitmapPic <> 0 Then
            ' Reads the bitmap's width and height into udtPicInfo.
            Pitch = GetBitmapObject(hBitmapPic, Marshal.SizeOf(udtPicInfo), udtPicInfo)
            intW = udtPicInfo.bmWidth
            intH = udtPicInfo.bmHeight
            Dim lngHeight As Integer
            Dim lngWidth As Integer
            Dim lngTop As Integer
            Dim lngLeft As Integer
            ' Images whose width/height ratio rounds to 1.33 (for example 640x480) fill the cell
            ' with fixed small margins. Other images are fitted by their longer side and centred.
            If Round(CSng(intW) / CSng(intH), 2) = 1.33 Then
                lngLeft = 2
                lngTop = 3
                lngWidth = intRectW - 3
                lngHeight = intRectH - 4
            Else
                ' Example with a 100x60 cell and a 300x400 image: height 54, width 54*300/400 =
                ' 40.5, stored as 40 (halves round to even). This gives left (100-40)/2 = 30 and
                ' top (60-54)/2 = 3.
                If intW < intH Then
                    lngHeight = intRectH - 4 - 2
                    lngWidth = CSng(lngHeight) * CSng(intW) / intH
                Else
                    lngWidth = intRectW - 4 - 2
                    lngHeight = CSng(lngWidth) * CSng(intH) / intW
                End If
                lngLeft = (intRectW - lngWidth) / 2
                lngTop = (intRectH - lngHeight) / 2
            End If
            ' The bitmap is selected into a memory DC compatible with the target and stretched
            ' into place. The stretch mode is restored afterwards. The old bitmap goes back into
            ' the memory DC before DeleteDC, so the thumbnail bitmap itself stays alive in
            ' m_AlbumThumbBitmap.
            hDC = CreateCompatibleDC(pHDC)
            hOldBitmap = SelectObject(hDC, hBitmapPic)
            OldStretchMode = SetStretchBltMode(pHDC, PicQuality)
            Call SetBrushOrgEx(pHDC, 0, 0, 0)
            nretc = StretchBlt(pHDC, w1 + ThumbNailDetailColWidth(1) + lngLeft, ThumbNailDetailHeaderHeight + emRowHeight * (PicRowCol(IntNum).Row - 1 - m_ThumbNailDetailRow) + lngTop, lngWidth, lngHeight, hDC, 0, 0, intW, intH, SRCCOPY)
            Call SetStretchBltMode(pHDC, OldStretchMode)
            Call SelectObject(hDC, hOldBitmap)
            Call DeleteDC(hDC)
        End If
    End Sub
    ''' <summary>
    ''' Draws the layout preview bitmap of page IntNum between ColWidth(0) and ColWidth(1). The
    ''' preview is scaled into a paper-shaped box whose proportions come from the user paper size
    ''' (flags 8 and 9) or from fixed 297 and 210 values.
    ''' </summary>
    Private Sub DrawPageDetailImage(ByVal pHDC As Integer, ByVal IntNum As Integer)
        Dim nretc As Integer
        Dim RectItem As RECTEx
        Dim intW As Integer
        Dim intH As Integer
        Dim intRectW As Integer
        Dim intRectH As Integer
        Dim hDC As Integer
        Dim hBitmapPic As Integer
        Dim hOldBitmap As Integer
        Dim objItemLayout As Object
        Dim hOldStretchMode As Integer
        Dim OldStretchMode As Integer
        Dim strPicInfo As String
        Dim udtPicInfo As BitmapEx
        Dim Pitch As Integer
        Dim PaperBase As Single
        Dim PaperFore As Single
        Dim PaperOrientation As Integer
        Dim intLayoutStyle As Integer
        Dim intFlagSelectedPaperSize As Integer
        Dim intSelectedPicSheet As Integer
        Dim PaperWidth As Integer
        Dim PaperHeight As Integer
        Dim imagewidth As Integer
        Dim imageheight As Integer
        Dim itemLayout As PageLayoutInfo
        intRectW = ThumbNailDetailColWidth(1) - ThumbNailDetailColWidth(0)
        intRectH = emRowHeight

        With tmPageInfo(IntNum)
            intLayoutStyle = .tmLayoutStyle
            intSelectedPicSheet = .tmSelectedPicSheetNum
            intFlagSelectedPaperSize = .tmFlagSelectedPaper
        End With
        ' Same key formula as in DrawPageDetailText.
        objItemLayout = colLayoutInfo(CStr(intLayoutStyle * 100 + intSelectedPicSheet * LABEL_EDGE + intFlagSelectedPaperSize))
        If Not objItemLayout Is Nothing Then
            itemLayout = objItemLayout
            hBitmapPic = itemLayout.tmhBitmap
            Select Case intFlagSelectedPaperSize
                Case 8, 9
                    PaperBase = mUserTate
                    PaperFore = mUserYoko
                Case Else
                    PaperBase = 297
                    PaperFore = 210
            End Select
            If hBitmapPic <> 0 Then
                Pitch = GetBitmapObject(hBitmapPic, Marshal.SizeOf(udtPicInfo), udtPicInfo)
                intW = udtPicInfo.bmWidth
                intH = udtPicInfo.bmHeight
                ' PaperHeight is the horizontal extent and PaperWidth the vertical one, as the
                ' StretchBlt call shows. Example with an 80x60 cell and a landscape bitmap: width
                ' 72, height 72*210/297, which rounds to 51, at left offset 4. A portrait bitmap
                ' gets height 52 and width 37.
                If intW < intH Then
                    PaperWidth = intRectH - 8
                    PaperHeight = PaperWidth * PaperFore / PaperBase
                Else
                    PaperHeight = intRectW - 8
                    PaperWidth = PaperHeight * PaperFore / PaperBase
                End If
                hDC = CreateCompatibleDC(pHDC)
                hOldBitmap = SelectObject(hDC, hBitmapPic)
                OldStretchMode = SetStretchBltMode(pHDC, PicQuality)
                Call SetBrushOrgEx(pHDC, 0, 0, 0)
                ' Offsets of half the spare space centre the box in the cell. A half-pixel
                ' remainder is rounded when passed as an Integer.
                nretc = StretchBlt(pHDC, ThumbNailDetailColWidth(0) + (intRectW - PaperHeight) / 2, ThumbNailDetailHeaderHeight + emRowHeight * (IntNum - 1 - m_ThumbNailDetailRow) + (intRectH - PaperWidth) / 2, PaperHeight, PaperWidth, hDC, 0, 0, intW, intH, SRCCOPY)
                Call SetStretchBltMode(pHDC, OldStretchMode)
                ' The original bitmap is restored before the memory DC is deleted, so the layout's
                ' bitmap is not released here.
                Call SelectObject(hDC, hOldBitmap)
                Call DeleteDC(hDC)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a string into a rectangle with a font created for this call. The font height is
    ''' emFontSize points times CPointToPixelY pixels, and the weight is normal or bold. The font is
    ''' deselected and deleted at the end. lpRect is passed by value, so the shifts below affect
    ''' only this call.
    ''' </summary>
    Private Sub DrawItem(ByVal pHDC As Integer, ByVal strItem As String, ByVal lpRect As RECTEx, ByVal HorizontalAlign As Integer, ByVal emFontColor As Integer, ByVal emFontSize As Single, Optional ByVal VerticalAlign As mObjectCommon.nAlignV = mObjectCommon.nAlignV.mm_vCenter, Optional ByVal FlagWordBreak As Boolean = True, Optional ByVal blnFontBold As Boolean = False)

        Dim strTemp As String
        Dim tmpRECT As RECTEx
        Dim lHeight As Integer
        Dim HFont As Integer
        Dim HFontOld As Integer
        Dim strFont As String
        Dim fontweight As Integer
        Dim flag As Integer
        Dim nret As Integer
        Dim tmpPointF As Single

        Call SetTextColor(pHDC, emFontColor)
        Call SetBkMode(pHDC, TRANSPARENT)
        Call SetMapMode(pHDC, MM_TEXT)

        strFont = "MS Pゴシック"
        If Not blnFontBold Then
            fontweight = FW_NORMAL
        Else
            fontweight = FW_BOLD
        End If
        tmpPointF = emFontSize * cPublicVar.CPointToPixelY
        HFont = CreateFont(CInt(tmpPointF), 0, 0, 0, fontweight, 0, 0, 0, 1, 0, 0, 0, 0, strFont)
        HFontOld = SelectObject(pHDC, HFont)
        lHeight = -1
        ' For vertical centring the text is first measured into tmpRECT. The rectangle then moves
        ' down by half the spare height: a 40-pixel box with 14-pixel text moves down 13. Text
        ' taller than the box stays top-aligned because only a positive shift is applied.
        If VerticalAlign = mObjectCommon.nAlignV.mm_vCenter Then
            Call DrawTextExLong(pHDC, strItem, lHeight, tmpRECT, 11264, 0)
            Dim per As Integer
            per = (lpRect.intBottom - lpRect.intTop - (tmpRECT.intBottom - tmpRECT.intTop)) / 2
            If per > 0 Then
                Call OffsetRect(lpRect, 0, per)
            End If
        Else
            ' Without centring, 4 pixels are trimmed from the top and the bottom instead.
            InflateRect(lpRect, 0, -4)
        End If
        ' 4 pixels of padding on the left and right in every case.
        InflateRect(lpRect, -4, 0)
        ' The caller's horizontal alignment is combined with the base flags, and word wrapping is
        ' added only when FlagWordBreak is set.
        flag = 10240 Or HorizontalAlign
        If FlagWordBreak Then
            flag = flag Or DT_WORDBREAK
        End If
        nret = DrawTextExLong(pHDC, strItem, lHeight, lpRect, flag, 0)
        Call SelectObject(pHDC, HFontOld)
        Call DeleteObject(HFont)
    End Sub
    ''' <summary>
    ''' Draws the names of the pictures on page IntNum as "[name], [name], ..." in at most two
    ''' lines, fitted to the column width less AddHeight. The text is centred vertically using the
    ''' last measured height.
    ''' </summary>
    Private Sub DrawPagePicFileName(ByVal pHDC As Integer, ByVal IntNum As Integer, ByVal lpRect As RECTEx, ByVal emFontColor As Integer, ByVal emFontSize As Single)

        Dim lHeight As Integer
        Dim HFont As Integer
        Dim HFontOld As Integer
        Dim strFont As String
        Dim fontweight As Integer
        Dim flag As Integer
        Dim nret As Integer
        Dim tmpPointF As Single
        Dim ret As Integer
        Dim intKosu As Integer
        Dim strItem As String
        Dim strResult As String
        Dim Pos As Integer
        Dim w1 As Integer
        Dim t As Integer
        Dim temp As String
        Dim tmpRECT As RECTEx
        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim nTotal As Integer
        Dim blnAddView As Boolean
        ' intKosu is the page's picture count. nTotal is the count on all earlier pages, so this
        ' page's pictures are PicArray(nTotal + 1) to PicArray(nTotal + intKosu).
        intKosu = cPageAttribute.GetKosu(IntNum)
        tmpWidth = lpRect.intRight - lpRect.intLeft - AddHeight
        nTotal = cPageAttribute.GetTotalKosu(IntNum - 1)
        blnAddView = False

        Call SetTextColor(pHDC, emFontColor)
        Call SetBkMode(pHDC, TRANSPARENT)
        Call SetMapMode(pHDC, MM_TEXT)

        strFont = "MS Pゴシック"
        fontweight = FW_NORMAL
        tmpPointF = emFontSize * cPublicVar.CPointToPixelY
        HFont = CreateFont(CInt(tmpPointF), 0, 0, 0, fontweight, 0, 0, 0, 1, 0, 0, 0, 0, strFont)
        HFontOld = SelectObject(pHDC, HFont)
        temp = PicArray(nTotal + 1)
        If temp <> String.Empty Then
            ' The first five characters of each stored entry are dropped before display. Empty
            ' slots show as 余白.
            temp = temp.Substring(5)
        Else
            temp = "余白"
        End If
        strItem = "[" & temp & "]"
        t = 1
        ' Each pass measures the list built so far on a single line and then appends the next
        ' name. The first overflow adds a line break; the second ends the list.
        Do
            lHeight = -1
            Call DrawTextExLong(pHDC, strItem, lHeight, tmpRECT, 11264, 0)
            If (tmpRECT.intRight - tmpRECT.intLeft) > tmpWidth Then
                If Not blnAddView Then
                    ' The break goes before the last bracketed name. If two lines still overflow,
                    ' the text from before the break is split one name earlier instead. Pos > 0
                    ' keeps the break from landing before the first name.
                    If t > 1 Then
                        Pos = strItem.LastIndexOf("[")
                        temp = strItem
                        strItem = strItem.Insert(Pos, vbCrLf)
                        Call DrawTextExLong(pHDC, strItem, lHeight, tmpRECT, 11264, 0)
                        If (tmpRECT.intRight - tmpRECT.intLeft) > tmpWidth Then
                            Dim Str As String
                            Str = temp.Substring(0, Pos)
                            Pos = Str.LastIndexOf("[")
                            If Pos > 0 Then
                                strItem = temp.Insert(Pos, vbCrLf)
                            End If
                        End If
                    Else
                        ' With only the first name present, the break goes after it.
                        strItem = strItem & vbCrLf
                    End If
                    blnAddView = True
                Else
                    ' Second overflow: the list is cut just after the comma before the last name
                    ' and "・・・" is appended. For example "[A], [B]" then "[C]" on the next line,
                    ' followed by "[D]", becomes "[A], [B]" and "[C]," followed by the marker.
                    If t > 2 Then
                        Pos = strItem.LastIndexOf(", [")
                        strItem = strItem.Substring(0, Pos + 1)
                        strItem = strItem & "・・・"
                        Exit Do
                    Else
                        Exit Do
                    End If
                End If
            End If
            t = t + 1
            If t > intKosu Then Exit Do
            temp = PicArray(nTotal + t)
            If temp <> String.Empty Then
                temp = temp.Substring(5)
            Else
                temp = "余白"
            End If
            strItem = strItem & ", [" & temp & "]"
        Loop While t <= intKosu
        tmpHeight = tmpRECT.intBottom - tmpRECT.intTop
        Dim per As Integer
        per = (lpRect.intBottom - lpRect.intTop - tmpHeight) / 2
        If per > 0 Then
            Call OffsetRect(lpRect, 0, per)
        End If

        InflateRect(lpRect, -4, 0)
        ' Drawn with the base flags only, so wrapping comes solely from the inserted line breaks.
        flag = 10240

        nret = DrawTextExLong(pHDC, strItem, lHeight, lpRect, flag, 0)

        Call SelectObject(pHDC, HFontOld)
        Call DeleteObject(HFont)
    End Sub
#End Region

#Region "サムネール明細取得"
    Private Sub picThumbNailDetail_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles picThumbNailDetail.GotFocus
        ' Records that the detail list has keyboard focus.
        FlagPicThumbnailDetailGetFocus = True
    End Sub
    ''' <summary>
    ''' Scrolls the detail list by LABEL_EDGE per wheel event, up when Delta is positive and down
    ''' otherwise. The value is clamped to 0 and to Maximum - LargeChange + 1, the highest value a
    ''' user can reach with the scroll bar. If assigning the value throws, the Catch jumps to the
    ''' matching end instead.
    ''' </summary>
    Private Sub picThumbNailDetail_MouseWheel(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picThumbNailDetail.MouseWheel
        Dim vsb As System.Windows.Forms.VScrollBar
        Try
            vsb = VScroll1
            With vsb
                If .Visible Then
                    If eventArgs.Delta > 0 Then
                        If .Value - LABEL_EDGE >= 0 Then
                            .Value = .Value - LABEL_EDGE
                        Else
                            .Value = 0
                        End If
                    Else
                        If .Value + LABEL_EDGE < .Maximum - .LargeChange + 1 Then
                            .Value = .Value + LABEL_EDGE
                        Else
                            .Value = .Maximum - .LargeChange + 1
                        End If
                    End If
                End If
            End With
        Catch
            If eventArgs.Delta > 0 Then
                VScroll1.Value = 0
            Else
                VScroll1.Value = (VScroll1.Maximum - VScroll1.LargeChange) + 1
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A 1-based row is visible when it lies between m_ThumbNailDetailRow + 1 and
    ''' m_ThumbNailDetailRow + GetDetailRow(). For example, offset 10 with 8 rows shows rows 11 to
    ''' 18.
    ''' </summary>
    Private Function IsRowVisible(ByVal tmpRow As Integer) As Boolean

        Dim nCnt As Integer

        nCnt = GetDetailRow()

        If tmpRow >= m_ThumbNailDetailRow + 1 And tmpRow <= m_ThumbNailDetailRow + nCnt Then
            IsRowVisible = True
        Else
            IsRowVisible = False
        End If

    End Function
    ''' <summary>
    ''' Copies the main view's selection into the detail list and refreshes it. In picture style, a
    ''' multi-selection (an upper bound above 0, so at least two entries) or the single selected
    ''' picture becomes SelectedDetailArray, and the page selection is cleared. In other styles, a
    ''' page selection is set up instead.
    ''' </summary>
    Public Sub picThumbNailSelectChange()
        If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
            If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
                ' The copy keeps the source's upper bound, and SelectedDetailNum holds its element
                ' count.
                ReDim SelectedDetailArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
                Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, SelectedDetailArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
                SelectedDetailNum = cDrawPicture.GetUbound(SelectedDetailArray, 0) + 1
                SelectedPageNum = 0
                ReDim SelectedPageArray(0)
                ' When the first selected picture's row is off screen, the list scrolls so the row
                ' of the first picture of page m_PageNumL is at the top.
                If Not IsRowVisible(PicRowCol(SelectedDetailArray(0)).Row) Then
                    m_ThumbNailDetailRow = SetValidThumbNailDetailRow(PicRowCol(cPageAttribute.GetTotalKosu(m_PageNumL - 1)).Row)
                    If VScroll1.Visible Then
                        ' FlagScroll is True only while VScroll1.Value is assigned from code.
                        FlagScroll = True
                        VScroll1.Value = m_ThumbNailDetailRow
                        FlagScroll = False
                    End If
                End If
            ElseIf m_FlagPicSelected Then
                ReDim SelectedDetailArray(0)
                SelectedPageNum = 0
                ReDim SelectedPageArray(0)
                SelectedDetailNum = 1
                SelectedDetailArray(0) = m_SelectedPicNum
                If Not IsRowVisible(PicRowCol(SelectedDetailArray(0)).Row) Then
                    m_ThumbNailDetailRow = SetValidThumbNailDetailRow(PicRowCol(cPageAttribute.GetTotalKosu(m_PageNumL - 1)).Row)
                    If VScroll1.Visible Then
                        FlagScroll = True
                        VScroll1.Value = m_ThumbNailDetailRow
                        FlagScroll = False
                    End If
                End If
            Else
                ReDim SelectedDetailArray(0)
                SelectedPageNum = 0
                ReDim SelectedPageArray(0)
                SelectedDetailNum = 0
            End If
        Else
            Call SetPageSelect_ThumbNailDetailRow()
            If VScroll1.Visible Then
                FlagScroll = True
                VScroll1.Value = m_ThumbNailDetailRow
                FlagScroll = False
            End If
        End If
        picThumbNailDetail.Refresh()
    End Sub
    ''' <summary>
    ''' Number of rows that fit completely below the header, rounded down. For example, height 500,
    ''' header 20 and row height 60 give 8; height 490 gives 470/60, stored as 7.
    ''' </summary>
    Private Function GetPerfectVisibleDetailRow() As Integer
        Dim LngAnswer As Integer
        Dim AllRowNum As Single
        LngAnswer = Int(CSng(picThumbNailDetail.Height - ThumbNailDetailHeaderHeight) / CSng(emRowHeight))
        AllRowNum = CSng(picThumbNailDetail.Height - ThumbNailDetailHeaderHeight) / CSng(emRowHeight)
        Return LngAnswer
    End Function

    ''' <summary>
    ''' Scrolls so the current page's pictures are in view. MinRow is the row of the page's first
    ''' picture, and MaxRow assumes the page's pictures fill consecutive rows. Example: MinRow 5 and
    ''' 4 pictures give MaxRow 8; offset 2 with 6 full rows leaves the view alone, while offset 6
    ''' scrolls to SetValidThumbNailDetailRow(4).
    ''' </summary>
    Private Sub SetThumbNailDetailRow()
        Dim PageNum As Integer
        Dim MinRow As Integer
        Dim MaxRow As Integer
        '選択ページに含まれる最初の図の行で選択ページに含まれる図の存在する行数以下かどうか
        'または選択ページに含まれる最初の図の行＋選択ページに含まれる行数－1が
        '表示可能行数の最大値より大きければ最適な表示をする。
        PageNum = cPageAttribute.GetTotalKosu(m_PageNumL - 1) + 1
        MinRow = PicRowCol(PageNum).Row
        MaxRow = MinRow - 1 + cPageAttribute.GetKosu(m_PageNumL)
        '選択ページに含まれるどれかの図が表示されており、しかも全部は表示されていない場合を除く
        If m_ThumbNailDetailRow > MinRow - 1 Or m_ThumbNailDetailRow + GetPerfectVisibleDetailRow() < MaxRow Then
            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(MinRow - 1)
        End If
        ' A negative result is clamped back through SetValidThumbNailDetailRow(0).
        If m_ThumbNailDetailRow < 0 Then
            m_ThumbNailDetailRow = SetValidThumbNailDetailRow(0)
        End If
    End Sub
    ''' <summary>
    ''' Resets the selection to a single detail entry holding the selected page when it is visible,
    ''' otherwise the left page m_PageNumL. It then adjusts the scroll position through
    ''' SetThumbNailDetailRow.
    ''' </summary>
    Private Sub SetPageSelect_ThumbNailDetailRow()
        SelectedPageNum = 0
        ReDim SelectedPageArray(0)
        SelectedDetailNum = 1
        ReDim SelectedDetailArray(0)
        If m_FlagPageSelected And IsPageVisible(m_SelectedPageNum) Then
            If cPublicVar.LayoutType = LayoutPage.SinglePage Then
                SelectedDetailArray(0) = cPublicVar.m_PageNumL
            ElseIf cPublicVar.LayoutType = LayoutPage.Single_DoublePage Then
                SelectedDetailArray(0) = m_SelectedPageNum
            Else
                SelectedDetailArray(0) = m_SelectedPageNum
            End If
        ElseIf IsPageVisible(m_PageNumL) Then
            SelectedDetailArray(0) = m_PageNumL
        End If
        Call SetThumbNailDetailRow()
    End Sub
    ''' <summary>
    ''' Checks whether picture IntNum belongs to the page or pages on display. In single-page layout
    ''' that is page m_PageNumL. Otherwise it is pages m_PageNumL and m_PageNumL + 1, or only page 1
    ''' when m_PageNumL is 0. Example: pages holding 4, 3 and 5 pictures with m_PageNumL = 2 in a
    ''' two-page layout give pictures 5 to 12.
    ''' </summary>
    Private Function IsPicVisible(ByVal IntNum As Integer) As Boolean
        Dim tmpStartPicnum As Integer
        Dim tmpEndPicNum As Integer
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            tmpStartPicnum = cPageAttribute.GetTotalKosu(m_PageNumL - 1) + 1
            tmpEndPicNum = tmpStartPicnum + cPageAttribute.GetKosu(m_PageNumL) - 1
        ElseIf cPublicVar.LayoutType = LayoutPage.Single_DoublePage Then
            tmpStartPicnum = cPageAttribute.GetTotalKosu(m_PageNumL - 1) + 1
            tmpEndPicNum = cPageAttribute.GetTotalKosu(m_PageNumL + 1)
        Else
            If cPublicVar.m_PageNumL = 0 Then
                tmpStartPicnum = 1
                tmpEndPicNum = tmpStartPicnum + cPageAttribute.GetKosu(m_PageNumL + 1) - 1
            Else
                tmpStartPicnum = cPageAttribute.GetTotalKosu(m_PageNumL - 1) + 1
                tmpEndPicNum = cPageAttribute.GetTotalKosu(m_PageNumL + 1)
            End If
        End If
        If IntNum >= tmpStartPicnum And IntNum <= tmpEndPicNum Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' In single-page layout only m_PageNumL counts as visible; otherwise m_PageNumL + 1 counts as
    ''' well.
    ''' </summary>
    Private Function IsPageVisible(ByVal PageNum As Integer) As Boolean
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = PageNum Then
                Return True
            End If
        Else
            If m_PageNumL = PageNum Or m_PageNumL + 1 = PageNum Then
                Return True
            End If
        End If
        Return False
    End Function
#End Region
End Class
End Namespace
