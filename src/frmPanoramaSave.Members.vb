' Draws the edited picture in Pict at the current zoom and scroll position, overlays whichever
' selection or angle tool is active, and routes toolbar clicks to zoom, rotate, selection,
' edge-trim and correction commands. Selection state is shared through many Flag* fields plus
' cPublicVar.m_TrimRect, m_TrimPolygon and m_TrimLasso. The paint handler picks one overlay by
' testing these flags in a fixed order, and the SetTrim*Empty routines clear them before another
' tool is armed. SetPreFile keeps a one-step undo on disk: the shown file moves to PreFolder, undo
' puts the current image in PosFolder for redo, and the first edit copies the untouched image to
' OrgFolder for reset. The image adjust dialogs call GethBitmap first, then AdapthBitmap for
' previews and the final result, or CancelhBitmap to restore.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
''' <summary>
''' 合成写真保存画面の残りの部品: 画像の描画、スクロールとホイール、ツールボタン（拡大縮小、回転、
''' 範囲設定（矩形・任意形・投げ縄）、縁のトリミング、画質調整）、範囲枠の描画と当たり判定、
''' アンドゥ・リドゥ・リセット（作業フォルダの PreFolder／PosFolder／OrgFolder を使う）。
''' </summary>
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

#Region "座標"
    ''' <summary>表示中の画像の矩形（スクロール前の座標）。</summary>
    Private Function GetPicRect() As cAPIFunctions.RECTEx
        Dim rc As cAPIFunctions.RECTEx
        ' PictW and PictH are the displayed, zoomed size, so this rectangle covers the picture as
        ' drawn before HScrollValue and VScrollvalue are subtracted.
        cAPIFunctions.SetRect(rc, PicLeft, PicTop, PicLeft + PictW, PicTop + PictH)
        Return rc
    End Function

    ''' <summary>
    ''' 矩形の範囲枠（画像の座標）を表示の座標（スクロール前）にする。画像が無ければ False。
    ''' </summary>
    Private Function GetRealTrimViewSize(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean
        ' bW and bH are the bitmap's pixel size; a zero means there is no image and also guards
        ' the division below.
        If bW = 0 Or bH = 0 Then Return False
        ' ratio converts image pixels to display pixels; e.g. a bitmap 2000 wide shown 500 wide
        ' gives 0.25, so a trim left of 400 maps to 100 + PicLeft.
        Dim ratio As Single = CSng(PictW / bW)
        X1 = cPublicVar.m_TrimRect.intLeft * ratio + PicLeft
        Y1 = cPublicVar.m_TrimRect.intTop * ratio + PicTop
        X2 = cPublicVar.m_TrimRect.intRight * ratio + PicLeft
        Y2 = cPublicVar.m_TrimRect.intBottom * ratio + PicTop
        Return True
    End Function

    Private Function GetMoveOnePointRect(ByVal X As Single, ByVal Y As Single) As cAPIFunctions.RECTEx
        Dim rc As cAPIFunctions.RECTEx
        ' A square reaching HandleBT each way from the point is the hit area for grabbing one
        ' polygon vertex; e.g. HandleBT 4 at (50,60) gives 46,56 to 54,64.
        cAPIFunctions.SetRect(rc, CInt(X - HandleBT), CInt(Y - HandleBT), CInt(X + HandleBT), CInt(Y + HandleBT))
        Return rc
    End Function
#End Region

#Region "描画"
    Private Sub Pict_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pict.Paint
        Dim g As Graphics = e.Graphics
        ' Any exception while painting is swallowed, so a failed overlay never escapes the Paint
        ' event.
        Try
            ' The picture is always painted first, so each overlay below lands on top of it.
            Call PicturePaint(g)
            ' Only one overlay is drawn per paint. Angle lines win over everything, then the
            ' rectangle, polygon and lasso states, and edge trim last, so the order of these tests
            ' decides what shows when several flags are set.
            If emFlagAngleMode Then
                Call DrawAngleLines(g)
            ElseIf FlagTrimShown And Not FlagTrimMove Then
                Call TrimDrawSelectedLine(g)
            ElseIf FlagTrimShown And FlagTrimMove Then
                ' During a drag the preview follows OldX/OldY, the last mouse position, and the
                ' modifier keys held in emKeyValues.
                Call TrimDrawMoveLine(g, emKeyValues, OldX, OldY)
            ElseIf FlagTrimDrawStart And FlagTrimDraw Then
                Call DrawTrimBorderLine(g, emKeyValues, OldX, OldY)
            ElseIf FlagTrimPolygonShown And Not FlagTrimPolygonMove Then
                Call TrimPolygonDrawSelectedLine(g, cPublicVar.m_TrimPolygon)
            ElseIf FlagTrimPolygonShown And FlagTrimPolygonMove Then
                Call TrimPolygonDrawMoveLine(g, cPublicVar.m_TrimPolygon, emKeyValues, OldX, OldY)
            ElseIf FlagTrimPolygonDrawStart And FlagTrimPolygonDraw Then
                ' A polygon still being drawn and a lasso being drawn share DrawPolyLine for the
                ' in-progress outline.
                Call DrawPolyLine(g)
            ElseIf FlagTrimLassoShown And Not FlagTrimLassoMove Then
                Call TrimPolygonDrawSelectedLine(g, cPublicVar.m_TrimLasso)
            ElseIf FlagTrimLassoShown And FlagTrimLassoMove Then
                Call TrimPolygonDrawMoveLine(g, cPublicVar.m_TrimLasso, emKeyValues, OldX, OldY)
            ElseIf FlagTrimLassoDraw Then
                Call DrawPolyLine(g)
            ElseIf emFlagEdgeTrimMode And FlagEdgeTrimMove Then
                ' The bW > 0 test keeps the image-to-display ratio passed here from dividing by
                ' zero.
                If bW > 0 Then Call DrawEdgeTrimMoveLine(g, GetPicRect(), OldX, OldY, HScrollValue, VScrollvalue, CSng(PictW / bW))
            ElseIf emFlagEdgeTrimMode Then
                Call DrawEdgeTrimIcon(g, GetPicRect(), HScrollValue, VScrollvalue)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 画像を表示倍率とスクロール位置に合わせて描く。表示が枠より大きい時は見えている部分だけを
    ''' 引き伸ばし、小さい時は全体を中央に描く。
    ''' </summary>
    Private Sub PicturePaint(ByVal g As Graphics)
        ' Nothing is drawn without a bitmap or a valid size; this also guards the division that
        ' follows.
        If hBitmap = 0 Or PictW = 0 Or bW = 0 Or bH = 0 Then Exit Sub
        ' rate is bitmap pixels per display pixel, the inverse of the ratio in
        ' GetRealTrimViewSize; e.g. a 2000-pixel bitmap shown at 500 gives 4.
        Dim rate As Single = CSng(bW / PictW)
        ' The Graphics object cannot be drawn on again until ReleaseHdc is called, so the release
        ' sits in Finally.
        Dim hDC As IntPtr = g.GetHdc()
        Try
            ' The bitmap is selected into a memory DC so StretchBlt can read from it; the old
            ' object is put back and the DC deleted after the copy.
            Dim hMemDC As Integer = cAPIFunctions.CreateCompatibleDC(CInt(hDC))
            Dim hOld As Integer = cAPIFunctions.SelectObject(hMemDC, hBitmap)
            ' COLORONCOLOR drops the rows and columns that a shrink removes instead of blending
            ' them.
            cAPIFunctions.SetStretchBltMode(CInt(hDC), cAPIFunctions.COLORONCOLOR)
            cAPIFunctions.SetBrushOrgEx(CInt(hDC), 0, 0, 0)
            ' When the zoomed image is larger than the view both ways, only the visible part is
            ' copied. The source origin is the scroll offset times rate and the source size is the
            ' view size times rate; e.g. a scroll of 100 at rate 4 starts at bitmap x 400 and
            ' copies PicWidth*4 pixels across.
            If PictW > PicWidth And PictH > PicHeight Then
                cAPIFunctions.StretchBlt(CInt(hDC), PicLeft, PicTop, PicWidth, PicHeight, hMemDC, _
                                         CInt(HScrollValue * rate), CInt(VScrollvalue * rate), _
                                         CInt(PicWidth * rate), CInt(PicHeight * rate), cAPIFunctions.SRCCOPY)
            Else
                ' Otherwise the whole bitmap is stretched to PictW by PictH. A nonzero scroll
                ' replaces the centring offset with the negative scroll value, so the image slides
                ' left or up.
                Dim l As Integer = If(HScrollValue <> 0, CInt(-HScrollValue), PicLeft)
                Dim t As Integer = If(VScrollvalue <> 0, CInt(-VScrollvalue), PicTop)
                cAPIFunctions.StretchBlt(CInt(hDC), l, t, PictW, PictH, hMemDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
            End If
            cAPIFunctions.SelectObject(hMemDC, hOld)
            cAPIFunctions.DeleteDC(hMemDC)
        Finally
            g.ReleaseHdc(hDC)
        End Try
    End Sub

    ''' <summary>角度を画面で指定している時: 基準線（青）と回転後の線（赤）、引いている途中の線。</summary>
    Private Sub DrawAngleLines(ByVal g As Graphics)
        Using p1 As New Pen(Color.Blue, 2), p2 As New Pen(Color.Red, 2)
            ' GetUbound gives the last index. 1 means both ends are set, 0 means only the start is
            ' set and the line follows the mouse at OldX/OldY, and any other value draws nothing.
            Dim n1 As Integer = cDrawPicture.GetUbound(AnglePointF1, 0)
            Dim n2 As Integer = cDrawPicture.GetUbound(AnglePointF2, 0)
            If n1 = 1 Then
                g.DrawLine(p1, AnglePointF1(0), AnglePointF1(1))
            ElseIf n1 = 0 Then
                g.DrawLine(p1, AnglePointF1(0), New PointF(OldX, OldY))
            End If
            If n2 = 1 Then
                g.DrawLine(p2, AnglePointF2(0), AnglePointF2(1))
            ElseIf n2 = 0 Then
                g.DrawLine(p2, AnglePointF2(0), New PointF(OldX, OldY))
            End If
        End Using
    End Sub

    ''' <summary>矩形の範囲枠を点線と8つのハンドルで描く。</summary>
    Private Sub TrimDrawSelectedLine(ByVal g As Graphics)
        ' An empty trim rectangle means nothing is selected.
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then Exit Sub
        Dim dx1, dy1, dx2, dy2 As Single
        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub
        ' The frame is stored in image coordinates. After mapping to the view, the scroll offset
        ' is subtracted to get Pict client coordinates.
        dx1 -= HScrollValue : dx2 -= HScrollValue
        dy1 -= VScrollvalue : dy2 -= VScrollvalue
        Dim hDC As Integer = CInt(g.GetHdc())
        Try
            ' cAlbum1 draws the frame line. The eight handle squares are then drawn over it with a
            ' white fill.
            cAlbum1.TrimDrawAlternateLine(hDC, dx1, dy1, dx2, dy2)
            ' The white brush is selected so RectangleEx fills each handle. It is deselected and
            ' deleted afterwards so no GDI brush is left behind.
            Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            Dim prevBrush As Integer = cAPIFunctions.SelectObject(hDC, hBrush)
            Dim handleRects() As cAPIFunctions.RECTEx = { _
                No1HandleRect(dx1, dy1, dx2, dy2), No2HandleRect(dx1, dy1, dx2, dy2), _
                No3HandleRect(dx1, dy1, dx2, dy2), No4HandleRect(dx1, dy1, dx2, dy2), _
                No5HandleRect(dx1, dy1, dx2, dy2), No6HandleRect(dx1, dy1, dx2, dy2), _
                No7HandleRect(dx1, dy1, dx2, dy2), No8HandleRect(dx1, dy1, dx2, dy2)}
            For Each r As cAPIFunctions.RECTEx In handleRects
                cAPIFunctions.RectangleEx(hDC, r.intLeft, r.intTop, r.intRight, r.intBottom)
            Next
            cAPIFunctions.SelectObject(hDC, prevBrush)
            cAPIFunctions.DeleteObject(hBrush)
        Finally
            g.ReleaseHdc(hDC)
        End Try
    End Sub

    ''' <summary>
    ''' 範囲枠のハンドルか中をドラッグしている時の枠を描き、結果を TrimMoveRect（スクロール前の
    ''' 座標）に入れる。Shift を押して角を動かすと縦横比を保つ。
    ''' </summary>
    Private Sub TrimDrawMoveLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim dx1, dy1, dx2, dy2 As Single
        ' The drag starts from the stored frame in client coordinates. m_TrimRect itself is not
        ' changed here; only TrimMoveRect receives the result.
        If Not GetRealTrimViewSize(dx1, dy1, dx2, dy2) Then Exit Sub
        dx1 -= HScrollValue : dx2 -= HScrollValue
        dy1 -= VScrollvalue : dy2 -= VScrollvalue
        Dim XX As Single = X
        Dim YY As Single = Y
        ' The equality test means Shift alone, not Shift with another key. When it holds and the
        ' width is nonzero, a corner drag derives the new Y from the X distance to the opposite
        ' corner times height/width. E.g. with a frame of 0,0 to 200,100 (ratio 0.5), dragging
        ' handle 5 to X 300 sets YY to 0 + 300*0.5 = 150.
        If KeyValues = Keys.Shift AndAlso dx2 <> dx1 Then
            Dim ratio As Single = (dy2 - dy1) / Math.Abs(dx2 - dx1)
            Select Case TrimRectHandlePos
                Case mRectObject.EnumRectHandlePos.mm_No1Handle
                    YY = If(YY < dy2, dy2 - Math.Abs(XX - dx2) * ratio, dy2 + Math.Abs(XX - dx2) * ratio)
                Case mRectObject.EnumRectHandlePos.mm_No3Handle
                    YY = If(YY < dy2, dy2 - Math.Abs(XX - dx1) * ratio, dy2 + Math.Abs(XX - dx1) * ratio)
                Case mRectObject.EnumRectHandlePos.mm_No5Handle
                    YY = If(YY < dy1, dy1 - Math.Abs(XX - dx1) * ratio, dy1 + Math.Abs(XX - dx1) * ratio)
                Case mRectObject.EnumRectHandlePos.mm_No7Handle
                    YY = If(YY < dy1, dy1 - Math.Abs(XX - dx2) * ratio, dy1 + Math.Abs(XX - dx2) * ratio)
            End Select
        End If
        ' The offset is measured from the mouse-down point, so each paint rebuilds the frame from
        ' the original plus the total movement instead of adding up small steps.
        Dim xo As Single = XX - mObjectCommon.m_MouseDownX
        Dim yo As Single = YY - mObjectCommon.m_MouseDownY
        ' Handles run clockwise from top-left: 1 top-left, 2 top, 3 top-right, 4 right, 5
        ' bottom-right, 6 bottom, 7 bottom-left, 8 left. Each one moves only its own edges and
        ' sets a matching cursor, and mm_InRect moves all four edges.
        Select Case TrimRectHandlePos
            Case mRectObject.EnumRectHandlePos.mm_No1Handle
                Pict.Cursor = Cursors.SizeNWSE : dx1 += xo : dy1 += yo
            Case mRectObject.EnumRectHandlePos.mm_No2Handle
                Pict.Cursor = Cursors.SizeNS : dy1 += yo
            Case mRectObject.EnumRectHandlePos.mm_No3Handle
                Pict.Cursor = Cursors.SizeNESW : dy1 += yo : dx2 += xo
            Case mRectObject.EnumRectHandlePos.mm_No4Handle
                Pict.Cursor = Cursors.SizeWE : dx2 += xo
            Case mRectObject.EnumRectHandlePos.mm_No5Handle
                Pict.Cursor = Cursors.SizeNWSE : dx2 += xo : dy2 += yo
            Case mRectObject.EnumRectHandlePos.mm_No6Handle
                Pict.Cursor = Cursors.SizeNS : dy2 += yo
            Case mRectObject.EnumRectHandlePos.mm_No7Handle
                Pict.Cursor = Cursors.SizeNESW : dx1 += xo : dy2 += yo
            Case mRectObject.EnumRectHandlePos.mm_No8Handle
                Pict.Cursor = Cursors.SizeWE : dx1 += xo
            Case mRectObject.EnumRectHandlePos.mm_InRect
                Pict.Cursor = Cursors.SizeAll
                dx1 += xo : dy1 += yo : dx2 += xo : dy2 += yo
        End Select
        Dim hDC As Integer = CInt(g.GetHdc())
        Call TrimDrawLine(hDC, dx1, dy1, dx2, dy2)
        g.ReleaseHdc(hDC)
        ' Adding the scroll back stores the result in pre-scroll view coordinates, the same space
        ' GetRealTrimViewSize returns.
        cAPIFunctions.SetRect(TrimMoveRect, CInt(dx1 + HScrollValue), CInt(dy1 + VScrollvalue), CInt(dx2 + HScrollValue), CInt(dy2 + VScrollvalue))
    End Sub

    ''' <summary>押した点からマウスまでの新しい範囲枠を描く（Shift で正方形）。</summary>
    Private Sub DrawTrimBorderLine(ByVal g As Graphics, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim x0 As Single = mObjectCommon.m_MouseDownX
        Dim y0 As Single = mObjectCommon.m_MouseDownY
        ' X is always ordered into left and right. With Shift the height equals the width and runs
        ' up or down from the press point according to the mouse side; e.g. a press at (10,50)
        ' with the mouse at (40,20) gives 10,20 to 40,50.
        Dim x1 As Single = Math.Min(x0, X)
        Dim x2 As Single = Math.Max(x0, X)
        Dim y1, y2 As Single
        If KeyValues = Keys.Shift Then
            If Y < y0 Then
                y1 = y0 - (x2 - x1) : y2 = y0
            Else
                y1 = y0 : y2 = y0 + (x2 - x1)
            End If
        Else
            y1 = Math.Min(y0, Y) : y2 = Math.Max(y0, Y)
        End If
        ' Only the right and bottom edges are clamped, to Pict's client width and height.
        If x2 > Pict.ClientRectangle.Width Then x2 = Pict.ClientRectangle.Width
        If y2 > Pict.ClientRectangle.Height Then y2 = Pict.ClientRectangle.Height
        Dim hDC As Integer = CInt(g.GetHdc())
        Call TrimDrawLine(hDC, x1, y1, x2, y2)
        g.ReleaseHdc(hDC)
    End Sub

    ''' <summary>矩形を黒の点線（1ピクセル）で描く。</summary>
    Private Sub TrimDrawLine(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        ' A one-pixel dotted black pen draws the four LineTo segments. It is deleted only after
        ' the previous pen is restored. lpPoint just receives the old position.
        Dim hLinePen As Integer = cAPIFunctions.CreatePen(cPenStyle.mm_PS_DOT, 1, RGB(0, 0, 0))
        Dim hPrevPen As Integer = cAPIFunctions.SelectObject(pHDC, hLinePen)
        Dim lpPoint As Point
        cAPIFunctions.MoveToEx(pHDC, CInt(X1), CInt(Y1), lpPoint)
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y1))
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y1))
        cAPIFunctions.SelectObject(pHDC, hPrevPen)
        cAPIFunctions.DeleteObject(hLinePen)
    End Sub

    ''' <summary>
    ''' カーソルが任意形・投げ縄の範囲のどこにあるかで、カーソルの形と TrimPolygonHandlePos（頂点の
    ''' 編集中は m_PolygonIndex）を決める。
    ''' </summary>
    Private Sub CursorInTrimPolygon(ByVal objClass As cPolygon, ByVal X As Single, ByVal Y As Single)
        ' Without a shape there is nothing to hit, so the default cursor is set and no vertex is
        ' selected.
        If objClass Is Nothing Then
            Pict.Cursor = Cursors.Default
            mPolygonObject.m_PolygonIndex = -1
            Exit Sub
        End If
        Dim rect As cAPIFunctions.RECTEx
        Dim lpPoint As mPolygonObject.Vector2f
        ' The mouse point is converted to image coordinates for PointInPolygon. The handle squares
        ' are built in screen coordinates through GetX/GetY and tested against the raw X, Y.
        lpPoint.x = GetMapX(X)
        lpPoint.y = GetMapY(Y)
        ' In whole-shape mode the eight handles sit on the shape's bounding box and are tested
        ' before the inside, so a handle wins. In vertex-edit mode each vertex's
        ' GetMoveOnePointRect square is tested instead.
        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            Dim tlx As Single = GetX(objClass.Rect_tlX)
            Dim tly As Single = GetY(objClass.Rect_tlY)
            Dim brx As Single = GetX(objClass.Rect_brX)
            Dim bry As Single = GetY(objClass.Rect_brY)
            Dim rects() As cAPIFunctions.RECTEx = { _
                No1HandleRect(tlx, tly, brx, bry), No2HandleRect(tlx, tly, brx, bry), _
                No3HandleRect(tlx, tly, brx, bry), No4HandleRect(tlx, tly, brx, bry), _
                No5HandleRect(tlx, tly, brx, bry), No6HandleRect(tlx, tly, brx, bry), _
                No7HandleRect(tlx, tly, brx, bry), No8HandleRect(tlx, tly, brx, bry)}
            Dim positions() As mRectObject.EnumRectHandlePos = { _
                mRectObject.EnumRectHandlePos.mm_No1Handle, mRectObject.EnumRectHandlePos.mm_No2Handle, _
                mRectObject.EnumRectHandlePos.mm_No3Handle, mRectObject.EnumRectHandlePos.mm_No4Handle, _
                mRectObject.EnumRectHandlePos.mm_No5Handle, mRectObject.EnumRectHandlePos.mm_No6Handle, _
                mRectObject.EnumRectHandlePos.mm_No7Handle, mRectObject.EnumRectHandlePos.mm_No8Handle}
            Dim cursorsOf() As Cursor = {Cursors.SizeNWSE, Cursors.SizeNS, Cursors.SizeNESW, Cursors.SizeWE, _
                                         Cursors.SizeNWSE, Cursors.SizeNS, Cursors.SizeNESW, Cursors.SizeWE}
            Dim i As Integer
            ' When handle squares overlap on a small box, the first hit in order 1 to 8 wins.
            For i = 0 To 7
                If cAPIFunctions.PtInRect(rects(i), CInt(X), CInt(Y)) Then
                    Pict.Cursor = cursorsOf(i)
                    TrimPolygonHandlePos = positions(i)
                    Exit Sub
                End If
            Next
            If mPolygonObject.PointInPolygon(lpPoint, objClass) Then
                Pict.Cursor = Cursors.SizeAll
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
                Exit Sub
            End If
        Else
            Dim i As Integer
            For i = 0 To objClass.NumPoint - 1
                rect = GetMoveOnePointRect(GetX(objClass.PX(i)), GetY(objClass.PY(i)))
                If cAPIFunctions.PtInRect(rect, CInt(X), CInt(Y)) Then
                    Pict.Cursor = Cursors.Cross
                    ' In vertex mode a hit records the vertex index and leaves
                    ' TrimPolygonHandlePos unchanged.
                    mPolygonObject.m_PolygonIndex = i
                    Exit Sub
                End If
            Next
            If mPolygonObject.PointInPolygon(lpPoint, objClass) Then
                Pict.Cursor = Cursors.SizeAll
                TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
                mPolygonObject.m_PolygonIndex = -1
                Exit Sub
            End If
        End If
        ' Outside everything, both the handle position and the vertex index are reset, so nothing
        ' stale stays selected.
        Pict.Cursor = Cursors.Default
        TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_None
        mPolygonObject.m_PolygonIndex = -1
    End Sub
#End Region

#Region "スクロールとホイール"
    Private Sub HScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        ' While FlagScroll is set these handlers do nothing.
        If FlagScroll Then Exit Sub
        HScrollValue = e.NewValue
        ' Refresh repaints at once with the new offset; the Old* fields keep the offset that was
        ' last painted.
        Pict.Refresh()
        OldHScrollValue = HScrollValue
    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        If FlagScroll Then Exit Sub
        VScrollvalue = e.NewValue
        Pict.Refresh()
        OldVScrollValue = VScrollvalue
    End Sub

    ''' <summary>
    ''' This handler serves both bars, so both offsets are read back from the controls whichever bar
    ''' changed.
    ''' </summary>
    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged, VScroll1.ValueChanged
        If FlagScroll Then Exit Sub
        HScrollValue = HScroll1.Value
        VScrollvalue = VScroll1.Value
        Pict.Refresh()
        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue
    End Sub

    ''' <summary>ホイールを向こうへ回すと縮小、手前へ回すと拡大（パノラマ作成画面と同じ）。</summary>
    Private Sub Pict_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseWheel
        If hBitmap = 0 Then Exit Sub
        ' A positive Delta (wheel turned away) zooms out. Passing False differs from the 全体表示
        ' button, which passes True.
        If e.Delta > 0 Then
            縮小描画(False)
        Else
            拡大描画()
        End If
    End Sub

    ''' <summary>範囲枠の点線を描き直す（表示中の枠があれば）。</summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' While any selection is shown the timer keeps repainting Pict; once none is shown it
        ' switches itself off.
        If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then
            Pict.Refresh()
        Else
            Timer2.Enabled = False
        End If
    End Sub
#End Region

#Region "範囲枠の解除と確定"
    Private Sub SetTrimEmpty()
        ' Clears all three selection kinds. Each one also unchecks its button, stops Timer2 and
        ' repaints.
        Call SetTrimRectEmpty()
        Call SetTrimPolygonEmpty()
        Call SetTrimLassoEmpty()
    End Sub

    ''' <summary>
    ''' All draw and move flags drop and m_TrimRect is emptied, so TrimDrawSelectedLine draws
    ''' nothing afterwards.
    ''' </summary>
    Private Sub SetTrimRectEmpty()
        FlagTrimDrawStart = False
        FlagTrimDraw = False
        FlagTrimMove = False
        FlagTrimMoveReady = False
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        範囲設定ToolStripButton1.Checked = False
        Timer2.Enabled = False
        FlagTrimShown = False
        Pict.Refresh()
        Pict.Cursor = Cursors.Default
    End Sub

    Private Sub SetTrimPolygonEmpty()
        Timer2.Enabled = False
        FlagTrimPolygonDraw = False
        FlagTrimPolygonDrawStart = False
        FlagTrimPolygonMove = False
        FlagTrimPolygonMoveReady = False
        cPublicVar.m_TrimPolygon = Nothing
        ' NewDrawClass is shared with the lasso tool, so it is kept while a lasso is armed.
        ' SetTrimLassoEmpty does the same check for a polygon.
        If Not FlagTrimLassoDrawStart Then mObjectCommon.NewDrawClass = Nothing
        任意形範囲設定ToolStripButton1.Checked = False
        FlagTrimPolygonShown = False
        Pict.Refresh()
        Pict.Cursor = Cursors.Default
    End Sub

    Private Sub SetTrimLassoEmpty()
        Timer2.Enabled = False
        FlagTrimLassoDraw = False
        FlagTrimLassoDrawStart = False
        FlagTrimLassoMove = False
        FlagTrimLassoMoveReady = False
        cPublicVar.m_TrimLasso = Nothing
        If Not FlagTrimPolygonDrawStart Then mObjectCommon.NewDrawClass = Nothing
        ' Erase empties BorderLinelppt, which is also cleared when a lasso starts or finishes.
        Erase BorderLinelppt
        投げ縄ToolStripButton1.Checked = False
        FlagTrimLassoShown = False
        Pict.Refresh()
        Pict.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Edge-trim mode is switched off and its kind reset to MM_TrimNone. ToolStrip1ButtonClick
    ''' calls this before every command except zoom.
    ''' </summary>
    Private Sub ResetEdgeTrim()
        emEdgeTrimKind = EnumTrimKind.MM_TrimNone
        emFlagEdgeTrimMode = False
        FlagEdgeTrimMove = False
        画像のトリミングToolStripButton1.Checked = False
        Pict.Refresh()
    End Sub

    ''' <summary>任意形を描き終える。頂点が2つ以下なら描き直しにする。</summary>
    Private Sub TrimPolygonEnd()
        ' Returns at once when no polygon is being drawn.
        If mObjectCommon.NewDrawClass Is Nothing Then Exit Sub
        FlagTrimPolygonDraw = False
        ' m_PolygonIndex is read as the last vertex index here. A value of 1 or less means at most
        ' two vertices, too few to enclose an area, so drawing restarts with a fresh polygon.
        If mPolygonObject.m_PolygonIndex <= 1 Then
            Call InitDrawPolygonClass()
            Exit Sub
        End If
        ' Centre and bounding box are computed before NewDrawClass is released. The bounding box
        ' (Rect_tlX to Rect_brY) is what the handles in CursorInTrimPolygon and the crop in
        ' トリミングToolStripMenuItem_Click use.
        mPolygonObject.CalcCenter(mObjectCommon.NewDrawClass)
        mPolygonObject.CalcBoundingBox(mObjectCommon.NewDrawClass)
        mObjectCommon.NewDrawClass = Nothing
        mPolygonObject.m_PolygonIndex = -1
        mPolygonObject.m_DrawingPolygonNum = 0
        FlagTrimPolygonDrawStart = False
        ' Moving from drawing to shown makes Pict_Paint draw the selected polygon, and Timer2
        ' keeps repainting it.
        FlagTrimPolygonShown = True
        Pict.Refresh()
        Timer2.Enabled = True
    End Sub

    ''' <summary>投げ縄を描き終える（ボタンを放した時）。点が3つ未満なら描き直しにする。</summary>
    Private Sub TrimLassoEnd()
        FlagTrimLassoDraw = False
        Dim lasso As cPolygon = mObjectCommon.NewDrawClass
        ' Fewer than three points cannot enclose an area, so the lasso is discarded and a fresh
        ' one is armed at once, leaving the tool active.
        If lasso Is Nothing OrElse lasso.NumPoint < 3 Then
            cPublicVar.m_TrimLasso = Nothing
            Call StartLassoDraw()
            Pict.Refresh()
            Exit Sub
        End If
        mPolygonObject.CalcCenter(lasso)
        mPolygonObject.CalcBoundingBox(lasso)
        ' Unlike the polygon path, the finished shape is stored in m_TrimLasso here before
        ' NewDrawClass is released.
        cPublicVar.m_TrimLasso = lasso
        mObjectCommon.NewDrawClass = Nothing
        mPolygonObject.m_PolygonIndex = -1
        mPolygonObject.m_DrawingPolygonNum = 0
        ' A finished lasso starts in whole-shape mode, so CursorInTrimPolygon offers the
        ' bounding-box handles rather than vertex squares.
        mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        Erase BorderLinelppt
        ' The tool stays on (FlagTrimLassoDrawStart), so a click outside the lasso starts a new one.
        FlagTrimLassoShown = True
        Pict.Refresh()
        Timer2.Enabled = True
    End Sub

    ''' <summary>投げ縄の描き始めの用意（手描きの線の入れ物を作る）。</summary>
    Private Sub StartLassoDraw()
        Call InitDrawPolygonClass()
        ' Marking the new shape mm_LineTypeFreeHand is what sets it apart from the polygon started
        ' in ToolStrip1ButtonClick.
        mObjectCommon.NewDrawClass.PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand
        FlagTrimLassoDrawStart = True
        Erase BorderLinelppt
    End Sub

    ''' <summary>
    ''' 任意形・投げ縄の範囲で切り抜く（範囲の外接矩形の大きさにし、範囲の外は白）。
    ''' </summary>
    Private Sub トリミングToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles トリミングToolStripMenuItem.Click
        ' DoEvents lets the menu close and the screen repaint before the crop begins.
        Application.DoEvents()
        Dim shape As cPolygon = Nothing
        ' The polygon takes priority over the lasso when both are flagged as shown.
        If FlagTrimPolygonShown Then
            shape = cPublicVar.m_TrimPolygon
        ElseIf FlagTrimLassoShown Then
            shape = cPublicVar.m_TrimLasso
        End If
        If shape Is Nothing OrElse shape.NumPoint < 3 Or hBitmap = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The bounding box is clipped to the bitmap, so a shape partly off the image yields
            ' only the part on it; e.g. a box from -20,10 to 300,200 on a 250-wide image gives
            ' left 0, right 250, newW 250.
            Dim left As Integer = CInt(Math.Max(0, shape.Rect_tlX))
            Dim top As Integer = CInt(Math.Max(0, shape.Rect_tlY))
            Dim right As Integer = CInt(Math.Min(bW, shape.Rect_brX))
            Dim bottom As Integer = CInt(Math.Min(bH, shape.Rect_brY))
            Dim newW As Integer = right - left
            Dim newH As Integer = bottom - top
            If newW <= 0 Or newH <= 0 Then Exit Sub
            Dim pts(shape.NumPoint - 1) As Point
            Dim i As Integer
            For i = 0 To shape.NumPoint - 1
                ' Vertices are shifted so the box's top-left corner becomes 0,0 in the new bitmap.
                pts(i) = New Point(CInt(shape.PX(i)) - left, CInt(shape.PY(i)) - top)
            Next
            ' The selection is cleared only after its points are copied out, because this call
            ' releases the shape objects.
            Call SetTrimEmpty()

            ' A 24-bit DIB of the box size receives the result; the positive biHeight makes it
            ' bottom-up.
            Dim bmi As cPublicVar.BITMAPINFO = Nothing
            bmi.Initialize()
            bmi.bmiHeader.biSize = Marshal.SizeOf(bmi.bmiHeader)
            bmi.bmiHeader.biBitCount = 24
            bmi.bmiHeader.biHeight = newH
            bmi.bmiHeader.biWidth = newW
            bmi.bmiHeader.biPlanes = 1
            bmi.bmiHeader.biCompression = cAPIFunctions.BI_RGB

            Dim g As Graphics = Pict.CreateGraphics()
            Dim hdc As Integer = CInt(g.GetHdc())
            Dim bits As Integer
            Dim newBmp As Integer = cAPIFunctions.CreateDIBSection(hdc, bmi, cAPIFunctions.DIB_RGB_COLORS, bits, 0, 0)
            If newBmp <> 0 Then
                Dim hSrcDC As Integer = cAPIFunctions.CreateCompatibleDC(hdc)
                Dim hOldSrc As Integer = cAPIFunctions.SelectObject(hSrcDC, hBitmap)
                Dim hDstDC As Integer = cAPIFunctions.CreateCompatibleDC(hdc)
                Dim hOldDst As Integer = cAPIFunctions.SelectObject(hDstDC, newBmp)
                Dim rc As cAPIFunctions.RECTEx
                cAPIFunctions.SetRect(rc, 0, 0, newW, newH)
                ' The whole target is filled white first. The polygon clip region then lets BitBlt
                ' copy only the pixels inside the shape, so the outside stays white.
                Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                cAPIFunctions.FillRect(hDstDC, rc, hBrush)
                cAPIFunctions.DeleteObject(hBrush)
                ' With ALTERNATE filling, a self-crossing outline leaves alternate enclosed parts
                ' outside the region.
                Dim hRgn As Integer = cAPIFunctions.CreatePolygonRgn(pts(0), pts.Length, cAPIFunctions.ALTERNATE)
                cAPIFunctions.SelectClipRgn(hDstDC, hRgn)
                ' Drawing the full source at -left,-top puts the box's origin at 0,0.
                cAPIFunctions.BitBlt(hDstDC, -left, -top, bW, bH, hSrcDC, 0, 0, cAPIFunctions.SRCCOPY)
                ' The clip is removed from the DC before the region is deleted.
                cAPIFunctions.SelectClipRgn(hDstDC, 0)
                cAPIFunctions.DeleteObject(hRgn)
                cAPIFunctions.SelectObject(hDstDC, hOldDst)
                cAPIFunctions.DeleteDC(hDstDC)
                cAPIFunctions.SelectObject(hSrcDC, hOldSrc)
                cAPIFunctions.DeleteDC(hSrcDC)
            End If
            g.ReleaseHdc(hdc)
            g.Dispose()
            If newBmp <> 0 Then RenewalPict(newBmp, hBitmap, "トリミング")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "ツールボタン"
    Private Sub ToolButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            拡大ToolStripButton1.Click, 縮小ToolStripButton1.Click, 全体表示ToolStripButton1.Click, _
            左90度ToolStripButton1.Click, 右90度ToolStripButton1.Click, 回転角入力ToolStripButton1.Click, _
            範囲設定ToolStripButton1.Click, 任意形範囲設定ToolStripButton1.Click, 投げ縄ToolStripButton1.Click, _
            範囲枠取り消しToolStripButton1.Click, 画像のトリミングToolStripButton1.Click
        ' Buttons are dispatched by their Text, so the Select cases below must match the captions
        ' exactly.
        Call ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    ''' <summary>ツールボタンの働き（ボタンの文字で振り分ける）。</summary>
    Private Sub ToolStrip1ButtonClick(ByVal ButtonName As String)
        ' Nothing runs while cAlbumLayout.m_FlagDraw is set or when there is no image.
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If hBitmap = 0 Then Exit Sub
        ' The edge-trim state is read before ResetEdgeTrim unchecks it, so the 画像のトリミング case can
        ' act as a toggle.
        Dim blnEdgePushed As Boolean = 画像のトリミングToolStripButton1.Checked
        ' Zoom commands return early and leave angle mode, edge trim and selections untouched.
        Select Case ButtonName
            Case "拡大"
                拡大描画()
                Exit Sub
            Case "縮小"
                縮小描画(False)
                Exit Sub
            Case "全体表示"
                縮小描画(True)
                Exit Sub
        End Select

        ' Every other command ends angle drawing and edge-trim mode first.
        If emFlagAngleMode Then
            Call ResetAngleDraw()
            Call ClearStatusBar()
        End If
        Call ResetEdgeTrim()

        Select Case ButtonName
            Case "範囲設定(矩形)"
                ' The new toggle state is read before the clear calls uncheck the button. All
                ' three selection kinds are then cleared so only one tool is armed, and clicking a
                ' checked button simply turns it off.
                Dim nowOn As Boolean = Not 範囲設定ToolStripButton1.Checked
                Call SetTrimPolygonEmpty()
                Call SetTrimLassoEmpty()
                Call SetTrimRectEmpty()
                If nowOn Then
                    範囲設定ToolStripButton1.Checked = True
                    FlagTrimDrawStart = True
                    Pict.Cursor = Cursors.Cross
                End If
            Case "範囲設定(任意形)"
                Dim nowOn As Boolean = Not 任意形範囲設定ToolStripButton1.Checked
                Call SetTrimRectEmpty()
                Call SetTrimLassoEmpty()
                Call SetTrimPolygonEmpty()
                If nowOn Then
                    任意形範囲設定ToolStripButton1.Checked = True
                    FlagTrimPolygonDrawStart = True
                    ' The polygon tool gets a fresh shape to collect vertices into.
                    Call InitDrawPolygonClass()
                End If
            Case "投げ縄ツール"
                Dim nowOn As Boolean = Not 投げ縄ToolStripButton1.Checked
                Call SetTrimRectEmpty()
                Call SetTrimPolygonEmpty()
                Call SetTrimLassoEmpty()
                If nowOn Then
                    投げ縄ToolStripButton1.Checked = True
                    Call StartLassoDraw()
                End If
            Case "範囲枠取り消し"
                Call SetTrimEmpty()
            Case "画像のトリミング"
                Call SetTrimEmpty()
                ' With the button already on, the click leaves edge-trim mode off, because
                ' ResetEdgeTrim has just cleared it.
                If Not blnEdgePushed Then
                    emEdgeTrimKind = EnumTrimKind.MM_TrimNone
                    emFlagEdgeTrimMode = True
                    画像のトリミングToolStripButton1.Checked = True
                    Pict.Refresh()
                End If
            Case "左90°"
                Call SetTrimEmpty()
                Call RotateBy(EnumRotate.MM_Left90)
            Case "右90°"
                Call SetTrimEmpty()
                Call RotateBy(EnumRotate.MM_Right90)
            Case "回転角入力"
                Call SetTrimEmpty()
                ' The dialog's outcome is read from cDrawPicture.m_ReturnDialog, and the angle
                ' comes from the cPublicVar fields that DoRotate reads.
                cPublicVar.m_frmAngleLoad = False
                frmAngle.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                    Application.DoEvents()
                    Call DoRotate()
                End If
                Pict.Refresh()
            Case "明るさ/コントラスト/ガンマ補正"
                Call SetTrimEmpty()
                frmArrange.ShowDialog(Me)
            Case "レベル補正(ヒストグラム)"
                Call SetTrimEmpty()
                frmHist.ShowDialog(Me)
            Case "自動レベル補正", "自動コントラスト補正", "黒つぶれ(暗部)補正"
                Call SetTrimEmpty()
                Call AutoCorrect(ButtonName)
        End Select
    End Sub

    Private Enum EnumRotate
        MM_Left90
        MM_Right90
    End Enum

    Private Sub RotateBy(ByVal kind As EnumRotate)
        Dim w, h As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim newBmp As Integer
            If kind = EnumRotate.MM_Left90 Then
                ' Left 90° maps to Rotate270 and right 90° to Rotate90. A zero result leaves the
                ' current picture as it is.
                newBmp = cDrawPicture.Rotate270(hBitmap, w, h)
                If newBmp <> 0 Then RenewalPict(newBmp, hBitmap, "左90度回転")
            Else
                newBmp = cDrawPicture.Rotate90(hBitmap, w, h)
                If newBmp <> 0 Then RenewalPict(newBmp, hBitmap, "右90度回転")
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>角度の入力（m_sngRotateAngle、m_FlagAngleWise が時計回り）どおりに回転する。</summary>
    Private Sub DoRotate()
        If hBitmap = 0 Then Exit Sub
        Dim r As Single = cPublicVar.m_sngRotateAngle
        ' With m_FlagAngleWise False the angle is negated; e.g. 30 entered then rotates by -30. An
        ' angle of zero does nothing.
        If Not cPublicVar.m_FlagAngleWise Then r = -r
        If r = 0 Then Exit Sub
        Dim w, h As Integer
        ' The current size is fetched first and passed to RotateAnyAngleEx by reference.
        Call GetBitmapSize(hBitmap, w, h)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim newBmp As Integer = cDrawPicture.RotateAnyAngleEx(hBitmap, r, w, h)
            If newBmp <> 0 Then RenewalPict(newBmp, hBitmap, "角度を指定して回転")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>自動レベル補正・自動コントラスト補正・黒つぶれ（暗部）補正を写しに掛けて確定する。</summary>
    Private Sub AutoCorrect(ByVal CommandName As String)
        ' Only the dark-area correction asks for confirmation first.
        If CommandName = "黒つぶれ(暗部)補正" Then
            If MessageBox.Show("写真の暗部のみを明るくして黒つぶれを改善します。よろしいですか。", "フリー版フォトマスターII Pro", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        End If
        ' The correction runs on a copy, so the shown bitmap is untouched if it fails. The copy
        ' becomes the new picture only on success and is deleted otherwise.
        Dim work As Integer = cDrawPicture.CopyDIBSection(hBitmap)
        If work = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim ret As Integer
        Dim noRect As cAPIFunctions.RECTEx
        ' The empty rectangle, the 0 and the one-element point array fill the area arguments of
        ' the correction calls.
        cAPIFunctions.SetRectEmpty(noRect)
        Dim pts(0) As Point
        Try
            Select Case CommandName
                Case "自動レベル補正"
                    ret = cDrawPicture.AutoLevelCorrect(work, noRect, 0, pts(0))
                Case "自動コントラスト補正"
                    ret = cDrawPicture.AutoContrastCorrect(work, noRect, 0, pts(0))
                Case Else
                    Dim j As Integer = 0
                    ret = cDrawPicture.ManualGammaCorrect(work, noRect, 0, pts(0), 50, 100, 1.5, 2.0#, 1.2, 1.2, 1.2, 50, 40, 30, 10, 10, j)
            End Select
        Catch
            ' An exception counts as a zero result, so the copy is deleted below.
            ret = 0
        Finally
            Me.Cursor = Cursors.Default
        End Try
        If ret = 0 Then
            cAPIFunctions.DeleteObject(work)
            Exit Sub
        End If
        ' Parentheses are removed for the undo name; e.g. 黒つぶれ(暗部)補正 becomes 黒つぶれ暗部補正.
        Dim name As String = CommandName.Replace("(", String.Empty).Replace(")", String.Empty)
        RenewalPict(work, hBitmap, name)
        MessageBox.Show("「" & CommandName & "」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

#Region "画質調整の窓との受け渡し"
    ''' <summary>画質調整の窓が調整する元画像。取消し用に覚えておく。</summary>
    Public Function GethBitmap() As Integer
        ' Records the bitmap being adjusted, so previews can be discarded and CancelhBitmap can
        ' restore it. It is called before AdapthBitmap or CancelhBitmap.
        ReservedhBitmap = hBitmap
        Return hBitmap
    End Function

    ''' <summary>
    ''' 調整した画像を出す。FlagFinished が False ならプレビュー（前のプレビューは捨てる）、
    ''' True なら確定してアンドゥの一段にする。
    ''' </summary>
    Public Sub AdapthBitmap(ByRef tmphBitmap As Integer, ByVal FlagFinished As Boolean, ByVal strCommandName As String)
        If tmphBitmap = 0 Then Exit Sub
        ' A previous preview is deleted. The original in ReservedhBitmap and the bitmap just
        ' passed in are never deleted, e.g. when the same preview is passed twice.
        If hBitmap <> 0 AndAlso hBitmap <> ReservedhBitmap AndAlso hBitmap <> tmphBitmap Then
            cAPIFunctions.DeleteObject(hBitmap)
        End If
        ' A preview only replaces the shown bitmap; no undo step is recorded.
        If Not FlagFinished Then
            hBitmap = tmphBitmap
            Pict.Refresh()
        Else
            ' On finish hBitmap is cleared first. The result is then committed against the
            ' reserved original, and the reservation is dropped so the next adjustment starts
            ' fresh.
            hBitmap = 0
            RenewalPict(tmphBitmap, ReservedhBitmap, strCommandName)
            ReservedhBitmap = 0
        End If
    End Sub

    ''' <summary>調整をやめて元画像に戻す（プレビューは捨てる）。</summary>
    Public Sub CancelhBitmap(ByVal FlagDeletehBitmap As Boolean)
        If ReservedhBitmap = 0 Then Exit Sub
        ' Any preview is deleted and the original shown again. FlagDeletehBitmap True forgets the
        ' reservation; False keeps it for further previews.
        If hBitmap <> 0 AndAlso hBitmap <> ReservedhBitmap Then cAPIFunctions.DeleteObject(hBitmap)
        hBitmap = ReservedhBitmap
        If FlagDeletehBitmap Then ReservedhBitmap = 0
        Pict.Refresh()
    End Sub
#End Region

#Region "アンドゥ・リドゥ・リセット"
    ''' <summary>
    ''' 編集した画像を表示用のファイルに保存し、前の画像を PreFolder に残す（アンドゥの一段）。
    ''' 最初の編集の前に、元の画像を OrgFolder に控える（リセット用）。
    ''' </summary>
    Private Sub SetPreFile(ByVal NewhBitmap As Integer, ByVal strCommandName As String, ByVal FlagDoFolderEmpty As Boolean)
        ' Every path joins the working folder, a subfolder name and the same file name, so the
        ' shown, original, previous and next copies line up by folder.
        Dim showFile As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        Dim orgFile As String = emstrParentFolderPath & OrgFolderName & PanoramaThisShowFileName
        Dim preFile As String = emstrParentFolderPath & PreFolderName & PanoramaThisShowFileName
        Dim wkFile As String = emstrParentFolderPath & ThisShowFolderName & "photomasterphotomaster.jpg"
        CreateTempFolder()
        ' FlagDoFolderEmpty discards both the undo and the redo copies first.
        If FlagDoFolderEmpty Then
            MakeTempFolderEmpty(PreFolderName)
            MakeTempFolderEmpty(PosFolderName)
        End If
        emUnDoCommandName = strCommandName
        If My.Computer.FileSystem.FileExists(showFile) Then
            ' File errors here are ignored, and the new image below is saved either way.
            Try
                ' The original is copied only when none exists, so later edits never overwrite the
                ' OrgFolder copy.
                If Not My.Computer.FileSystem.FileExists(orgFile) Then My.Computer.FileSystem.CopyFile(showFile, orgFile, True)
                ' The current image is also copied to the work file, which SavehBitmap receives
                ' along with the target path.
                My.Computer.FileSystem.CopyFile(showFile, wkFile, True)
                ' Moving the shown file into PreFolder overwrites the previous undo copy, so only
                ' one undo step is kept.
                My.Computer.FileSystem.MoveFile(showFile, preFile, True)
                アンドゥToolStripButton1.Text = "アンドゥ(" & emUnDoCommandName & ")の取り消し"
                ' Enabling undo also disables redo, since a new edit replaces the state that redo
                ' would restore.
                Call UnDoReDoEnableChange(True)
            Catch
            End Try
        End If
        ' The new bitmap is written as the shown file, then the status bar is updated to match.
        cAlbum1.SavehBitmap(NewhBitmap, showFile, wkFile, 100, True)
        Call ShowFileSize()
    End Sub

    ''' <summary>True でアンドゥとリセットを使えるようにしリドゥは消す。False で全部使えなくする。</summary>
    Private Sub UnDoReDoEnableChange(ByVal blnWk As Boolean)
        アンドゥToolStripButton1.Enabled = blnWk
        リドゥToolStripButton1.Enabled = False
        リセットToolStripButton1.Enabled = blnWk
    End Sub

    Private Sub アンドゥToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton1.Click
        ' Undo, redo and reset all clear edge trim and selections first, because stored frames are
        ' in the old image's coordinates.
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Call ResetEdgeTrim()
        Call SetTrimEmpty()
        Dim showFile As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        Dim preFile As String = emstrParentFolderPath & PreFolderName & PanoramaThisShowFileName
        Dim posFile As String = emstrParentFolderPath & PosFolderName & PanoramaThisShowFileName
        ' Without a PreFolder copy there is no undo step.
        If Not My.Computer.FileSystem.FileExists(preFile) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            CreateFolder(PosFolderName)
            ' The current image goes to PosFolder for redo, then the previous one replaces it. The
            ' PreFolder copy stays, so undo works again after a redo.
            If My.Computer.FileSystem.FileExists(showFile) Then My.Computer.FileSystem.CopyFile(showFile, posFile, True)
            My.Computer.FileSystem.CopyFile(preFile, showFile, True)
        Catch
        End Try
        ' The picture is reloaded from the swapped file, and the size display is refreshed.
        Call ReadFile()
        Call ShowFileSize()
        アンドゥToolStripButton1.Enabled = False
        リドゥToolStripButton1.Enabled = True
        リドゥToolStripButton1.Text = "リドゥ(" & emUnDoCommandName & ")の再実行"
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub リドゥToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton1.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Call ResetEdgeTrim()
        Call SetTrimEmpty()
        Dim showFile As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        Dim posFile As String = emstrParentFolderPath & PosFolderName & PanoramaThisShowFileName
        ' Without a PosFolder copy there is nothing to redo.
        If Not My.Computer.FileSystem.FileExists(posFile) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The redo copy is kept in PosFolder, and undo is enabled again below.
            My.Computer.FileSystem.CopyFile(posFile, showFile, True)
        Catch
        End Try
        Call ReadFile()
        Call ShowFileSize()
        リドゥToolStripButton1.Enabled = False
        アンドゥToolStripButton1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub リセットToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles リセットToolStripButton1.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Call ResetEdgeTrim()
        Call SetTrimEmpty()
        Dim showFile As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        Dim orgFile As String = emstrParentFolderPath & OrgFolderName & PanoramaThisShowFileName
        ' Reset needs an original stored by a first edit, and it asks for confirmation first.
        If Not My.Computer.FileSystem.FileExists(orgFile) Then Exit Sub
        If MessageBox.Show("画像を編集前に戻します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            My.Computer.FileSystem.CopyFile(orgFile, showFile, True)
        Catch
        End Try
        ' Undo and redo copies are discarded and all three buttons disabled. OrgFolder is kept, so
        ' the next edit enables reset again.
        MakeTempFolderEmpty(PreFolderName)
        MakeTempFolderEmpty(PosFolderName)
        Call UnDoReDoEnableChange(False)
        Call ReadFile()
        Call ShowFileSize()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>いまの画像の大きさ（ピクセル）とファイルの大きさを状態表示欄に出す。</summary>
    Private Sub ShowFileSize()
        Dim showFile As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        ' bW and bH give the pixel size. The file size is added only if the shown file exists and
        ' can be read.
        Dim text As String = Space(3) & "画像サイズ：" & CStr(bW) & " × " & CStr(bH) & " ピクセル"
        If My.Computer.FileSystem.FileExists(showFile) Then
            Try
                Dim len As Long = New System.IO.FileInfo(showFile).Length
                ' The size is rounded up to whole KB: 1 byte shows 1 KB, 1024 bytes 1 KB, 1025
                ' bytes 2 KB. The #,0 format adds thousands separators.
                text &= "　　ファイルサイズ：" & Format((len + 1023) \ 1024, "#,0") & " KB"
            Catch
            End Try
        End If
        With StatusStrip1
            .Items(0).ForeColor = Color.Black
            .Items(0).Text = text
            .Refresh()
        End With
    End Sub
#End Region

End Class
End Namespace
