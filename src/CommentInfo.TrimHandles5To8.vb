' Draws rubber-band previews of a free-form shape while one of four resize handles is dragged: by
' the sides each routine's formulas move, these are the bottom-right corner, the bottom edge, the
' bottom-left corner and the left edge. Each routine maps the object's stored points and bounding
' rectangle to device coordinates with the origin Xorg, Yorg and the scale tmpPageScale. It then
' stretches the points about the fixed side by the drag offset pX, pY and writes them into the
' shared m_PolygonPoint array. Last, it draws them on pHDC with an inverting raster mode, so a
' second identical call erases the outline again.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Bottom-right corner preview: the left and top sides stay where they are, the right side
    ''' moves by pX and the bottom side by pY.
    ''' </summary>
    Sub TrimPolygonHandle5Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim xtemp As Single
        Dim ytemp As Single
        Dim hPen As Integer, hPenOld As Integer
        Dim ptPoint As Point
        Dim tlX As Single, tlY As Single
        Dim brX As Single, brY As Single
        Dim tX As Single, tY As Single
        Dim ii As Integer
        Dim OldDrawMode As Integer

        With objClass
            ' ReDim discards the previous preview's points. NumPoint must be at least 1, because
            ' point 0 is read unconditionally when drawing starts.
            ReDim m_PolygonPoint(.NumPoint - 1)
            tlX = Xorg + .Rect_tlX * tmpPageScale     '0728
            tlY = Yorg + .Rect_tlY * tmpPageScale    '0728
            brX = Xorg + .Rect_brX * tmpPageScale   '0728
            brY = Yorg + .Rect_brY * tmpPageScale   '0728
            ' Rectangle width and height in device units. They are used as divisors below, so a
            ' zero-width or zero-height rectangle gives Single infinity or NaN rather than an
            ' exception.
            tX = brX - tlX
            tY = brY - tlY
            For ii = 0 To .NumPoint - 1
                xtemp = Xorg + .PX(ii) * tmpPageScale   '0728
                ' Scales about tlX. With tlX=100, brX=300 (tX=200) and pX=50, a point at 300 goes
                ' to 100+200*250/200=350, while a point at 100 stays at 100.
                xtemp = tlX + (xtemp - tlX) * (tX + pX) / tX
                m_PolygonPoint(ii).x = xtemp
            Next ii
            For ii = 0 To .NumPoint - 1
                ytemp = Yorg + .PY(ii) * tmpPageScale   '0728
                ' Same scaling about tlY, so the top side stays fixed and the bottom side moves by
                ' pY.
                ytemp = tlY + (ytemp - tlY) * (tY + pY) / tY
                m_PolygonPoint(ii).y = ytemp
            Next ii

            ' The current raster mode is saved so that it can be restored after the preview is
            ' drawn.
            OldDrawMode = cAPIFunctions.GetROP2(pHDC)
            ' Under R2_NOT each drawn pixel becomes the inverse of the screen pixel. Drawing the
            ' same outline twice therefore restores the original image.
            cAPIFunctions.SetROP2(pHDC, cAPIFunctions.R2_NOT)
            ' The pen colour has no effect under R2_NOT; only the solid one-pixel style matters.
            hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
            ' ptPoint only receives the previous current position and is not used afterwards.
            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptPoint)
            For ii = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(ii).x, m_PolygonPoint(ii).y)
            Next ii
            ' Only the polygon type gets a closing segment back to the first point; the other
            ' free-form types are drawn as an open line.
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If
            ' The old pen is put back before the new one is deleted, so the DC never holds a
            ' deleted pen. The saved raster mode is then restored.
            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)
            cAPIFunctions.SetROP2(pHDC, OldDrawMode)
        End With
    End Sub
    ''' <summary>
    ''' Bottom-edge preview: only the vertical extent changes, so pX is ignored.
    ''' </summary>
    Sub TrimPolygonHandle6Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim xtemp As Single
        Dim ytemp As Single
        Dim hPen As Integer, hPenOld As Integer
        Dim ptPoint As Point
        Dim tlX As Single, tlY As Single
        Dim brX As Single, brY As Single
        Dim tX As Single, tY As Single
        Dim ii As Integer
        Dim OldDrawMode As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            tlX = Xorg + .Rect_tlX * tmpPageScale     '0728
            tlY = Yorg + .Rect_tlY * tmpPageScale     '0728
            brX = Xorg + .Rect_brX * tmpPageScale     '0728
            brY = Yorg + .Rect_brY * tmpPageScale     '0728
            tX = brX - tlX
            tY = brY - tlY
            ' X coordinates are only mapped to device units, without any stretching.
            For ii = 0 To .NumPoint - 1
                xtemp = Xorg + .PX(ii) * tmpPageScale     '0728
                m_PolygonPoint(ii).x = xtemp
            Next ii
            For ii = 0 To .NumPoint - 1
                ytemp = Yorg + .PY(ii) * tmpPageScale     '0728
                ' With tlY=50, brY=150 (tY=100) and pY=20, a point at 150 goes to
                ' 50+100*120/100=170, and a point at 100 goes to 110.
                ytemp = tlY + (ytemp - tlY) * (tY + pY) / tY
                m_PolygonPoint(ii).y = ytemp
            Next ii
            OldDrawMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, cAPIFunctions.R2_NOT)
            hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptPoint)
            For ii = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(ii).x, m_PolygonPoint(ii).y)
            Next ii
            ' The outline is closed for polygons only, as in the other routines.
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If
            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)
            cAPIFunctions.SetROP2(pHDC, OldDrawMode)
        End With
    End Sub
    ''' <summary>
    ''' Bottom-left corner preview: the right and top sides stay fixed, the left side moves by pX
    ''' and the bottom side by pY.
    ''' </summary>
    Sub TrimPolygonHandle7Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim xtemp As Single
        Dim ytemp As Single
        Dim hPen As Integer, hPenOld As Integer
        Dim ptPoint As Point
        Dim tlX As Single, tlY As Single
        Dim brX As Single, brY As Single
        Dim tX As Single, tY As Single
        Dim ii As Integer
        Dim OldDrawMode As Integer
        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            tlX = Xorg + .Rect_tlX * tmpPageScale     '0728
            tlY = Yorg + .Rect_tlY * tmpPageScale     '0728
            brX = Xorg + .Rect_brX * tmpPageScale     '0728
            brY = Yorg + .Rect_brY * tmpPageScale     '0728
            tX = brX - tlX
            tY = brY - tlY
            For ii = 0 To .NumPoint - 1
                xtemp = Xorg + .PX(ii) * tmpPageScale     '0728
                ' Scales about brX so that the right side stays put. With tlX=100, brX=300
                ' (tX=200) and pX=50, a point at 100 goes to 300-200*150/200=150, a point at 200
                ' goes to 225, and a point at 300 stays at 300.
                xtemp = brX - (brX - xtemp) * (tX - pX) / tX
                m_PolygonPoint(ii).x = xtemp
            Next ii
            For ii = 0 To .NumPoint - 1
                ytemp = Yorg + .PY(ii) * tmpPageScale     '0728
                ' The vertical stretch about tlY is identical to the bottom-edge case.
                ytemp = tlY + (ytemp - tlY) * (tY + pY) / tY
                m_PolygonPoint(ii).y = ytemp
            Next ii
            OldDrawMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, cAPIFunctions.R2_NOT)
            hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptPoint)
            For ii = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(ii).x, m_PolygonPoint(ii).y)
            Next ii
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If

            ' Same cleanup order as above: restore the pen, delete the created one, then restore
            ' the raster mode.
            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)
            cAPIFunctions.SetROP2(pHDC, OldDrawMode)
        End With
    End Sub
    ''' <summary>
    ''' Left-edge preview: only the horizontal extent changes about the fixed right side, so pY is
    ''' ignored.
    ''' </summary>
    Sub TrimPolygonHandle8Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim xtemp As Single
        Dim ytemp As Single
        Dim hPen As Integer, hPenOld As Integer
        Dim ptPoint As Point
        Dim tlX As Single, tlY As Single
        Dim brX As Single, brY As Single
        Dim tX As Single, tY As Single
        Dim ii As Integer
        Dim OldDrawMode As Integer

        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)
            tlX = Xorg + .Rect_tlX * tmpPageScale     '0728
            tlY = Yorg + .Rect_tlY * tmpPageScale     '0728
            brX = Xorg + .Rect_brX * tmpPageScale     '0728
            brY = Yorg + .Rect_brY * tmpPageScale     '0728
            tX = brX - tlX
            tY = brY - tlY

            For ii = 0 To .NumPoint - 1
                xtemp = Xorg + .PX(ii) * tmpPageScale     '0728
                ' Same brX-anchored formula as the bottom-left corner: a positive pX moves the
                ' left side rightward and narrows the shape.
                xtemp = brX - (brX - xtemp) * (tX - pX) / tX
                m_PolygonPoint(ii).x = xtemp
            Next ii
            ' Y coordinates are only mapped to device units, so the top and bottom sides stay
            ' where they are.
            For ii = 0 To .NumPoint - 1
                ytemp = Yorg + .PY(ii) * tmpPageScale     '0728
                m_PolygonPoint(ii).y = ytemp
            Next ii
            OldDrawMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, cAPIFunctions.R2_NOT)
            hPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
            hPenOld = cAPIFunctions.SelectObject(pHDC, hPen)
            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptPoint)
            For ii = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(ii).x, m_PolygonPoint(ii).y)
            Next ii
            ' The polygon type is closed back to its first point here too.
            If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If

            ' The DC leaves this routine with its original pen and raster mode.
            cAPIFunctions.SelectObject(pHDC, hPenOld)
            cAPIFunctions.DeleteObject(hPen)
            cAPIFunctions.SetROP2(pHDC, OldDrawMode)
        End With
    End Sub

End Class
End Namespace
