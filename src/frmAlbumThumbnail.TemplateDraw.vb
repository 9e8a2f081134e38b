' Draws schematic previews of album page templates into a bitmap. For one sheet style and one
' paper, it lays out photo, title, comment, header and footer boxes in millimetres, scaled to the
' bitmap, and paints each box with GDI through a memory DC. TemplateDraw2 reads style row 1 and
' places each comment box beside its photo. TemplateDraw3 reads style row 2 and places each
' comment box under its photo. Both get the bitmap from GethBitmap, draw into it, release their
' DC, and then store the bitmap with its layout name in colLayoutInfo. The key is built from the
' style row, sheet and paper.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack
Imports System.Drawing.Graphics
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Previews the row-1 style for sheet tmSelectedPicSheetNum on paper tmFlagSelectedPaper, with
    ''' comments laid out horizontally next to photos. It exits without drawing when GethBitmap
    ''' returns 0.
    ''' </summary>
    Private Sub TemplateDraw2(ByVal tmSelectedPicSheetNum As Integer, ByVal tmFlagSelectedPaper As Integer)

        Dim tmStateSize As Integer
        Dim tmhBitmap As Integer
        Dim tmBitmapCenter As XlsxReport.XLSX_ORIENTATION
        Dim tmCprofBmpMem As Integer
        Dim tmCprofOldBmp As Integer
        Dim tmhBrushObj As Integer
        Dim tmhBrushOld As Integer
        Dim tmhPen As Integer
        Dim tmhPenOrg As Integer
        Dim tmBitmapInfo2 As BitmapEx
        Dim wDC As System.Drawing.Graphics
        Dim lngDeviceContext As Integer
        Dim tmBmpSize As System.Drawing.Size
        Dim tmRet As Integer
        Dim tmHistorySize As Integer
        Dim tmX As Single
        Dim tmY As Single
        Dim tmPairW As Single
        Dim tmPairH As Single
        Dim tmMarginL As Single
        Dim tmMarginU As Single
        Dim tmMarginR As Single
        Dim tmMarginD As Single
        Dim tmSideMarginV As Single
        Dim tmSideMarginH As Single
        Dim tmTitleG As Single
        Dim tmCommentW As Single
        Dim tmPhotoMax As Single
        Dim tmHeaderG As Single
        Dim tmFooterG As Single
        Dim tmCommentX As Single
        Dim tmCommentMinW As Single
        Dim tmPhotoNum As Integer
        Dim tmHPV As Integer
        Dim tmFPV As Integer
        Dim tmFlagFooter As Boolean
        Dim tmFlagHeader As Boolean
        Dim tmFlagComment As Boolean
        Dim tmFlagTitle As Boolean
        Dim tmSheetH As Single
        Dim tmSheetW As Single
        Dim tmPaperRatio As Single
        Dim tmPhotoWTemp As Single
        Dim tmPhotoHTemp As Single
        Dim tmGapV As Single
        Dim tmGapH As Single
        Dim tmArrangePhotoW As Single
        Dim tmArrangePhotoWTemp As Single
        Dim tmCommentH As Single
        Dim tmComment_Space As Single
        Dim tmArrangePhotoH As Single
        Dim tmnRatio As Single
        Dim tmArrangePhotoHTemp As Single
        Dim tmGap_V_Space As Single
        Dim tmGap_H_Space As Single
        Dim tmArrangeGap_H As Single
        Dim tmArrangeGap_V As Single
        Dim tmArrangeComment_H As Single
        Dim tmArrangePhotoSumH As Single
        Dim tmArrangePhotoSumW As Single
        Dim l As Integer
        Dim m As Integer
        Dim tmPhotoX As Single
        Dim tmCommentBaseX As Single
        Dim tmCommentY As Single
        Dim tmA4W As Single
        Dim tmA4H As Single
        Dim tmA4Paster As PageLayoutInfo
        ' Paper numbers 0, 2, 4, 6 and 8 select value 2 and all others select 0. The choice is
        ' passed to GethBitmap and also decides whether the paper ratio below comes from the
        ' bitmap width or its height.
        Select Case tmFlagSelectedPaper
            Case 0, 2, 4, 6, 8
                tmBitmapCenter = 2
            Case Else
                tmBitmapCenter = 0
        End Select
        tmhBitmap = Me.GethBitmap(tmBitmapCenter, tmFlagSelectedPaper)
        ' A zero handle means there is no bitmap, so nothing is drawn and nothing is stored in
        ' colLayoutInfo.
        If tmhBitmap = 0 Then Exit Sub
        ' This spacing is added to the title height before scaling and subtracted again when the
        ' title box is drawn. It therefore becomes a blank band under each title.
        tmHistorySize = 3
        tmStateSize = Marshal.SizeOf(GetType(BitmapEx))
        ' Fills tmBitmapInfo2 with the bitmap's header; only its bmWidth and bmHeight are used
        ' below.
        Call GetBitmapObject(tmhBitmap, tmStateSize, tmBitmapInfo2)
        '画
        wDC = picThumbNailDetail.CreateGraphics
        ' The HDC is borrowed only so that CreateCompatibleDC can create a memory DC. It must be
        ' released before the Graphics is disposed, and the memory DC stays valid after both are
        ' gone.
        lngDeviceContext = wDC.GetHdc
        tmCprofBmpMem = CreateCompatibleDC(lngDeviceContext)
        Call wDC.ReleaseHdc(lngDeviceContext)
        wDC.Dispose()
        ' The old bitmap is kept so it can be reselected before DeleteDC; otherwise the memory DC
        ' would still own tmhBitmap when deleted.
        tmCprofOldBmp = SelectObject(tmCprofBmpMem, tmhBitmap)
        tmBmpSize = New System.Drawing.Size(tmBitmapInfo2.bmWidth, tmBitmapInfo2.bmHeight)
        ' Raster code &HFF0062 is the GDI WHITENESS operation, which clears the whole bitmap to
        ' white before any boxes are drawn.
        tmRet = PatBlt(tmCprofBmpMem, 0, 0, tmBmpSize.Width, tmBmpSize.Height, &HFF0062)
        Dim tmTatenum_Work As Integer
        Dim tmYokonum_Work As Integer
        Call cAlbum1.GetAlbumPaperSize(tmFlagSelectedPaper, tmA4W, tmA4H, False)
        ' tmPaperRatio scales real paper millimetres to bitmap millimetres. For example, a bitmap
        ' 105 mm wide for a 210 mm wide paper gives 0.5, so a 10 mm margin is drawn as 5 mm.
        If tmBitmapCenter = 2 Then
            tmPaperRatio = tmBmpSize.Width * CPixelToMillX / tmA4W
        Else
            tmPaperRatio = tmBmpSize.Height * CPixelToMillY / tmA4H
        End If
        ' Tatenum is the row count and Yokonum the column count, as the loops below use them.
        tmTatenum_Work = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTatenum
        tmYokonum_Work = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmYokonum
        tmFlagTitle = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagTitle
        tmFlagComment = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagComment
        tmFlagHeader = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagHeader
        tmFlagFooter = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagFooter
        tmPhotoNum = tmTatenum_Work * tmYokonum_Work
        tmHPV = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHPV
        tmFPV = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFPV
        ' The header gap is still unscaled here; it is multiplied by tmPaperRatio only further
        ' down, together with the footer gap.
        If tmFlagHeader = True Then
            tmHeaderG = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHeadH + tmHPV
        Else
            tmHeaderG = 0
        End If
        If tmFlagFooter = True Then
            tmFooterG = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFootH + tmFPV
        Else
            tmFooterG = 0
        End If
        ' The sheet size is the bitmap size converted to millimetres, less 0.5 mm. All layout
        ' maths below runs in these bitmap millimetres.
        tmSheetW = tmBmpSize.Width * CPixelToMillX - 0.5
        tmSheetH = tmBmpSize.Height * CPixelToMillY - 0.5
        tmGapH = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPH * tmPaperRatio
        tmGapV = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPV * tmPaperRatio
        tmMarginL = cPublicVar.Lmargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginR = cPublicVar.Rmargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginU = cPublicVar.Umargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginD = cPublicVar.Dmargin(tmFlagSelectedPaper) * tmPaperRatio
        If tmFlagTitle = True Then
            tmTitleG = (tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTitleH + tmHistorySize) * tmPaperRatio
        Else
            tmTitleG = 0
        End If
        tmCommentW = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentMaxW * tmPaperRatio
        '写真サイズ計算
        tmHeaderG = tmHeaderG * tmPaperRatio
        ' The header and footer gaps include tmHPV and tmFPV. When the bands are drawn those
        ' amounts are subtracted again, so they become spacing between the band and the photos.
        tmFooterG = tmFooterG * tmPaperRatio
        tmnRatio = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmnRatio
        tmPhotoMax = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPhotoMin * tmPaperRatio
        ' With comments off, both the comment gap and the minimum comment width are zero, so
        ' photos may use the full column width.
        If tmFlagComment = False Then
            tmCommentH = 0
            tmCommentMinW = 0
        Else
            ' In this layout tmCommentH is the horizontal gap between a photo and its comment box,
            ' not a height.
            tmCommentH = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPCH * tmPaperRatio
            tmCommentMinW = tmStyle(1, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentMinW * tmPaperRatio
        End If
        ' Two candidate photo sizes are computed. The first fills the height: the sheet height,
        ' less margins, header, footer, row gaps and one title per row, divided by the row count.
        ' Its width then follows from tmnRatio (width over height).
        tmArrangePhotoH = (tmSheetH - (tmTatenum_Work - 1) * tmGapV - tmTatenum_Work * tmTitleG - tmMarginU - tmMarginD - tmHeaderG - tmFooterG) / tmTatenum_Work
        tmArrangePhotoW = tmArrangePhotoH * tmnRatio
        tmComment_Space = tmCommentMinW
        ' The second candidate fills the width. Each column reserves the minimum comment width
        ' plus the photo-to-comment gap, and the photo height follows from the width.
        tmArrangePhotoWTemp = (tmSheetW - tmMarginL - tmMarginR - tmYokonum_Work * (tmComment_Space + tmCommentH) - (tmYokonum_Work - 1) * tmGapH) / tmYokonum_Work
        tmArrangePhotoHTemp = tmArrangePhotoWTemp / tmnRatio
        ' The smaller width wins, so the grid fits both ways. For example, 2 rows on a sheet 200
        ' high with margins of 10, a gap of 4 and ratio 1.5 give 88 x 132. Then 2 columns on a
        ' width of 280 with margins of 10, a minimum comment width of 30 and a gap of 4 give 98.
        ' Since 132 > 98, the pair is 98 x 65.3.
        If tmArrangePhotoW <= tmArrangePhotoWTemp Then
            tmPairW = tmArrangePhotoW
            tmPairH = tmArrangePhotoH
        Else
            tmPairW = tmArrangePhotoWTemp
            tmPairH = tmArrangePhotoHTemp
        End If
        ' The comment width is recomputed as whatever width each column has left after the chosen
        ' photo and gap. In the example above that is (280 - 20 - 196 - 4) / 2 = 30. It is wider
        ' than the minimum when the height limits the photo.
        If tmCommentMinW = 0 Then
            tmComment_Space = 0
        Else
            tmComment_Space = (tmSheetW - tmMarginL - tmMarginR - tmYokonum_Work * (tmPairW + tmCommentH) - (tmYokonum_Work - 1) * tmGapH) / tmYokonum_Work
        End If
        ' The free vertical space is spread over the gaps between rows. With one row it stays 0
        ' because it is never assigned.
        If tmTatenum_Work > 1 Then
            tmGap_V_Space = ((tmSheetH - tmTatenum_Work * (tmPairH + tmTitleG) - tmHeaderG - tmFooterG - tmMarginU - tmMarginD) / (tmTatenum_Work - 1))
        End If
        ' Likewise, the free horizontal space is spread over the gaps between columns, after
        ' photos, photo-to-comment gaps and comment widths.
        If tmYokonum_Work > 1 Then
            tmGap_H_Space = (tmSheetW - tmMarginL - tmMarginR - tmYokonum_Work * (tmPairW + tmCommentH + tmComment_Space)) / (tmYokonum_Work - 1)
        End If
        ' With exactly two rows and more room than the configured gap, only half of the spread gap
        ' is used. The rest then stays below the last row, because the vertical centring offset is
        ' applied only for a single row.
        If tmTatenum_Work = 1 Then
            tmArrangeGap_V = 0
        Else
            If (tmTatenum_Work = 2) And (tmGap_V_Space > tmGapV) Then
                tmArrangeGap_V = tmGap_V_Space / 2
            Else
                tmArrangeGap_V = tmGap_V_Space
            End If
        End If
        ' The same halving applies to two columns, but only when there is no minimum comment width
        ' and the free space exceeds twice the configured gap.
        If tmYokonum_Work = 1 Then
            tmArrangeGap_H = 0
        Else
            If (tmYokonum_Work = 2) And ((tmCommentMinW = 0) And (tmGap_H_Space > tmGapH * 2)) Then ' 11.04.26 レイアウトの編集をした場合に写真に黒シマが出るのを標準の状態に戻す
                tmArrangeGap_H = tmGap_H_Space / 2
            Else
                tmArrangeGap_H = tmGap_H_Space
            End If
        End If
        ' For a single column, the left offset centres the block. Without comments, the photo
        ' alone is centred. With comments, a comment wider than tmCommentW is capped to it and the
        ' photo, gap and capped comment are centred together; otherwise the offset is 0. With
        ' several columns the offset stays 0.
        If tmYokonum_Work = 1 Then
            If tmFlagComment = False Then
                tmArrangeComment_H = (tmSheetW - tmMarginL - tmMarginR - tmPairW) / 2
            Else
                If tmComment_Space > tmCommentW Then
                    tmArrangeComment_H = (tmSheetW - tmMarginL - tmMarginR - tmPairW - tmCommentW - tmCommentH) / 2
                    tmComment_Space = tmCommentW
                Else
                    tmArrangeComment_H = 0
                End If
            End If
        End If
        ' For a single row, the block is centred vertically. For example, a sheet 200 high with
        ' margins of 10 and no title, header or footer, holding a 100 high photo, gives an offset
        ' of (200 - 20 - 100) / 2 = 40.
        If tmTatenum_Work = 1 Then
            tmArrangePhotoSumH = (tmSheetH - tmTitleG - tmMarginU - tmMarginD - tmHeaderG - tmFooterG - tmPairH) / 2
        Else
            tmArrangePhotoSumH = 0
        End If
        ' This is the total width of the grid: each column's photo, gap and comment plus the
        ' column gap, minus the gap after the last column. The header and footer bands span this
        ' width.
        tmArrangePhotoSumW = tmYokonum_Work * (tmPairW + tmCommentH + tmComment_Space + tmArrangeGap_H) - tmArrangeGap_H
        If tmFlagHeader = True Then
            ' Each box is drawn the same way: create a brush and pen, select them, draw, reselect
            ' the previous objects, then delete the new ones. GDI objects must not be deleted
            ' while they are selected. Note that tmhPen receives the previous pen and tmhPenOrg
            ' holds the new one.
            tmhBrushObj = CreateSolidBrush(RGB(255, 210, 166))
            tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
            tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
            tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
            ' The header band runs from the top margin down to the header gap less tmHPV. Like
            ' every RectangleEx call, it converts millimetres to pixels with CMillToPixelX and
            ' CMillToPixelY.
            RectangleEx(tmCprofBmpMem, ((tmMarginL + tmArrangeComment_H) * CMillToPixelX), ((tmMarginU) * CMillToPixelY), ((tmMarginL + tmArrangeComment_H + tmArrangePhotoSumW) * CMillToPixelX), ((tmMarginU + tmHeaderG - tmHPV * tmPaperRatio) * CMillToPixelY))
            tmRet = SelectObject(tmCprofBmpMem, tmhPen)
            tmRet = DeleteObject(tmhPenOrg)
            tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
            tmRet = DeleteObject(tmhBrushObj)
        End If
        ' These are the column and row pitches: the offsets between the top-left corners of
        ' neighbouring cells.
        tmSideMarginH = tmPairW + tmCommentH + tmComment_Space + tmArrangeGap_H
        tmSideMarginV = tmArrangeGap_V + tmPairH + tmTitleG
        ' When m_FlagCommentAlign is False the photo is on the left with the comment to its right.
        ' When it is True the comment comes first and the photo follows after the comment width
        ' and gap.
        If m_FlagCommentAlign = False Then
            tmPhotoX = tmMarginL + tmArrangeComment_H
            tmCommentBaseX = tmPhotoX + tmPairW + tmCommentH
        Else
            tmCommentBaseX = tmMarginL + tmArrangeComment_H
            tmPhotoX = tmCommentBaseX + tmComment_Space + tmCommentH
        End If
        ' l is the column index and m the row index. Each cell draws an optional title box, a
        ' photo box and an optional comment box.
        For l = 1 To tmYokonum_Work
            For m = 1 To tmTatenum_Work
                tmX = ((l - 1) * tmSideMarginH) + tmPhotoX
                tmY = ((m - 1) * tmSideMarginV) + tmMarginU + tmHeaderG + tmArrangePhotoSumH
                '写真タイトル
                If tmFlagTitle = True Then
                    tmhBrushObj = CreateSolidBrush(RGB(22, 142, 9))
                    tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                    tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                    tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                    ' The title box is the width of the photo and stops tmHistorySize scaled units
                    ' short of the photo's top edge.
                    RectangleEx(tmCprofBmpMem, (tmX * CMillToPixelX), (tmY * CMillToPixelY), ((tmX + tmPairW) * CMillToPixelX), ((tmY + tmTitleG - tmHistorySize * tmPaperRatio) * CMillToPixelY))
                    tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                    tmRet = DeleteObject(tmhPenOrg)
                    tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                    tmRet = DeleteObject(tmhBrushObj)
                End If
                '写真
                '縮小後写真左上座標x,y
                tmPhotoWTemp = tmX
                ' The photo sits directly below the title slot; with titles off, tmTitleG is 0 and
                ' the photo starts at tmY.
                tmPhotoHTemp = tmY + tmTitleG
                tmhBrushObj = CreateSolidBrush(RGB(185, 185, 255))
                tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                RectangleEx(tmCprofBmpMem, (tmPhotoWTemp * CMillToPixelX), (tmPhotoHTemp * CMillToPixelY), ((tmPhotoWTemp + tmPairW) * CMillToPixelX), ((tmPhotoHTemp + tmPairH) * CMillToPixelY))
                tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                tmRet = DeleteObject(tmhPenOrg)
                tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                tmRet = DeleteObject(tmhBrushObj)
                ''写真コメント
                If tmFlagComment = True Then
                    ' The comment X comes from its own base offset plus the column pitch, not from
                    ' tmX, so it follows m_FlagCommentAlign. It is as tall as the photo and as
                    ' wide as tmComment_Space.
                    tmCommentX = (l - 1) * tmSideMarginH + tmCommentBaseX
                    tmCommentY = tmPhotoHTemp
                    tmhBrushObj = CreateSolidBrush(RGB(255, 255, 255))
                    tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                    tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                    tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                    RectangleEx(tmCprofBmpMem, (tmCommentX * CMillToPixelX), (tmCommentY * CMillToPixelY), ((tmCommentX + tmComment_Space) * CMillToPixelX), ((tmCommentY + tmPairH) * CMillToPixelY))
                    tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                    tmRet = DeleteObject(tmhPenOrg)
                    tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                    tmRet = DeleteObject(tmhBrushObj)
                End If
            Next
        Next
        If tmFlagFooter = True Then
            tmhBrushObj = CreateSolidBrush(RGB(196, 255, 255))
            tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
            tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
            tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
            ' The footer band starts tmFPV scaled units below the top of the footer gap. Its
            ' bottom expression reduces to tmSheetH - tmMarginD, the bottom margin line.
            RectangleEx(tmCprofBmpMem, ((tmMarginL + tmArrangeComment_H) * CMillToPixelX), ((tmSheetH - tmMarginD - tmFooterG + tmFPV * tmPaperRatio) * CMillToPixelY), ((tmMarginL + tmArrangeComment_H + tmArrangePhotoSumW) * CMillToPixelX), ((tmSheetH - tmMarginD - tmFooterG + tmFPV * tmPaperRatio + tmFooterG - tmFPV * tmPaperRatio) * CMillToPixelY))
            tmRet = SelectObject(tmCprofBmpMem, tmhPen)
            tmRet = DeleteObject(tmhPenOrg)
            tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
            tmRet = DeleteObject(tmhBrushObj)
        End If
        ' Outlines the whole bitmap after all boxes are drawn, before the original bitmap is
        ' restored and the memory DC is deleted. The handle tmhBitmap itself is not deleted,
        ' because it is stored below.
        Call DrawRectangle(tmCprofBmpMem, tmBmpSize)
        Call SelectObject(tmCprofBmpMem, tmCprofOldBmp)
        Call DeleteDC(tmCprofBmpMem)
        With tmA4Paster
            .tmhBitmap = tmhBitmap
            .tmLayoutName = tmLayoutName(1, tmSelectedPicSheetNum, tmFlagSelectedPaper)
            ' The key is 100 plus the sheet number times LABEL_EDGE plus the paper number, with
            ' 100 marking the row-1 style. The entry is added only when the lookup returns
            ' Nothing, so an existing entry for the same key is kept.
            If colLayoutInfo(CStr(100 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper)) Is Nothing = True Then
                colLayoutInfo.Add(CStr(100 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper), tmA4Paster)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Previews the row-2 style for the given sheet and paper, stacking each comment box under its
    ''' photo. Bitmap setup, scaling, banding and storage follow TemplateDraw2; only the cell
    ''' geometry differs.
    ''' </summary>
    Private Sub TemplateDraw3(ByVal tmSelectedPicSheetNum As Integer, ByVal tmFlagSelectedPaper As Integer)

        Dim tmStateSize As Integer
        Dim tmhBitmap As Integer
        Dim tmBitmapCenter As XlsxReport.XLSX_ORIENTATION
        Dim tmCprofBmpMem As Integer
        Dim tmCprofOldBmp As Integer
        Dim tmhBrushObj As Integer
        Dim tmhBrushOld As Integer
        Dim tmhPen As Integer
        Dim tmhPenOrg As Integer
        Dim tmBitmapInfo2 As BitmapEx
        Dim wDC As System.Drawing.Graphics
        Dim lngDeviceContext As Integer
        Dim tmBmpSize As System.Drawing.Size
        Dim tmRet As Integer
        Dim tmHistorySize As Integer
        Dim tmX As Single
        Dim tmY As Single
        Dim tmTatenum As Integer
        Dim tmYokonum As Integer
        Dim tmPairW As Single
        Dim tmPairH As Single
        Dim tmMarginL As Single
        Dim tmMarginU As Single
        Dim tmMarginR As Single
        Dim tmMarginD As Single
        Dim tmSideMarginV As Single
        Dim tmSideMarginH As Single
        Dim tmTitleG As Single
        Dim tmCommentW As Single
        Dim tmPhotoMax As Single
        Dim tmHeaderG As Single
        Dim tmFooterG As Single
        Dim tmCommentX As Single
        Dim tmCommentMinW As Single
        Dim tmPhotoNum As Integer
        Dim tmHPV As Integer
        Dim tmFPV As Integer
        Dim tmFlagFooter As Boolean
        Dim tmFlagHeader As Boolean
        Dim tmFlagComment As Boolean
        Dim tmFlagTitle As Boolean
        Dim tmSheetH As Single
        Dim tmSheetW As Single
        Dim tmPaperRatio As Single
        Dim tmPhotoWTemp As Single
        Dim tmPhotoHTemp As Single
        Dim tmGapV As Single
        Dim tmGapH As Single
        Dim tmArrangePhotoW As Single
        Dim tmArrangePhotoWTemp As Single
        Dim tmCommentH As Single
        Dim tmComment_Space As Single
        Dim tmCommentMinSpace As Single
        Dim tmArrangePhotoH As Single
        Dim tmnRatio As Single
        Dim tmArrangePhotoHTemp As Single
        Dim tmGap_V_Space As Single
        Dim tmGap_H_Space As Single
        Dim tmArrangeGap_H As Single
        Dim tmArrangeGap_V As Single
        Dim tmArrangeComment_H As Single
        Dim tmArrangePhotoSumH As Single
        Dim tmArrangePhotoSumW As Single
        Dim l As Integer
        Dim m As Integer
        Dim tmCommentY As Single
        Dim tmA4W As Single
        Dim tmA4H As Single
        Dim tmA4Paster As PageLayoutInfo
        Select Case tmFlagSelectedPaper
            Case 0, 2, 4, 6, 8
                tmBitmapCenter = 2
            Case Else
                tmBitmapCenter = 0
        End Select
        tmhBitmap = Me.GethBitmap(tmBitmapCenter, tmFlagSelectedPaper)
        If tmhBitmap = 0 Then Exit Sub
        tmHistorySize = 3
        tmStateSize = Marshal.SizeOf(GetType(BitmapEx))
        Call GetBitmapObject(tmhBitmap, tmStateSize, tmBitmapInfo2)
        '画
        wDC = picThumbNailDetail.CreateGraphics
        lngDeviceContext = wDC.GetHdc
        tmCprofBmpMem = CreateCompatibleDC(lngDeviceContext)
        Call wDC.ReleaseHdc(lngDeviceContext)
        Call wDC.Dispose()
        tmCprofOldBmp = SelectObject(tmCprofBmpMem, tmhBitmap)
        tmBmpSize = New System.Drawing.Size(tmBitmapInfo2.bmWidth, tmBitmapInfo2.bmHeight)
        tmRet = PatBlt(tmCprofBmpMem, 0, 0, tmBmpSize.Width, tmBmpSize.Height, &HFF0062)
        Call cAlbum1.GetAlbumPaperSize(tmFlagSelectedPaper, tmA4W, tmA4H, False)
        If tmBitmapCenter = 2 Then
            tmPaperRatio = tmBmpSize.Width * CPixelToMillX / tmA4W
        Else
            tmPaperRatio = tmBmpSize.Height * CPixelToMillY / tmA4H
        End If
        tmTatenum = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTatenum
        tmYokonum = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmYokonum
        tmFlagTitle = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagTitle
        tmFlagComment = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagComment
        tmFlagHeader = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagHeader
        tmFlagFooter = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFlagFooter
        tmPhotoNum = tmTatenum * tmYokonum
        tmHPV = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHPV
        tmFPV = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFPV
        If tmFlagHeader = True Then
            tmHeaderG = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmHeadH + tmHPV
        Else
            tmHeaderG = 0
        End If
        If tmFlagFooter = True Then
            tmFooterG = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmFootH + tmFPV
        Else
            tmFooterG = 0
        End If
        tmSheetW = tmBmpSize.Width * CPixelToMillX - 0.5
        tmSheetH = tmBmpSize.Height * CPixelToMillY - 0.5
        tmGapH = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPH * tmPaperRatio
        tmGapV = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPPV * tmPaperRatio
        tmMarginL = cPublicVar.Lmargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginR = cPublicVar.Rmargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginU = cPublicVar.Umargin(tmFlagSelectedPaper) * tmPaperRatio
        tmMarginD = cPublicVar.Dmargin(tmFlagSelectedPaper) * tmPaperRatio
        If tmFlagTitle = True Then
            tmTitleG = (tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTitleH + tmHistorySize) * tmPaperRatio
        Else
            tmTitleG = 0
        End If
        tmCommentW = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentMaxW * tmPaperRatio
        ' Here tmCommentH is the comment box height (zero when comments are off), and
        ' tmComment_Space below is the vertical gap between photo and comment.
        tmCommentMinW = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentMinW * tmPaperRatio
        If tmFlagComment = True Then
            tmCommentH = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmCommentH * tmPaperRatio
        Else
            tmCommentH = 0
        End If
        '縦に写真を並べる
        tmHeaderG = tmHeaderG * tmPaperRatio
        tmFooterG = tmFooterG * tmPaperRatio
        tmnRatio = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmnRatio
        tmPhotoMax = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPhotoMin * tmPaperRatio
        If tmFlagComment = False Then
            tmComment_Space = 0
        Else
            tmComment_Space = tmStyle(2, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmPCV * tmPaperRatio
        End If
        ' The height-driven candidate charges each row its title, comment height and
        ' photo-to-comment gap. The width-driven candidate divides the usable width by the column
        ' count, with no comment allowance.
        tmArrangePhotoH = (tmSheetH - (tmTatenum - 1) * tmGapV - tmTatenum * (tmTitleG + tmCommentH + tmComment_Space) - tmMarginU - tmMarginD - tmHeaderG - tmFooterG) / tmTatenum
        tmArrangePhotoWTemp = tmArrangePhotoH * tmnRatio
        tmCommentMinSpace = tmCommentMinW
        tmArrangePhotoW = (tmSheetW - tmMarginL - tmMarginR - (tmYokonum - 1) * tmGapH) / tmYokonum
        tmArrangePhotoHTemp = tmArrangePhotoW / tmnRatio
        ' The smaller width is kept. For example, with 2 rows on a height of 280, margins of 10, a
        ' row gap of 4, a comment height of 20 and a gap of 2, the photo height is (280 - 4 - 44 -
        ' 20) / 2 = 106. With ratio 0.75 the width is 79.5, which is below the width candidate of
        ' (200 - 20 - 4) / 2 = 88, so the pair is 79.5 x 106.
        If tmArrangePhotoWTemp <= tmArrangePhotoW Then
            tmPairW = tmArrangePhotoWTemp
            tmPairH = tmArrangePhotoH
        Else
            tmPairW = tmArrangePhotoW
            tmPairH = tmArrangePhotoHTemp
        End If
        ' Leftover height is spread over the row gaps, counting the comment and its gap in each
        ' row. With one row it stays 0.
        If tmTatenum > 1 Then
            tmGap_V_Space = (tmSheetH - tmTatenum * (tmPairH + tmTitleG + tmCommentH + tmComment_Space) - tmHeaderG - tmFooterG - tmMarginU - tmMarginD) / (tmTatenum - 1)
        End If
        ' Columns hold only photos here, so the free width is the usable width less the photo
        ' widths.
        If tmYokonum > 1 Then
            tmGap_H_Space = (tmSheetW - tmMarginL - tmMarginR - (tmYokonum * tmPairW)) / (tmYokonum - 1)
        End If
        If (tmTatenum = 1) Then
            tmArrangeGap_V = 0
        Else
            ' As in TemplateDraw2, two rows with more room than the configured gap use only half
            ' the spread gap.
            If (tmTatenum = 2) And (tmGap_V_Space > tmGapV) Then
                tmArrangeGap_V = tmGap_V_Space / 2
            Else
                tmArrangeGap_V = tmGap_V_Space
            End If
        End If
        If (tmYokonum = 1) Then
            tmArrangeGap_H = 0
        Else
            ' Two columns halve the spread gap only when tmCommentMinW is 0 and the free space
            ' exceeds twice the configured gap, even though comments here sit below the photos.
            If (tmYokonum = 2) And (tmCommentMinW = 0) And (tmGap_H_Space > tmGapH * 2) Then
                tmArrangeGap_H = tmGap_H_Space / 2
            Else
                tmArrangeGap_H = tmGap_H_Space
            End If
        End If
        ' A single column is always centred horizontally, because a comment below the photo adds
        ' no width.
        If tmYokonum = 1 Then
            tmArrangeComment_H = (tmSheetW - tmMarginL - tmMarginR - tmPairW) / 2
        Else
            tmArrangeComment_H = 0
        End If
        ' A single row is centred vertically, counting the title, the comment height and its gap
        ' as part of the block.
        If tmTatenum = 1 Then
            tmArrangePhotoSumH = (tmSheetH - tmTitleG - tmCommentH - tmComment_Space - tmMarginU - tmMarginD - tmHeaderG - tmFooterG - tmPairH) / 2
        Else
            tmArrangePhotoSumH = 0
        End If
        ' The grid width is the photo widths plus the gaps between columns; the header and footer
        ' bands span this width.
        tmArrangePhotoSumW = tmYokonum * (tmPairW + tmArrangeGap_H) - tmArrangeGap_H
        If tmFlagHeader = True Then
            tmhBrushObj = CreateSolidBrush(RGB(255, 210, 166))
            tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
            tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
            tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
            RectangleEx(tmCprofBmpMem, (tmMarginL + tmArrangeComment_H) * CMillToPixelX, (tmMarginU) * CMillToPixelY, (tmMarginL + tmArrangeComment_H + tmArrangePhotoSumW) * CMillToPixelX, (tmMarginU + tmHeaderG - tmHPV * tmPaperRatio) * CMillToPixelY)
            tmRet = SelectObject(tmCprofBmpMem, tmhPen)
            tmRet = DeleteObject(tmhPenOrg)
            tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
            tmRet = DeleteObject(tmhBrushObj)
        End If
        tmSideMarginH = tmPairW + tmArrangeGap_H
        ' The row pitch stacks title, photo, comment gap, comment height and row gap.
        tmSideMarginV = tmTitleG + tmPairH + tmCommentH + tmComment_Space + tmArrangeGap_V
        For l = 1 To tmYokonum
            For m = 1 To tmTatenum
                tmX = ((l - 1) * tmSideMarginH) + tmMarginL + tmArrangeComment_H
                tmY = ((m - 1) * tmSideMarginV) + tmMarginU + tmHeaderG + tmArrangePhotoSumH
                '写真タイトル
                If tmFlagTitle = True Then
                    tmhBrushObj = CreateSolidBrush(RGB(22, 142, 9))
                    tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                    tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                    tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                    RectangleEx(tmCprofBmpMem, tmX * CMillToPixelX, tmY * CMillToPixelY, (tmX + tmPairW) * CMillToPixelX, (tmY + tmTitleG - tmHistorySize * tmPaperRatio) * CMillToPixelY)
                    tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                    tmRet = DeleteObject(tmhPenOrg)
                    tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                    tmRet = DeleteObject(tmhBrushObj)
                End If
                '写真
                '縮小後写真左上座標x,y
                tmPhotoWTemp = tmX
                tmPhotoHTemp = tmY + tmTitleG
                tmhBrushObj = CreateSolidBrush(RGB(185, 185, 255))
                tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                RectangleEx(tmCprofBmpMem, tmPhotoWTemp * CMillToPixelX, tmPhotoHTemp * CMillToPixelY, (tmPhotoWTemp + tmPairW) * CMillToPixelX, (tmPhotoHTemp + tmPairH) * CMillToPixelY)
                tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                tmRet = DeleteObject(tmhPenOrg)
                tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                tmRet = DeleteObject(tmhBrushObj)
                ' The comment box starts tmComment_Space below the photo's bottom edge, has the
                ' photo's width and is tmCommentH tall.
                If tmFlagComment = True Then
                    tmCommentX = tmPhotoWTemp
                    tmCommentY = tmPhotoHTemp + tmPairH + tmComment_Space
                    tmhBrushObj = CreateSolidBrush(RGB(255, 255, 255))
                    tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
                    tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
                    tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
                    RectangleEx(tmCprofBmpMem, tmCommentX * CMillToPixelX, tmCommentY * CMillToPixelY, (tmCommentX + tmPairW) * CMillToPixelX, (tmCommentY + tmCommentH) * CMillToPixelY)
                    tmRet = SelectObject(tmCprofBmpMem, tmhPen)
                    tmRet = DeleteObject(tmhPenOrg)
                    tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
                    tmRet = DeleteObject(tmhBrushObj)
                End If
            Next
        Next
        If tmFlagFooter = True Then
            tmhBrushObj = CreateSolidBrush(RGB(196, 255, 255))
            tmhBrushOld = SelectObject(tmCprofBmpMem, tmhBrushObj)
            tmhPenOrg = CreatePen(0, 1, RGB(0, 0, 0))
            tmhPen = SelectObject(tmCprofBmpMem, tmhPenOrg)
            ' The footer geometry matches TemplateDraw2: its bottom edge reduces to the bottom
            ' margin line.
            RectangleEx(tmCprofBmpMem, ((tmMarginL + tmArrangeComment_H) * CMillToPixelX), ((tmSheetH - tmMarginD - tmFooterG + tmFPV * tmPaperRatio) * CMillToPixelY), ((tmMarginL + tmArrangeComment_H + tmArrangePhotoSumW) * CMillToPixelX), ((tmSheetH - tmMarginD - tmFooterG + tmFPV * tmPaperRatio + tmFooterG - tmFPV * tmPaperRatio) * CMillToPixelY))
            tmRet = SelectObject(tmCprofBmpMem, tmhPen)
            tmRet = DeleteObject(tmhPenOrg)
            tmRet = SelectObject(tmCprofBmpMem, tmhBrushOld)
            tmRet = DeleteObject(tmhBrushObj)
        End If
        Call DrawRectangle(tmCprofBmpMem, tmBmpSize)
        Call SelectObject(tmCprofBmpMem, tmCprofOldBmp)
        Call DeleteDC(tmCprofBmpMem)
        With tmA4Paster
            .tmhBitmap = tmhBitmap
            .tmLayoutName = tmLayoutName(2, tmSelectedPicSheetNum, tmFlagSelectedPaper)
            ' This uses the same keying as TemplateDraw2 with base 200 for the row-2 style, so
            ' both styles for one sheet and paper can be stored side by side.
            If colLayoutInfo(CStr(200 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper)) Is Nothing = True Then
                colLayoutInfo.Add(CStr(200 + tmSelectedPicSheetNum * LABEL_EDGE + tmFlagSelectedPaper), tmA4Paster)
            End If
        End With

    End Sub


End Class
End Namespace
