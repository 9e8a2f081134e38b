' Builds cached thumbnail images of page layouts and carries out multi-selection move and delete
' commands for the album. MakecollayoutInfo walks every page and asks a TemplateDraw routine to
' paint a preview only when the Hashtable colLayoutInfo has no entry for that page's style, sheet
' and paper key. TemplateDraw4 paints style 3 into a GDI memory bitmap and stores it under that
' key. The menu handlers call MultiForward or MultiBackward, which pick a destination and call
' MultiPicMove, MultiPageMoveEx or MultiDetailPageMove. MultiDelete picks one of three delete
' routines. The batch routines copy and sort the selection, hide PageBackPanel and set
' FlagThumbnailNotRefresh, then undo both and refresh the thumbnails once at the end.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints the layout preview for style 3 on the given sheet and paper. It fills a bitmap with
    ''' white, then computes a grid of photo cells in the bitmap's millimetre space, scaling every
    ''' style measurement by tmScale. It draws an optional header bar, then a photo frame with
    ''' optional title and comment boxes under it for each cell, then an optional footer bar. The
    ''' bitmap handle and layout name are then cached in colLayoutInfo.
    ''' </summary>
    Private Sub TemplateDraw4(ByVal tmSelectedPicSheetNum As Integer, ByVal tmFlagSelectedPaper As Integer)
        Dim tmHBand As Single
        Dim tmFBand As Single
        Dim bm As cPublicVar.BitmapEx
        Dim tmFlagTitle As Boolean
        Dim tmFlagComment As Boolean
        Dim tmFlagHeader As Boolean
        Dim tmFlagFooter As Boolean
        Dim tmMarginNum As Integer
        Dim tmFBandY As Single
        Dim m As Drawing.Graphics
        Dim tmHPV As Integer
        Dim tmFPV As Integer
        Dim tmLM As Single
        Dim tmRM As Single
        Dim tmUM As Single
        Dim tmDM As Single
        Dim tmPPV As Single
        Dim tmPPH As Single
        Dim tmPGX As Single
        Dim X As Integer
        Dim tmBrush As Integer
        Dim tmOldBrush As Integer
        Dim tmPen As Integer
        Dim tmOldPen As Integer
        Dim ret As Integer
        Dim m_ThumbNailDC As Integer
        Dim m_ThumbnailOldBmp As Integer
        Dim PicX As Single
        Dim PicY As Single
        Dim PicNum As Integer
        Dim tmLayoutInfo As PageLayoutInfo
        Dim m_ThumbnailBm As Integer
        Dim yyy As Integer
        Dim xxx As Integer
        Dim tmTateNum As Integer
        Dim tmKoma As Single
        Dim tmScale As Single
        Dim tmKomaH As Single
        Dim tmTateSpace As Single
        Dim tmTakasa As Single
        Dim tmSize As Size
        Dim tmNextY As Single
        Dim tmYokonum As Integer
        Dim tmCaptionX0 As Single
        Dim tmTitleH As Single
        Dim tmCommentH As Single
        Dim tmCommentX As Single
        Dim tmPGY As Single
        Dim tmCaptionY As Single
        Dim tmPCV As Single
        Dim tmPCY As Single
        Dim tmPhotoMin As Single
        Dim tmCommentMaxW As Single
        Dim tmNextX As Single
        Dim tmCommentY As Single
        Dim tmLMX0 As Single
        Dim tmCaptionW As Single
        Dim tmScaleHt As Single
        Dim tmScaleWd As Single
        Dim tmTateSpaceY As Single
        Dim tmYokoSpaceY As Single
        Dim tmPCH As Single
        Dim tmnRatio As Single
        Dim tmSelectedPaper As XlsxReport.XLSX_ORIENTATION
        ' Even paper flags 0, 2, 4, 6 and 8 are treated as landscape and every other flag as
        ' portrait; for example, flag 3 gives portrait.
        Select Case tmFlagSelectedPaper
            Case 0, 2, 4, 6, 8
                tmSelectedPaper = XlsxReport.XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE
            Case Else
                tmSelectedPaper = XlsxReport.XLSX_ORIENTATION.XLSX_ORI_PORTRAIT
        End Select
        m_ThumbnailBm = GethBitmap(tmSelectedPaper, tmFlagSelectedPaper)

        ' A zero handle means there is no bitmap to draw on, so nothing is painted or cached.
        If m_ThumbnailBm = 0 Then
            Exit Sub
        End If
        ' PicNum is a gap in style units. When both title and comment are shown it is added to the
        ' title band and later subtracted from the drawn title box, which leaves a gap above the
        ' comment box. When a title is shown without a comment it is reset to 0, so the title box
        ' fills its band.
        PicNum = 3

        GetBitmapObject(m_ThumbnailBm, Marshal.SizeOf(bm), bm)
        ' The screen HDC of the picture box is only borrowed to create a compatible memory DC and
        ' is released at once. The bitmap is selected into the memory DC, and the previous bitmap
        ' is kept so it can be put back before DeleteDC.
        m = picThumbNailDetail.CreateGraphics
        X = m.GetHdc.ToInt32
        m_ThumbNailDC = CreateCompatibleDC(X)
        m.ReleaseHdc(X)
        m.Dispose()
        m_ThumbnailOldBmp = SelectObject(m_ThumbNailDC, m_ThumbnailBm)
        tmSize = New Size(bm.bmWidth, bm.bmHeight)
        Dim RetVal As Integer
        ' The raster operation &HFF0062 is the GDI WHITENESS code, so the whole bitmap starts out
        ' white.
        RetVal = PatBlt(m_ThumbNailDC, 0, 0, tmSize.Width, tmSize.Height, &HFF0062)
        Dim bm2Width As Single
        ' GetAlbumPaperSize supplies the paper width and height, which are used only to derive
        ' tmScale. tmPGY is overwritten below with the bitmap's own height. tmScale is the bitmap
        ' extent in millimetres divided by the paper extent. For example, a bitmap 100 mm wide on
        ' a 297 mm landscape paper gives about 0.337.
        Call GetAlbumPaperSize(tmFlagSelectedPaper, bm2Width, tmPGY, False)
        If tmSelectedPaper = XlsxReport.XLSX_ORIENTATION.XLSX_ORI_LANDSCAPE Then
            tmScale = tmSize.Width * CPixelToMillX / bm2Width
        Else
            tmScale = tmSize.Height * CPixelToMillY / tmPGY
        End If

        ' Every layout value comes from tmStyle with a first index of 3, which matches layout
        ' style 3 in MakecollayoutInfo.
        tmTateNum = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTatenum
        tmYokonum = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmYokonum
        tmFlagTitle = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagTitle
        tmFlagComment = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagComment
        tmFlagHeader = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagHeader
        tmFlagFooter = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagFooter
        tmMarginNum = tmTateNum * tmYokonum
        tmHPV = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHPV
        tmFPV = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFPV
        ' The header band includes its spacing tmHPV. The header rectangle later subtracts that
        ' spacing, so only the head height is filled.
        If tmFlagHeader Then
            tmHBand = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHeadH + tmHPV
        Else
            tmHBand = 0
        End If
        If tmFlagFooter Then
            tmFBand = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFootH + tmFPV
        Else
            tmFBand = 0
        End If
        ' The drawable page extent is taken from the bitmap size in millimetres, reduced by 0.5.
        tmPGX = (tmSize.Width * CPixelToMillX - 0.5)
        tmPGY = (tmSize.Height * CPixelToMillY - 0.5)
        tmPPH = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPH * tmScale
        tmPPV = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPV * tmScale
        tmLM = Lmargin(tmFlagSelectedPaper) * tmScale
        tmRM = Rmargin(tmFlagSelectedPaper) * tmScale
        tmUM = Umargin(tmFlagSelectedPaper) * tmScale
        tmDM = Dmargin(tmFlagSelectedPaper) * tmScale

        If tmFlagTitle Then
            If tmFlagComment Then
                tmTitleH = (tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTitleH + PicNum) * tmScale
            Else
                tmTitleH = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTitleH * tmScale
                PicNum = 0
            End If
        Else
            tmTitleH = 0
        End If
        tmCommentMaxW = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentMaxW * tmScale
        If tmFlagComment Then
            tmCommentH = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentH * tmScale
        Else
            tmCommentH = 0
        End If
        tmHBand = tmHBand * tmScale
        tmFBand = tmFBand * tmScale
        tmnRatio = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmnRatio
        tmPhotoMin = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPhotoMin * tmScale
        If tmFlagTitle = False And tmFlagComment = False Then
            tmPCH = 0
        Else
            tmPCH = tmStyle(3, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPCV * tmScale
        End If
        ' Cell height is the page height minus the gaps between rows, the title, comment and
        ' caption bands of each row, the margins, and the header and footer, divided by the row
        ' count. Example: 200 high, 2 rows, gap 5, bands 22 per row, margins 10+10, header 15 →
        ' (200−5−44−20−15)/2 = 58. With zero rows the Single division gives infinity.
        tmTakasa = tmPGY - (tmTateNum - 1) * tmPPV - tmTateNum * (tmTitleH + tmCommentH + tmPCH) - tmUM - tmDM - tmHBand - tmFBand
        tmTakasa = tmTakasa / tmTateNum
        ' tmKomaH is the frame width implied by the cell height and ratio, and tmKoma is the width
        ' of one column.
        tmKomaH = tmTakasa * tmnRatio
        tmCaptionX0 = tmPCV
        tmKoma = tmPGX - tmLM - tmRM - (tmYokonum - 1) * tmPPH
        tmKoma = tmKoma / tmYokonum
        tmScaleWd = tmKoma / tmnRatio
        'Y方向用
        If tmKomaH <= tmKoma Then
            tmScaleHt = tmKomaH
            tmTakasa = tmTakasa
        Else
            tmScaleHt = tmKoma
            tmTakasa = tmScaleWd
        End If
        '下の行は縦２、横１での計算用
        '新しいタテの差額を求める
        If tmTateNum > 1 Then
            ' The vertical space left after fitting the cells and bands is spread over the gaps
            ' between rows. With a single row tmNextY stays 0.
            tmNextY = (tmPGY - tmTateNum * (tmTakasa + tmTitleH + tmCommentH + tmPCH) - tmHBand - tmFBand - tmUM - tmDM) / (tmTateNum - 1)
        End If
        If tmYokonum > 1 Then
            ' The horizontal space left after placing the frames is spread over the gaps between
            ' columns, using the fitted frame width.
            tmNextX = (tmPGX - tmLM - tmRM - tmYokonum * tmScaleHt) / (tmYokonum - 1)
        End If
        ' Row spacing is 0 for one row. For two rows with more slack than tmPPV it is half the
        ' slack. Otherwise the full slack is used.
        If tmTateNum = 1 Then
            tmYokoSpaceY = 0
        ElseIf tmTateNum = 2 And tmNextY > tmPPV Then
            tmYokoSpaceY = tmNextY / 2
        Else
            tmYokoSpaceY = tmNextY
        End If
        ' Column spacing follows the same pattern, halving the slack for two columns only when it
        ' exceeds twice tmPPH.
        If tmYokonum = 1 Then
            tmTateSpaceY = 0
        ElseIf tmYokonum = 2 And tmPCV = 0 And tmNextX > tmPPH * 2 Then
            tmTateSpaceY = tmNextX / 2
        Else
            tmTateSpaceY = tmNextX
        End If
        '1行、１列の場合のスペーシングセット
        If tmYokonum = 1 Then
            tmLMX0 = (tmPGX - tmLM - tmRM - tmScaleHt) / 2
        Else
            tmLMX0 = 0
        End If
        If tmTateNum = 1 Then
            tmTateSpace = (tmPGY - tmTitleH - tmCommentH - tmPCH - tmUM - tmDM - tmHBand - tmFBand - tmTakasa) / 2
        Else
            tmTateSpace = 0
        End If
        '最後の列の幅を予めセットしておく
        tmCaptionW = tmYokonum * (tmScaleHt + tmTateSpaceY) - tmTateSpaceY

        ' Each pen and brush is selected into the DC, used, and then replaced by the old object
        ' before DeleteObject. GDI will not delete an object that is still selected into a DC.
        If tmFlagHeader Then
            tmBrush = CreateSolidBrush(RGB(255, 210, 166))
            tmOldBrush = SelectObject(m_ThumbNailDC, tmBrush)
            tmPen = CreatePen(0, 1, RGB(0, 0, 0))
            tmOldPen = SelectObject(m_ThumbNailDC, tmPen)
            RectangleEx(m_ThumbNailDC, CInt((tmLM + tmLMX0) * CMillToPixelX), CInt(tmUM * CMillToPixelY), CInt((tmLM + tmLMX0 + tmCaptionW) * CMillToPixelX), CInt((tmUM + tmHBand - tmHPV * tmScale) * CMillToPixelY))
            ret = SelectObject(m_ThumbNailDC, tmOldPen)
            ret = DeleteObject(tmPen)
            ret = SelectObject(m_ThumbNailDC, tmOldBrush)
            ret = DeleteObject(tmBrush)
        End If

        ' These are the steps between cells. Horizontally it is frame width plus column gap.
        ' Vertically it is frame height, caption gap, title band, comment band and row spacing.
        tmCommentX = tmScaleHt + tmTateSpaceY
        tmCommentY = tmTitleH + tmTakasa + tmCommentH + tmPCH + tmYokoSpaceY

        ' The outer loop runs over columns and the inner loop over rows. tmCaptionY holds the
        ' cell's x coordinate and tmPCY its y coordinate. Each cell is drawn as photo frame, then
        ' title, then comment.
        For yyy = 1 To tmYokonum
            For xxx = 1 To tmTateNum
                tmCaptionY = (yyy - 1) * tmCommentX + tmLM + tmLMX0
                tmPCY = (xxx - 1) * tmCommentY + tmUM + tmHBand + tmTateSpace

                '写真枠描画
                tmBrush = CreateSolidBrush(RGB(185, 185, 255))
                tmOldBrush = SelectObject(m_ThumbNailDC, tmBrush)
                tmPen = CreatePen(0, 1, RGB(0, 0, 0))
                tmOldPen = SelectObject(m_ThumbNailDC, tmPen)
                RectangleEx(m_ThumbNailDC, CInt(tmCaptionY * CMillToPixelX), CInt(tmPCY * CMillToPixelY), CInt((tmCaptionY + tmScaleHt) * CMillToPixelX), CInt((tmPCY + tmTakasa) * CMillToPixelY))
                ret = SelectObject(m_ThumbNailDC, tmOldPen)
                ret = DeleteObject(tmPen)
                ret = SelectObject(m_ThumbNailDC, tmOldBrush)
                ret = DeleteObject(tmBrush)

                'タイトル枠描画
                PicX = tmCaptionY
                ' The title box starts below the photo frame plus the caption gap tmPCH.
                PicY = tmPCY + tmTakasa + tmPCH

                If tmFlagTitle Then
                    tmBrush = CreateSolidBrush(RGB(22, 142, 9))
                    tmOldBrush = SelectObject(m_ThumbNailDC, tmBrush)
                    tmPen = CreatePen(0, 1, RGB(0, 0, 0))
                    tmOldPen = SelectObject(m_ThumbNailDC, tmPen)
                    RectangleEx(m_ThumbNailDC, CInt(PicX * CMillToPixelX), CInt(PicY * CMillToPixelY), CInt((PicX + tmScaleHt) * CMillToPixelX), CInt((PicY + tmTitleH - PicNum * tmScale) * CMillToPixelY))
                    ret = SelectObject(m_ThumbNailDC, tmOldPen)
                    ret = DeleteObject(tmPen)
                    ret = SelectObject(m_ThumbNailDC, tmOldBrush)
                    ret = DeleteObject(tmBrush)
                End If

                'コメント枠描画
                If tmFlagComment Then
                    PicX = tmCaptionY
                    ' The comment box starts below the full title band, including any PicNum gap.
                    PicY = tmPCY + tmTakasa + tmPCH + tmTitleH
                    tmBrush = CreateSolidBrush(RGB(255, 255, 255))
                    tmOldBrush = SelectObject(m_ThumbNailDC, tmBrush)
                    tmPen = CreatePen(0, 1, RGB(0, 0, 0))
                    tmOldPen = SelectObject(m_ThumbNailDC, tmPen)
                    RectangleEx(m_ThumbNailDC, CInt(PicX * CMillToPixelX), CInt(PicY * CMillToPixelY), CInt((PicX + tmScaleHt) * CMillToPixelX), CInt((PicY + tmCommentH) * CMillToPixelY))
                    ret = SelectObject(m_ThumbNailDC, tmOldPen)
                    ret = DeleteObject(tmPen)
                    ret = SelectObject(m_ThumbNailDC, tmOldBrush)
                    ret = DeleteObject(tmBrush)
                End If
            Next xxx
        Next yyy

        If tmFlagFooter Then
            tmBrush = CreateSolidBrush(RGB(196, 255, 255))
            tmOldBrush = SelectObject(m_ThumbNailDC, tmBrush)
            tmPen = CreatePen(0, 1, RGB(0, 0, 0))
            tmOldPen = SelectObject(m_ThumbNailDC, tmPen)
            ' The footer's top is the page bottom minus the bottom margin and footer band, plus
            ' the footer spacing, so the drawn rectangle covers only the footer height.
            tmFBandY = tmPGY - tmDM - tmFBand + tmFPV * tmScale
            RectangleEx(m_ThumbNailDC, CInt((tmLM + tmLMX0) * CMillToPixelX), CInt(tmFBandY * CMillToPixelY), CInt((tmLM + tmLMX0 + tmCaptionW) * CMillToPixelX), CInt((tmFBandY + tmFBand - tmFPV * tmScale) * CMillToPixelY))
            ret = SelectObject(m_ThumbNailDC, tmOldPen)
            ret = DeleteObject(tmPen)
            ret = SelectObject(m_ThumbNailDC, tmOldBrush)
            ret = DeleteObject(tmBrush)
        End If

        Call DrawRectangle(m_ThumbNailDC, tmSize)

        ' Putting the old bitmap back before DeleteDC leaves m_ThumbnailBm usable as a standalone
        ' handle for the cache.
        SelectObject(m_ThumbNailDC, m_ThumbnailOldBmp)
        DeleteDC(m_ThumbNailDC)

        tmLayoutInfo.tmhBitmap = m_ThumbnailBm
        tmLayoutInfo.tmLayoutName = tmLayoutName(3, tmSelectedPicSheetNum, tmFlagSelectedPaper)

        ' The key is 300 + sheet × LABEL_EDGE + paper flag, the same formula MakecollayoutInfo
        ' uses with style 3. Hashtable.Item returns Nothing for a missing key, and an existing
        ' entry is left in place.
        If colLayoutInfo(CStr(300 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper)) Is Nothing Then
            colLayoutInfo.Add(CStr(300 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper), tmLayoutInfo)
        End If

    End Sub
    ''' <summary>
    ''' Creates the cache when it is first needed. Then for each page it builds the key from style ×
    ''' 100 + sheet × LABEL_EDGE + paper, and draws a preview only when that key is absent. Pages
    ''' that share style, sheet and paper therefore share one thumbnail. Styles other than 0 to 3
    ''' draw nothing.
    ''' </summary>
    Private Sub MakecollayoutInfo()

        Dim tmLayoutInfo As Object
        Dim tmLayoutStyle As Integer
        Dim i As Integer
        Dim tmFlagSelectedPaper As Integer
        Dim tmSelectedPicSheetNum As Integer
        If (colLayoutInfo Is Nothing) Then
            colLayoutInfo = New Hashtable
        End If

        '7.0.0 レイアウトの種類別で回す
        For i = 1 To m_TotalpageNum
            tmLayoutStyle = tmPageInfo(i).tmLayoutStyle
            tmSelectedPicSheetNum = tmPageInfo(i).tmSelectedPicSheetNum
            tmFlagSelectedPaper = tmPageInfo(i).tmFlagSelectedPaper
            tmLayoutInfo = colLayoutInfo.Item(CStr(tmLayoutStyle * 100 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper))
            If tmLayoutInfo Is Nothing Then
                Select Case tmLayoutStyle
                    Case 0
                        TemplateDraw1(tmSelectedPicSheetNum, tmFlagSelectedPaper)

                    Case 1
                        TemplateDraw2(tmSelectedPicSheetNum, tmFlagSelectedPaper)

                    Case 2
                        TemplateDraw3(tmSelectedPicSheetNum, tmFlagSelectedPaper)

                    Case 3
                        TemplateDraw4(tmSelectedPicSheetNum, tmFlagSelectedPaper)
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Moves the selected items so they land around item IntWk. If IntWk is past the highest
    ''' selection, ShiftStop is False and the destination drops by one after each cut. Example:
    ''' selected 3 and 4 with target 6 paste at 5 and then 4. If IntWk is before the lowest
    ''' selection, ShiftStop is True, the destination stays fixed and the remaining selected numbers
    ''' are raised by one after each paste. Example: 3 and 4 with target 2 become cut 4 paste 2,
    ''' then cut 4 paste 2. A target between the two leaves ShiftStop False.
    ''' </summary>
    Private Sub MultiPicMove(ByVal IntWk As Integer)
        Dim SrcPicNum As Integer
        Dim i As Integer
        Dim ShiftStop As Boolean
        Dim SelectedNum As Integer
        Dim SelectedArray() As Integer
        SelectedNum = SelectedDetailNum
        ' The copy is sized to the full selection array, and CopyArray sorts it ascending so the
        ' loop can take items from highest to lowest.
        ReDim SelectedArray(SelectedDetailArray.Length - 1)
        Try
            CopyArray(SelectedDetailArray, SelectedArray)
            m_FlagPicSelected = True
            m_AlbumForm.PageBackPanel.Visible = False
            If IntWk > GetMaxDetailNum() Then
                ShiftStop = False
            ElseIf IntWk < GetMinDetailNum() Then
                ShiftStop = True
            End If

            FlagThumbnailNotRefresh = True
            FlagPaint = True
            Me.Cursor = Cursors.WaitCursor
            ' Only the last pass (i = 1) passes True in the trailing arguments of ThisPicSelect,
            ' ShowIndicatedPage and PastePicInfo.
            For i = SelectedNum To 1 Step -1
                m_SelectedPicNum = SelectedArray(i - 1)
                If i > 1 Then
                    Call ThisPicSelect(True, m_SelectedPicNum, False)
                Else
                    Call ThisPicSelect(True, m_SelectedPicNum, True)
                End If
                Call CutPicInfo(False, False)
                If ShiftStop = False Then IntWk = IntWk - 1

                If i > 1 Then
                    If IsPicVisible(IntWk) = False Then Call ShowIndicatedPage(GetPicPageNum(IntWk), False, False)
                    ThisPicSelect(True, IntWk, False)
                    Call PastePicInfo(True, False, False)
                Else
                    If IsPicVisible(IntWk) = False Then Call ShowIndicatedPage(GetPicPageNum(IntWk), True, True)
                    Call ThisPicSelect(True, IntWk, True)
                    Call PastePicInfo(True, False, True)
                End If
                If ShiftStop = True Then
                    For SrcPicNum = 1 To SelectedNum
                        SelectedArray(SrcPicNum - 1) = SelectedArray(SrcPicNum - 1) + 1
                    Next
                End If

            Next i
            FlagPaint = False
            ResetSelect()
            m_AlbumForm.PageBackPanel.Visible = True

            FlagThumbnailNotRefresh = False
            picThumbNailDetailRefresh()
            Me.Cursor = Cursors.Default
            ' The undo entry is recorded only after the whole batch succeeds. The Catch path
            ' resets just the cursor and FlagPaint.
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
        Catch
            Me.Cursor = Cursors.Default
            FlagPaint = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills m_PageMoveInfo with the selected page range and destination, then PageMoveEx reads it.
    ''' PageMoveWhere is MM_MoveForward for both the forward and backward callers. FlagPaint is
    ''' raised only around the move.
    ''' </summary>
    Private Sub MultiPageMoveEx(ByVal PageNum As Integer)
        Dim SrcNo As Integer
        Dim SrcNo2 As Integer
        SrcNo = GetMinPageNum()
        SrcNo2 = GetMaxPageNum()
        m_PageMoveInfo.PageSrcFrom = SrcNo
        m_PageMoveInfo.PageSrcTo = SrcNo2
        m_PageMoveInfo.PageDest = PageNum
        m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward
        FlagPaint = True
        Call PageMoveEx()
        FlagPaint = False
        ReSetAlbumSelectedFlag()
    End Sub
    ''' <summary>
    ''' Does the same as MultiPageMoveEx but takes its range from the detail selection and leaves
    ''' FlagPaint untouched.
    ''' </summary>
    Private Sub MultiDetailPageMove(ByVal PageNum As Integer)
        Dim SrcNo As Integer
        Dim SrcNo2 As Integer
        SrcNo = GetMinDetailNum()
        SrcNo2 = GetMaxDetailNum()
        m_PageMoveInfo.PageSrcFrom = SrcNo
        m_PageMoveInfo.PageSrcTo = SrcNo2
        m_PageMoveInfo.PageDest = PageNum
        m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward
        Call PageMoveEx()

        ReSetAlbumSelectedFlag()

    End Sub
    ''' <summary>
    ''' The ByVal array parameter still refers to the caller's array object, so the sort affects the
    ''' caller's copy. DestArray must be at least as long as SrcArray, or Array.Copy throws.
    ''' </summary>
    Private Sub CopyArray(ByVal SrcArray() As Integer, ByVal DestArray() As Integer)
        Array.Copy(SrcArray, DestArray, SrcArray.Length)
        Array.Sort(DestArray)
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then deletes the selected pictures or blanks from the highest sorted
    ''' number to the lowest. Because of this order, a deletion that shifts later items down cannot
    ''' change the numbers still waiting. DoEvents lets the dialog close and repaint before the
    ''' batch starts.
    ''' </summary>
    Private Sub MultiPicDelete()
        Dim Answer As String
        Dim SelectedNum As Integer
        Dim SelectedArray() As Integer
        Dim i As Integer
        Dim DialogValue As DialogResult
        SelectedNum = SelectedDetailNum
        ReDim SelectedArray(SelectedDetailArray.Length - 1)
        Answer = "選択した写真・空白欄を削除します。よろしいですか？"

        DialogValue = MessageBox.Show(Answer, "写真・空白欄の削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)


        If DialogValue = DialogResult.No Then
            Exit Sub
        End If

        System.Windows.Forms.Application.DoEvents()
        Call CopyArray(SelectedDetailArray, SelectedArray)

        m_FlagPicSelected = True
        m_AlbumForm.PageBackPanel.Visible = False
        FlagThumbnailNotRefresh = True
        Me.Cursor = Cursors.WaitCursor
        For i = SelectedNum To 1 Step -1
            m_SelectedPicNum = SelectedArray(i - 1)
            Call ThisPicSelect(True, m_SelectedPicNum, True)
            Call PictureDelete(True, False, False)

        Next i
        ResetSelect()
        m_AlbumForm.PageBackPanel.Visible = True
        FlagThumbnailNotRefresh = False
        picThumbNailDetailRefresh()
        cAlbumMultiShow.SetTabPageText(m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicDelete, 0, 0)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Applies only to double-page layouts. It walks the sorted selection from the end. When an
    ''' even page above 2 is blank, the page just before it is also selected and blank, the earlier
    ''' entry is set to −1. Callers skip entries that are not positive, so only one page of such a
    ''' blank pair is deleted. Example: [5, 6], both blank, becomes [−1, 6]. tmpSelectedNum is not
    ''' changed.
    ''' </summary>
    Private Sub BlankPageOfDoublePageLayout(ByRef tmpSelectedArray() As Integer, ByRef tmpSelectedNum As Integer)
        Dim m_BlankPageNo As Boolean
        Dim m_PageNoPathBlank As Boolean
        Dim i As Integer
        Dim tmPage As Integer
        If LayoutType = LayoutPage.DoublePage Then
            For i = tmpSelectedNum To 1 Step -1
                If i >= 2 Then
                    m_PageNoPathBlank = False
                    m_BlankPageNo = False
                    tmPage = tmpSelectedArray(i - 1)
                    If tmPage > 2 And tmPage Mod 2 = 0 Then
                        m_BlankPageNo = IsPageBlank(tmPage)
                        If m_BlankPageNo = True Then
                            If tmPage - 1 = tmpSelectedArray(i - 2) Then
                                m_PageNoPathBlank = IsPageBlank(tmPage - 1)
                                If m_PageNoPathBlank = True Then
                                    tmpSelectedArray(i - 2) = -1
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub MultiPageDelete()

        Dim SrcPageNo As Integer
        Dim Answer As String
        Dim SelectedNum As Integer
        Dim SelectedArray() As Integer
        Dim i As Integer
        Dim DialogValue As DialogResult
        SelectedNum = SelectedPageNum
        ReDim SelectedArray(SelectedPageArray.Length - 1)
        ' Deletion is refused when the album is down to one page in single layout or two pages in
        ' double layout. This checks the page total, not the size of the selection.
        If LayoutType = LayoutPage.SinglePage Then
            If m_TotalPageNum = 1 Then
                Exit Sub
            End If
        Else
            If m_TotalPageNum = 2 Then
                Exit Sub
            End If
        End If

        Answer = "選択したページを削除します。よろしいですか？"

        DialogValue = MessageBox.Show(Answer, "ページの削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If DialogValue = DialogResult.No Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()

        Call CopyArray(SelectedPageArray, SelectedArray)

        Call BlankPageOfDoublePageLayout(SelectedArray, SelectedNum)


        FlagThumbnailNotRefresh = True
        m_AlbumForm.PageBackPanel.Visible = False
        Me.Cursor = Cursors.WaitCursor
        ' Pages are deleted from the highest number down. Entries marked −1 are skipped, and only
        ' the final pass passes True as the last argument of PageDelete.
        For i = SelectedNum To 1 Step -1
            SrcPageNo = SelectedArray(i - 1)
            If SrcPageNo > 0 Then
                ThisPageSelect(True, SrcPageNo)
                If i > 1 Then
                    PageDelete(SrcPageNo, False, True, False)
                Else
                    PageDelete(SrcPageNo, False, True, True)
                End If
            End If
        Next i

        m_AlbumForm.PageBackPanel.Visible = True
        FlagThumbnailNotRefresh = False
        picThumbNailDetailRefresh()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Deletes pages using the detail selection under the same page-count limits and blank-pair
    ''' handling as MultiPageDelete.
    ''' </summary>
    Private Sub MultiDetailPageDelete()

        Dim SrcPageNo As Integer
        Dim Answer As String
        Dim SelectedNum As Integer
        Dim SelectedArray() As Integer
        Dim i As Integer
        Dim DialogValue As DialogResult
        SelectedNum = SelectedDetailNum
        ReDim SelectedArray(SelectedDetailArray.Length - 1)
        If LayoutType = LayoutPage.SinglePage Then
            If m_TotalPageNum = 1 Then
                Exit Sub
            End If
        Else
            If m_TotalPageNum = 2 Then
                Exit Sub
            End If
        End If

        Answer = "選択したページを削除します。よろしいですか？"

        DialogValue = MessageBox.Show(Answer, "ページ削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If DialogValue = DialogResult.No Then
            Exit Sub
        End If

        Call CopyArray(SelectedDetailArray, SelectedArray)

        Call BlankPageOfDoublePageLayout(SelectedArray, SelectedNum)


        m_AlbumForm.PageBackPanel.Visible = False
        FlagThumbnailNotRefresh = True
        Me.Cursor = Cursors.WaitCursor
        For i = SelectedNum To 1 Step -1
            SrcPageNo = SelectedArray(i - 1)
            If SrcPageNo > 0 Then
                ThisPageSelect(True, SrcPageNo)
                If i > 1 Then
                    PageDelete(SrcPageNo, False, True, False)
                Else
                    PageDelete(SrcPageNo, False, True, True)
                End If
            End If
        Next i
        m_AlbumForm.PageBackPanel.Visible = True
        FlagThumbnailNotRefresh = False
        picThumbNailDetailRefresh()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' In picture style a detail selection moves pictures and otherwise a page selection moves
    ''' pages. In other display styles the detail selection is moved as pages. The destination is
    ''' one before the lowest selected number, and nothing happens if that would be below 1.
    ''' </summary>
    Private Sub MultiForward()
        Dim SrcNo As Integer

        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedDetailNum > 0 Then
                SrcNo = GetMinDetailNum() - 1
                If SrcNo < 1 Then
                    Exit Sub
                Else
                    MultiPicMove(SrcNo)
                End If
            ElseIf SelectedPageNum > 0 Then
                SrcNo = GetMinPageNum() - 1
                If SrcNo < 1 Then
                    Exit Sub
                Else
                    MultiPageMoveEx(SrcNo)
                End If
            End If
        Else
            If SelectedDetailNum > 0 Then
                SrcNo = GetMinDetailNum() - 1
                If SrcNo < 1 Then
                    Exit Sub
                Else
                    MultiDetailPageMove(SrcNo)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The destination is the highest selected number plus 2; with MultiPicMove's first decrement,
    ''' the first paste lands at max + 1. Pictures are bounded by GetTotalKosu of the page total and
    ''' pages by m_TotalPageNum. Example: pages 9 to 10 of 10 give 12, so nothing moves.
    ''' </summary>
    Private Sub MultiBackward()
        Dim SrcNo As Integer

        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedDetailNum > 0 Then
                SrcNo = GetMaxDetailNum() + 2
                If SrcNo > GetTotalKosu(m_TotalPageNum) Then
                    Exit Sub
                End If
                MultiPicMove(SrcNo)
            ElseIf SelectedPageNum > 0 Then
                SrcNo = GetMaxPageNum() + 2
                If SrcNo > m_TotalPageNum Then
                    Exit Sub
                End If
                MultiPageMoveEx(SrcNo)
            End If
        Else
            If SelectedDetailNum > 0 Then
                SrcNo = GetMaxDetailNum() + 2
                If SrcNo > m_TotalPageNum Then
                    Exit Sub
                End If
                MultiDetailPageMove(SrcNo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A detail selection takes precedence over a page selection, and in non-picture styles only
    ''' the detail selection is considered.
    ''' </summary>
    Private Sub MultiDelete()
        '３．０．７
        If m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedDetailNum > 0 Then
                MultiPicDelete()
            ElseIf SelectedPageNum > 0 Then
                MultiPageDelete()
            End If
        Else
            If SelectedDetailNum > 0 Then
                MultiDetailPageDelete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The command is ignored while drawing is in progress or in print preview. DoEvents lets the
    ''' menu close before the move runs.
    ''' </summary>
    Private Sub mnuSinglePageForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSinglePageForward.Click
        If m_FlagDraw = True Then
            Exit Sub
        End If

        'PrintPreviewモードであれば処理をキャンセルする
        If m_FlagPrePrint = True Then
            Exit Sub
        End If

        Application.DoEvents()
        MultiForward()
    End Sub
    ''' <summary>
    ''' Has the same guards as the forward handler but calls MultiBackward.
    ''' </summary>
    Private Sub mnuSinglePageBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSinglePageBackward.Click
        If m_FlagDraw = True Then
            Exit Sub
        End If

        'PrintPreviewモードであれば処理をキャンセルする
        If m_FlagPrePrint = True Then
            Exit Sub
        End If

        Application.DoEvents()

        MultiBackward()
    End Sub

    ''' <summary>
    ''' Runs the same forward move as the single-page forward menu item.
    ''' </summary>
    Private Sub mnuMultiPageForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPageForward.Click
        If m_FlagDraw = True Then
            Exit Sub
        End If

        'PrintPreviewモードであれば処理をキャンセルする
        If m_FlagPrePrint = True Then
            Exit Sub
        End If

        Application.DoEvents()
        MultiForward()

    End Sub

End Class
End Namespace
