' Draws rubber-band previews for reshaping a trim polygon on a device context: one method moves a
' single vertex, and the other rescales every point while a corner handle is dragged. Each method
' takes the shape's points, scale and offsets from the passed object. Each writes the previewed
' positions into the shared m_PolygonPoint array. Each saves the pen and raster mode before
' drawing and restores them at the end.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	

    ''' <summary>
    ''' Draws the outline without the two edges that touch vertex m_PolygonIndex, then draws those
    ''' two edges to the vertex's dragged position, offset by pX and pY.
    ''' </summary>
    Public Sub TrimPolygonPointMove(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)

        Dim n As Integer
        Dim hPen As Integer
        Dim hPenOld As Integer
        hPen = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)

        Dim r2 As Integer
        Dim OldPoint As Point
        Dim pp() As Point

        Dim x1 As Single
        Dim y1 As Single

        Dim moveX As Single
        Dim moveY As Single
        Dim xx As Single
        Dim yy As Single


        ' The previous raster mode is kept in r2 and is put back after drawing.
        r2 = mObjectCommon.SetROP2NOT(pHDC)
        With objClass

            '多角形変形Point情報をU作成
            ReDim pp(.NumPoint - 1)

            ' The fixed outline is placed with PageScale and the scroll values, while the dragged
            ' edges below use Xorg, Yorg and tmpPageScale.
            For n = 0 To .NumPoint - 1
                pp(n).X = -HScrollValue + .PX(n) * PageScale
                pp(n).Y = -VScrollvalue + .PY(n) * PageScale

            Next n

            ' For vertex 0, the path runs from point 1 to the last point and is not closed, so
            ' both edges at point 0 are left out.
            If m_PolygonIndex = 0 Then

                'Point情報の描画
                x1 = pp(1).X
                y1 = pp(1).Y
                cAPIFunctions.MoveToEx(pHDC, x1, y1, OldPoint)
                For n = 2 To .NumPoint - 1
                    x1 = pp(n).X
                    y1 = pp(n).Y
                    cAPIFunctions.LineTo(pHDC, x1, y1)
                Next n
            ElseIf m_PolygonIndex = .NumPoint - 1 Then

                'Point情報の描画

                x1 = pp(0).X
                y1 = pp(0).Y
                cAPIFunctions.MoveToEx(pHDC, x1, y1, OldPoint)
                For n = 1 To .NumPoint - 2
                    x1 = pp(n).X
                    y1 = pp(n).Y
                    cAPIFunctions.LineTo(pHDC, x1, y1)
                Next n
            Else

                'Point情報の描画
                x1 = pp(0).X
                y1 = pp(0).Y
                cAPIFunctions.MoveToEx(pHDC, x1, y1, OldPoint)
                ' For a middle vertex the path breaks around it; with five points and index 2 it
                ' draws 0-1, then 3-4-0.
                For n = 1 To m_PolygonIndex - 1
                    x1 = pp(n).X
                    y1 = pp(n).Y
                    cAPIFunctions.LineTo(pHDC, x1, y1)
                Next
                x1 = pp(m_PolygonIndex + 1).X
                y1 = pp(m_PolygonIndex + 1).Y
                cAPIFunctions.MoveToEx(pHDC, x1, y1, OldPoint)
                For n = m_PolygonIndex + 2 To .NumPoint - 1
                    x1 = pp(n).X
                    y1 = pp(n).Y
                    cAPIFunctions.LineTo(pHDC, x1, y1)
                Next
                x1 = pp(0).X
                y1 = pp(0).Y
                cAPIFunctions.LineTo(pHDC, x1, y1)

            End If

            '多角形変形Point情報をデータとしてU生成
            ReDim m_PolygonPoint(.NumPoint - 1)

            'ドラッグ点のラインを描画
            x1 = Xorg + .PX(m_PolygonIndex) * tmpPageScale + pX
            y1 = Yorg + .PY(m_PolygonIndex) * tmpPageScale + pY

            ' Only the dragged vertex's entry is filled; after the ReDim the other entries keep
            ' their zero defaults.
            m_PolygonPoint(m_PolygonIndex).x = x1
            m_PolygonPoint(m_PolygonIndex).y = y1

            ' The previous neighbour wraps to the last point when the first vertex is dragged.
            If m_PolygonIndex = 0 Then
                moveX = Xorg + .PX(.NumPoint - 1) * tmpPageScale
                moveY = Yorg + .PY(.NumPoint - 1) * tmpPageScale

            Else
                moveX = Xorg + .PX(m_PolygonIndex - 1) * tmpPageScale
                moveY = Yorg + .PY(m_PolygonIndex - 1) * tmpPageScale
            End If

            ' The next neighbour wraps to point 0 when the last vertex is dragged.
            If m_PolygonIndex = .NumPoint - 1 Then
                xx = Xorg + .PX(0) * tmpPageScale
                yy = Yorg + .PY(0) * tmpPageScale

            Else
                xx = Xorg + .PX(m_PolygonIndex + 1) * tmpPageScale
                yy = Yorg + .PY(m_PolygonIndex + 1) * tmpPageScale

            End If


            '前のpointからドラッグ中のPointまでラインを描く
            cAPIFunctions.MoveToEx(pHDC, moveX, moveY, OldPoint)
            ' LineTo leaves the current position at the dragged point, so the next LineTo
            ' continues on to the following neighbour.
            cAPIFunctions.LineTo(pHDC, x1, y1)

            'ドラッグ中のpointから後のPointまでラインを描く
            cAPIFunctions.LineTo(pHDC, xx, yy)

            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)
            cAPIFunctions.SetROP2(pHDC, r2)


        End With
    End Sub
    ''' <summary>
    ''' Scales all points about the bottom-right corner of the bounding rectangle as the opposite
    ''' handle moves by pX and pY. It stores the results in m_PolygonPoint and draws the reshaped
    ''' outline.
    ''' </summary>
    Public Sub TrimPolygonHandle1Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)

        Dim OldPoint As Point
        Dim n As Integer
        With objClass
            '多角形変形Point情報を作成
            ReDim m_PolygonPoint(.NumPoint - 1)

            Dim x1 As Single
            Dim y1 As Single
            Dim x2 As Single
            Dim y2 As Single

            Dim moveX As Single
            Dim moveY As Single
            Dim dX As Single
            Dim dY As Single

            x1 = Xorg + .Rect_tlX * tmpPageScale
            y1 = Yorg + .Rect_tlY * tmpPageScale
            x2 = Xorg + .Rect_brX * tmpPageScale
            y2 = Yorg + .Rect_brY * tmpPageScale
            dX = x2 - x1
            dY = y2 - y1

            ' new x = x2 - (x2 - x) * (dX - pX) / dX. With x1 = 100, x2 = 300 and pX = 50, a point
            ' at 100 goes to 150, a point at 200 goes to 225, and a point at 300 stays where it
            ' is.
            For n = 0 To .NumPoint - 1
                moveX = Xorg + .PX(n) * tmpPageScale
                moveX = x2 - ((x2 - moveX) * (dX - pX)) / dX
                m_PolygonPoint(n).x = moveX

            Next
            For n = 0 To .NumPoint - 1
                moveY = Yorg + .PY(n) * tmpPageScale
                moveY = y2 - ((y2 - moveY) * (dY - pY)) / dY
                m_PolygonPoint(n).y = moveY
            Next

            Dim r2 As Integer
            Dim hPen As Integer
            Dim hPenOld As Integer

            ' The current raster mode is saved and then replaced with mode 6 while the lines are
            ' drawn, and it is restored at the end.
            r2 = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, 6)

            hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)

            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, OldPoint)
            For n = 1 To .NumPoint - 1

                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(n).x, m_PolygonPoint(n).y)
            Next
            ' Only the mm_Polygon type is closed back to the first point; other free-form types
            ' stay as open paths.
            If .FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If
            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)

            cAPIFunctions.SetROP2(pHDC, r2)

        End With
    End Sub
End Class
End Namespace
