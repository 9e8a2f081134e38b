' Draws temporary outlines of a polygon or open free-form shape while it is resized or moved on
' the picture view, and prepares the trim polygon's border and selection display. The handle
' routines map each stored point from page units to view pixels (origin plus point times page
' scale) and stretch it against the fixed opposite edge of the shape's bounding rectangle. They
' write the result into the shared m_PolygonPoint array and trace it with an inverting raster
' mode, so a second identical call erases the first. Each drawing routine saves the raster mode
' and pen, draws, then restores both and frees its own pen.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form
#Region "Part22"
    '---==== Part 22 Start -------------------------------------====
#Region "Declare Variables Region"
#End Region
    ''' <summary>
    ''' Stretches the outline vertically with the top edge fixed, following a drag of the bottom
    ''' edge by pY pixels; pX is not used. Needs at least one point and a nonzero rectangle height,
    ''' since OldH is a divisor.
    ''' </summary>
    Public Sub TrimPolygonHandle6Move(ByVal pHDC As Integer, _
                                      ByVal objClass As Object, _
                                      ByVal pX As Single, _
                                      ByVal pY As Single, _
                                      ByVal Xorg As Single, _
                                      ByVal Yorg As Single, _
                                      ByVal tmpPageScale As Single)
#Region "Declare Variables"
        Dim X1, X2, Y1, Y2 As Single
        Dim W, H As Single
        Dim i As Integer
        Dim oldpen As Integer
        Dim tmpPCL As Integer
        Dim tmpPoint As Point
        Dim tmpX, tmpY, OldH As Single
        Dim LX, LY As Single
        Dim OldRop As Integer
#End Region

#Region "Set Polygon Point"
        With objClass
            ' m_PolygonPoint is reallocated on every call, so it holds only the latest preview
            ' outline.
            ReDim m_PolygonPoint(0 To .NumPoint - 1)
            X1 = Xorg + .Rect_tlX * tmpPageScale
            Y1 = Yorg + .Rect_tlY * tmpPageScale

            X2 = Xorg + .Rect_brX * tmpPageScale
            Y2 = Yorg + .Rect_brY * tmpPageScale

            W = X2 - X1
            OldH = Y2 - Y1

            For i = 0 To .NumPoint - 1
                tmpX = Xorg + .PX(i) * tmpPageScale
                m_PolygonPoint(i).x = tmpX
            Next i
            For i = 0 To .NumPoint - 1
                tmpY = Yorg + .PY(i) * tmpPageScale
                ' Scales the distance below the top edge by (OldH + pY) / OldH. Example: OldH =
                ' 50, pY = 10, a point on the bottom edge (Y1 + 50) maps to Y1 + 50*60/50 = Y1 +
                ' 60, ten pixels lower, while a point on the top edge stays put.
                tmpY = Y1 + ((tmpY - Y1) * (OldH + pY)) / OldH
                m_PolygonPoint(i).y = tmpY
            Next i
        End With
#End Region
#Region "Draw Polygon"
        ' R2_NOT inverts the pixels under the pen, so redrawing the same outline restores the
        ' picture; the old mode is kept to put back at the end.
        OldRop = GetROP2(pHDC)
        SetROP2(pHDC, rDrawMode.R2_NOT)
        tmpPCL = CreatePen(0, 1, FromColor(Color.Black))
        oldpen = SelectObject(pHDC, tmpPCL)
        ' Point 0 starts the path, so an empty point list fails here.
        MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, tmpPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
        Next i

        ' Only closed polygons get the closing segment back to point 0; other free-form types stay
        ' open.
        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
        End If

        ' The previous pen is selected back before the created pen is deleted, because GDI does
        ' not delete a pen still selected into a device context.
        SelectObject(pHDC, oldpen)
        DeleteObject(tmpPCL)
        SetROP2(pHDC, OldRop)
#End Region
    End Sub
    ''' <summary>
    ''' Combines the left-edge and bottom-edge stretches: x is scaled with the right edge fixed and
    ''' y with the top edge fixed, as when the bottom-left corner is dragged by (pX, pY).
    ''' </summary>
    Public Sub TrimPolygonHandle7Move(ByVal pHDC As Integer, _
                                      ByVal objClass As Object, _
                                      ByVal pX As Single, _
                                      ByVal pY As Single, _
                                      ByVal Xorg As Single, _
                                      ByVal Yorg As Single, _
                                      ByVal tmpPageScale As Single)
#Region "Declare Variables"
        Dim X1, X2, Y1, Y2 As Single
        Dim W, H As Single
        Dim i As Integer
        Dim oldpen As Integer
        Dim tmpPCL As Integer
        Dim tmpPoint As Point
        Dim tmpX, tmpY, OldH As Single
        Dim LX, LY As Single
        Dim OldRop As Integer
#End Region

#Region "Set Polygon Point"
        With objClass
            ReDim m_PolygonPoint(0 To .NumPoint - 1)
            X1 = Xorg + .Rect_tlX * tmpPageScale
            Y1 = Yorg + .Rect_tlY * tmpPageScale

            X2 = Xorg + .Rect_brX * tmpPageScale
            Y2 = Yorg + .Rect_brY * tmpPageScale

            W = X2 - X1
            OldH = Y2 - Y1

            For i = 0 To .NumPoint - 1
                tmpX = Xorg + .PX(i) * tmpPageScale
                ' Scales distance from the right edge by (W - pX) / W, so a positive pX moves the
                ' left edge right. Example: W = 100, pX = 20, a point on the left edge (X2 - 100)
                ' maps to X2 - 100*80/100 = X2 - 80; a point on the right edge stays. W must be
                ' nonzero.
                tmpX = X2 - ((X2 - tmpX) * (W - pX)) / W
                m_PolygonPoint(i).x = tmpX
            Next i
            For i = 0 To .NumPoint - 1
                tmpY = Yorg + .PY(i) * tmpPageScale
                tmpY = Y1 + ((tmpY - Y1) * (OldH + pY)) / OldH
                m_PolygonPoint(i).y = tmpY
            Next i
        End With
#End Region
#Region "Draw Polygon"
        OldRop = GetROP2(pHDC)
        SetROP2(pHDC, rDrawMode.R2_NOT)
        tmpPCL = CreatePen(0, 1, FromColor(Color.Black))
        oldpen = SelectObject(pHDC, tmpPCL)
        MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, tmpPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
        Next i

        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
        End If

        SelectObject(pHDC, oldpen)
        DeleteObject(tmpPCL)
        SetROP2(pHDC, OldRop)
#End Region
    End Sub
    ''' <summary>
    ''' Stretches only horizontally with the right edge fixed, for a drag of the left edge by pX;
    ''' stored y values pass through unchanged and pY is not used.
    ''' </summary>
    Public Sub TrimPolygonHandle8Move(ByVal pHDC As Integer, _
                                      ByVal objClass As Object, _
                                      ByVal pX As Single, _
                                      ByVal pY As Single, _
                                      ByVal Xorg As Single, _
                                      ByVal Yorg As Single, _
                                      ByVal tmpPageScale As Single)
#Region "Declare Variables"
        Dim X1, X2, Y1, Y2 As Single
        Dim W, H As Single
        Dim i As Integer
        Dim oldpen As Integer
        Dim tmpPCL As Integer
        Dim tmpPoint As Point
        Dim tmpX, tmpY, OldH As Single
        Dim LX, LY As Single
        Dim OldRop As Integer
#End Region

#Region "Set Polygon Point"
        With objClass
            ReDim m_PolygonPoint(0 To .NumPoint - 1)
            X1 = Xorg + .Rect_tlX * tmpPageScale
            Y1 = Yorg + .Rect_tlY * tmpPageScale

            X2 = Xorg + .Rect_brX * tmpPageScale
            Y2 = Yorg + .Rect_brY * tmpPageScale

            W = X2 - X1
            OldH = Y2 - Y1

            For i = 0 To .NumPoint - 1
                tmpX = Xorg + .PX(i) * tmpPageScale
                tmpX = X2 - ((X2 - tmpX) * (W - pX)) / W
                m_PolygonPoint(i).x = tmpX
            Next i
            For i = 0 To .NumPoint - 1
                tmpY = Yorg + .PY(i) * tmpPageScale
                m_PolygonPoint(i).y = tmpY
            Next i
        End With
#End Region
#Region "Draw Polygon"
        OldRop = GetROP2(pHDC)
        SetROP2(pHDC, rDrawMode.R2_NOT)
        tmpPCL = CreatePen(0, 1, FromColor(Color.Black))
        oldpen = SelectObject(pHDC, tmpPCL)
        MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, tmpPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
        Next i

        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
        End If

        SelectObject(pHDC, oldpen)
        DeleteObject(tmpPCL)
        SetROP2(pHDC, OldRop)
#End Region
    End Sub
    ''' <summary>
    ''' Translates every point by the drag offset (pX, pY) without resizing, to preview a move of
    ''' the whole shape.
    ''' </summary>
    Public Sub TrimPolygonAllMove(ByVal pHDC As Integer, _
                                  ByVal objClass As Object, _
                                  ByVal pX As Single, _
                                  ByVal pY As Single, _
                                  ByVal Xorg As Single, _
                                  ByVal Yorg As Single, _
                                  ByVal tmpPageScale As Single)
#Region "Declare Variables"
        Dim i As Integer
        Dim oldpen As Integer
        Dim tmpPCL As Integer
        Dim tmpPoint As Point
        Dim OldRop As Integer
#End Region
#Region "Set Polygon Point"
        With objClass
            ReDim m_PolygonPoint(0 To .NumPoint - 1)
            For i = 0 To .NumPoint - 1
                m_PolygonPoint(i).x = Xorg + .PX(i) * tmpPageScale + pX
                m_PolygonPoint(i).y = Yorg + .PY(i) * tmpPageScale + pY
            Next i
        End With
#End Region
#Region "Draw Polygon"
        ' Here a dashed one-pixel black pen is selected first and the inverting mode set
        ' afterwards through SetROP2NOT, whose return value is the mode restored at the end.
        tmpPCL = mObjectCommon.SetPenStyle(mObjectCommon.cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        oldpen = SelectObject(pHDC, tmpPCL)
        OldRop = mObjectCommon.SetROP2NOT(pHDC)
        MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, tmpPoint)
        For i = 1 To objClass.NumPoint - 1
            LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
        Next i

        If objClass.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
            LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
        End If

        SelectObject(pHDC, oldpen)
        DeleteObject(tmpPCL)
        SetROP2(pHDC, OldRop)
#End Region
    End Sub
    ''' <summary>
    ''' Computes the trim polygon's points in view pixels, then repaints the picture box and borrows
    ''' its device context to create, select and release a pen.
    ''' </summary>
    Private Sub TrimDrawPolygonBorderLine()
        Dim tmpPCL As Integer
        Dim tmpOR2 As Integer
        Dim tmpPen As Integer
        Dim tmpBrush As Integer
        Dim GridWidth As Single
        Dim tmpPS As mObjectCommon.cPenStyle
        Dim gr As Graphics
        Dim pHDC As Integer
        Dim i As Integer
        Dim pt(), pt1() As Point
#Region "Set pigure Form"
        With m_TrimPolygon
            ReDim pt(0 To .NumPoint - 1)
            For i = 0 To .NumPoint - 1
                ' Subtracting the scroll values shifts page-scaled coordinates into the visible
                ' part of the view; the results are converted into integer Point fields.
                pt(i).X = -HScrollValue + .PX(i) * PageScale
                pt(i).Y = -VScrollvalue + .PY(i) * PageScale
            Next i
        End With
#End Region
#Region "Set Object Property"
        GridWidth = mObjectDraw.retLineWeight(3)
        tmpPS = mObjectCommon.InitPenStyle
        ' tmpPen first holds a color from retColor and is then overwritten by the pen handle
        ' created from that color.
        tmpPen = mObjectDraw.retColor(16)
        ' Refresh repaints the view at once, clearing any inverted outlines before the device
        ' context is taken.
        PicView.Refresh()
        gr = PicView.CreateGraphics
        pHDC = gr.GetHdc.ToInt32
#End Region
#Region "Draw"
        ' GDI pen style 2 is a dotted pen.
        tmpPen = CreatePen(2, 1, tmpPen)
        ' SelectObject returns the previously selected pen, which is put back so the created pen
        ' can be deleted.
        tmpPCL = SelectObject(pHDC, tmpPen)
        SelectObject(pHDC, tmpPCL)
        DeleteObject(tmpPen)
#End Region
        ' The device context must be released before the Graphics object is disposed; while it is
        ' held, the Graphics object cannot draw.
        gr.ReleaseHdc(pHDC)
        gr.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the selected polygon's outline and its handles through one device context taken from
    ''' the picture view; returns at once for Nothing.
    ''' </summary>
    Private Sub TrimPolygonDrawSelectedLine(ByVal objClass As cPolygon)

        If objClass Is Nothing Then Exit Sub

        Dim Graph As Graphics
        Dim pHDC As Integer
        Graph = PicView.CreateGraphics
        pHDC = Graph.GetHdc.ToInt32
        TrimPolygonDrawAlternateLine(pHDC, objClass)
        ' The negative scroll values act as the origin, the same offset used for the trim polygon
        ' points above.
        DrawPolygonHandle(PicView, Graph, pHDC, objClass, -HScrollValue, -VScrollvalue, False)
        Graph.ReleaseHdc(pHDC)
        Graph.Dispose()
    End Sub
    '---==== Part 22 End ---------------------------------------====
#End Region
End Class
End Namespace
