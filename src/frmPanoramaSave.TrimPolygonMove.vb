' Handles mouse interaction for trimming in the panorama save form: it hit-tests the trim
' rectangle to pick a cursor and handle, collects lasso vertices as the user draws, and draws
' rubber-band previews while a trim polygon is resized, reshaped or moved. Polygon vertices and
' bounds are stored in map coordinates and converted to screen coordinates with GetX/GetY for
' drawing. The mouse delta from m_MouseDownX/m_MouseDownY drives every preview.
' TrimPolygonDrawMoveLine is the entry point for previews: it takes the device context from the
' Graphics, sends it to a handle, single-point or whole-shape routine, and releases it. Each
' routine draws with an inverting raster mode and leaves its computed screen points in
' m_PolygonPoint.
Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the cursor and TrimRectHandlePos from the point under the mouse. X and Y are in the
    ''' picture box's client coordinates.
    ''' </summary>
    Private Sub CursorInTrimRect(X As Single, Y As Single)
        Dim r As RECTEx
        Dim Rleft As Single, Rright As Single, RTop As Single, RBottom As Single
        ' If the trim bounds cannot be obtained, the cursor and TrimRectHandlePos are left as they
        ' were.
        If GetRealTrimViewSize(Rleft, RTop, Rright, RBottom) = False Then Exit Sub

        ' Subtracting the scroll offsets moves the bounds into the same scrolled client space as X
        ' and Y, so the handle rectangles line up with the mouse.
        Rleft -= HScrollValue
        Rright -= HScrollValue
        RTop -= VScrollvalue
        RBottom -= VScrollvalue
        ' Handles are tested in a fixed order, 1 to 8, and the first hit wins. A point inside both
        ' a handle and the rectangle body therefore resolves to the handle, not to mm_InRect.
        r = No1HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNWSE
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle
            Exit Sub
        End If

        r = No2HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNS
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No2Handle
            Exit Sub
        End If

        r = No3HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNESW
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle
            Exit Sub
        End If

        r = No4HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeWE
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No4Handle
            Exit Sub
        End If

        r = No5HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNWSE
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No5Handle
            Exit Sub
        End If

        r = No6HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNS
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No6Handle
            Exit Sub
        End If

        r = No7HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeNESW
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle
            Exit Sub
        End If

        r = No8HandleRect(Rleft, RTop, Rright, RBottom)
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeWE
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_No8Handle
            Exit Sub
        End If

        ' The body test runs only after every handle has missed. A hit here means the whole
        ' rectangle will be dragged.
        SetRect(r, CInt(Rleft), CInt(RTop), CInt(Rright), CInt(RBottom))
        If PtInRect(r, CInt(X), CInt(Y)) Then
            Pict.Cursor = Cursors.SizeAll
            TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_InRect
            Exit Sub
        End If
        ' Outside both the handles and the body, the cursor is reset and mm_None is stored, so a
        ' later drag does nothing.
        Pict.Cursor = Cursors.Default
        TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_None
    End Sub

    ''' <summary>
    ''' Adds one lasso vertex at the mouse position and redraws the open border line so far. Each
    ''' vertex is stored twice: in map coordinates on the polygon object, and in screen coordinates
    ''' in BorderLinelppt for the Polyline call.
    ''' </summary>
    Private Sub TrimDrawLassoBorderLine(Pict As PictureBox, X As Single, Y As Single)
        Dim curMAPX As Single, CurMAPY As Single
        Dim k As Integer, OldPT As Vector2f
        Dim p1 As Single, p2 As Single
        Dim hPen As Integer, hOldPen As Integer
        Dim newPoint As Point, g As Graphics
        Dim hdc As Integer
        Dim NumPoint As Integer, NumPoly As Integer
        Dim i As Integer

        If NewDrawClass Is Nothing Then Exit Sub
        If NewDrawClass.ClassName <> "cPolygon" Then Exit Sub
        ' The polygon is reached through an Object variable, so NumPoint, PX, PY and Point are
        ' late-bound calls. k is the index of the last vertex, or -1 when the polygon has none.
        Dim pDrawClass As Object = NewDrawClass
        k = pDrawClass.NumPoint - 1

        curMAPX = GetMapX(X)
        CurMAPY = GetMapY(Y)

        ' In freehand mode, a point less than 3 map units from the last vertex is dropped, because
        ' the squared distance is compared with 9. Example: last vertex (10,10), cursor (12,12)
        ' gives 4+4=8, which is under 9, so no vertex is added.
        If (NewDrawClass.PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand) Then
            If k >= 0 Then
                p1 = pDrawClass.PX(k)
                p2 = pDrawClass.PY(k)

                If ((curMAPX - p1) * (curMAPX - p1) + (CurMAPY - p2) * (CurMAPY - p2) < 9) Then Exit Sub
            End If
        End If

        If NewDrawClass Is Nothing = False Then
            ' CanAddPolygonVertex can veto the new vertex. When it does, neither the polygon nor
            ' the screen array changes.
            If CanAddPolygonVertex(NewDrawClass, curMAPX, CurMAPY) = False Then Exit Sub
        End If

        ' The first vertex of a new lasso clears the screen-point array, so points from an earlier
        ' lasso are not drawn with the new one.
        If k = -1 Then
            Erase BorderLinelppt
        End If

        k = k + 1
        ' The polygon is remembered as m_TrimLasso only when its first vertex is added.
        If k = 0 Then m_TrimLasso = NewDrawClass

        OldPT.x = curMAPX
        OldPT.y = CurMAPY
        pDrawClass.Point(k) = OldPT
        NumPoly = pDrawClass.NumPoint
        ' ReDim Preserve grows the screen array in step with the polygon, so index k matches in
        ' both.
        ReDim Preserve BorderLinelppt(k)
        BorderLinelppt(k).X = CInt(X)
        BorderLinelppt(k).Y = CInt(Y)

        ' A single vertex cannot form a line, so drawing starts from the second vertex.
        If NumPoly = 1 Then Exit Sub
        pDrawClass = Nothing

        g = Pict.CreateGraphics
        hdc = g.GetHdc
        ' The pen is created on each call and deleted after the Polyline call, and the original
        ' pen is selected back first, so no GDI object stays selected in the released DC.
        hPen = CreatePen(2, 1, RGB(0, 0, 0))
        hOldPen = SelectObject(hdc, hPen)

        ' Passing the first array element hands Polyline the whole array, and it draws NumPoly
        ' vertices. The entire border is redrawn on every added point, not only the newest
        ' segment.
        NumPoint = Polyline(hdc, BorderLinelppt(0), NumPoly)

        SelectObject(hdc, hOldPen)
        DeleteObject(hPen)
        g.ReleaseHdc(hdc)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the drag preview for a trim polygon. In mm_MoveAllPoint mode, the handle chosen
    ''' earlier decides between scaling about the polygon's bounds and moving it whole. In the other
    ''' modes, a single vertex is moved when m_PolygonIndex is a valid index; otherwise the whole
    ''' shape is moved. Every exit path releases the HDC obtained at the top.
    ''' </summary>
    Private Sub TrimPolygonDrawMoveLine(g As Graphics, objClass As cPolygon, KeyValues As Keys, X As Single, Y As Single)
        Dim PX1 As Single, PY1 As Single, PX2 As Single, PY2 As Single
        Dim PX3 As Single, PX4 As Single, PX5 As Single, Py5 As Single
        Dim Width As Single, Height As Single
        Dim MovedX As Single, MovedY As Single
        Dim hdc As Integer
        hdc = g.GetHdc
        ' The bounding rectangle is converted to screen coordinates, so the mouse delta and the
        ' bounds share one space.
        If m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            With objClass
                PX1 = GetX(.Rect_tlX)
                PY1 = GetY(.Rect_tlY)
                PX2 = GetX(.Rect_brX)
                PY2 = GetY(.Rect_brY)
            End With
            MovedX = X - m_MouseDownX
            MovedY = Y - m_MouseDownY
            ' Shift on a corner handle keeps the aspect ratio. X follows the mouse, and MovedY is
            ' recomputed so the new height equals the new width times the original height/width
            ' ratio. The step is skipped for a zero-width box to avoid dividing by zero.
            If (KeyValues And Keys.Shift) = Keys.Shift Then
                If PX2 <> PX1 Then
                    ' Worked example for handle 1 with bounds (0,0)-(100,50) dragged by (20,0):
                    ' PX3=20, and since Py5=0<50, Py5 = 50 - 80*50/100 = 10. MovedY becomes 10,
                    ' giving an 80x40 box, the same 2:1 ratio.
                    If TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle Then
                        PX3 = PX1 + MovedX : Py5 = PY1 + MovedY
                        ' The comparison decides which side of the fixed bottom edge the dragged
                        ' top lands on. Dragging past it flips the corner to below PY2 instead of
                        ' producing a negative height.
                        If Py5 < PY2 Then
                            Py5 = PY2 - Math.Abs(PX3 - PX2) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        Else
                            Py5 = PY2 + Math.Abs(PX3 - PX2) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        End If
                        MovedY = Py5 - PY1
                    ElseIf TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle Then
                        PX3 = PX2 + MovedX : Py5 = PY1 + MovedY
                        If Py5 < PY2 Then
                            Py5 = PY2 - Math.Abs(PX3 - PX1) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        Else
                            Py5 = PY2 + Math.Abs(PX3 - PX1) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        End If
                        MovedY = Py5 - PY1
                    ElseIf TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No5Handle Then
                        PX3 = PX2 + MovedX : Py5 = PY2 + MovedY
                        If Py5 < PY1 Then
                            Py5 = PY1 - Math.Abs(PX3 - PX1) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        Else
                            Py5 = PY1 + Math.Abs(PX3 - PX1) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        End If
                        MovedY = Py5 - PY2
                    ElseIf TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle Then
                        PX3 = PX1 + MovedX : Py5 = PY2 + MovedY
                        If Py5 < PY1 Then
                            Py5 = PY1 - Math.Abs(PX3 - PX2) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        Else
                            Py5 = PY1 + Math.Abs(PX3 - PX2) * (PY2 - PY1) / Math.Abs(PX2 - PX1)
                        End If
                        MovedY = Py5 - PY2
                    End If
                End If
            End If

            ' The cursor is set again during the drag, so it matches the handle even if the mouse
            ' leaves the hit area.
            Select Case TrimPolygonHandlePos
                Case mRectObject.EnumRectHandlePos.mm_No1Handle
                    Pict.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle1Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No2Handle
                    Pict.Cursor = Cursors.SizeNS
                    TrimPolygonHandle2Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No3Handle
                    Pict.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle3Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No4Handle
                    Pict.Cursor = Cursors.SizeWE
                    TrimPolygonHandle4Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No5Handle
                    Pict.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle5Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No6Handle
                    Pict.Cursor = Cursors.SizeNS
                    TrimPolygonHandle6Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No7Handle
                    Pict.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle7Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_No8Handle
                    Pict.Cursor = Cursors.SizeWE
                    TrimPolygonHandle8Move(hdc, objClass, MovedX, MovedY)
                Case mRectObject.EnumRectHandlePos.mm_InRect
                    Pict.Cursor = Cursors.SizeAll
                    TrimPolygonAllMove(hdc, objClass, MovedX, MovedY)
                ' With no handle selected, nothing is drawn and the preview points are cleared.
                Case mRectObject.EnumRectHandlePos.mm_None
                    m_PolygonPoint = Nothing
                Case Else
            End Select
            ' The HDC is released before the early Exit Sub, since the shared release at the end
            ' is never reached on this path.
            g.ReleaseHdc(hdc)
            Exit Sub
        End If

        MovedX = X - m_MouseDownX
        MovedY = Y - m_MouseDownY
        ' A valid vertex index means a single point is being dragged. Any other value, including
        ' -1, moves the whole polygon instead.
        If m_PolygonIndex >= 0 And m_PolygonIndex <= objClass.NumPoint - 1 Then
            Pict.Cursor = Cursors.Cross
            TrimPolygonPointMove(hdc, objClass, MovedX, MovedY)
        Else
            Pict.Cursor = Cursors.SizeAll
            TrimPolygonAllMove(hdc, objClass, MovedX, MovedY)
        End If

        g.ReleaseHdc(hdc)
    End Sub

    ''' <summary>
    ''' Previews a single-vertex drag. The outline is drawn without the two edges that touch vertex
    ''' m_PolygonIndex, and then those two edges are drawn again to the vertex's new position,
    ''' offset by px/py. Neighbours wrap around, so vertex 0 links to the last vertex.
    ''' </summary>
    Private Sub TrimPolygonPointMove(pHDC As Integer, objClass As cPolygon, px As Single, py As Single)
        Dim i As Integer
        Dim pPoint As Point, pt As Point()
        Dim hPen As Integer, hOldPen As Integer
        Dim PX1 As Single, PY1 As Single, PX2 As Single, PY2 As Single
        Dim PX3 As Single, PY3 As Single, Old_ROP As Integer

        ' A dashed pen with an inverting raster mode lets the preview be told apart from the image
        ' beneath it. The previous mode is saved so it can be restored at the end.
        hPen = SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        hOldPen = SelectObject(pHDC, hPen)
        Old_ROP = SetROP2NOT(pHDC)

        ' Every vertex is converted to screen coordinates once, and the three drawing branches
        ' below share the result.
        With objClass
            ReDim pt(.NumPoint - 1)
            For i = 0 To .NumPoint - 1
                pt(i).X = GetX(.PX(i))
                pt(i).Y = GetY(.PY(i))
            Next i
        End With

        ' When the first vertex moves, the path runs from vertex 1 to the last vertex, leaving out
        ' the edges last-to-0 and 0-to-1.
        If m_PolygonIndex = 0 Then
            PX1 = pt(1).X : PY1 = pt(1).Y
            MoveToEx(pHDC, CInt(PX1), CInt(PY1), pPoint)
            For i = 2 To objClass.NumPoint - 1
                PX1 = pt(i).X : PY1 = pt(i).Y
                LineTo(pHDC, CInt(PX1), CInt(PY1))
            Next i
        ElseIf m_PolygonIndex = objClass.NumPoint - 1 Then
            PX1 = pt(0).X : PY1 = pt(0).Y
            MoveToEx(pHDC, CInt(PX1), CInt(PY1), pPoint)
            For i = 1 To objClass.NumPoint - 2
                PX1 = pt(i).X : PY1 = pt(i).Y
                LineTo(pHDC, CInt(PX1), CInt(PY1))
            Next i
        Else
            PX1 = pt(0).X : PY1 = pt(0).Y
            MoveToEx(pHDC, CInt(PX1), CInt(PY1), pPoint)
            For i = 1 To m_PolygonIndex - 1
                PX1 = pt(i).X : PY1 = pt(i).Y
                LineTo(pHDC, CInt(PX1), CInt(PY1))
            Next i
            PX1 = pt(m_PolygonIndex + 1).X : PY1 = pt(m_PolygonIndex + 1).Y
            MoveToEx(pHDC, CInt(PX1), CInt(PY1), pPoint)
            For i = m_PolygonIndex + 2 To objClass.NumPoint - 1
                PX1 = pt(i).X : PY1 = pt(i).Y
                LineTo(pHDC, CInt(PX1), CInt(PY1))
            Next i
            PX1 = pt(0).X : PY1 = pt(0).Y
            LineTo(pHDC, CInt(PX1), CInt(PY1))
        End If
        With objClass
            ' The array is resized to hold every vertex, but only the moved vertex's slot is
            ' filled; the other entries keep default values.
            ReDim m_PolygonPoint(.NumPoint - 1)
            PX2 = GetX(.PX(m_PolygonIndex)) + px
            PY2 = GetY(.PY(m_PolygonIndex)) + py
            m_PolygonPoint(m_PolygonIndex).x = PX2 : m_PolygonPoint(m_PolygonIndex).y = PY2
            ' The previous neighbour wraps from vertex 0 to the last vertex, and the next
            ' neighbour wraps from the last vertex to 0.
            If m_PolygonIndex = 0 Then
                PX1 = GetX(.PX(.NumPoint - 1))
                PY1 = GetY(.PY(.NumPoint - 1))
            Else
                PX1 = GetX(.PX(m_PolygonIndex - 1))
                PY1 = GetY(.PY(m_PolygonIndex - 1))
            End If
            If m_PolygonIndex = objClass.NumPoint - 1 Then
                PX3 = GetX(.PX(0))
                PY3 = GetY(.PY(0))
            Else
                PX3 = GetX(.PX(m_PolygonIndex + 1))
                PY3 = GetY(.PY(m_PolygonIndex + 1))
            End If
        End With
        ' These two segments, previous neighbour to moved point to next neighbour, fill the gap
        ' left in the outline above.
        MoveToEx(pHDC, CInt(PX1), CInt(PY1), pPoint)
        LineTo(pHDC, CInt(PX2), CInt(PY2))
        LineTo(pHDC, CInt(PX3), CInt(PY3))
        ' The original pen and raster mode are restored before the HDC goes back to the caller,
        ' and the temporary pen is deleted.
        SelectObject(pHDC, hOldPen)
        DeleteObject(hPen)
        SetROP2(pHDC, Old_ROP)
    End Sub

    ''' <summary>
    ''' Previews a drag of handle 1, the top-left corner. Every vertex is scaled about the bounding
    ''' box's bottom-right corner, so that corner stays fixed while the top-left corner follows the
    ''' mouse.
    ''' </summary>
    Private Sub TrimPolygonHandle1Move(pHDC As Integer, objClass As cPolygon, pX As Single, pY As Single)
        Dim PenColor As Integer
        Dim i As Integer
        Dim Width As Single, Height As Single, PX1 As Single, PY1 As Single
        Dim PX2 As Single, PY2 As Single, pPoint As Point
        Dim PX3 As Single, PY3 As Single, PX4 As Single
        Dim Old_ROP As Integer
        Dim hPen As Integer, HOldPen As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            PX1 = GetX(.Rect_tlX)
            PY1 = GetY(.Rect_tlY)
            PX2 = GetX(.Rect_brX)
            PY2 = GetY(.Rect_brY)
            Width = PX2 - PX1
            Height = PY2 - PY1
            For i = 0 To .NumPoint - 1
                PX3 = GetX(.PX(i))
                ' Scale factor (Width - pX)/Width, anchored at PX2. Example: PX1=0, PX2=100, pX=20
                ' gives 0.8, so a vertex at 0 goes to 20 and one at 50 goes to 60.
                PX3 = PX2 - (PX2 - PX3) * (Width - pX) / Width
                m_PolygonPoint(i).x = PX3
            Next i
            For i = 0 To .NumPoint - 1
                PY3 = GetY(.PY(i))
                ' Y is scaled the same way about the bottom edge PY2, with factor (Height -
                ' pY)/Height.
                PY3 = PY2 - (PY2 - PY3) * (Height - pY) / Height
                m_PolygonPoint(i).y = PY3
            Next i
        End With
        ' Raster mode 6 is GDI's R2_NOT, which inverts the pixels under the pen. Drawing the same
        ' outline twice therefore restores the image. The previous mode is saved and restored at
        ' the end.
        Old_ROP = GetROP2(pHDC)
        SetROP2(pHDC, 6)
        hPen = CreatePen(cPenStyle.mm_PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        HOldPen = SelectObject(pHDC, hPen)
        MoveToEx(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y), pPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, CInt(m_PolygonPoint(i).x), CInt(m_PolygonPoint(i).y))
        Next i
        ' The closing edge back to vertex 0 is drawn only for the mm_Polygon free-form type; other
        ' types stay open.
        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y))
        End If
        SelectObject(pHDC, HOldPen)
        DeleteObject(hPen)
        SetROP2(pHDC, Old_ROP)
    End Sub

    ''' <summary>
    ''' Previews a drag of handle 2, the top edge. Only Y is scaled, about the bottom edge PY2; X
    ''' coordinates are copied through unchanged, so the horizontal mouse delta is ignored.
    ''' </summary>
    Private Sub TrimPolygonHandle2Move(pHDC As Integer, objClass As cPolygon, pX As Single, pY As Single)
        Dim PenColor As Integer
        Dim i As Integer
        Dim Width As Single, Height As Single, PX1 As Single, PY1 As Single
        Dim PX2 As Single, PY2 As Single, pPoint As Point
        Dim PX3 As Single, PY3 As Single, PX4 As Single
        Dim Old_ROP As Integer
        Dim hPen As Integer, HOldPen As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            PX1 = GetX(.Rect_tlX)
            PY1 = GetY(.Rect_tlY)
            PX2 = GetX(.Rect_brX)
            PY2 = GetY(.Rect_brY)
            Width = PX2 - PX1
            Height = PY2 - PY1
            For i = 0 To .NumPoint - 1
                PX3 = GetX(.PX(i))
                m_PolygonPoint(i).x = PX3
            Next i
            For i = 0 To .NumPoint - 1
                PY3 = GetY(.PY(i))
                ' Same vertical formula as handle 1. Example: PY2=50, Height=50, pY=10 gives
                ' factor 0.8, so a vertex at y=0 moves to 10.
                PY3 = PY2 - (PY2 - PY3) * (Height - pY) / Height
                m_PolygonPoint(i).y = PY3
            Next i
        End With

        Old_ROP = GetROP2(pHDC)
        SetROP2(pHDC, 6)

        hPen = CreatePen(cPenStyle.mm_PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        HOldPen = SelectObject(pHDC, hPen)
        MoveToEx(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y), pPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, CInt(m_PolygonPoint(i).x), CInt(m_PolygonPoint(i).y))
        Next i
        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y))
        End If
        SelectObject(pHDC, HOldPen)
        DeleteObject(hPen)
        SetROP2(pHDC, Old_ROP)
    End Sub

    ''' <summary>
    ''' Previews a drag of handle 3, the top-right corner. X is scaled about the left edge PX1, and
    ''' Y about the bottom edge PY2.
    ''' </summary>
    Private Sub TrimPolygonHandle3Move(pHDC As Integer, objClass As cPolygon, pX As Single, pY As Single)
        Dim PenColor As Integer
        Dim i As Integer
        Dim Width As Single, Height As Single, PX1 As Single, PY1 As Single
        Dim PX2 As Single, PY2 As Single, pPoint As Point
        Dim PX3 As Single, PY3 As Single, PX4 As Single
        Dim Old_ROP As Integer
        Dim hPen As Integer, HOldPen As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            PX1 = GetX(.Rect_tlX)
            PY1 = GetY(.Rect_tlY)
            PX2 = GetX(.Rect_brX)
            PY2 = GetY(.Rect_brY)
            Width = PX2 - PX1
            Height = PY2 - PY1
            For i = 0 To .NumPoint - 1
                PX3 = GetX(.PX(i))
                ' Factor (Width + pX)/Width is anchored at PX1, so dragging right enlarges the
                ' shape. Example: PX1=0, Width=100, pX=20 sends a vertex at 100 to 120 and one at
                ' 50 to 60.
                PX3 = PX1 + (PX3 - PX1) * (Width + pX) / Width
                m_PolygonPoint(i).x = PX3
            Next i
            For i = 0 To .NumPoint - 1
                PY3 = GetY(.PY(i))
                ' Height shrinks as pY grows, because dragging the top edge down moves it toward
                ' the fixed bottom edge.
                PY3 = PY2 - (PY2 - PY3) * (Height - pY) / Height
                m_PolygonPoint(i).y = PY3
            Next i
        End With

        Old_ROP = GetROP2(pHDC)
        SetROP2(pHDC, 6)

        hPen = CreatePen(cPenStyle.mm_PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        HOldPen = SelectObject(pHDC, hPen)
        MoveToEx(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y), pPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, CInt(m_PolygonPoint(i).x), CInt(m_PolygonPoint(i).y))
        Next i
        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y))
        End If
        SelectObject(pHDC, HOldPen)
        DeleteObject(hPen)
        SetROP2(pHDC, Old_ROP)
    End Sub

    ''' <summary>
    ''' Previews a drag of handle 4, the right edge. X is scaled about the left edge PX1 with the
    ''' same formula as handle 3, and Y is left unchanged.
    ''' </summary>
    Private Sub TrimPolygonHandle4Move(pHDC As Integer, objClass As cPolygon, pX As Single, pY As Single)
        Dim PenColor As Integer
        Dim i As Integer
        Dim Width As Single, Height As Single, PX1 As Single, PY1 As Single
        Dim PX2 As Single, PY2 As Single, pPoint As Point
        Dim PX3 As Single, PY3 As Single, PX4 As Single
        Dim Old_ROP As Integer
        Dim hPen As Integer, HOldPen As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            PX1 = GetX(.Rect_tlX)
            PY1 = GetY(.Rect_tlY)
            PX2 = GetX(.Rect_brX)
            PY2 = GetY(.Rect_brY)
            Width = PX2 - PX1
            Height = PY2 - PY1
            For i = 0 To .NumPoint - 1
                PX3 = GetX(.PX(i))
                PX3 = PX1 + (PX3 - PX1) * (Width + pX) / Width
                m_PolygonPoint(i).x = PX3
            Next i
            ' Y values are copied without scaling, so the vertical mouse delta has no effect for
            ' this handle.
            For i = 0 To .NumPoint - 1
                PY3 = GetY(.PY(i))
                m_PolygonPoint(i).y = PY3
            Next i
        End With
        ' The drawing steps match the other handle routines: inverting raster mode, a temporary
        ' solid pen, an outline closed only for polygons, and a full restore before returning.
        Old_ROP = GetROP2(pHDC)
        SetROP2(pHDC, 6)
        hPen = CreatePen(cPenStyle.mm_PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        HOldPen = SelectObject(pHDC, hPen)
        MoveToEx(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y), pPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, CInt(m_PolygonPoint(i).x), CInt(m_PolygonPoint(i).y))
        Next i
        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, CInt(m_PolygonPoint(0).x), CInt(m_PolygonPoint(0).y))
        End If
        SelectObject(pHDC, HOldPen)
        DeleteObject(hPen)
        SetROP2(pHDC, Old_ROP)
    End Sub
End Class
End Namespace
