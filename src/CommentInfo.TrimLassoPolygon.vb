' Builds trim shapes point by point as the mouse moves and draws their outlines straight onto the
' picture box through GDI handles. It also gives drag feedback while an existing trim polygon is
' edited. TrimDrawLassoBorderLine turns each mouse position into page coordinates, appends it as a
' vertex of mObjectCommon.NewDrawClass, and keeps the screen position in BorderLinelppt so the
' whole path can be redrawn as one polyline. TrimPolygonDrawMoveLine takes the mouse offset since
' mouse-down and sends it either to the handle and whole-shape move routines or to
' TrimPolygonPointMove for one vertex. Screen positions follow screen = -scroll + page * PageScale
' throughout.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region


#Region "Trim Shape events"
    ' for trim shape

    Private Sub TrimDrawLassoBorderLine(ByVal Pict As PictureBox, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        ' Adds one vertex to the polygon being drawn, then redraws the stroke so far. Nothing is
        ' added when no cPolygon is under construction, when a freehand point lies too close to
        ' the last one, or when CanAddPolygonVertex refuses it.
        Dim objClass As Object
        Dim g As Graphics

        Dim i, NumPoint, hpen, hOldPen, hDC As Integer
        Dim p1 As mPolygonObject.Vector2f
        Dim PolygonIndex As Integer
        Dim pX, px1, pY, py1 As Single

        If mObjectCommon.NewDrawClass Is Nothing Then Exit Sub
        If mObjectCommon.NewDrawClass.ClassName <> "cPolygon" Then
            Exit Sub
        End If

        objClass = mObjectCommon.NewDrawClass
        ' The object's NumPoint is turned into the index of the last stored vertex, so an empty
        ' polygon gives -1.
        NumPoint = objClass.NumPoint - 1
        ' Mouse position becomes page coordinates by removing the origin and dividing by the
        ' scale. For example, X = 250, Xorg = 50 and scale 2 give pX = 100.
        pX = (X - Xorg) / tmpPageScale
        pY = (Y - Yorg) / tmpPageScale

        If mObjectCommon.NewDrawClass.PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then ' 直線と自由曲線の区別
            If NumPoint >= 0 Then
                px1 = objClass.PX(NumPoint)
                py1 = objClass.PY(NumPoint)
                ' The squared distance is compared with 9, so a freehand point must lie at least 3
                ' page units from the previous vertex. From (10,10), the point (12,11) gives 4 + 1
                ' = 5 and is dropped, while (13,10) gives 9 and is kept.
                If (((pX - px1) * (pX - px1)) + ((pY - py1) * (pY - py1))) < 9 Then Exit Sub '２ドット以上でないと描かない
            End If
        End If

        If mObjectCommon.NewDrawClass IsNot Nothing Then
            If mPolygonObject.CanAddPolygonVertex(mObjectCommon.NewDrawClass, pX, pY) = False Then
                Exit Sub
            End If
        End If

        If NumPoint = -1 Then
            ' An empty polygon means a new stroke, so the screen-point buffer of the previous
            ' stroke is discarded before growing again.
            BorderLinelppt = Nothing
        End If

        NumPoint = NumPoint + 1

        ' On the first vertex the polygon is registered once. A lasso is kept in
        ' cPublicVar.m_TrimLasso, while a freehand polygon joins the drawing's collections.
        If NumPoint = 0 Then
            If mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeLasso Then
                ' ポリゴンオブジェクトのデータをクラス変数にセット
                cPublicVar.m_TrimLasso = mObjectCommon.NewDrawClass
            ElseIf mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand Then
                ' The freehand polygon takes the next z-order for the selected index. It is stored
                ' in colPolygon under the new polygon count as a string key, so the third polygon
                ' gets key "3".
                PolygonIndex = GetSelectedIndex()
                mObjectCommon.MaxZorder(PolygonIndex) = mObjectCommon.MaxZorder(PolygonIndex) + 1
                mObjectCommon.NewDrawClass.Zorder = mObjectCommon.MaxZorder(PolygonIndex)
                mPolygonObject.PolygonNum(PolygonIndex) = mPolygonObject.PolygonNum(PolygonIndex) + 1
                mPolygonObject.colPolygon(PolygonIndex).Add(mPolygonObject.PolygonNum(PolygonIndex).ToString(), mObjectCommon.NewDrawClass)
            End If
        End If

        p1.x = pX
        p1.y = pY

        ' The page-space vertex goes to the object, while the unscaled screen X, Y go to
        ' BorderLinelppt, which grows by exactly one slot per accepted point.
        objClass.Point(NumPoint) = p1
        ' draw freehand line
        i = objClass.NumPoint
        ReDim Preserve BorderLinelppt(NumPoint)
        BorderLinelppt(NumPoint).X = CInt(X)
        BorderLinelppt(NumPoint).Y = CInt(Y)
        ' NumPoint is read back after the assignment, and with only one point there is no segment
        ' to draw yet.
        If i = 1 Then Exit Sub

        objClass = Nothing
        g = Pict.CreateGraphics
        ' Drawing goes through a raw device context taken from the Graphics object. The pen is
        ' deselected before it is deleted, and the HDC is released before the Graphics is
        ' disposed.
        hDC = CInt(g.GetHdc())
        hpen = cAPIFunctions.CreatePen(2, 1, RGB(0, 0, 0))
        hOldPen = cAPIFunctions.SelectObject(hDC, hpen)
        ' The whole path from the first stored screen point is drawn on every call, using i
        ' points.
        i = mPolygonObject.Polyline(hDC, BorderLinelppt(0), i)
        cAPIFunctions.SelectObject(hDC, hOldPen)
        Call cAPIFunctions.DeleteObject(hpen)
        g.ReleaseHdc(hDC)
        g.Dispose()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Mouse-move handler while a trim polygon is edited; X and Y are compared with the mouse-down
    ''' position stored in mObjectCommon.
    ''' </summary>
    Private Sub TrimPolygonDrawMoveLine(ByVal objClass As cPolygon, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim hDC As Integer
        Dim Xvalue, yvalue As Single
        Dim tlXa, tlYa, brXa, brYa As Single
        Dim worktlX, worktlY, workbrX, workbrY As Single

        ' The picture box is repainted first so the outline drawn for the previous mouse position
        ' disappears, and then new feedback is drawn on the shared g_pHDC.
        PicView.Refresh()
        hDC = g_pHDC

        'Select handle positions

        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            With objClass
                tlXa = -HScrollValue + (.Rect_tlX * PageScale)
                tlYa = -VScrollvalue + (.Rect_tlY * PageScale)
                brXa = -HScrollValue + (.Rect_brX * PageScale)
                brYa = -VScrollvalue + (.Rect_brY * PageScale)
            End With
            ' The offset is taken from mouse-down, not from the last move, so each call draws from
            ' the polygon's stored points. A press at (100,100) and a move to (130,90) gives
            ' (30,-10).
            Xvalue = X - mObjectCommon.m_MouseDownX
            yvalue = Y - mObjectCommon.m_MouseDownY

            If ((KeyValues And Keys.Shift) = Keys.Shift) AndAlso (brXa <> tlXa) Then

                If mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_No1Handle Then
                    worktlX = tlXa + Xvalue
                    worktlY = tlYa + yvalue
                    If worktlY < brYa Then
                        worktlY = brYa - (System.Math.Abs(worktlX - brXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    Else
                        worktlY = brYa + (System.Math.Abs(worktlX - brXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    End If
                ElseIf mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_No3Handle Then
                    workbrX = brXa + Xvalue
                    worktlY = tlYa + yvalue

                    If worktlY < brYa Then
                        worktlY = brYa - (System.Math.Abs(workbrX - tlXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    Else
                        worktlY = brYa + (System.Math.Abs(workbrX - tlXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    End If
                ElseIf mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_No5Handle Then
                    workbrX = brXa + Xvalue
                    workbrY = brYa + yvalue

                    If workbrY < tlYa Then
                        workbrY = tlYa - (System.Math.Abs(workbrX - tlXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    Else
                        workbrY = tlYa + (System.Math.Abs(workbrX - tlXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    End If
                ElseIf mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_No7Handle Then
                    worktlX = tlXa + Xvalue
                    workbrY = brYa + yvalue

                    If workbrY < tlYa Then
                        workbrY = tlYa - (System.Math.Abs(worktlX - brXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    Else
                        workbrY = tlYa + (System.Math.Abs(worktlX - brXa) * (brYa - tlYa)) / (System.Math.Abs(brXa - tlXa))
                    End If
                End If
            End If

            ' The handle under the cursor picks the cursor shape and the move routine. Each
            ' routine gets the offset, the negated scroll values as origin, and the current
            ' PageScale.
            Select Case (TrimPolygonHandlePos)
                Case mRectObject.EnumRectHandlePos.mm_No1Handle
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle1Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No2Handle
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandle2Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No3Handle
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle3Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No4Handle
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandle4Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No5Handle
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandle5Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No6Handle
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandle6Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No7Handle
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandle7Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_No8Handle
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandle8Move(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_InRect
                    PicView.Cursor = Cursors.SizeAll
                    TrimPolygonAllMove(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

                Case mRectObject.EnumRectHandlePos.mm_None
                    ' With no handle hit there is nothing to drag, so the pending point buffer is
                    ' cleared.
                    mPolygonObject.m_PolygonPoint = Nothing

            End Select
            Exit Sub

        End If

        ' else draw lines
        Xvalue = X - mObjectCommon.m_MouseDownX
        yvalue = Y - mObjectCommon.m_MouseDownY

        ' A valid vertex index means a single point is being dragged; any other value, such as -1,
        ' means the whole shape moves.
        If mPolygonObject.m_PolygonIndex >= 0 And mPolygonObject.m_PolygonIndex <= (objClass.NumPoint - 1) Then

            PicView.Cursor = Cursors.Cross
            TrimPolygonPointMove(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)
        Else  '  In border mode
            PicView.Cursor = Cursors.SizeAll

            TrimPolygonAllMove(hDC, objClass, Xvalue, yvalue, -HScrollValue, -VScrollvalue, PageScale)

        End If

    End Sub

    '---------------------------------------------------------------------------------
    '   TrimPolygonPointMove(pHDC As Integer, objClass As Object, _
    '                    pX As Single, pY As Single, Xorg As Single, Yorg As Single, tmpPageScale As Single)
    '           Draw polygon point line.
    '---------------------------------------------------------------------------------
    Public Sub TrimPolygonPointMove(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, _
                                ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        ' Draws the polygon without the two edges that touch the dragged vertex, then draws
        ' rubber-band edges from its neighbours to the vertex's new position. It relies on
        ' m_PolygonIndex being a valid vertex index, which the caller checks.
        Dim Currenthpen As Integer
        Dim hpen As Integer
        Dim cnt As Integer
        Dim lpPoint(), prevlpPoint As Point
        Dim Fx As Single
        Dim Fy As Single
        Dim prevFx As Single
        Dim prevFy As Single
        Dim nextFx As Single
        Dim nextFy As Single
        hpen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        Currenthpen = cAPIFunctions.SelectObject(pHDC, hpen)
        ' The dashed pen and the raster mode returned here are both restored at the end, so the
        ' HDC leaves in the state it came in.
        Dim lForRop2 As Integer = mObjectCommon.SetROP2NOT(pHDC)
        ' Screen positions here use the form's HScrollValue and PageScale rather than the
        ' parameters. They match because the shown caller passes -HScrollValue and PageScale.
        ReDim lpPoint(objClass.NumPoint() - 1)
        For cnt = 0 To objClass.NumPoint() - 1
            lpPoint(cnt).X = -HScrollValue + objClass.PX(cnt) * PageScale
            lpPoint(cnt).Y = -VScrollvalue + objClass.PY(cnt) * PageScale
        Next

        ' For the first vertex the outline runs from vertex 1 to the last one, leaving out edges
        ' last→0 and 0→1. For the last vertex it runs from 0 to the second-to-last.
        If mPolygonObject.m_PolygonIndex = 0 Then ' 第１点の場合

            prevFx = lpPoint(1).X
            prevFy = lpPoint(1).Y
            Call cAPIFunctions.MoveToEx(pHDC, CInt(prevFx), CInt(prevFy), prevlpPoint)
            For cnt = 2 To objClass.NumPoint - 1
                prevFx = lpPoint(cnt).X
                prevFy = lpPoint(cnt).Y
                Call cAPIFunctions.LineTo(pHDC, CInt(prevFx), CInt(prevFy))
            Next cnt

        ElseIf mPolygonObject.m_PolygonIndex = objClass.NumPoint - 1 Then ' 最終点の場合
            prevFx = lpPoint(0).X
            prevFy = lpPoint(0).Y
            Call cAPIFunctions.MoveToEx(pHDC, CInt(prevFx), CInt(prevFy), prevlpPoint)
            For cnt = 1 To objClass.NumPoint - 2
                prevFx = lpPoint(cnt).X
                prevFy = lpPoint(cnt).Y
                Call cAPIFunctions.LineTo(pHDC, CInt(prevFx), CInt(prevFy))
            Next cnt
        Else

            ' For a middle vertex the path is split. With 5 points and index 2 it draws 0→1, then
            ' 3→4→0, leaving out edges 1→2 and 2→3.
            prevFx = lpPoint(0).X
            prevFy = lpPoint(0).Y
            Call cAPIFunctions.MoveToEx(pHDC, CInt(prevFx), CInt(prevFy), prevlpPoint)
            For cnt = 1 To mPolygonObject.m_PolygonIndex - 1
                prevFx = lpPoint(cnt).X
                prevFy = lpPoint(cnt).Y
                Call cAPIFunctions.LineTo(pHDC, CInt(prevFx), CInt(prevFy))
            Next cnt
            prevFx = lpPoint(mPolygonObject.m_PolygonIndex + 1).X
            prevFy = lpPoint(mPolygonObject.m_PolygonIndex + 1).Y
            Call cAPIFunctions.MoveToEx(pHDC, CInt(prevFx), CInt(prevFy), prevlpPoint)
            For cnt = mPolygonObject.m_PolygonIndex + 2 To objClass.NumPoint - 1
                prevFx = lpPoint(cnt).X
                prevFy = lpPoint(cnt).Y
                Call cAPIFunctions.LineTo(pHDC, CInt(prevFx), CInt(prevFy))
            Next cnt
            prevFx = lpPoint(0).X
            prevFy = lpPoint(0).Y
            Call cAPIFunctions.LineTo(pHDC, CInt(prevFx), CInt(prevFy))

        End If

        ' The buffer is recreated at full size, but only the dragged vertex's slot is filled. Its
        ' screen position is origin + page * scale + offset, so Xorg = -100, PX = 50, scale 2 and
        ' offset 10 give 10.
        ReDim mPolygonObject.m_PolygonPoint(objClass.NumPoint() - 1)

        'To save the position
        Fx = Xorg + objClass.PX(mPolygonObject.m_PolygonIndex) * tmpPageScale + pX
        Fy = Yorg + objClass.PY(mPolygonObject.m_PolygonIndex) * tmpPageScale + pY
        mPolygonObject.m_PolygonPoint(mPolygonObject.m_PolygonIndex).x = Fx
        mPolygonObject.m_PolygonPoint(mPolygonObject.m_PolygonIndex).y = Fy

        ' The previous neighbour wraps around, so vertex 0 connects back to the last vertex.
        If mPolygonObject.m_PolygonIndex = 0 Then

            prevFx = Xorg + objClass.PX(objClass.NumPoint - 1) * tmpPageScale
            prevFy = Yorg + objClass.PY(objClass.NumPoint - 1) * tmpPageScale
        Else

            prevFx = Xorg + objClass.PX(mPolygonObject.m_PolygonIndex - 1) * tmpPageScale
            prevFy = Yorg + objClass.PY(mPolygonObject.m_PolygonIndex - 1) * tmpPageScale

        End If
        ' The next neighbour wraps around the other way, so the last vertex connects to vertex 0.
        If mPolygonObject.m_PolygonIndex = objClass.NumPoint - 1 Then
            nextFx = Xorg + objClass.PX(0) * tmpPageScale
            nextFy = Yorg + objClass.PY(0) * tmpPageScale
        Else
            nextFx = Xorg + objClass.PX(mPolygonObject.m_PolygonIndex + 1) * tmpPageScale
            nextFy = Yorg + objClass.PY(mPolygonObject.m_PolygonIndex + 1) * tmpPageScale

        End If

        ' The two rubber-band edges run from the previous neighbour to the moved point and on to
        ' the next neighbour, at their unmoved screen positions.
        Call cAPIFunctions.MoveToEx(pHDC, CInt(prevFx), CInt(prevFy), prevlpPoint)
        Call cAPIFunctions.LineTo(pHDC, CInt(Fx), CInt(Fy))
        Call cAPIFunctions.LineTo(pHDC, CInt(nextFx), CInt(nextFy))

        ' The old pen is selected back before the dashed pen is deleted, and then the saved raster
        ' mode is restored.
        cAPIFunctions.SelectObject(pHDC, Currenthpen)
        cAPIFunctions.DeleteObject(hpen)
        cAPIFunctions.SetROP2(pHDC, lForRop2)

    End Sub

#End Region


End Class
End Namespace
