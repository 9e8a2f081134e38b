' Supports the trim selection on the thumbnail editor: it turns a dragged rectangle into picture
' pixels, draws the rubber-band rectangle and the lasso or freehand outline while the mouse moves,
' and routes polygon handle drags to the matching move routine. RegTrimRect writes the final
' rectangle into cPublicVar.m_TrimRect, measured against the on-screen picture area
' cPublicVar.m_PicRect. DrawTrimBorderLine and TrimDrawLassoBorderLine take the anchor from
' m_MouseDownX/m_MouseDownY or the polygon in NewDrawClass. TrimDrawLassoBorderLine keeps
' BorderLinelppt in step with the polygon's points, so that array must match NewDrawClass between
' calls.
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mObjectCommon.cPenStyle

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts a selection given in view coordinates into picture pixels and forces it to be at
    ''' least 15 pixels wide and high and to lie inside the picture.
    ''' </summary>
    Private Sub RegTrimRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Dim PicHeight As Integer, PicWidth As Integer
        Dim BaiRitsu As Single, TmpVal As Single
        Call GetPicSizeLong(PicWidth, PicHeight)
        ' A zero-sized picture would make the scale factor below divide by zero, so nothing is
        ' stored.
        If PicWidth = 0 Or PicHeight = 0 Then Exit Sub
        CheckObjectSize(X1, Y1, X2, Y2, False)
        ' BaiRitsu is view units per picture pixel. For example, a 400-pixel-wide picture shown
        ' from left 10 to right 210 gives 200/400 = 0.5, so a view X of 60 becomes (60-10)/0.5 =
        ' 100.
        BaiRitsu = (cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / PicWidth
        X1 = (X1 - cPublicVar.m_PicRect.intLeft) / BaiRitsu
        Y1 = (Y1 - cPublicVar.m_PicRect.intTop) / BaiRitsu
        X2 = (X2 - cPublicVar.m_PicRect.intLeft) / BaiRitsu
        Y2 = (Y2 - cPublicVar.m_PicRect.intTop) / BaiRitsu
        ' The corners are ordered so that (X1,Y1) is the top-left, whichever way the user dragged;
        ' the clamping below relies on that.
        If X1 > X2 Then
            TmpVal = X2
            X2 = X1
            X1 = TmpVal
        End If
        If Y1 > Y2 Then
            TmpVal = Y2
            Y2 = Y1
            Y1 = TmpVal
        End If
        ' There are three cases for the left edge: at or past 0, far enough from the right edge to
        ' fit 15 pixels, or too close to it. With PicWidth 400 and X1 at 390, the last case moves
        ' the range to 385 through 400; with X1 100 and X2 105, X2 is widened to 115.
        If X1 <= 0 Then
            X1 = 0
            If X2 <= 15 Then
                X2 = 15
            ElseIf X2 > PicWidth Then
                X2 = PicWidth
            End If
        ElseIf X1 <= PicWidth - 15 Then
            If X2 - X1 <= 15 Then
                X2 = X1 + 15
            End If
            If X2 > PicWidth Then X2 = PicWidth
        Else
            X1 = PicWidth - 15
            X2 = PicWidth
        End If
        'Y1,Y2ŽÀ•W—Ží
        If Y1 <= 0 Then
            Y1 = 0
            If Y2 <= 15 Then
                Y2 = 15
            ElseIf Y2 > PicHeight Then
                Y2 = PicHeight
            End If
        ElseIf Y1 <= PicHeight - 15 Then
            If Y2 - Y1 <= 15 Then
                Y2 = Y1 + 15
            End If
            If Y2 > PicHeight Then Y2 = PicHeight
        Else
            Y1 = PicHeight - 15
            Y2 = PicHeight
        End If
        ' The rectangle is stored in picture pixels, not view coordinates.
        cAPIFunctions.SetRect(cPublicVar.m_TrimRect, X1, Y1, X2, Y2)
    End Sub

    ''' <summary>
    ''' Draws the rubber-band trim rectangle from the mouse-down anchor to the current point. When
    ''' Shift is held it becomes a square whose side is the horizontal drag distance.
    ''' </summary>
    Private Sub DrawTrimBorderLine(ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim PicG As Graphics
        Dim PicDC As Integer, wX1 As Single, wX2 As Single, wY1 As Single, wY2 As Single
        ' Repainting first wipes the rectangle drawn by the previous mouse move, so only one
        ' outline is visible at a time.
        PicView.Refresh()
        PicG = PicView.CreateGraphics()
        PicDC = PicG.GetHdc.ToInt32
        If m_MouseDownX <= X Then
            wX1 = m_MouseDownX
            wX2 = X
        Else
            wX1 = X
            wX2 = m_MouseDownX
        End If
        ' With Shift held, the square extends upward when the pointer is above the anchor and
        ' downward otherwise. The height is always taken from the width, whatever the vertical
        ' drag distance.
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            If Y < m_MouseDownY Then
                wY1 = m_MouseDownY - System.Math.Abs(wX2 - wX1)
                wY2 = m_MouseDownY
            Else
                wY1 = m_MouseDownY
                wY2 = m_MouseDownY + System.Math.Abs(wX2 - wX1)
            End If
        Else
            If m_MouseDownY <= Y Then
                wY1 = m_MouseDownY
                wY2 = Y
            Else
                wY1 = Y
                wY2 = m_MouseDownY
            End If
        End If
        ' Only the right and bottom edges are clamped to the client area. The left and top edges
        ' can still be negative.
        If wX2 > PicView.ClientRectangle.Width Then
            wX2 = PicView.ClientRectangle.Width
        End If
        If wY2 > PicView.ClientRectangle.Height Then
            wY2 = PicView.ClientRectangle.Height
        End If
        Call TrimDrawLine(PicDC, wX1, wY1, wX2, wY2)
        ' The HDC taken from the Graphics must be released before the Graphics is disposed.
        PicG.ReleaseHdc(PicDC)
        PicG.Dispose()
    End Sub

    ''' <summary>
    ''' Outlines an axis-aligned rectangle with a one-pixel dashed black pen, using the mix mode set
    ''' by SetROP2NOT. The path runs clockwise from (X1,Y1) and returns to its start to close.
    ''' </summary>
    Private Sub TrimDrawLine(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Dim hPen As Integer, OldhPen As Integer
        Dim Old2ROP As Integer, pt As Point
        hPen = mObjectCommon.SetPenStyle(mm_PS_DASH, 1, RGB(0, 0, 0))
        OldhPen = cAPIFunctions.SelectObject(pHDC, hPen)
        Old2ROP = SetROP2NOT(pHDC)
        cAPIFunctions.MoveToEx(pHDC, X1, Y1, pt)
        cAPIFunctions.LineTo(pHDC, X2, Y1)
        cAPIFunctions.LineTo(pHDC, X2, Y2)
        cAPIFunctions.LineTo(pHDC, X1, Y2)
        cAPIFunctions.LineTo(pHDC, X1, Y1)
        ' The previous pen is selected back before the new pen is deleted, because GDI does not
        ' allow deleting a pen that is still selected into a DC. The mix mode is then put back as
        ' it was.
        cAPIFunctions.SelectObject(pHDC, OldhPen)
        cAPIFunctions.DeleteObject(hPen)
        cAPIFunctions.SetROP2(pHDC, Old2ROP)
    End Sub

    ''' <summary>
    ''' Adds the point under the mouse as the next vertex of the lasso or freehand polygon being
    ''' built, then redraws the whole polyline on Pict from the view-space copy kept in
    ''' BorderLinelppt.
    ''' </summary>
    Private Sub TrimDrawLassoBorderLine(ByVal Pict As PictureBox, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim PicG As Graphics, i As Integer
        Dim oldPen As Integer, newPen As Integer, PicDC As Integer
        Dim retInt As Integer, NumPoint As Integer
        Dim X1 As Single, Y1 As Single
        Dim pt As Vector2f
        Dim fX1 As Single, fY1 As Single, PolyClassNum As Integer
        If NewDrawClass Is Nothing Then Exit Sub
        ' Only a cPolygon under construction is handled; any other drawing object is ignored.
        If NewDrawClass.ClassName <> "cPolygon" Then Exit Sub
        With NewDrawClass
            PolyClassNum = .NumPoint - 1
            ' View coordinates are turned into document coordinates by removing the scroll origin
            ' and the zoom. For example, X 250 with Xorg 50 and scale 2 gives 100.
            X1 = (-Xorg + X) / tmpPageScale
            Y1 = (-Yorg + Y) / tmpPageScale
            If NewDrawClass.PolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                If PolyClassNum >= 0 Then
                    fX1 = CType(.PX(PolyClassNum), Single)
                    fY1 = CType(.PY(PolyClassNum), Single)
                    ' In freehand mode, points less than 3 units from the last vertex (squared
                    ' distance under 9) are dropped so that small jitters do not add vertices.
                    If (((X1 - fX1) * (X1 - fX1)) + ((Y1 - fY1) * (Y1 - fY1))) < 9 Then Exit Sub
                End If
            End If
            If NewDrawClass IsNot Nothing Then
                If CanAddPolygonVertex(NewDrawClass, X1, Y1) = False Then Exit Sub
            End If
            ' A polygon with no points is starting afresh, so the view-space point buffer from any
            ' earlier outline is cleared.
            If PolyClassNum = -1 Then
                Erase BorderLinelppt
            End If
            PolyClassNum = PolyClassNum + 1
            ' On the first vertex, the polygon is registered once. A lasso becomes the current
            ' trim lasso; a freehand shape gets the next z-order in layer 0 and is added to
            ' colPolygon(0), keyed by the incremented polygon count.
            If PolyClassNum = 0 Then
                If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeLasso Then
                    cPublicVar.m_TrimLasso = NewDrawClass
                ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                    i = 0
                    mObjectCommon.MaxZorder(i) += 1
                    NewDrawClass.Zorder = mObjectCommon.MaxZorder(i)
                    mPolygonObject.PolygonNum(i) += 1
                    colPolygon(i).Add(mPolygonObject.PolygonNum(i).ToString, NewDrawClass)
                End If
            End If
            pt.x = X1
            pt.y = Y1
            ' The document-space point goes into the polygon, and the raw view-space point goes
            ' into BorderLinelppt at the same index, so both stay the same length.
            .Point(PolyClassNum) = pt
            NumPoint = .NumPoint
            ReDim Preserve BorderLinelppt(PolyClassNum)
            BorderLinelppt(PolyClassNum).X = CType(X, Integer)
            BorderLinelppt(PolyClassNum).Y = CType(Y, Integer)
            ' NumPoint is read back after the assignment. With a single point there is no segment
            ' to draw yet.
            If NumPoint = 1 Then Exit Sub
        End With
        PicG = Pict.CreateGraphics()
        PicDC = PicG.GetHdc.ToInt32
        newPen = cAPIFunctions.CreatePen(2, 1, RGB(0, 0, 0))
        oldPen = cAPIFunctions.SelectObject(PicDC, newPen)
        ' Passing the first array element hands Polyline the whole contiguous point buffer. All
        ' NumPoint view-space points are drawn each time, not just the new segment.
        retInt = Polyline(PicDC, BorderLinelppt(0), NumPoint)
        cAPIFunctions.SelectObject(PicDC, oldPen)
        cAPIFunctions.DeleteObject(newPen)
        PicG.ReleaseHdc(PicDC)
        PicG.Dispose()
    End Sub

    ''' <summary>
    ''' Handles a mouse move while a trim polygon is being edited. Depending on the move mode it
    ''' either resizes or moves the whole shape through its bounding-box handles or drags a single
    ''' vertex. The handle move routines draw through g_pHDC, which this method does not create or
    ''' release.
    ''' </summary>
    Private Sub TrimPolygonDrawMoveLine(ByVal objClass As cPolygon, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim vX1 As Single, vX2 As Single, vY1 As Single, vY2 As Single
        Dim tmpRect_tlX As Single, tmpRect_tlY As Single, tmpRect_brX As Single, tmpRect_brY As Single
        Dim PicDC As Integer

        PicView.Refresh()
        PicDC = g_pHDC

        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
            With objClass
                ' The polygon's bounding box is converted from document coordinates to view
                ' coordinates by scaling with PageScale and subtracting the scroll offsets.
                tmpRect_tlX = -HScrollValue + (.Rect_tlX * PageScale)
                tmpRect_tlY = -VScrollvalue + (.Rect_tlY * PageScale)
                tmpRect_brX = -HScrollValue + (.Rect_brX * PageScale)
                tmpRect_brY = -VScrollvalue + (.Rect_brY * PageScale)
            End With
            vX1 = X - m_MouseDownX
            vY1 = Y - m_MouseDownY
            ' Shift on a corner handle keeps the box's height-to-width ratio. The new Y comes from
            ' how far the dragged corner now is horizontally from the opposite corner. A
            ' zero-width box skips this step because the ratio would divide by zero.
            If (KeyValues And Keys.Shift) = Keys.Shift Then
                If tmpRect_brX = tmpRect_tlX Then
                Else
                    ' Handle 1 is the top-left corner. For example, with the box from (0,0) to
                    ' (100,50), vX1 = -20 and vY1 = -5, vX2 is -20 and lies 120 from the right
                    ' edge. The height is 120*50/100 = 60, so vY2 = 50-60 = -10 and the offset vY1
                    ' becomes -10.
                    If TrimPolygonHandlePos = EnumRectHandlePos.mm_No1Handle Then
                        vX2 = tmpRect_tlX + vX1
                        vY2 = tmpRect_tlY + vY1
                        If vY2 < tmpRect_brY Then
                            vY2 = tmpRect_brY - System.Math.Abs(vX2 - tmpRect_brX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        Else
                            vY2 = tmpRect_brY + System.Math.Abs(vX2 - tmpRect_brX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        End If
                        vY1 = vY2 - tmpRect_tlY
                    ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No3Handle Then
                        vX2 = tmpRect_brX + vX1
                        vY2 = tmpRect_tlY + vY1
                        If vY2 < tmpRect_brY Then
                            vY2 = tmpRect_brY - System.Math.Abs(vX2 - tmpRect_tlX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        Else
                            vY2 = tmpRect_brY + System.Math.Abs(vX2 - tmpRect_tlX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        End If
                        vY1 = vY2 - tmpRect_tlY
                    ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No5Handle Then
                        vX2 = tmpRect_brX + vX1
                        vY2 = tmpRect_brY + vY1
                        If vY2 < tmpRect_tlY Then
                            vY2 = tmpRect_tlY - System.Math.Abs(vX2 - tmpRect_tlX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        Else
                            vY2 = tmpRect_tlY + System.Math.Abs(vX2 - tmpRect_tlX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        End If
                        vY1 = vY2 - tmpRect_brY
                    ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No7Handle Then
                        vX2 = tmpRect_tlX + vX1
                        vY2 = tmpRect_brY + vY1
                        If vY2 < tmpRect_tlY Then
                            vY2 = tmpRect_tlY - System.Math.Abs(vX2 - tmpRect_brX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        Else
                            vY2 = tmpRect_tlY + System.Math.Abs(vX2 - tmpRect_brX) * (tmpRect_brY - tmpRect_tlY) / System.Math.Abs(tmpRect_brX - tmpRect_tlX)
                        End If
                        vY1 = vY2 - tmpRect_brY
                    End If
                End If
            End If
            ' Each handle sets a resize cursor that matches its direction. The interior moves the
            ' whole shape, and mm_None only clears m_PolygonPoint.
            Select Case TrimPolygonHandlePos
                Case EnumRectHandlePos.mm_No1Handle
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle1Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No2Handle
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandle2Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No3Handle
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle3Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No4Handle
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandle4Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No5Handle
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle5Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No6Handle
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandle6Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No7Handle
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle7Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_No8Handle
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandle8Move(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_InRect
                    PicView.Cursor = Cursors.SizeAll
                    TrimPolygonAllMove(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
                Case EnumRectHandlePos.mm_None
                    m_PolygonPoint = Nothing
            End Select
        Else
            vX1 = X - m_MouseDownX
            vY1 = Y - m_MouseDownY
            ' In vertex mode, a valid m_PolygonIndex moves just that vertex. Any other index drags
            ' the whole polygon.
            If (m_PolygonIndex >= 0 And m_PolygonIndex <= objClass.NumPoint - 1) Then
                PicView.Cursor = Cursors.Cross
                TrimPolygonPointMove(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
            Else
                PicView.Cursor = Cursors.SizeAll
                TrimPolygonAllMove(PicDC, objClass, vX1, vY1, -HScrollValue, -VScrollvalue, PageScale)
            End If
        End If
    End Sub

End Class
End Namespace
