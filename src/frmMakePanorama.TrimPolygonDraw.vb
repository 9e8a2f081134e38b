' Previews, draws and commits edits to a trim polygon shown in one of two picture views,
' converting between stored map coordinates and view coordinates with GetPicX/GetPicY and
' GetMapX/GetMapY. The drag-preview routines fill the shared m_PolygonPoint buffer with moved or
' rescaled vertices in view coordinates and draw them with GDI line calls under a temporary raster
' mode. The TrimRenewal routines later convert that buffer back to map coordinates, write it into
' the polygon, call CalcCenter and CalcBoundingBox on it, and clear the buffer. Each GDI routine
' selects a new pen or brush, draws, reselects the previous object and deletes the new one.
' RegTrimPolygonClass appends clicked points to NewDrawClass, making it the shared
' cPublicVar.m_TrimPolygon on the first point, and DrawPolyLine draws that polygon while it is
' being built.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FreePhotomasterPro.NET.mPolygonObject

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
	Inherits System.Windows.Forms.Form

    ' *******************************************************************************************/
    ' *       Subject      :  The trim polygon change rect work
    ' *       Argument     :  pHDC     I   The device context handle
    ' *                       objClass I   The Object data
    ' *                       pX       I   The moving distance of the x-axis direction
    ' *                       pY       I   The Moving distance of the y-axis direction
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimPolygonHandle6Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
        ' Previews a vertical resize with the top edge fixed. Each vertex keeps its x, and its y
        ' distance from the box top is scaled by (height + pY) / height, all in view coordinates.
        ' For example, with the box top at 100, the bottom at 200 and pY = 50, the factor is 1.5:
        ' a vertex at y = 150 goes to 175 and one on the bottom edge goes to 250. The result stays
        ' in m_PolygonPoint for TrimRenewalAllPointPolygonClass to commit.
        Dim i, ret As Integer
        Dim sw As Integer
        Dim xy As Point
        Dim tlx, tly, brx, bry As Single
        Dim moveX, moveY, wMoveViewSize, hMoveViewSize As Single
        Dim savedDC As Integer

        With objClass

            ' Resizing the shared buffer discards any earlier preview. The drawing below reads
            ' element 0, so the polygon needs at least one point.
            ReDim m_PolygonPoint(0 To .NumPoint - 1)

            ' The bounding box Rect_* and the vertices are stored in map coordinates, so every
            ' calculation here is done after conversion to the current view.
            tlx = GetPicX(.Rect_tlX, PicViewKind)
            tly = GetPicY(.Rect_tlY, PicViewKind)
            brx = GetPicX(.Rect_brX, PicViewKind)
            bry = GetPicY(.Rect_brY, PicViewKind)

            wMoveViewSize = brx - tlx
            hMoveViewSize = bry - tly

            For i = 0 To .NumPoint - 1
                moveX = GetPicX(.PX(i), PicViewKind)
                m_PolygonPoint(i).x = moveX
            Next i
            For i = 0 To .NumPoint - 1
                moveY = GetPicY(.PY(i), PicViewKind)
                moveY = tly + (moveY - tly) * (hMoveViewSize + pY) / hMoveViewSize
                m_PolygonPoint(i).y = moveY
            Next i

            ' The previous raster mode is saved before switching to mode 6 and is restored as the
            ' last step, so the device context leaves in the mode it came in with.
            savedDC = cAPIFunctions.GetROP2(pHDC)
            Call cAPIFunctions.SetROP2(pHDC, 6)

            ' A black pen of style 0 and width 1 is selected. SelectObject returns the previously
            ' selected pen, which is put back before the new pen is deleted, so the pen being
            ' deleted is no longer selected into the DC.
            sw = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            ret = cAPIFunctions.SelectObject(pHDC, sw)
            ' The outline starts at vertex 0 and runs through the vertices in stored order.
            Call cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, xy)
            For i = 1 To .NumPoint - 1
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
            Next i

            ' Only a closed polygon gets the segment back to vertex 0; other free-form types stay
            ' an open line.
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If
            Call cAPIFunctions.SelectObject(pHDC, ret)
            Call cAPIFunctions.DeleteObject(sw)
            Call cAPIFunctions.SetROP2(pHDC, savedDC)

        End With

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The trim polygon change rect work
    ' *       Argument     :  pHDC     I   The device context handle
    ' *                       objClass I   The Object data
    ' *                       pX       I   The moving distance of the x-axis direction
    ' *                       pY       I   The Moving distance of the y-axis direction
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimPolygonHandle7Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
        ' Previews a resize anchored at the right edge and the top edge. Distances from the right
        ' edge scale by (width - pX) / width, and distances from the top scale by (height + pY) /
        ' height, so a leftward drag (negative pX) widens the box and a downward drag makes it
        ' taller. For example, with the box from x = 0 to 100 and pX = 20, the factor is 0.8: a
        ' vertex at x = 0 moves to 20 and one at x = 100 stays put.
        Dim i, ret As Integer
        Dim sw As Integer
        Dim xy As Point
        Dim tlx, tly, brx, bry As Single
        Dim moveX, moveY, wMoveViewSize, hMoveViewSize As Single
        Dim savedDC As Integer

        With objClass

            ReDim m_PolygonPoint(0 To .NumPoint - 1)

            tlx = GetPicX(.Rect_tlX, PicViewKind)
            tly = GetPicY(.Rect_tlY, PicViewKind)
            brx = GetPicX(.Rect_brX, PicViewKind)
            bry = GetPicY(.Rect_brY, PicViewKind)

            wMoveViewSize = brx - tlx
            hMoveViewSize = bry - tly

            For i = 0 To .NumPoint - 1
                moveX = GetPicX(.PX(i), PicViewKind)
                moveX = brx - (brx - moveX) * (wMoveViewSize - pX) / wMoveViewSize
                m_PolygonPoint(i).x = moveX
            Next i
            For i = 0 To .NumPoint - 1
                moveY = GetPicY(.PY(i), PicViewKind)
                moveY = tly + (moveY - tly) * (hMoveViewSize + pY) / hMoveViewSize
                m_PolygonPoint(i).y = moveY
            Next i

            ' Same save, switch and restore of the raster mode as in the other resize previews,
            ' with the restore kept after the pen is deleted.
            savedDC = cAPIFunctions.GetROP2(pHDC)
            Call cAPIFunctions.SetROP2(pHDC, 6)

            sw = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            ret = cAPIFunctions.SelectObject(pHDC, sw)
            Call cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, xy)
            For i = 1 To .NumPoint - 1
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
            Next i

            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If

            Call cAPIFunctions.SelectObject(pHDC, ret)
            Call cAPIFunctions.DeleteObject(sw)
            Call cAPIFunctions.SetROP2(pHDC, savedDC)

        End With

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The trim polygon change rect work
    ' *       Argument     :  pHDC     I   The device context handle
    ' *                       objClass I   The Object data
    ' *                       pX       I   The moving distance of the x-axis direction
    ' *                       pY       I   The Moving distance of the y-axis direction
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimPolygonHandle8Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
        ' Previews a horizontal resize anchored at the right edge. x is rescaled from brx by
        ' (width - pX) / width as in TrimPolygonHandle7Move, and y is copied unchanged. With the
        ' box from 40 to 140 and pX = -50, the factor is 1.5: a vertex at x = 90 moves to 140 - 50
        ' * 1.5 = 65, and the left edge moves to -10.
        Dim i, ret As Integer
        Dim sw As Integer
        Dim xy As Point
        Dim tlx, tly, brx, bry As Single
        Dim moveX, moveY, wMoveViewSize, hMoveViewSize As Single
        Dim savedDC As Integer

        With objClass

            ReDim m_PolygonPoint(0 To .NumPoint - 1)

            tlx = GetPicX(.Rect_tlX, PicViewKind)
            tly = GetPicY(.Rect_tlY, PicViewKind)
            brx = GetPicX(.Rect_brX, PicViewKind)
            bry = GetPicY(.Rect_brY, PicViewKind)

            wMoveViewSize = brx - tlx
            hMoveViewSize = bry - tly

            For i = 0 To .NumPoint - 1
                moveX = GetPicX(.PX(i), PicViewKind)
                moveX = brx - (brx - moveX) * (wMoveViewSize - pX) / wMoveViewSize
                m_PolygonPoint(i).x = moveX
            Next i
            ' The vertical coordinates need no scaling for this handle but are still copied, so
            ' the buffer holds complete points for the commit.
            For i = 0 To .NumPoint - 1
                moveY = GetPicY(.PY(i), PicViewKind)
                m_PolygonPoint(i).y = moveY
            Next i

            savedDC = cAPIFunctions.GetROP2(pHDC)
            Call cAPIFunctions.SetROP2(pHDC, 6)

            sw = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            ret = cAPIFunctions.SelectObject(pHDC, sw)
            Call cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, xy)
            For i = 1 To .NumPoint - 1
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
            Next i

            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If

            Call cAPIFunctions.SelectObject(pHDC, ret)
            Call cAPIFunctions.DeleteObject(sw)
            Call cAPIFunctions.SetROP2(pHDC, savedDC)

        End With

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The trim polygon move all points
    ' *       Argument     :  pHDC     I   The device context handle
    ' *                       objClass I   The Object data
    ' *                       pX       I   The moving distance of the x-axis direction
    ' *                       pY       I   The Moving distance of the y-axis direction
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimPolygonAllMove(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
        ' Previews dragging the whole polygon: every vertex is offset by (pX, pY) view units, and
        ' the shifted outline is drawn with a dashed black pen.
        Dim ret, sw, i As Integer
        Dim xy As Point
        Dim SaveDCHandle As Integer

        With objClass

            ' As in the resize previews, the shared buffer is rebuilt so the commit routine can
            ' read the moved points from it.
            ReDim m_PolygonPoint(0 To .NumPoint - 1)

            For i = 0 To .NumPoint - 1
                m_PolygonPoint(i).x = GetPicX(.PX(i), PicViewKind) + pX
                m_PolygonPoint(i).y = GetPicY(.PY(i), PicViewKind) + pY
            Next i

            ' Unlike the resize previews, the pen is selected before the raster mode is changed.
            ' The value returned by SetROP2NOT is the mode restored after the pen is deleted.
            sw = SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
            ret = cAPIFunctions.SelectObject(pHDC, sw)
            SaveDCHandle = SetROP2NOT(pHDC)

            Call cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, xy)
            For i = 1 To .NumPoint - 1
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
            Next i

            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                Call cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If

            Call cAPIFunctions.SelectObject(pHDC, ret)
            Call cAPIFunctions.DeleteObject(sw)
            Call cAPIFunctions.SetROP2(pHDC, SaveDCHandle)

        End With

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The trim polygon draw border line
    ' *       Argument     :  g       I   The given graphics object
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimDrawPolygonBorderLine(ByVal g As System.Drawing.Graphics)
        ' Works on the shared cPublicVar.m_TrimPolygon, converting its vertices into objPointArray
        ' in view coordinates. It then takes g's device context, selects a pen of style 2 in the
        ' colour from retColor(16), puts the previous pen back, deletes the new one and releases
        ' the context.
        Dim objPointArray() As Point
        Dim i As Integer
        Dim LineWeight As Single
        Dim SaveDCHandle As Integer
        Dim ret As Integer
        Dim sw As Integer
        Dim ColorIndex As Integer
        Dim PenStyle As cPenStyle

        With cPublicVar.m_TrimPolygon

            ReDim objPointArray(0 To .NumPoint - 1)
            For i = 0 To .NumPoint - 1
                objPointArray(i).X = GetPicX(.PX(i), PicViewKind)
                objPointArray(i).Y = GetPicY(.PY(i), PicViewKind)
            Next i

        End With

        LineWeight = retLineWeight(3)
        PenStyle = InitPenStyle
        ColorIndex = retColor(16)

        ' GetHdc locks the Graphics object until ReleaseHdc, so no GDI+ drawing on g may happen
        ' between the two calls.
        SaveDCHandle = g.GetHdc().ToInt32
        sw = cAPIFunctions.CreatePen(2, 1, ColorIndex)
        ret = cAPIFunctions.SelectObject(SaveDCHandle, sw)
        Call cAPIFunctions.SelectObject(SaveDCHandle, ret)
        Call cAPIFunctions.DeleteObject(sw)
        Call g.ReleaseHdc(SaveDCHandle)
        ' Disposing g here ends that Graphics object for the caller too, so it must not be drawn
        ' with after this call returns.
        Call g.Dispose()

    End Sub

    Private Sub TrimPolygonDrawSelectedLine(ByVal g As System.Drawing.Graphics, ByVal objClass As cPolygon)

        ' Draws the selection feedback for objClass on g's device context. The outline from
        ' TrimPolygonDrawAlternateLine comes first and the handles from DrawPolygonHandle second,
        ' so the handles are painted over the outline.
        Dim SaveDCHandle As Integer
        Dim Pict As PictureBox

        ' The picture box follows the active view kind: MM_One selects PicView1, and any other
        ' value selects PicView2.
        If PicViewKind = EnumPicViewKind.MM_One Then
            Pict = PicView1
        Else
            Pict = PicView2
        End If

        ' A missing polygon draws nothing. Returning before GetHdc leaves no device context to
        ' release.
        If objClass Is Nothing Then
            Return
        End If

        ' The device context stays locked until ReleaseHdc below, so both drawing calls must
        ' finish before it.
        SaveDCHandle = CInt(g.GetHdc())

        Call TrimPolygonDrawAlternateLine(SaveDCHandle, objClass)
        Call DrawPolygonHandle(Pict, SaveDCHandle, objClass)
        Call g.ReleaseHdc(SaveDCHandle)

    End Sub

    Private Sub TrimPolygonDrawAlternateLine(ByVal pHDC As Integer, ByVal objClass As cPolygon)
        ' dotPlace keeps its value between calls. It advances by one per call and wraps from 99
        ' back to 0, so each call starts the hidden lead-in at a different offset.
        Static dotPlace As Integer = 0
        Dim xy As Point
        Dim i As Integer
        Dim m_Point() As Point
        Dim brushHDC, Pen As Integer
        Dim x, y As Single
        Dim x1, y1, x2, y2 As Single
        Dim ColorIndex As Integer

        With objClass
            ' Vertices are converted to view coordinates. Element 1 is read below, so at least two
            ' points are needed.
            ReDim m_Point(0 To .NumPoint - 1)
            For i = 0 To .NumPoint - 1
                m_Point(i).X = GetPicX(.PX(i), PicViewKind)
                m_Point(i).Y = GetPicY(.PY(i), PicViewKind)
            Next i
        End With

        ColorIndex = cAlbum2.FromColor(System.Drawing.Color.Black)
        x = m_Point(0).X : y = m_Point(0).Y
        x1 = m_Point(1).X : y1 = m_Point(1).Y
        x2 = m_Point(objClass.NumPoint - 1).X : y2 = m_Point(objClass.NumPoint - 1).Y

        ' A black pen of style 2 and width 1 is created and held in brushHDC, while Pen keeps the
        ' previously selected pen, which is reselected before the new one is deleted.
        brushHDC = cAPIFunctions.CreatePen(2, 1, ColorIndex)
        Pen = cAPIFunctions.SelectObject(pHDC, brushHDC)

        ' The box from 105 units left of vertex 0 to 5 units past it is excluded from clipping, so
        ' the lead-in from x - 100 + dotPlace to vertex 0 does not show. The lead-in leaves the
        ' current position at vertex 0, and its length of 100 - dotPlace differs from call to
        ' call.
        Call cAPIFunctions.ExcludeClipRect(pHDC, x - 100 - 5, y - 5, x + 5, y + 5)
        Call cAPIFunctions.MoveToEx(pHDC, x - 100 + dotPlace, y, xy)
        Call cAPIFunctions.LineTo(pHDC, x, y)
        ' Passing 0 removes the clip region, so the outline itself is drawn unclipped.
        Call cAPIFunctions.SelectClipRgn(pHDC, 0)

        dotPlace = dotPlace + 1
        If dotPlace >= 100 Then
            dotPlace = 0
        End If

        ' The direction depends on the first vertices. If vertex 1 lies right of vertex 0 and the
        ' last vertex lies below vertex 1, the outline runs forward and closes back at vertex 0;
        ' otherwise it runs from the last vertex down to vertex 0. For the square (0,0), (10,0),
        ' (10,10), (0,10), x1 - x = 10 and y2 - y1 = 10, so the forward branch is taken.
        If (((x1 - x) > 0) And ((y2 - y1) > 0)) Then
            For i = 1 To objClass.NumPoint - 1
                x = m_Point(i).X : y = m_Point(i).Y
                Call cAPIFunctions.LineTo(pHDC, x, y)
            Next i
            x = m_Point(0).X : y = m_Point(0).Y
            Call cAPIFunctions.LineTo(pHDC, x, y)
        Else
            For i = objClass.NumPoint - 1 To 0 Step -1
                x = m_Point(i).X : y = m_Point(i).Y
                Call cAPIFunctions.LineTo(pHDC, x, y)
            Next i
        End If

        ' Both branches end with x and y at vertex 0, so the same box is excluded again. The
        ' trailing segments out to x - 100 and back to x - 100 + dotPlace stay hidden and use the
        ' already advanced dotPlace.
        Call cAPIFunctions.ExcludeClipRect(pHDC, x - 100 - 5, y - 5, x + 5, y + 5)
        Call cAPIFunctions.LineTo(pHDC, x - 100, y)
        Call cAPIFunctions.LineTo(pHDC, x - 100 + dotPlace, y)
        Call cAPIFunctions.SelectClipRgn(pHDC, 0)

        Call cAPIFunctions.SelectObject(pHDC, Pen)
        Call cAPIFunctions.DeleteObject(brushHDC)

    End Sub

    ' *******************************************************************************************/
    ' *       Subject      :  Region draw handle information
    ' *       Argument     :  Pict     I   The picture box
    ' *                       pHDC     I   The device context handle
    ' *                       objClass I   The current class pointer
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub DrawPolygonHandle(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal objClass As cPolygon)
        ' Draws square handles as GDI rectangles. In move-all mode there are eight white-filled
        ' handles placed around the polygon's bounding box by No1HandleRect to No8HandleRect. In
        ' any other mode there is one black-filled handle per vertex, placed by
        ' GetMoveOnePointRect.
        Dim brushHDC, Pen As Integer
        Dim i As Integer
        Dim xyRect As cAPIFunctions.RECTEx
        Dim x1, y1, x2, y2 As Single

        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
            With objClass
                x1 = GetPicX(.Rect_tlX, PicViewKind)
                y1 = GetPicY(.Rect_tlY, PicViewKind)
                x2 = GetPicX(.Rect_brX, PicViewKind)
                y2 = GetPicY(.Rect_brY, PicViewKind)
            End With

            'Draw below the processing
            brushHDC = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            ' Pen here holds the brush that was selected before. It is put back before the new
            ' brush is deleted.
            Pen = cAPIFunctions.SelectObject(pHDC, brushHDC)

            xyRect = No1HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No2HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No3HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No4HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No5HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No6HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No7HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            xyRect = No8HandleRect(x1, y1, x2, y2)
            Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)

            Call cAPIFunctions.SelectObject(pHDC, Pen)
            Call cAPIFunctions.DeleteObject(brushHDC)

        Else

            With objClass
                'Create the brush and pen 
                brushHDC = cAPIFunctions.CreateSolidBrush(RGB(0, 0, 0))
                ' Each vertex is converted to view coordinates before its handle rectangle is
                ' computed, so handles follow the current view.
                Pen = cAPIFunctions.SelectObject(pHDC, brushHDC)

                'First draw the handle
                For i = 0 To .NumPoint - 1
                    x1 = GetPicX(.PX(i), PicViewKind)
                    y1 = GetPicY(.PY(i), PicViewKind)
                    xyRect = GetMoveOnePointRect(x1, y1)
                    Call cAPIFunctions.RectangleEx(pHDC, xyRect.intLeft, xyRect.intTop, xyRect.intRight, xyRect.intBottom)
                Next i

                Call cAPIFunctions.SelectObject(pHDC, Pen)
                Call cAPIFunctions.DeleteObject(brushHDC)

            End With
        End If

    End Sub

    Private Sub RegTrimPolygonClass()

        ' Appends the clicked point m_AddPolygonPoint, given in view coordinates, to NewDrawClass
        ' as a new vertex in map coordinates. Members are reached through an Object variable, so
        ' they bind at run time, and any exception raised on the way is caught and ignored.
        Dim nNo As Integer
        Dim updatePoint As Vector2f
        Dim cX As Single
        Dim cY As Single
        Dim m_Class As Object

        If NewDrawClass Is Nothing Then Return

        Try

            m_Class = NewDrawClass
            'Declare the value
            nNo = m_Class.NumPoint - 1 'Point the value of the index

            ' Once the polygon has three or more vertices, a click whose VecDist from vertex 0
            ' (shown in view coordinates) is at most 5 adds no point.
            If m_Class.NumPoint >= 3 Then
                updatePoint.x = GetPicX(m_Class.Point(0).x, PicViewKind)
                updatePoint.y = GetPicY(m_Class.Point(0).y, PicViewKind)
                If VecDist(updatePoint, m_AddPolygonPoint) <= 5 Then
                    Exit Sub 'Doesn't draw the point
                End If
            End If

            ' nNo becomes NumPoint, one past the last index, so the new point is written after the
            ' existing ones. For an empty polygon it is 0.
            nNo = nNo + 1

            cX = GetMapX(m_AddPolygonPoint.x, PicViewKind)
            cY = GetMapY(m_AddPolygonPoint.y, PicViewKind)

            updatePoint.x = cX
            updatePoint.y = cY

            ' The point is converted to map coordinates before it is stored, matching how every
            ' other vertex is kept.
            m_Class.Point(nNo) = updatePoint
            m_Class = Nothing

            ' Only the first point makes NewDrawClass the shared cPublicVar.m_TrimPolygon; later
            ' points go to NewDrawClass alone.
            If nNo = 0 Then
                cPublicVar.m_TrimPolygon = Nothing
                cPublicVar.m_TrimPolygon = NewDrawClass
            End If

        Catch ex As Exception
            'Doesn't Process 
        End Try

    End Sub

    Private Sub DrawPolyLine(ByVal g As System.Drawing.Graphics)

        ' Draws NewDrawClass as an open polyline through its vertices in view coordinates. The pen
        ' style, weight and colour are looked up from the polygon's own indexes, and the shape is
        ' not closed back to vertex 0.
        Dim Pen As Integer
        Dim PointArray() As Point
        Dim NumPoint As Integer
        Dim i, ret As Integer
        Dim polyRet As Integer
        Dim LineWeight As Single
        Dim ColorIndex As Integer
        Dim PenStyle As cPenStyle
        Dim SaveDCHandle As Integer

        If NewDrawClass Is Nothing Then
            Exit Sub
        End If

        With NewDrawClass
            NumPoint = .NumPoint
            ' A polyline needs two points, so nothing is drawn for zero or one vertex.
            If NumPoint <= 1 Then
                Exit Sub
            End If

            ReDim PointArray(0 To NumPoint - 1)
            For i = 0 To .NumPoint - 1
                PointArray(i).X = GetPicX(.PX(i), PicViewKind)
                PointArray(i).Y = GetPicY(.PY(i), PicViewKind)
            Next i

            LineWeight = retLineWeight(.LineWeightIndex)
            ColorIndex = retColor(.LineColorIndex)
            PenStyle = (.PenStyle)
        End With

        SaveDCHandle = g.GetHdc().ToInt32
        ' The pen is created only after the device context is obtained. It is deselected and
        ' deleted before ReleaseHdc unlocks g.
        Pen = cAPIFunctions.CreatePen(PenStyle, LineWeight, ColorIndex)
        ret = cAPIFunctions.SelectObject(SaveDCHandle, Pen)
        polyRet = Polyline(SaveDCHandle, PointArray(0), NumPoint)
        Call cAPIFunctions.SelectObject(SaveDCHandle, ret)
        Call cAPIFunctions.DeleteObject(Pen)
        Call g.ReleaseHdc(SaveDCHandle)

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The current trim polygon class resolution
    ' *       Argument     :  objClass I   The polygon class to update
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimRenewalAllPointPolygonClass(ByVal objClass As cPolygon)
        ' Commits a preview by converting every point in m_PolygonPoint from view to map
        ' coordinates and storing them by index as objClass's vertices. CalcCenter and
        ' CalcBoundingBox are then called on objClass.
        Dim i As Integer
        Dim existPoint As Boolean

        existPoint = False
        ' An empty buffer means no preview was made, so nothing is written.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) = -1 Then Exit Sub

        ' The buffer counts as filled only if some point has both x and y non-zero. A buffer still
        ' all zeros, as after a ReDim with no writes, is not committed, and a lone point at (0,
        ' 40) would not count either.
        For i = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
            If m_PolygonPoint(i).x <> 0 And m_PolygonPoint(i).y <> 0 Then
                existPoint = True : Exit For
            End If
        Next

        If existPoint = False Then Exit Sub

        Try
            With objClass
                For i = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                    .PX(i) = GetMapX(m_PolygonPoint(i).x, PicViewKind)
                    .PY(i) = GetMapY(m_PolygonPoint(i).y, PicViewKind)
                Next i

            End With

            ' The buffer is cleared after the copy, so it holds points only between a preview and
            ' its commit.
            m_PolygonPoint = Nothing
            Call CalcCenter(objClass)
            Call CalcBoundingBox(objClass)
            m_PolygonPoint = Nothing

        Catch ex As Exception
            'Doesn't operate
        End Try

    End Sub
    ' *******************************************************************************************/
    ' *       Subject      :  The current polygon class resolution
    ' *       Argument     :  None
    ' *       Return       :  None
    ' *       Mark         :  None
    ' *******************************************************************************************/
    Private Sub TrimRenewalOnePointPolygonClass()
        ' Commits a single-vertex drag. Only the entry at m_PolygonIndex is converted back to map
        ' coordinates and written into the shared trim polygon, and only when that index lies
        ' within both the buffer and the range 0 to NumPoint - 1. For example, index 3 of a
        ' four-point polygon is accepted and index 4 is ignored.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) < m_PolygonIndex Then Exit Sub

        Try
            With cPublicVar.m_TrimPolygon
                If m_PolygonIndex >= 0 And m_PolygonIndex <= .NumPoint - 1 Then
                    .PX(m_PolygonIndex) = GetMapX(m_PolygonPoint(m_PolygonIndex).x, PicViewKind)
                    .PY(m_PolygonIndex) = GetMapY(m_PolygonPoint(m_PolygonIndex).y, PicViewKind)
                End If
            End With

            ' The buffer is cleared before CalcCenter and CalcBoundingBox run on the shared trim
            ' polygon. Any exception from the update is caught and ignored.
            m_PolygonPoint = Nothing
            Call CalcCenter(cPublicVar.m_TrimPolygon)
            Call CalcBoundingBox(cPublicVar.m_TrimPolygon)
            m_PolygonPoint = Nothing

        Catch ex As Exception
            'Doesn't operate
        End Try

    End Sub

End Class
End Namespace
