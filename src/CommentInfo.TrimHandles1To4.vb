' Draws a temporary preview outline of a polygon or free-form shape while one of four resize
' handles is dragged. Each method maps the shape's stored points and bounding rectangle into
' device coordinates using Xorg, Yorg and tmpPageScale. It then stretches the points about a fixed
' edge or corner and writes them into the shared mPolygonObject.m_PolygonPoint array, which is
' overwritten on every call. Finally it draws the outline with GDI calls, using a one-pixel pen in
' an inverting raster mode. The four methods share this path and differ only in which axes are
' scaled and which edge stays fixed.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports stdole
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "TrimPolygon"
    ''' <summary>
    ''' Scales both axes about the corner given by Rect_brX and Rect_brY, so the opposite corner
    ''' follows the drag offset pX, pY. Members of objClass are late-bound because it is typed
    ''' Object and Option Strict is off.
    ''' </summary>
    Public Sub TrimPolygonHandle1Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim NewPen, LastPen, LastMode As Integer
        Dim m_Point As Point

        Dim Left, Top As Single
        Dim Left1, Top1 As Single
        Dim w, h As Single
        Dim nx, ny As Single
        Dim i As Integer


        With objClass

            ' Resizing discards the previous contents of the shared point array. NumPoint must be
            ' at least 1, because point 0 is read later for MoveToEx.
            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            ' Left1 and Top1 are the Rect_tl corner in device units, while Left and Top hold the
            ' Rect_br corner, despite their names.
            Left1 = Xorg + (.Rect_tlX * tmpPageScale)
            Top1 = Yorg + (.Rect_tlY * tmpPageScale)

            Left = Xorg + (.Rect_brX * tmpPageScale)
            Top = Yorg + (.Rect_brY * tmpPageScale)

            ' w and h are the scaled box size, and pX and pY must be in these same units. The
            ' scaling below divides by them, so both are assumed to be non-zero.
            w = Left - Left1
            h = Top - Top1

            For i = 0 To .NumPoint - 1
                nx = Xorg + (.PX(i) * tmpPageScale)
                ' The x is pulled toward the fixed edge at Left by the factor (w - pX) / w. For
                ' example, with Left1 = 100, Left = 300 (so w = 200) and pX = 50, a point at 200
                ' maps to 300 - 100 * 150 / 200 = 225. The edge at 100 moves to 150, which is
                ' exactly pX.
                nx = Left - (Left - nx) * (w - pX) / w
                mPolygonObject.m_PolygonPoint(i).x = nx
            Next
            For i = 0 To .NumPoint - 1
                ny = Yorg + (.PY(i) * tmpPageScale)
                ' The y is scaled the same way, anchored at Top (the Rect_brY edge) with the
                ' factor (h - pY) / h.
                ny = Top - (Top - ny) * (h - pY) / h
                mPolygonObject.m_PolygonPoint(i).y = ny
            Next
            ' Under R2_NOT, drawing inverts the pixels beneath it. Drawing the same outline a
            ' second time therefore restores the screen, which lets a preview be erased without
            ' repainting.
            LastMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, R2_NOT)

            NewPen = cAPIFunctions.CreatePen(PS_SOLID, 1, cAlbum2.FromColor(Color.Black))

            ' The pen that was previously selected is kept so the device context can be returned
            ' to its prior state.
            LastPen = cAPIFunctions.SelectObject(pHDC, NewPen)


            ' m_Point only receives the previous current position from MoveToEx.
            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, m_Point)

            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next


            '¸¶Áö¸·Á¡À» ÇÑ¹ø´õ ÅëÇÏÁö // zeroÇÐ ºÎÇÏ.
            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                ' Only the mm_Polygon type is closed back to its first point; other free-form
                ' types stay as open lines.
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            ' The old pen is reselected before the new pen is deleted, because a GDI pen should
            ' not be deleted while it is selected into a DC.
            cAPIFunctions.SelectObject(pHDC, LastPen)
            cAPIFunctions.DeleteObject(NewPen)
            ' The raster mode is restored last, so later drawing on pHDC is no longer inverted.
            cAPIFunctions.SetROP2(pHDC, LastMode)

        End With
    End Sub

    ''' <summary>
    ''' Leaves every x as is and scales only y about the Rect_brY edge, so pX has no effect here.
    ''' </summary>
    Public Sub TrimPolygonHandle2Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim NewPen, LastPen, LastMode As Integer
        Dim m_Point As Point

        Dim Left, Top As Single
        Dim Left1, Top1 As Single
        Dim w, h As Single
        Dim nx, ny As Single
        Dim i As Integer


        With objClass

            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            Left1 = Xorg + (.Rect_tlX * tmpPageScale)
            Top1 = Yorg + (.Rect_tlY * tmpPageScale)

            Left = Xorg + (.Rect_brX * tmpPageScale)
            Top = Yorg + (.Rect_brY * tmpPageScale)

            w = Left - Left1
            h = Top - Top1


            For i = 0 To .NumPoint - 1
                nx = Xorg + (.PX(i) * tmpPageScale)
                ' The x is only converted to device units, with no stretching.
                mPolygonObject.m_PolygonPoint(i).x = nx
            Next
            For i = 0 To .NumPoint - 1
                ny = Yorg + (.PY(i) * tmpPageScale)
                ny = Top - (Top - ny) * (h - pY) / h
                mPolygonObject.m_PolygonPoint(i).y = ny
            Next
            LastMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, R2_NOT)

            NewPen = cAPIFunctions.CreatePen(PS_SOLID, 1, cAlbum2.FromColor(Color.Black))

            LastPen = cAPIFunctions.SelectObject(pHDC, NewPen)

            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, m_Point)

            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next


            '¸¶Áö¸·Á¡À» ÇÑ¹ø´õ ÅëÇÏÁö // zeroÇÐ ºÎÇÏ.
            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            cAPIFunctions.SelectObject(pHDC, LastPen)
            cAPIFunctions.DeleteObject(NewPen)
            cAPIFunctions.SetROP2(pHDC, LastMode)

        End With
    End Sub

    ''' <summary>
    ''' Scales x about the Rect_tlX edge and y about the Rect_brY edge, so the corner that has the
    ''' Rect_br x and the Rect_tl y follows the drag.
    ''' </summary>
    Public Sub TrimPolygonHandle3Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim NewPen, LastPen, LastMode As Integer
        Dim m_Point As Point

        Dim Left, Top As Single
        Dim Left1, Top1 As Single
        Dim w, h As Single
        Dim nx, ny As Single
        Dim i As Integer


        With objClass

            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            Left1 = Xorg + (.Rect_tlX * tmpPageScale)
            Top1 = Yorg + (.Rect_tlY * tmpPageScale)

            Left = Xorg + (.Rect_brX * tmpPageScale)
            Top = Yorg + (.Rect_brY * tmpPageScale)

            w = Left - Left1
            h = Top - Top1


            For i = 0 To .NumPoint - 1
                nx = Xorg + (.PX(i) * tmpPageScale)
                ' The x grows away from Left1 by the factor (w + pX) / w. For example, with Left1
                ' = 100, w = 200 and pX = 50, a point at 200 maps to 100 + 100 * 250 / 200 = 225.
                ' The edge at 300 moves to 350.
                nx = Left1 + (nx - Left1) * (w + pX) / w
                mPolygonObject.m_PolygonPoint(i).x = nx
            Next
            For i = 0 To .NumPoint - 1
                ny = Yorg + (.PY(i) * tmpPageScale)
                ny = Top - (Top - ny) * (h - pY) / h
                mPolygonObject.m_PolygonPoint(i).y = ny
            Next
            LastMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, R2_NOT)

            NewPen = cAPIFunctions.CreatePen(PS_SOLID, 1, cAlbum2.FromColor(Color.Black))

            LastPen = cAPIFunctions.SelectObject(pHDC, NewPen)


            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, m_Point)

            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next


            '¸¶Áö¸·Á¡À» ÇÑ¹ø´õ ÅëÇÏÁö // zeroÇÐ ºÎÇÏ.
            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            cAPIFunctions.SelectObject(pHDC, LastPen)
            cAPIFunctions.DeleteObject(NewPen)
            cAPIFunctions.SetROP2(pHDC, LastMode)

        End With
    End Sub

    ''' <summary>
    ''' Scales only x, about the Rect_tlX edge, using the same factor as handle 3. The pY value is
    ''' ignored.
    ''' </summary>
    Public Sub TrimPolygonHandle4Move(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim NewPen, LastPen, LastMode As Integer
        Dim m_Point As Point

        Dim Left, Top As Single
        Dim Left1, Top1 As Single
        Dim w, h As Single
        Dim nx, ny As Single
        Dim i As Integer


        With objClass

            ReDim mPolygonObject.m_PolygonPoint(.NumPoint - 1)

            Left1 = Xorg + (.Rect_tlX * tmpPageScale)
            Top1 = Yorg + (.Rect_tlY * tmpPageScale)

            Left = Xorg + (.Rect_brX * tmpPageScale)
            Top = Yorg + (.Rect_brY * tmpPageScale)

            w = Left - Left1
            h = Top - Top1


            For i = 0 To .NumPoint - 1
                nx = Xorg + (.PX(i) * tmpPageScale)
                nx = Left1 + (nx - Left1) * (w + pX) / w
                mPolygonObject.m_PolygonPoint(i).x = nx
            Next
            For i = 0 To .NumPoint - 1
                ny = Yorg + (.PY(i) * tmpPageScale)
                ' The y is only converted to device units, so the vertical extent is unchanged.
                mPolygonObject.m_PolygonPoint(i).y = ny
            Next
            LastMode = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, R2_NOT)

            NewPen = cAPIFunctions.CreatePen(PS_SOLID, 1, cAlbum2.FromColor(Color.Black))

            LastPen = cAPIFunctions.SelectObject(pHDC, NewPen)


            cAPIFunctions.MoveToEx(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y, m_Point)

            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(i).x, mPolygonObject.m_PolygonPoint(i).y)
            Next


            '¸¶Áö¸·Á¡À» ÇÑ¹ø´õ ÅëÇÏÁö // zeroÇÐ ºÎÇÏ.
            If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, mPolygonObject.m_PolygonPoint(0).x, mPolygonObject.m_PolygonPoint(0).y)
            End If

            cAPIFunctions.SelectObject(pHDC, LastPen)
            cAPIFunctions.DeleteObject(NewPen)
            cAPIFunctions.SetROP2(pHDC, LastMode)

        End With
    End Sub

#End Region
End Class
End Namespace
