' Draws a rubber-band preview of a free-form shape while one of its bounding-box handles, 2
' through 5, is dragged. Each method maps the shape's stored points into device coordinates
' through Xorg, Yorg and tmpPageScale. It then stretches them about the box edge opposite the
' dragged handle by the drag offsets pX and pY, and stores the result in the shared
' mPolygonObject.m_PolygonPoint array. The points are stroked on pHDC in raster mode 6 (R2_NOT),
' which inverts pixels, so drawing the same outline a second time restores them. The DC's previous
' pen and raster mode are put back before each method returns.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Handle 2 stretches only vertically and keeps the bottom edge fixed, so a positive pY moves
    ''' the top edge down; x values are only mapped to the page. objClass is late-bound and must
    ''' expose NumPoint, PX, PY, the Rect_ corner values and FreeFormType.
    ''' </summary>
    Public Sub TrimPolygonHandle2Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim oPen As Integer
        Dim oldPen As Integer
        Dim i As Integer
        Dim tmpPoint As Point
        Dim bx1 As Single, by1 As Single
        Dim bx2 As Single, by2 As Single
        Dim tmpX2 As Single, tmpY2 As Single
        Dim Xsize As Single, Ysize As Single
        Dim oldROP2 As Integer

        With objClass
            ' The array is rebuilt on every call, so it holds the most recently previewed outline.
            ' NumPoint must be at least 1 because point 0 is read below.
            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            bx1 = Xorg + .Rect_tlX * tmpPageScale
            by1 = Yorg + .Rect_tlY * tmpPageScale
            bx2 = Xorg + .Rect_brX * tmpPageScale
            by2 = Yorg + .Rect_brY * tmpPageScale

            ' The box size in device units is the divisor of the stretch ratio, so the box must
            ' not be zero in the stretched direction.
            Xsize = bx2 - bx1
            Ysize = by2 - by1

            For i = 0 To .NumPoint - 1
                tmpX2 = Xorg + .PX(i) * tmpPageScale
                mPolygonObject.m_PolygonPoint(i).x = tmpX2
            Next i

            For i = 0 To .NumPoint - 1
                tmpY2 = Yorg + .PY(i) * tmpPageScale
                ' The new height is Ysize - pY, measured up from by2. Example: with by1=100,
                ' by2=200 and pY=20, a point at y=100 moves to 200-100*80/100=120, while a point
                ' at y=200 stays put.
                tmpY2 = by2 - (by2 - tmpY2) * (Ysize - pY) / Ysize
                mPolygonObject.m_PolygonPoint(i).y = tmpY2
            Next i


            oldROP2 = cAPIFunctions.GetROP2(pHDC)
            ' R2_NOT ignores the pen color and inverts whatever lies under the line, so repeating
            ' the same drawing erases the preview.
            cAPIFunctions.SetROP2(pHDC, 6)
            oPen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            oldPen = cAPIFunctions.SelectObject(pHDC, oPen)

            ' The outline starts at point 0 and runs through the remaining points in order.
            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, tmpPoint)
            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next

            ' Only the closed polygon type gets the segment back to point 0; other free-form types
            ' stay open polylines.
            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            ' The old pen is selected back before the new one is deleted, because GDI should not
            ' delete a pen that is still selected into a DC.
            cAPIFunctions.SelectObject(pHDC, oldPen)
            cAPIFunctions.DeleteObject(oPen)
            cAPIFunctions.SetROP2(pHDC, oldROP2)

        End With

    End Sub

    ''' <summary>
    ''' Handle 3 combines a horizontal stretch about the left edge with the same bottom-anchored
    ''' vertical stretch as handle 2, so the top-right corner follows the drag.
    ''' </summary>
    Public Sub TrimPolygonHandle3Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim oPen As Integer
        Dim oldPen As Integer
        Dim i As Integer
        Dim tmpPoint As Point
        Dim bx1 As Single, by1 As Single
        Dim bx2 As Single, by2 As Single
        Dim tmpX2 As Single, tmpY2 As Single
        Dim Xsize As Single, Ysize As Single
        Dim oldROP2 As Integer

        With objClass
            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            bx1 = Xorg + .Rect_tlX * tmpPageScale
            by1 = Yorg + .Rect_tlY * tmpPageScale
            bx2 = Xorg + .Rect_brX * tmpPageScale
            by2 = Yorg + .Rect_brY * tmpPageScale

            Xsize = bx2 - bx1
            Ysize = by2 - by1

            For i = 0 To .NumPoint - 1
                tmpX2 = Xorg + .PX(i) * tmpPageScale                '0/19/10
                ' The new width is Xsize + pX, measured from bx1. Example: with bx1=50, bx2=150
                ' and pX=30, a point at x=150 goes to 50+100*130/100=180, and one at x=50 stays at
                ' 50.
                tmpX2 = bx1 + (tmpX2 - bx1) * (Xsize + pX) / Xsize  '08/08/28
                mPolygonObject.m_PolygonPoint(i).x = tmpX2
            Next i

            For i = 0 To .NumPoint - 1
                tmpY2 = Yorg + .PY(i) * tmpPageScale                '0/19/10
                ' This is the same bottom-anchored formula as handle 2, where a positive pY
                ' shrinks the height.
                tmpY2 = by2 - (by2 - tmpY2) * (Ysize - pY) / Ysize  '08/08/28
                mPolygonObject.m_PolygonPoint(i).y = tmpY2
            Next i


            oldROP2 = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, 6)
            oPen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            oldPen = cAPIFunctions.SelectObject(pHDC, oPen)

            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, tmpPoint)
            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next

            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            cAPIFunctions.SelectObject(pHDC, oldPen)
            cAPIFunctions.DeleteObject(oPen)
            cAPIFunctions.SetROP2(pHDC, oldROP2)

        End With


    End Sub

    ''' <summary>
    ''' Handle 4 stretches only horizontally about the left edge, so the right edge follows pX and
    ''' pY is not used.
    ''' </summary>
    Public Sub TrimPolygonHandle4Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim oPen As Integer
        Dim oldPen As Integer
        Dim i As Integer
        Dim tmpPoint As Point
        Dim bx1 As Single, by1 As Single
        Dim bx2 As Single, by2 As Single
        Dim tmpX2 As Single, tmpY2 As Single
        Dim Xsize As Single, Ysize As Single
        Dim oldROP2 As Integer

        With objClass
            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            bx1 = Xorg + .Rect_tlX * tmpPageScale
            by1 = Yorg + .Rect_tlY * tmpPageScale
            bx2 = Xorg + .Rect_brX * tmpPageScale
            by2 = Yorg + .Rect_brY * tmpPageScale

            Xsize = bx2 - bx1
            Ysize = by2 - by1

            For i = 0 To .NumPoint - 1
                tmpX2 = Xorg + .PX(i) * tmpPageScale                '0/19/10
                tmpX2 = bx1 + (tmpX2 - bx1) * (Xsize + pX) / Xsize  '08/08/28
                mPolygonObject.m_PolygonPoint(i).x = tmpX2
            Next i

            ' Y values are only mapped to the page, so the vertical extent is unchanged.
            For i = 0 To .NumPoint - 1
                tmpY2 = Yorg + .PY(i) * tmpPageScale                '0/19/10
                mPolygonObject.m_PolygonPoint(i).y = tmpY2
            Next i


            oldROP2 = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, 6)
            oPen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            oldPen = cAPIFunctions.SelectObject(pHDC, oPen)

            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, tmpPoint)
            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next

            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            cAPIFunctions.SelectObject(pHDC, oldPen)
            cAPIFunctions.DeleteObject(oPen)
            cAPIFunctions.SetROP2(pHDC, oldROP2)

        End With

    End Sub

    ''' <summary>
    ''' Handle 5 anchors the top-left corner and stretches both ways, so the bottom-right corner
    ''' follows the drag.
    ''' </summary>
    Public Sub TrimPolygonHandle5Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim oPen As Integer
        Dim oldPen As Integer
        Dim i As Integer
        Dim tmpPoint As Point
        Dim bx1 As Single, by1 As Single
        Dim bx2 As Single, by2 As Single
        Dim tmpX2 As Single, tmpY2 As Single
        Dim Xsize As Single, Ysize As Single
        Dim oldROP2 As Integer

        With objClass
            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            bx1 = Xorg + .Rect_tlX * tmpPageScale
            by1 = Yorg + .Rect_tlY * tmpPageScale
            bx2 = Xorg + .Rect_brX * tmpPageScale
            by2 = Yorg + .Rect_brY * tmpPageScale

            Xsize = bx2 - bx1
            Ysize = by2 - by1

            For i = 0 To .NumPoint - 1
                tmpX2 = Xorg + .PX(i) * tmpPageScale                    '0/19/10
                tmpX2 = bx1 + (tmpX2 - bx1) * (Xsize + pX) / Xsize      '08/08/28
                mPolygonObject.m_PolygonPoint(i).x = tmpX2
            Next i

            For i = 0 To .NumPoint - 1
                tmpY2 = Yorg + .PY(i) * tmpPageScale                    '0/19/10
                ' Unlike handles 2 and 3, the vertical stretch is about the top edge by1, with
                ' height Ysize + pY. Example: with by1=100, by2=200 and pY=-25, a point at y=200
                ' moves to 100+100*75/100=175.
                tmpY2 = by1 + (tmpY2 - by1) * (Ysize + pY) / Ysize      '08/08/28
                mPolygonObject.m_PolygonPoint(i).y = tmpY2
            Next i


            oldROP2 = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, 6)
            oPen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
            oldPen = cAPIFunctions.SelectObject(pHDC, oPen)

            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, tmpPoint)
            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next

            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            ' Cleanup follows the same order as the other handles: reselect the old pen, delete
            ' the new one, then restore the raster mode.
            cAPIFunctions.SelectObject(pHDC, oldPen)
            cAPIFunctions.DeleteObject(oPen)

            cAPIFunctions.SetROP2(pHDC, oldROP2)

        End With

    End Sub

End Class
End Namespace
