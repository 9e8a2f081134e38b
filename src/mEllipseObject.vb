Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
''' <summary>
''' Ellipses (楕円) of the two pages: selection, resize and rotation, the text area inside them and
''' the drawing of turned ellipses.
''' </summary>
Module mEllipseObject

    Public colEllipse(1) As Hashtable
    ''' <summary>
    ''' Highest ellipse key ("1" to EllipseNum) of each page.
    ''' </summary>
    Public EllipseNum(1) As Integer

    ''' <summary>
    ''' The text area is the rectangle inscribed in the ellipse: 1/√2 of each axis, centred.
    ''' </summary>
    Private Const InscribedRatio As Single = 0.70710677F

    Public Function IsEllipseSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                      ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Return IsBoxObjectSelected(EnumObjectSelect.mm_Ellipse, Pict, Index, X, Y, Xorg, Yorg, cNum)
    End Function

    Public Sub SetEllipseRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                              ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        CalcBoxObjectRect(Pict, Index, X, Y, Xorg, Yorg, objNum, m_FlagKeysShift, pcObj.FlagTextBoxShow)
    End Sub

    Public Sub DrawEllipseRectHandle(ByVal Pict As PictureBox, ByRef g As Graphics, ByRef pHDC As Integer, ByVal objClass As Object, _
                                     ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjType As EnumObjectSelect)
        DrawRectHandle(Pict, g, pHDC, objClass, Xorg, Yorg, ObjType)
    End Sub

    ''' <summary>
    ''' Sets the text area (PL, pt, pW, pH) of an ellipse to the rectangle inscribed in it.
    ''' </summary>
    Public Sub GetTextBoxRectFromEllipse(ByVal objClass As cEllipse)
        If objClass Is Nothing Then Exit Sub
        With objClass
            Dim w As Single = Math.Abs(.PX2 - .PX1)
            Dim h As Single = Math.Abs(.PY2 - .PY1)
            .pW = w * InscribedRatio
            .pH = h * InscribedRatio
            .PL = Math.Min(.PX1, .PX2) + (w - .pW) / 2
            .pt = Math.Min(.PY1, .PY2) + (h - .pH) / 2
        End With
    End Sub

    ''' <summary>
    ''' The inverse of GetTextBoxRectFromEllipse: sizes the ellipse (keeping its top-left corner) so
    ''' that a text area of pW by pH fits inside, and sets the text area.
    ''' </summary>
    Public Sub GetEllipseFromTextBoxRect(ByVal pW As Single, ByVal pH As Single, ByVal objClass As cEllipse)
        If objClass Is Nothing Then Exit Sub
        Dim Sa As Single = retLineWeight(objClass.LineWeightIndex) * cPublicVar.CPointToPixelX / 2
        If Sa < 1 Then Sa = 1
        With objClass
            .PX2 = .PX1 + (pW + 2 * Sa) / InscribedRatio
            .PY2 = .PY1 + (pH + 2 * Sa) / InscribedRatio
        End With
        GetTextBoxRectFromEllipse(objClass)
    End Sub

    ''' <summary>
    ''' The text area of a turned ellipse in page units. The text is laid out unturned, so this is
    ''' the inscribed rectangle of the unturned ellipse.
    ''' </summary>
    Public Function GetRotatedEllipseTextBoxRect(ByVal objClass As cEllipse) As RectangleF
        With objClass
            Dim w As Single = Math.Abs(.PX2 - .PX1)
            Dim h As Single = Math.Abs(.PY2 - .PY1)
            Dim tw As Single = w * InscribedRatio
            Dim th As Single = h * InscribedRatio
            Return New RectangleF(Math.Min(.PX1, .PX2) + (w - tw) / 2, Math.Min(.PY1, .PY2) + (h - th) / 2, tw, th)
        End With
    End Function

    ''' <summary>
    ''' The angle in radians (0 to under 2π, clockwise from the upward direction) of (X, Y) seen
    ''' from Center, the unit of the objects' rotation; with Shift it snaps to steps of 15 degrees.
    ''' </summary>
    Public Function GetRotateAngle(ByVal X As Single, ByVal Y As Single, ByVal Center As PointF, ByVal KeyValues As Keys) As Single
        Dim ang As Double = Math.Atan2(X - Center.X, -(Y - Center.Y)) * 180.0 / Math.PI
        If ang < 0 Then ang += 360
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            ang = Math.Round(ang / 15.0) * 15.0
            If ang >= 360 Then ang -= 360
        End If
        Return CSng(ang * Math.PI / 180.0)
    End Function

    ''' <summary>
    ''' Adds to Path an ellipse with half-axes RadiusX and RadiusY about Center, turned by Angle
    ''' radians.
    ''' </summary>
    Public Sub CreateGDIPlusEllipsePath(ByVal Path As GraphicsPath, ByVal Center As PointF, ByVal RadiusX As Single, ByVal RadiusY As Single, ByVal Angle As Single)
        Path.AddEllipse(Center.X - RadiusX, Center.Y - RadiusY, 2 * RadiusX, 2 * RadiusY)
        If Angle <> 0 Then
            Using m As New Matrix
                m.RotateAt(CSng(Angle * 180.0 / Math.PI), Center)
                Path.Transform(m)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The outline of a turned ellipse as a polygon of 72 points.
    ''' </summary>
    Private Function GetRotatedEllipsePoints(ByVal Center As PointF, ByVal RadiusX As Single, ByVal RadiusY As Single, ByVal Angle As Single) As Point()
        Dim n As Integer = 72
        Dim pts(n - 1) As Point
        Dim t As Double = Angle
        For i As Integer = 0 To n - 1
            Dim a As Double = 2 * Math.PI * i / n
            Dim ex As Double = RadiusX * Math.Cos(a)
            Dim ey As Double = RadiusY * Math.Sin(a)
            pts(i).X = CInt(Center.X + ex * Math.Cos(t) - ey * Math.Sin(t))
            pts(i).Y = CInt(Center.Y + ex * Math.Sin(t) + ey * Math.Cos(t))
        Next i
        Return pts
    End Function

    ''' <summary>
    ''' Draws the outline of a turned ellipse on pHDC with the pen selected into it.
    ''' </summary>
    Public Sub DrawAPIRotatedEllipse(ByVal pHDC As Integer, ByVal Center As PointF, ByVal RadiusX As Single, ByVal RadiusY As Single, ByVal Angle As Single)
        Dim pts() As Point = GetRotatedEllipsePoints(Center, RadiusX, RadiusY, Angle)
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, pts(pts.Length - 1).X, pts(pts.Length - 1).Y, pp)
        For i As Integer = 0 To pts.Length - 1
            cAPIFunctions.LineTo(pHDC, pts(i).X, pts(i).Y)
        Next i
    End Sub

    ''' <summary>
    ''' Fills a turned ellipse on pHDC with the brush selected into it (the outline is drawn by
    ''' DrawAPIRotatedEllipse).
    ''' </summary>
    Public Sub FillAPIRotatedEllipsePath(ByVal pHDC As Integer, ByVal Center As PointF, ByVal RadiusX As Single, ByVal RadiusY As Single, ByVal Angle As Single)
        Dim pts() As Point = GetRotatedEllipsePoints(Center, RadiusX, RadiusY, Angle)
        Dim hNullPen As Integer = cAPIFunctions.CreatePen(cPenStyle.mm_PS_NULL, 0, 0)
        Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hNullPen)
        mPolygonObject.Polygon(pHDC, pts(0), pts.Length)
        cAPIFunctions.SelectObject(pHDC, hOldPen)
        cAPIFunctions.DeleteObject(hNullPen)
    End Sub

    ''' <summary>
    ''' XOR outline of a new ellipse from the mouse-down point to (X, Y) on hDC (during a paint);
    ''' Shift makes a circle. The frame is kept in RectLeft to RectBottom.
    ''' </summary>
    Public Sub DrawEllipseBorderLine(ByVal hDC As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim OX1, OY1, OX2, OY2, t As Single
        If m_MouseDownX <= X Then
            OX1 = m_MouseDownX : OX2 = X
        Else
            OX1 = X : OX2 = m_MouseDownX
        End If
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            t = Math.Abs(OX2 - OX1)
            If Y < m_MouseDownY Then
                OY1 = m_MouseDownY - t : OY2 = m_MouseDownY
            Else
                OY1 = m_MouseDownY : OY2 = m_MouseDownY + t
            End If
        Else
            If m_MouseDownY <= Y Then
                OY1 = m_MouseDownY : OY2 = Y
            Else
                OY1 = Y : OY2 = m_MouseDownY
            End If
        End If
        Dim CDC As Integer = SetROP2NOT(hDC)
        Dim pen1 As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        Dim pen As Integer = cAPIFunctions.SelectObject(hDC, pen1)
        Dim hNull As LOGBRUSH
        hNull.lbStyle = BS_HOLLOW
        Dim hBr As Integer = CreateBrushIndirect(hNull)
        Dim hOldBr As Integer = cAPIFunctions.SelectObject(hDC, hBr)
        cAPIFunctions.Ellipse(hDC, CInt(OX1), CInt(OY1), CInt(OX2), CInt(OY2))
        cAPIFunctions.SelectObject(hDC, hOldBr)
        cAPIFunctions.DeleteObject(hBr)
        cAPIFunctions.SelectObject(hDC, pen)
        cAPIFunctions.DeleteObject(pen1)
        cAPIFunctions.SetROP2(hDC, CDC)
        RectLeft = OX1
        RectTop = OY1
        RectRight = OX2
        RectBottom = OY2
    End Sub

End Module
End Namespace
