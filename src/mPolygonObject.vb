Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
''' <summary>
''' Free-form shapes (多角形) of the two pages: closed polygons and open polylines, drawn as straight
''' segments, curves or freehand strokes; also the geometry (bounding box, centre, point in polygon,
''' crossing segments) that the trim polygon and trim lasso use.
''' </summary>
Module mPolygonObject

    ''' <summary>
    ''' A closed polygon or an open polyline. Stored in album files as its number.
    ''' </summary>
    Public Enum EnumFreeFormType
        mm_Polygon = 0
        mm_PolyLine = 1
    End Enum

    ''' <summary>
    ''' How the points are joined: straight segments, a smooth curve through them, a freehand
    ''' stroke, or the lasso of the trim tool. Stored in album files as its number.
    ''' </summary>
    Public Enum EnumPolyLineType
        mm_None = 0
        mm_LineTypePolyLine = 1
        mm_LineTypeCurve = 2
        mm_LineTypeFreeHand = 3
        mm_LineTypeLasso = 4
    End Enum

    ''' <summary>
    ''' Whether a drag moves the whole shape or only the vertex m_PolygonIndex.
    ''' </summary>
    Public Enum EnumPolygonMoveMode
        mm_MoveAllPoint = 0
        mm_MoveOnePoint = 1
    End Enum

    Public Structure Vector2f
        Public x As Single
        Public y As Single
    End Structure

    Function Polygon(ByVal hdc As Integer, ByRef lpPoint As Point, ByVal nCount As Integer) As Integer
        Return Gdi32.Polygon(hdc, lpPoint, nCount)
    End Function
    Function Polyline(ByVal hdc As Integer, ByRef lpPoint As Point, ByVal nCount As Integer) As Integer
        Return Gdi32.Polyline(hdc, lpPoint, nCount)
    End Function

    Public colPolygon(1) As Hashtable
    ''' <summary>
    ''' Highest polygon key ("1" to PolygonNum) of each page.
    ''' </summary>
    Public PolygonNum(1) As Integer

    ''' <summary>
    ''' The point the mouse would add to the shape being drawn, in picture-box pixels.
    ''' </summary>
    Public m_AddPolygonPoint As Vector2f
    ''' <summary>
    ''' Number of the shape being drawn (0 when none).
    ''' </summary>
    Public m_DrawingPolygonNum As Integer
    ''' <summary>
    ''' The line type chosen for the next shape.
    ''' </summary>
    Public m_FlagPolyLineType As EnumPolyLineType
    ''' <summary>
    ''' The vertex under the cursor or being dragged; -1 when none.
    ''' </summary>
    Public m_PolygonIndex As Integer = -1
    Public m_PolygonMove As EnumPolygonMoveMode = EnumPolygonMoveMode.mm_MoveAllPoint
    ''' <summary>
    ''' The vertices of the last dragged shape after the drag, in picture-box pixels.
    ''' </summary>
    Public m_PolygonPoint() As Vector2f

    ''' <summary>
    ''' Smallest distance between two consecutive vertices, in page units.
    ''' </summary>
    Private Const MinVertexDistance As Single = 1.0!

    Public Function VecDist(ByVal a As Vector2f, ByVal b As Vector2f) As Single
        Return CSng(Math.Sqrt((a.x - b.x) * (a.x - b.x) + (a.y - b.y) * (a.y - b.y)))
    End Function

    ''' <summary>
    ''' Sets Rect_tl and Rect_br to the smallest rectangle holding every vertex.
    ''' </summary>
    Public Sub CalcBoundingBox(ByVal objClass As cPolygon)
        If objClass Is Nothing Then Exit Sub
        Dim i As Integer
        Dim tl, br As Vector2f
        If objClass.NumPoint = 0 Then
            objClass.Rect_tl = tl
            objClass.Rect_br = br
            Exit Sub
        End If
        tl = objClass.Point(0)
        br = tl
        For i = 1 To objClass.NumPoint - 1
            Dim p As Vector2f = objClass.Point(i)
            If p.x < tl.x Then tl.x = p.x
            If p.y < tl.y Then tl.y = p.y
            If p.x > br.x Then br.x = p.x
            If p.y > br.y Then br.y = p.y
        Next i
        objClass.Rect_tl = tl
        objClass.Rect_br = br
    End Sub

    ''' <summary>
    ''' Sets Center to the middle of the vertices' bounding box; the shape turns about it.
    ''' </summary>
    Public Sub CalcCenter(ByVal objClass As cPolygon)
        If objClass Is Nothing Then Exit Sub
        If objClass.NumPoint = 0 Then Exit Sub
        Dim i As Integer
        Dim minX, minY, maxX, maxY As Single
        minX = objClass.PX(0) : maxX = minX
        minY = objClass.PY(0) : maxY = minY
        For i = 1 To objClass.NumPoint - 1
            minX = Math.Min(minX, objClass.PX(i)) : maxX = Math.Max(maxX, objClass.PX(i))
            minY = Math.Min(minY, objClass.PY(i)) : maxY = Math.Max(maxY, objClass.PY(i))
        Next i
        Dim c As Vector2f
        c.x = (minX + maxX) / 2
        c.y = (minY + maxY) / 2
        objClass.Center = c
    End Sub

    ''' <summary>
    ''' Vertex (X, Y) of objClass turned by Rotation radians about the shape's centre.
    ''' </summary>
    Public Sub GetPolygonRotatedXY(ByVal X As Single, ByVal Y As Single, ByRef RX As Single, ByRef RY As Single, ByVal objClass As cPolygon, ByVal Rotation As Single)
        If Rotation = 0 Then
            RX = X : RY = Y
            Exit Sub
        End If
        RotatePoint(X, Y, objClass.CenterX, objClass.CenterY, Rotation, RX, RY)
    End Sub

    ''' <summary>
    ''' False when (X, Y) (page units) repeats the last vertex, so it is not added.
    ''' </summary>
    Public Function CanAddPolygonVertex(ByVal objClass As Object, ByVal X As Single, ByVal Y As Single) As Boolean
        If objClass Is Nothing Then Return False
        If objClass.NumPoint = 0 Then Return True
        Dim last As Vector2f = objClass.Point(objClass.NumPoint - 1)
        Dim p As Vector2f
        p.x = X : p.y = Y
        Return VecDist(last, p) >= MinVertexDistance
    End Function

    Private Function Cross(ByVal o As Vector2f, ByVal a As Vector2f, ByVal b As Vector2f) As Double
        Return CDbl(a.x - o.x) * (b.y - o.y) - CDbl(a.y - o.y) * (b.x - o.x)
    End Function

    Private Function OnSegment(ByVal p As Vector2f, ByVal q As Vector2f, ByVal r As Vector2f) As Boolean
        Return Math.Min(p.x, r.x) <= q.x AndAlso q.x <= Math.Max(p.x, r.x) AndAlso Math.Min(p.y, r.y) <= q.y AndAlso q.y <= Math.Max(p.y, r.y)
    End Function

    ''' <summary>
    ''' True when segment p1-p2 meets segment p3-p4 (touching counts).
    ''' </summary>
    Public Function CrossLineSegment(ByVal p1 As Vector2f, ByVal p2 As Vector2f, ByVal p3 As Vector2f, ByVal p4 As Vector2f) As Boolean
        Dim d1 As Double = Cross(p3, p4, p1)
        Dim d2 As Double = Cross(p3, p4, p2)
        Dim d3 As Double = Cross(p1, p2, p3)
        Dim d4 As Double = Cross(p1, p2, p4)
        If ((d1 > 0 And d2 < 0) Or (d1 < 0 And d2 > 0)) And ((d3 > 0 And d4 < 0) Or (d3 < 0 And d4 > 0)) Then Return True
        If d1 = 0 AndAlso OnSegment(p3, p1, p4) Then Return True
        If d2 = 0 AndAlso OnSegment(p3, p2, p4) Then Return True
        If d3 = 0 AndAlso OnSegment(p1, p3, p2) Then Return True
        If d4 = 0 AndAlso OnSegment(p1, p4, p2) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The vertices of objClass as drawn (turned by its rotation).
    ''' </summary>
    Public Function GetDrawnVertices(ByVal objClass As cPolygon) As Vector2f()
        Dim n As Integer = objClass.NumPoint
        Dim v(Math.Max(n, 1) - 1) As Vector2f
        If n = 0 Then Return New Vector2f() {}
        For i As Integer = 0 To n - 1
            Dim rx, ry As Single
            GetPolygonRotatedXY(objClass.PX(i), objClass.PY(i), rx, ry, objClass, objClass.rotation)
            v(i).x = rx : v(i).y = ry
        Next i
        Return v
    End Function

    ''' <summary>
    ''' True when p lies inside the closed shape of objClass (even-odd rule, the shape turned by its
    ''' rotation).
    ''' </summary>
    Public Function PointInPolygon(ByVal p As Vector2f, ByVal objClass As cPolygon) As Boolean
        Dim v() As Vector2f = GetDrawnVertices(objClass)
        Dim n As Integer = v.Length
        If n < 3 Then Return False
        Dim inside As Boolean = False
        Dim j As Integer = n - 1
        For i As Integer = 0 To n - 1
            If ((v(i).y > p.y) <> (v(j).y > p.y)) AndAlso (p.x < (v(j).x - v(i).x) * (p.y - v(i).y) / (v(j).y - v(i).y) + v(i).x) Then
                inside = Not inside
            End If
            j = i
        Next i
        Return inside
    End Function

    ''' <summary>
    ''' True when rectangle Rect and the shape objClass overlap: an edge of one crosses the other,
    ''' or one lies inside the other.
    ''' </summary>
    Public Function IntersectRectToPolygon(ByVal Rect As RECTEx, ByVal objClass As cPolygon) As Boolean
        Dim r As New cPolygon
        Dim v As Vector2f
        v.x = Rect.intLeft : v.y = Rect.intTop : r.Point(0) = v
        v.x = Rect.intRight : v.y = Rect.intTop : r.Point(1) = v
        v.x = Rect.intRight : v.y = Rect.intBottom : r.Point(2) = v
        v.x = Rect.intLeft : v.y = Rect.intBottom : r.Point(3) = v
        CalcBoundingBox(r)
        CalcCenter(r)
        Return IntersectPolygonToPolygon(r, objClass)
    End Function

    Public Function IntersectPolygonToPolygon(ByVal obj1 As cPolygon, ByVal obj2 As cPolygon) As Boolean
        Dim a() As Vector2f = GetDrawnVertices(obj1)
        Dim b() As Vector2f = GetDrawnVertices(obj2)
        If a.Length = 0 Or b.Length = 0 Then Return False
        For i As Integer = 0 To a.Length - 1
            Dim a2 As Vector2f = a((i + 1) Mod a.Length)
            For j As Integer = 0 To b.Length - 1
                Dim b2 As Vector2f = b((j + 1) Mod b.Length)
                If CrossLineSegment(a(i), a2, b(j), b2) Then Return True
            Next j
        Next i
        If PointInPolygon(a(0), obj2) Then Return True
        If PointInPolygon(b(0), obj1) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The screen points of a shape: page coordinates scaled by tmpPageScale and moved by
    ''' (Xorg, Yorg), turned by its rotation.
    ''' </summary>
    Public Function GetScreenPoints(ByVal objClass As cPolygon, ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single) As PointF()
        Dim v() As Vector2f = GetDrawnVertices(objClass)
        Dim pts(Math.Max(v.Length, 1) - 1) As PointF
        If v.Length = 0 Then Return New PointF() {}
        For i As Integer = 0 To v.Length - 1
            pts(i) = New PointF(Xorg + v(i).x * tmpPageScale, Yorg + v(i).y * tmpPageScale)
        Next i
        Return pts
    End Function

    ''' <summary>
    ''' Draws a smooth curve through the points with the pen selected into pHDC (a cardinal spline,
    ''' flattened to segments). The points are page coordinates; FlagClosed joins the end to the
    ''' start.
    ''' </summary>
    Public Sub DrawBezier(ByVal pHDC As Integer, ByVal PenStyle As cPenStyle, ByVal Points() As Vector2f, _
                          ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single, ByVal FlagClosed As Boolean)
        If Points Is Nothing Then Exit Sub
        If Points.Length < 2 Then Exit Sub
        Dim pts(Points.Length - 1) As PointF
        For i As Integer = 0 To Points.Length - 1
            pts(i) = New PointF(Xorg + Points(i).x * tmpPageScale, Yorg + Points(i).y * tmpPageScale)
        Next i
        Dim flat() As Point = GetCurvePoints(pts, FlagClosed)
        If flat.Length >= 2 Then Polyline(pHDC, flat(0), flat.Length)
    End Sub

    ''' <summary>
    ''' The points of a cardinal spline through pts, flattened to short segments.
    ''' </summary>
    Public Function GetCurvePoints(ByVal pts() As PointF, ByVal FlagClosed As Boolean) As Point()
        Using path As New GraphicsPath
            If FlagClosed Then
                path.AddClosedCurve(pts)
            Else
                path.AddCurve(pts)
            End If
            path.Flatten()
            Dim pp() As PointF = path.PathPoints
            Dim res(pp.Length - 1) As Point
            For i As Integer = 0 To pp.Length - 1
                res(i) = New Point(CInt(pp(i).X), CInt(pp(i).Y))
            Next i
            If FlagClosed AndAlso res.Length > 0 Then
                ReDim Preserve res(res.Length)
                res(res.Length - 1) = res(0)
            End If
            Return res
        End Using
    End Function

    ''' <summary>
    ''' Draws a shape with GDI+ on g: fill (BackColorIndex, with alpha blend when set) for closed
    ''' shapes, outline in its pen, and arrow heads at the ends of an open polyline.
    ''' </summary>
    Public Sub DrawPolygon(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal objClass As cPolygon, _
                           Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If objClass Is Nothing Then Exit Sub
        If objClass.NumPoint < 2 Then Exit Sub
        Dim pts() As PointF = GetScreenPoints(objClass, tmpPageScale, Xorg, Yorg)
        Dim closed As Boolean = (objClass.FreeFormType = EnumFreeFormType.mm_Polygon) Or objClass.FlagClosedCurve
        Using path As New GraphicsPath
            Select Case objClass.PolyLineType
                Case EnumPolyLineType.mm_LineTypeCurve
                    If closed Then path.AddClosedCurve(pts) Else path.AddCurve(pts)
                Case Else
                    path.AddLines(pts)
                    If closed Then path.CloseFigure()
            End Select
            Dim back As Integer = retColor(objClass.BackColorIndex)
            If closed And back <> -1 Then
                Dim c As Color = cAlbum2.ToColor(back)
                If objClass.FlagAlphaBlend Then c = Color.FromArgb(CInt(255 * (100 - objClass.AlphaBlendPercent) / 100), c)
                Using br As New SolidBrush(c)
                    g.FillPath(br, path)
                End Using
            End If
            If objClass.PenStyle <> cPenStyle.mm_PS_NULL Then
                Using pen As Pen = CreateGDIPlusPen(objClass.PenStyle, retLineWeight(objClass.LineWeightIndex) * cPublicVar.CPointToPixelX * tmpPageScale, retColor(objClass.LineColorIndex))
                    g.DrawPath(pen, path)
                End Using
            End If
        End Using
        If Not closed And objClass.FreeFormType = EnumFreeFormType.mm_PolyLine Then
            Dim ah As mArrowObject.ArrowHead
            ah.tmBeginArrowHeadStyle = objClass.BeginArrowHeadStyle
            ah.tmBeginArrowHeadSize = objClass.BeginArrowHeadSize
            ah.tmEndArrowHeadStyle = objClass.EndArrowHeadStyle
            ah.tmEndArrowHeadSize = objClass.EndArrowHeadSize
            Dim n As Integer = pts.Length
            GDIPlusDrawArrowHeads(g, ah, retLineWeight(objClass.LineWeightIndex), retColor(objClass.LineColorIndex), tmpPageScale, _
                                  pts(1).X, pts(1).Y, pts(0).X, pts(0).Y, pts(n - 2).X, pts(n - 2).Y, pts(n - 1).X, pts(n - 1).Y)
        End If
    End Sub

    ''' <summary>
    ''' A GDI+ pen of the program's pen style, width in pixels and COLORREF colour.
    ''' </summary>
    Public Function CreateGDIPlusPen(ByVal PenStyle As cPenStyle, ByVal Width As Single, ByVal ColorRef As Integer) As Pen
        Dim c As Color = Color.Black
        If ColorRef <> -1 Then c = cAlbum2.ToColor(ColorRef)
        If Width < 1 Then Width = 1
        Dim p As New Pen(c, Width)
        Select Case PenStyle
            Case cPenStyle.mm_PS_DASH
                p.DashStyle = DashStyle.Dash
            Case cPenStyle.mm_PS_DOT, cPenStyle.mm_PS_FLATDOT
                p.DashStyle = DashStyle.Dot
            Case cPenStyle.mm_PS_DASHDOT
                p.DashStyle = DashStyle.DashDot
            Case cPenStyle.mm_PS_NULL
                p.Color = Color.Transparent
        End Select
        If PenStyle = cPenStyle.mm_PS_FLATDOT Then
            p.DashCap = DashCap.Flat
        Else
            p.StartCap = LineCap.Round
            p.EndCap = LineCap.Round
            p.LineJoin = LineJoin.Round
        End If
        Return p
    End Function

    ''' <summary>
    ''' Draws the arrow heads of a polyline with GDI+: the begin head at (X0, Y0) pointing away
    ''' from (Xb, Yb), the end head at (X1, Y1) pointing away from (Xe, Ye).
    ''' </summary>
    Public Sub GDIPlusDrawArrowHeads(ByVal g As Graphics, ByVal ah As mArrowObject.ArrowHead, ByVal LineWeight As Single, ByVal ColorRef As Integer, _
                                     ByVal tmpPageScale As Single, ByVal Xb As Single, ByVal Yb As Single, ByVal X0 As Single, ByVal Y0 As Single, _
                                     ByVal Xe As Single, ByVal Ye As Single, ByVal X1 As Single, ByVal Y1 As Single)
        GDIPlusDrawOneArrowHead(g, ah.tmBeginArrowHeadStyle, ah.tmBeginArrowHeadSize, LineWeight, ColorRef, tmpPageScale, Xb, Yb, X0, Y0)
        GDIPlusDrawOneArrowHead(g, ah.tmEndArrowHeadStyle, ah.tmEndArrowHeadSize, LineWeight, ColorRef, tmpPageScale, Xe, Ye, X1, Y1)
    End Sub

    ''' <summary>
    ''' One arrow head with its tip at (Xt, Yt), the line coming from (Xf, Yf). The length follows
    ''' the table of mArrowObject (5/10/15 pixels per point of line weight up to 2, 8/15/20 above).
    ''' </summary>
    Public Sub GDIPlusDrawOneArrowHead(ByVal g As Graphics, ByVal Style As mArrowObject.EnumArrowHeadStyle, ByVal Size As mArrowObject.EnumArrowHeadSize, _
                                       ByVal LineWeight As Single, ByVal ColorRef As Integer, ByVal tmpPageScale As Single, _
                                       ByVal Xf As Single, ByVal Yf As Single, ByVal Xt As Single, ByVal Yt As Single)
        If Style = mArrowObject.EnumArrowHeadStyle.mm_None Then Exit Sub
        Dim baseLen As Single
        Select Case Size
            Case mArrowObject.EnumArrowHeadSize.mm_Small : baseLen = If(LineWeight <= 2, 5, 8)
            Case mArrowObject.EnumArrowHeadSize.mm_Medium : baseLen = If(LineWeight <= 2, 10, 15)
            Case Else : baseLen = If(LineWeight <= 2, 15, 20)
        End Select
        Dim L As Single = baseLen * tmpPageScale
        If L < 3 Then L = 3
        Dim dx As Double = Xt - Xf, dy As Double = Yt - Yf
        Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
        If d = 0 Then Exit Sub
        dx /= d : dy /= d
        Dim c As Color = Color.Black
        If ColorRef <> -1 Then c = cAlbum2.ToColor(ColorRef)
        Dim bx As Single = CSng(Xt - dx * L), by As Single = CSng(Yt - dy * L)
        Dim wx As Single = CSng(-dy * L / 2), wy As Single = CSng(dx * L / 2)
        Select Case Style
            Case mArrowObject.EnumArrowHeadStyle.mm_Triangle
                Using br As New SolidBrush(c)
                    g.FillPolygon(br, New PointF() {New PointF(Xt, Yt), New PointF(bx + wx, by + wy), New PointF(bx - wx, by - wy)})
                End Using
            Case mArrowObject.EnumArrowHeadStyle.mm_OpenLine
                Using p As New Pen(c, Math.Max(1.0F, LineWeight * cPublicVar.CPointToPixelX * tmpPageScale))
                    g.DrawLines(p, New PointF() {New PointF(bx + wx, by + wy), New PointF(Xt, Yt), New PointF(bx - wx, by - wy)})
                End Using
            Case mArrowObject.EnumArrowHeadStyle.mm_Circle
                Using br As New SolidBrush(c)
                    g.FillEllipse(br, Xt - L / 2, Yt - L / 2, L, L)
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Outline of a shape being moved or drawn: thin black lines of its vertices, with no fill.
    ''' </summary>
    Public Sub DrawPolygonSkelton(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal objClass As cPolygon, _
                                  Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If objClass Is Nothing Then Exit Sub
        If objClass.NumPoint < 2 Then Exit Sub
        Dim pts() As PointF = GetScreenPoints(objClass, tmpPageScale, Xorg, Yorg)
        Using p As New Pen(Color.Black, 1)
            If objClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
                g.DrawCurve(p, pts)
            Else
                g.DrawLines(p, pts)
            End If
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then g.DrawLine(p, pts(pts.Length - 1), pts(0))
        End Using
    End Sub

    ''' <summary>
    ''' Draws the handles of a selected shape: a white square on each vertex, and, when
    ''' FlagRotateHandle is True and the shape can turn, the round rotation handle above the
    ''' bounding box.
    ''' </summary>
    Public Sub DrawPolygonHandle(ByVal Pict As PictureBox, ByRef g As Graphics, ByRef pHDC As Integer, ByVal objClass As cPolygon, _
                                 ByVal Xorg As Single, ByVal Yorg As Single, ByVal FlagRotateHandle As Boolean)
        If objClass Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim pts() As PointF = GetScreenPoints(objClass, pg, Xorg, Yorg)
        Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        Dim hOld As Integer = cAPIFunctions.SelectObject(pHDC, hBrush)
        Dim r As RECTEx
        For i As Integer = 0 To pts.Length - 1
            cAPIFunctions.SetRect(r, CInt(pts(i).X - HandleBT), CInt(pts(i).Y - HandleBT), CInt(pts(i).X + HandleBT), CInt(pts(i).Y + HandleBT))
            cAPIFunctions.RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)
        Next i
        cAPIFunctions.SelectObject(pHDC, hOld)
        cAPIFunctions.DeleteObject(hBrush)
        If FlagRotateHandle And CanRotate(objClass) Then
            Dim rc As RectangleF = GetPolygonScreenBox(objClass, pg, Xorg, Yorg)
            Dim rh As PointF = GetRotateHandleCenter(rc, objClass.rotation)
            Dim hGreen As Integer = cAPIFunctions.CreateSolidBrush(RGB(0, 255, 0))
            Dim hOld2 As Integer = cAPIFunctions.SelectObject(pHDC, hGreen)
            cAPIFunctions.Ellipse(pHDC, CInt(rh.X - HandleBT), CInt(rh.Y - HandleBT), CInt(rh.X + HandleBT), CInt(rh.Y + HandleBT))
            cAPIFunctions.SelectObject(pHDC, hOld2)
            cAPIFunctions.DeleteObject(hGreen)
        End If
    End Sub

    ''' <summary>
    ''' Closed polygons and straight polylines can be turned; curves and freehand strokes cannot.
    ''' </summary>
    Public Function CanRotate(ByVal objClass As cPolygon) As Boolean
        Return objClass.FreeFormType = EnumFreeFormType.mm_Polygon Or objClass.PolyLineType = EnumPolyLineType.mm_LineTypePolyLine
    End Function

    ''' <summary>
    ''' The unturned bounding box of a shape in picture-box pixels.
    ''' </summary>
    Public Function GetPolygonScreenBox(ByVal objClass As cPolygon, ByVal pg As Single, ByVal Xorg As Single, ByVal Yorg As Single) As RectangleF
        CalcBoundingBox(objClass)
        Return RectangleF.FromLTRB(Xorg + objClass.Rect_tlX * pg, Yorg + objClass.Rect_tlY * pg, Xorg + objClass.Rect_brX * pg, Yorg + objClass.Rect_brY * pg)
    End Function

    ''' <summary>
    ''' Hit test of the shapes of page Index, with the contract of IsCurlyBraceSelected: a hit
    ''' on a shape (inside a closed one, or within the handle distance of an open one's segments)
    ''' records the topmost one as candidate and returns False; a hit on a vertex or the rotation
    ''' handle of a selected shape returns True with its number in cNum and sets m_PolygonIndex.
    ''' </summary>
    Public Function IsPolygonSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                      ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim i, myzorder As Integer
        Dim FlagBKBoard As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim BKBoardObj As cClipPic = GetBKBoardObject(Index)
        Dim pg As Single = GetPageScaleExtend(Pict)
        SelectedObjectNumCandidate(EnumObjectSelect.mm_Polygon) = -1
        If colPolygon(Index) Is Nothing Then Return False
        For i = 1 To PolygonNum(Index)
            Dim pr As cPolygon = colPolygon(Index).Item(CStr(i))
            If pr Is Nothing Then Continue For
            If FlagBKBoard = False Then
                If pr.FlagBKBoard Then Continue For
            Else
                If IsReggedBKBoardObjectMember(BKBoardObj, EnumObjectSelect.mm_Polygon, i) Then Continue For
            End If
            Dim pts() As PointF = GetScreenPoints(pr, pg, Xorg, Yorg)
            If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Polygon, i) Then
                For k As Integer = 0 To pts.Length - 1
                    If Math.Abs(pts(k).X - X) <= HandleBT And Math.Abs(pts(k).Y - Y) <= HandleBT Then
                        m_PolygonIndex = k
                        cNum = i
                        Return True
                    End If
                Next k
                If CanRotate(pr) Then
                    Dim rh As PointF = GetRotateHandleCenter(GetPolygonScreenBox(pr, pg, Xorg, Yorg), pr.rotation)
                    If (X - rh.X) ^ 2 + (Y - rh.Y) ^ 2 <= HandleBT * HandleBT * 1.5 Then
                        m_PolygonIndex = -1
                        cNum = i
                        Return True
                    End If
                End If
            End If
            If IsPtOnPolygon(pr, pts, X, Y) Then
                If pr.Zorder > myzorder Then
                    myzorder = pr.Zorder
                    SelectedObjectNumCandidate(EnumObjectSelect.mm_Polygon) = i
                    TextBoxModeCandidate(EnumObjectSelect.mm_Polygon) = SelectedMode.mm_None
                End If
            End If
        Next i
        Return False
    End Function

    Private Function IsPtOnPolygon(ByVal pr As cPolygon, ByVal pts() As PointF, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim closed As Boolean = (pr.FreeFormType = EnumFreeFormType.mm_Polygon) Or pr.FlagClosedCurve
        If closed And pts.Length >= 3 Then
            Dim inside As Boolean = False
            Dim j As Integer = pts.Length - 1
            For i As Integer = 0 To pts.Length - 1
                If ((pts(i).Y > Y) <> (pts(j).Y > Y)) AndAlso (X < (pts(j).X - pts(i).X) * (Y - pts(i).Y) / (pts(j).Y - pts(i).Y) + pts(i).X) Then
                    inside = Not inside
                End If
                j = i
            Next i
            If inside Then Return True
        End If
        Dim band As Single = Math.Max(HandleBT, retLineWeight(pr.LineWeightIndex) * cPublicVar.CPointToPixelX / 2)
        Dim last As Integer = pts.Length - 1
        If closed Then last = pts.Length
        For i As Integer = 1 To last
            Dim a As PointF = pts(i - 1), b As PointF = pts(i Mod pts.Length)
            If DistToSegment(X, Y, a, b) <= band Then Return True
        Next i
        Return False
    End Function

    Private Function DistToSegment(ByVal X As Single, ByVal Y As Single, ByVal a As PointF, ByVal b As PointF) As Single
        Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
        Dim l2 As Double = dx * dx + dy * dy
        Dim t As Double = 0
        If l2 > 0 Then t = Math.Max(0, Math.Min(1, ((X - a.X) * dx + (Y - a.Y) * dy) / l2))
        Dim px As Double = a.X + t * dx, py As Double = a.Y + t * dy
        Return CSng(Math.Sqrt((X - px) ^ 2 + (Y - py) ^ 2))
    End Function

    ''' <summary>
    ''' Sets the cursor over selected shape objNum: a cross on a vertex (m_PolygonIndex set and
    ''' m_PolygonMove one point), a hand on the rotation handle, a move cursor on the shape.
    ''' </summary>
    Public Function CursorInPolygon(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, _
                                    ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim pr As cPolygon = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Return False
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim pts() As PointF = GetScreenPoints(pr, pg, Xorg, Yorg)
        If Not pr.FlagGrouped Then
            For k As Integer = 0 To pts.Length - 1
                If Math.Abs(pts(k).X - X) <= HandleBT And Math.Abs(pts(k).Y - Y) <= HandleBT Then
                    m_PolygonIndex = k
                    m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint
                    RectHandlePos = EnumRectHandlePos.mm_None
                    Pict.Cursor = Cursors.Cross
                    Return True
                End If
            Next k
            If CanRotate(pr) Then
                Dim rh As PointF = GetRotateHandleCenter(GetPolygonScreenBox(pr, pg, Xorg, Yorg), pr.rotation)
                If (X - rh.X) ^ 2 + (Y - rh.Y) ^ 2 <= HandleBT * HandleBT * 1.5 Then
                    m_PolygonIndex = -1
                    m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
                    RectHandlePos = EnumRectHandlePos.mm_RotateHandle
                    Pict.Cursor = Cursors.Hand
                    Return True
                End If
            End If
        End If
        If IsPtOnPolygon(pr, pts, X, Y) Then
            m_PolygonIndex = -1
            m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
            RectHandlePos = EnumRectHandlePos.mm_InRect
            Pict.Cursor = Cursors.SizeAll
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Computes into m_PolygonPoint the vertices (unturned, in picture-box pixels offset by
    ''' (Xorg, Yorg)) that selected shape objNum gets for a release at (X, Y), and into RectRotation
    ''' its rotation: one vertex follows the mouse in one-point mode, the whole shape moves
    ''' otherwise, and the rotation handle turns it.
    ''' </summary>
    Public Sub SetPolygonPoint(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal FlagKeyShift As Boolean, ByVal X As Single, ByVal Y As Single, _
                               ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        Dim pr As cPolygon = GetSelectedObjectClass(Index, objNum)
        Erase m_PolygonPoint
        If pr Is Nothing Then Exit Sub
        If pr.NumPoint = 0 Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim hor As Single = X - m_MouseDownX
        Dim ver As Single = Y - m_MouseDownY
        RectRotation = pr.rotation
        ReDim m_PolygonPoint(pr.NumPoint - 1)
        For i As Integer = 0 To pr.NumPoint - 1
            m_PolygonPoint(i).x = Xorg + pr.PX(i) * pg
            m_PolygonPoint(i).y = Yorg + pr.PY(i) * pg
        Next i
        If RectHandlePos = EnumRectHandlePos.mm_RotateHandle And Not pr.FlagGrouped Then
            RectRotation = NormalizeRotation(pr.rotation + m_IncrementRotateAngle)
            Exit Sub
        End If
        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint And Not pr.FlagGrouped And _
           m_PolygonIndex >= 0 And m_PolygonIndex <= pr.NumPoint - 1 Then
            If pr.rotation <> 0 Then
                Dim dx, dy As Single
                UnRotatePoint(hor, ver, 0, 0, pr.rotation, dx, dy)
                hor = dx : ver = dy
            End If
            m_PolygonPoint(m_PolygonIndex).x += hor
            m_PolygonPoint(m_PolygonIndex).y += ver
        Else
            For i As Integer = 0 To pr.NumPoint - 1
                m_PolygonPoint(i).x += hor
                m_PolygonPoint(i).y += ver
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Draws in XOR the outline that selected shape objNum would take for a release at (X, Y).
    ''' </summary>
    Public Sub PolygonDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                   ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                   ByVal objNum As Integer, ByVal blnFlag As Boolean)
        Dim pr As cPolygon = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Exit Sub
        SetPolygonPoint(Pict, Index, (KeyValues And Keys.Shift) = Keys.Shift, X, Y, Xorg, Yorg, objNum)
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) < 1 Then Exit Sub
        Dim tmp As New cPolygon
        For i As Integer = 0 To m_PolygonPoint.Length - 1
            tmp.Point(i) = m_PolygonPoint(i)
        Next i
        tmp.rotation = RectRotation
        CalcCenter(tmp)
        Dim pts() As PointF = GetScreenPoints(tmp, 1, 0, 0)
        Dim ip() As Point
        If pr.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
            ip = GetCurvePoints(pts, pr.FreeFormType = EnumFreeFormType.mm_Polygon)
        Else
            Dim n As Integer = pts.Length
            If pr.FreeFormType = EnumFreeFormType.mm_Polygon Then n += 1
            ReDim ip(n - 1)
            For i As Integer = 0 To n - 1
                ip(i) = New Point(CInt(pts(i Mod pts.Length).X), CInt(pts(i Mod pts.Length).Y))
            Next i
        End If
        If blnFlag Then
            If m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint Then
                Pict.Cursor = Cursors.Cross
            Else
                Pict.Cursor = Cursors.SizeAll
            End If
        End If
        Dim CDC As Integer = SetROP2NOT(pHDC)
        Dim hpen As Integer = SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        Dim hOld As Integer = cAPIFunctions.SelectObject(pHDC, hpen)
        Polyline(pHDC, ip(0), ip.Length)
        cAPIFunctions.SelectObject(pHDC, hOld)
        cAPIFunctions.DeleteObject(hpen)
        cAPIFunctions.SetROP2(pHDC, CDC)
    End Sub

    ''' <summary>
    ''' Rubber band from the last vertex of the shape being drawn (NewDrawClass) to (X, Y), drawn
    ''' in XOR on a freshly repainted picture box. (X, Y) becomes m_AddPolygonPoint. Returns False
    ''' when the point could not be added (it repeats the last vertex).
    ''' </summary>
    Public Function DrawPolygonBorderLine(ByVal Pict As PictureBox, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, _
                                          ByVal Xorg As Single, ByVal Yorg As Single) As Boolean
        If NewDrawClass Is Nothing Then Return False
        If NewDrawClass.NumPoint = 0 Then Return False
        Dim last As Vector2f = NewDrawClass.Point(NewDrawClass.NumPoint - 1)
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim curX As Single = Xorg + last.x * pg
        Dim curY As Single = Yorg + last.y * pg
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            mArrowObject.AngleByStep(curX, curY, X, Y)
        End If
        If pg <> 0 AndAlso Not CanAddPolygonVertex(NewDrawClass, (X - Xorg) / pg, (Y - Yorg) / pg) Then Return False
        Pict.Refresh()
        Using g As Graphics = Pict.CreateGraphics
            Dim hDc As Integer = g.GetHdc.ToInt32
            Dim OldDrawMode As Integer = cAPIFunctions.GetROP2(hDc)
            cAPIFunctions.SetROP2(hDc, cAPIFunctions.R2_NOT)
            Dim NewPen As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            Dim OldPen As Integer = cAPIFunctions.SelectObject(hDc, NewPen)
            Dim pt As Point
            cAPIFunctions.MoveToEx(hDc, CInt(curX), CInt(curY), pt)
            cAPIFunctions.LineTo(hDc, CInt(X), CInt(Y))
            cAPIFunctions.SelectObject(hDc, OldPen)
            cAPIFunctions.DeleteObject(NewPen)
            cAPIFunctions.SetROP2(hDc, OldDrawMode)
            g.ReleaseHdc(hDc)
        End Using
        m_AddPolygonPoint.x = X
        m_AddPolygonPoint.y = Y
        Return True
    End Function

End Module
End Namespace
