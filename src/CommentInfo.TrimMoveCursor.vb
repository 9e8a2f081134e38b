' Draws the trimming-selection overlay on PicView and tracks which part of it the mouse is over. A
' rectangular trim is stored in bitmap pixels (m_TrimRect) and mapped to view coordinates through
' m_PicRect and the bitmap width, while polygon and lasso trims are stored in page units and
' mapped with PageScale; both subtract HScrollValue/VScrollvalue. Timer2 redraws whichever
' selection is shown, which animates the outline through a Static counter. CursorInTrimRect and
' CursorInTrimPolygon hit-test the mouse, set the cursor shape and record the handle in
' TrimRectHandlePos, TrimPolygonHandlePos or m_PolygonIndex; TrimDrawMoveLine later reads
' TrimRectHandlePos to decide which edges a drag moves.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mClipBoard
Imports FreePhotomasterPro.NET.mObjectDraw
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mPolygonObject
Imports FreePhotomasterPro.NET.mRectObject

Imports System.Math

Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps each page-unit vertex to device space as Xorg + P * tmpPageScale + offset (e.g. Xorg
    ''' 10, PX 5, scale 2, pX 3 gives 23) and draws it as a dashed outline. Index 0 is read
    ''' unconditionally, so objClass needs at least one point.
    ''' </summary>
    Public Sub TrimPolygonAllMove(ByVal pHDC As Integer, ByVal objClass As Object, ByVal pX As Single, ByVal pY As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim i As Integer
        ReDim m_PolygonPoint(objClass.NumPoint - 1)
        For i = 0 To objClass.NumPoint - 1
            m_PolygonPoint(i).x = Xorg + objClass.PX(i) * tmpPageScale + pX
            m_PolygonPoint(i).y = Yorg + objClass.PY(i) * tmpPageScale + pY
        Next

        ' The pen is selected into the DC and the previous object kept in halfPen, so the DC can
        ' be returned to its prior pen before the temporary pen is deleted.
        Dim tmpPen As Integer = mObjectCommon.SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
        Dim halfPen As Integer = SelectObject(pHDC, tmpPen)
        Dim rop2Old As Integer = SetROP2NOT(pHDC)

        Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, Nothing)

        For i = 1 To objClass.NumPoint - 1
            Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
        Next
        ' Only the closed polygon type gets a segment back to the first vertex; other free-form
        ' types stay open.
        If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
            Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
        End If

        ' The old pen is selected back before DeleteObject, because a GDI object still selected
        ' into a DC should not be deleted; the raster mode is then restored from rop2Old.
        Call SelectObject(pHDC, halfPen)
        Call DeleteObject(tmpPen)
        Call SetROP2(pHDC, rop2Old)
    End Sub
    Private Sub TrimDrawPolygonBorderLine()
        Dim tmpPoint() As Point
        Dim tmpPen As Integer
        Dim pHDC As Integer
        Dim brushOld As Integer
        Dim i As Integer
        Dim a As Single
        With m_TrimPolygon
            ReDim tmpPoint(.NumPoint - 1)
            For i = 0 To .NumPoint - 1
                ' Vertices are mapped from page units to view pixels by scaling with PageScale and
                ' subtracting the scroll offsets.
                tmpPoint(i).X = (-HScrollValue + .PX(i) * PageScale)
                tmpPoint(i).Y = (-VScrollvalue + .PY(i) * PageScale)
            Next
        End With

        a = retLineWeight(3)
        Dim halfPen As cPenStyle = InitPenStyle
        Dim tmpColor As Integer = retColor(16)


        ' Refresh repaints the picture first, clearing whatever overlay was drawn directly on the
        ' control before.
        PicView.Refresh()
        Dim g As Graphics = PicView.CreateGraphics
        pHDC = g.GetHdc.ToInt32
        tmpPen = CreatePen(2, 1, tmpColor)
        brushOld = SelectObject(pHDC, tmpPen)

        Call SelectObject(pHDC, brushOld)
        Call DeleteObject(tmpPen)

        g.ReleaseHdc(pHDC)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Returns at once for Nothing; otherwise borrows an HDC from a temporary Graphics, draws the
    ''' animated outline and then the polygon handles, and releases the HDC before disposing the
    ''' Graphics.
    ''' </summary>
    Private Sub TrimPolygonDrawSelectedLine(ByVal objClass As cPolygon)
        If objClass Is Nothing Then Exit Sub
        Dim g As Graphics = PicView.CreateGraphics
        Dim pHDC As Integer = g.GetHdc.ToInt32
        TrimPolygonDrawAlternateLine(pHDC, objClass)
        mPolygonObject.DrawPolygonHandle(PicView, g, pHDC, objClass, -HScrollValue, -VScrollvalue, False)
        g.ReleaseHdc(pHDC)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the polygon outline with a pen from the current point around the vertices, plus a
    ''' short leader segment whose end moves each call, giving the outline a moving look when called
    ''' from Timer2. Reads myPoint(1), so the polygon needs at least two vertices.
    ''' </summary>
    Private Sub TrimPolygonDrawAlternateLine(ByVal pHDC As Integer, ByVal objClass As cPolygon)
        ' Static, so the value survives between calls; it steps 0, 1, ... 99 and then wraps to 0.
        Static nCount As Integer
        Dim i As Integer
        Dim StartX As Single, StartY As Single
        Dim Xo As Single, Yo As Single, Xe As Single, Ye As Single
        Dim myPoint(objClass.NumPoint - 1) As Point
        Dim tmpPen As Integer
        Dim halfPen As Integer
        With objClass
            For i = 0 To .NumPoint - 1
                myPoint(i).X = (-HScrollValue + .PX(i) * PageScale)
                myPoint(i).Y = (-VScrollvalue + .PY(i) * PageScale)
            Next
        End With
        Dim penColor As Integer = cAlbum2.FromColor(System.Drawing.Color.Black)
        StartX = myPoint(0).X : StartY = myPoint(0).Y
        Xo = myPoint(1).X : Yo = myPoint(1).Y
        Xe = myPoint(objClass.NumPoint - 1).X : Ye = myPoint(objClass.NumPoint - 1).Y
        tmpPen = CreatePen(2, 1, penColor)
        halfPen = SelectObject(pHDC, tmpPen)
        ' A 105 by 10 pixel band left of the start point is excluded from the clip region while
        ' the leader is drawn; SelectClipRgn with 0 removes the clip region again afterwards.
        Call ExcludeClipRect(pHDC, CInt(StartX - 100 - 5), CInt(StartY - 5), CInt(StartX + 5), CInt(StartY + 5))
        Call MoveToEx(pHDC, CInt(StartX - 100 + nCount), CInt(StartY), Nothing)
        Call LineTo(pHDC, CInt(StartX), CInt(StartY))
        Call SelectClipRgn(pHDC, 0)
        ' Advancing after the leader is drawn means the next tick starts the leader one pixel
        ' further right; at 100 it resets.
        nCount = nCount + 1
        If nCount >= 100 Then nCount = 0
        ' Direction test in screen coordinates (y down): if the second vertex lies right of the
        ' first and the last vertex lies below it, the points are walked forward, otherwise
        ' backward. Example: first (10,10), second (50,10), last (10,60) gives 40 > 0 and 50 > 0,
        ' so forward.
        If (Xo - StartX > 0 And Ye - StartY > 0) Then
            ' 時計回りの場合 
            For i = 1 To objClass.NumPoint - 1
                StartX = myPoint(i).X : StartY = myPoint(i).Y
                Call LineTo(pHDC, CInt(StartX), CInt(StartY))
            Next i
            ' Both branches finish on vertex 0, so StartX/StartY hold the first vertex when the
            ' trailing leader is drawn below.
            StartX = myPoint(0).X : StartY = myPoint(0).Y
            Call LineTo(pHDC, CInt(StartX), CInt(StartY))
        Else
            ' 反時計回
            For i = objClass.NumPoint - 1 To 0 Step -1
                StartX = myPoint(i).X : StartY = myPoint(i).Y
                Call LineTo(pHDC, CInt(StartX), CInt(StartY))
            Next i
        End If
        ' The trailing leader runs from the start point back 100 pixels and then forward nCount
        ' pixels, under the same excluded band, before the clip region and pen are reset.
        Call ExcludeClipRect(pHDC, CInt(StartX - 100 - 5), CInt(StartY - 5), CInt(StartX + 5), CInt(StartY + 5))
        Call LineTo(pHDC, CInt(StartX - 100), CInt(StartY))
        Call LineTo(pHDC, CInt(StartX - 100 + nCount), CInt(StartY))
        Call SelectClipRgn(pHDC, 0)
        Call SelectObject(pHDC, halfPen)
        Call DeleteObject(tmpPen)
    End Sub
    ''' <summary>
    ''' Draws the rectangular trim outline and its eight handle boxes. Nothing is drawn when
    ''' m_TrimRect is empty or the bitmap size cannot be read.
    ''' </summary>
    Private Sub TrimDrawSelectedLine()
        If IsRectEmpty(m_TrimRect) <> 0 Then Exit Sub

        Dim sX As Single, sY As Single, eX As Single, eY As Single
        If GetRealTrimViewSize(sX, sY, eX, eY) = False Then Exit Sub

        Dim g As Graphics = PicView.CreateGraphics
        Dim pHDC As Integer = g.GetHdc.ToInt32

        ' GetRealTrimViewSize returns positions relative to the unscrolled view, so the scroll
        ' offsets are subtracted to get control coordinates.
        sX = sX - HScrollValue : eX = eX - HScrollValue
        sY = sY - VScrollvalue : eY = eY - VScrollvalue

        Call cAlbum1.TrimDrawAlternateLine(pHDC, sX, sY, eX, eY)
        Dim tmpBrush As Integer, brushOld As Integer
        ' Handle fill colour reflects the paste state: white when FlagTrimPicPasted is 0, yellow
        ' for any other value.
        If FlagTrimPicPasted = 0 Then
            tmpBrush = CreateSolidBrush(cAlbum2.FromColor(Color.White))
        Else
            tmpBrush = CreateSolidBrush(cAlbum2.FromColor(Color.Yellow))
        End If
        brushOld = SelectObject(pHDC, tmpBrush)

        ' Handles are drawn in the same 1 to 8 order that CursorInTrimRect tests them, each from
        ' the same No?HandleRect helper, so drawn and hit-tested boxes match.
        Dim tmpRect As RECTEx
        tmpRect = No1HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No2HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No3HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No4HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No5HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No6HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No7HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        tmpRect = No8HandleRect(sX, sY, eX, eY)
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)

        Call SelectObject(pHDC, brushOld)
        Call DeleteObject(tmpBrush)

        g.ReleaseHdc(pHDC)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the rubber-band rectangle while a trim handle is dragged and stores the result in
    ''' TrimMoveRect. The mouse delta is measured from m_MouseDownX/Y and applied to the edges named
    ''' by TrimRectHandlePos; with mm_None nothing moves.
    ''' </summary>
    Private Sub TrimDrawMoveLine(ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim pHDC As Integer
        Dim tmpX As Single, tmpY As Single, Xo As Single, Yo As Single, Xe As Single, Ye As Single
        Dim EX As Single, EY As Single
        If GetRealTrimViewSize(Xo, Yo, Xe, Ye) = False Then Exit Sub
        PicView.Refresh()
        pHDC = g_pHDC
        EX = X
        EY = Y

        Xo = Xo - HScrollValue : Xe = Xe - HScrollValue
        Yo = Yo - VScrollvalue : Ye = Ye - VScrollvalue

        ' Only a bare Shift matches this equality; Shift with Ctrl or Alt does not constrain.
        ' Corner handles then replace EY so the rectangle keeps its height/width ratio measured
        ' from the opposite corner, and the Xe <> Xo check avoids dividing by a zero width.
        If KeyValues = Keys.Shift Then
            If Xe <> Xo Then
                If TrimRectHandlePos = EnumRectHandlePos.mm_No1Handle Then
                    If EY < Ye Then
                        ' Example for handle 1 with the box (0,0)-(200,100): mouse at EX 50, EY 30
                        ' is above Ye, so EY becomes 100 - |50-200| * 100 / 200 = 25.
                        EY = Ye - Abs(EX - Xe) * (Ye - Yo) / Abs(Xe - Xo)
                    Else
                        EY = Ye + Abs(EX - Xe) * (Ye - Yo) / Abs(Xe - Xo)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No3Handle Then
                    If EY < Ye Then
                        EY = Ye - Abs(EX - Xo) * (Ye - Yo) / Abs(Xe - Xo)
                    Else
                        EY = Ye + Abs(EX - Xo) * (Ye - Yo) / Abs(Xe - Xo)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No5Handle Then
                    If EY < Yo Then
                        EY = Yo - Abs(EX - Xo) * (Ye - Yo) / Abs(Xe - Xo)
                    Else
                        EY = Yo + Abs(EX - Xo) * (Ye - Yo) / Abs(Xe - Xo)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No7Handle Then
                    If EY < Yo Then
                        EY = Yo - Abs(EX - Xe) * (Ye - Yo) / Abs(Xe - Xo)
                    Else
                        EY = Yo + Abs(EX - Xe) * (Ye - Yo) / Abs(Xe - Xo)
                    End If
                End If
            End If
        End If

        ' The delta is taken after the Shift adjustment, so the constrained EY is what moves the
        ' edges.
        tmpX = EX - m_MouseDownX
        tmpY = EY - m_MouseDownY
        ' The trailing comments give each handle's (x,y) side: -1 moves the start edge, 1 the end
        ' edge, 0 leaves that axis fixed. Edges are not re-ordered, so dragging past the opposite
        ' side leaves Xo > Xe or Yo > Ye.
        Select Case TrimRectHandlePos
            Case EnumRectHandlePos.mm_No1Handle                                 '(-1,-1)
                PicView.Cursor = Cursors.SizeNWSE
                Xo = Xo + tmpX : Yo = Yo + tmpY
            Case EnumRectHandlePos.mm_No2Handle                                 '( 0,-1)
                PicView.Cursor = Cursors.SizeNS
                Yo = Yo + tmpY
            Case EnumRectHandlePos.mm_No3Handle                                 '( 1,-1)
                PicView.Cursor = Cursors.SizeNESW
                Yo = Yo + tmpY : Xe = Xe + tmpX
            Case EnumRectHandlePos.mm_No4Handle                                 '( 1, 0)
                PicView.Cursor = Cursors.SizeWE
                Xe = Xe + tmpX
            Case EnumRectHandlePos.mm_No5Handle                                 '( 1, 1)
                PicView.Cursor = Cursors.SizeNWSE
                Xe = Xe + tmpX : Ye = Ye + tmpY
            Case EnumRectHandlePos.mm_No6Handle                                 '( 0, 1)
                PicView.Cursor = Cursors.SizeNS
                Ye = Ye + tmpY
            Case EnumRectHandlePos.mm_No7Handle                                 '(-1, 1)
                PicView.Cursor = Cursors.SizeNESW
                Xo = Xo + tmpX : Ye = Ye + tmpY
            Case EnumRectHandlePos.mm_No8Handle                                 '(-1, 0)
                PicView.Cursor = Cursors.SizeWE
                Xo = Xo + tmpX
            Case EnumRectHandlePos.mm_InRect
                PicView.Cursor = Cursors.SizeAll
                Xo = Xo + tmpX : Yo = Yo + tmpY
                Xe = Xe + tmpX : Ye = Ye + tmpY
        End Select
        Call TrimDrawLine(pHDC, Xo, Yo, Xe, Ye)
        ' TrimMoveRect is stored with the scroll added back and rounded with CInt, i.e. in
        ' unscrolled view pixels, not in bitmap pixels like m_TrimRect.
        Call SetRect(TrimMoveRect, CInt(Xo + HScrollValue), CInt(Yo + VScrollvalue), CInt(Xe + HScrollValue), CInt(Ye + VScrollvalue))
    End Sub

    ''' <summary>
    ''' Only one selection is redrawn per tick, with priority rectangle, then polygon, then lasso;
    ''' each call advances the outline animation.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If FlagTrimShown = True Then
            TrimDrawSelectedLine()
        ElseIf FlagTrimPolygonShown = True Then
            TrimPolygonDrawSelectedLine(m_TrimPolygon)
        ElseIf FlagTrimLassoShown = True Then
            TrimPolygonDrawSelectedLine(m_TrimLasso)
        End If
    End Sub

    ''' <summary>
    ''' Converts m_TrimRect from bitmap pixels to view coordinates using one factor, displayed width
    ''' over bitmap width, for both axes. Example: m_PicRect left 20 right 420 and a bitmap 800 wide
    ''' give rX 0.5, so a trim left of 100 maps to 70.
    ''' </summary>
    Private Function GetRealTrimViewSize(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean
        GetRealTrimViewSize = False
        Dim bmdy As Integer, bmdx As Integer
        ' bmdx and bmdy start at 0 and GetPicSizeLong leaves them untouched when there is no
        ' bitmap, so a missing bitmap also returns False here.
        GetPicSizeLong(bmdx, bmdy)
        If bmdx = 0 Or bmdy = 0 Then Exit Function
        Dim rX As Single
        rX = CSng(m_PicRect.intRight - m_PicRect.intLeft) / bmdx
        X1 = m_TrimRect.intLeft * rX + m_PicRect.intLeft
        Y1 = m_TrimRect.intTop * rX + m_PicRect.intTop
        X2 = m_TrimRect.intRight * rX + m_PicRect.intLeft
        Y2 = m_TrimRect.intBottom * rX + m_PicRect.intTop
        GetRealTrimViewSize = True
    End Function
    ''' <summary>
    ''' Hit-tests the mouse against a polygon trim. In move-all mode it tests the eight bounding-box
    ''' handles, then the polygon interior; otherwise it tests each vertex, then the interior. The
    ''' first match wins and exits; no match resets the cursor, TrimPolygonHandlePos and
    ''' m_PolygonIndex.
    ''' </summary>
    Private Sub CursorInTrimPolygon(ByVal objClass As cPolygon, ByVal X As Single, ByVal Y As Single)
        If (objClass Is Nothing) Then
            PicView.Cursor = Cursors.Default
            m_PolygonIndex = -1
            Exit Sub
        End If
        Dim Index As Integer
        Dim tmpRectEx As New RECTEx
        Dim sX As Single, sY As Single, eX As Single, eY As Single
        Dim dotA2f As Vector2f
        Dim dotB2f As Vector2f
        If (m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint) Then
            With objClass
                ' The polygon's bounding rectangle is mapped to control pixels the same way as its
                ' vertices, so the handle boxes line up with those drawn by the handle drawing
                ' code.
                sX = -HScrollValue + .Rect_tlX * PageScale
                sY = -VScrollvalue + .Rect_tlY * PageScale
                eX = -HScrollValue + .Rect_brX * PageScale
                eY = -VScrollvalue + .Rect_brY * PageScale

                tmpRectEx = No1HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No1Handle
                    Exit Sub
                End If
                tmpRectEx = No2HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No2Handle
                    Exit Sub
                End If
                tmpRectEx = No3HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No3Handle
                    Exit Sub
                End If
                tmpRectEx = No4HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No4Handle
                    Exit Sub
                End If
                tmpRectEx = No5HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNWSE
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No5Handle
                    Exit Sub
                End If
                tmpRectEx = No6HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNS
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No6Handle
                    Exit Sub
                End If
                tmpRectEx = No7HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeNESW
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No7Handle
                    Exit Sub
                End If
                tmpRectEx = No8HandleRect(sX, sY, eX, eY)
                If PtInRect(tmpRectEx, X, Y) Then
                    PicView.Cursor = Cursors.SizeWE
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_No8Handle
                    Exit Sub
                End If

                ' Reverses the vertex mapping to get page units for PointInPolygon: e.g.
                ' HScrollValue 40, X 60, PageScale 2 gives 50.
                dotA2f.x = (HScrollValue + X) / PageScale
                dotA2f.y = (VScrollvalue + Y) / PageScale
                If PointInPolygon(dotA2f, objClass) Then
                    PicView.Cursor = Cursors.SizeAll
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect
                    Exit Sub
                End If
            End With
        Else
            With objClass
                For Index = 0 To .NumPoint - 1
                    sX = -HScrollValue + .PX(Index) * PageScale
                    sY = -VScrollvalue + .PY(Index) * PageScale
                    ' Each vertex gets a hit box of HandleBT pixels on every side; with
                    ' overlapping boxes the lowest index wins because the loop exits on the first
                    ' hit.
                    Call SetRect(tmpRectEx, CInt(sX - HandleBT), CInt(sY - HandleBT), CInt(sX + HandleBT), CInt(sY + HandleBT))
                    If PtInRect(tmpRectEx, X, Y) Then
                        PicView.Cursor = Cursors.Cross
                        m_PolygonIndex = Index
                        Exit Sub
                    End If
                Next
            End With
            dotB2f.x = (HScrollValue + X) / PageScale
            dotB2f.y = (VScrollvalue + Y) / PageScale
            If PointInPolygon(dotB2f, objClass) Then
                PicView.Cursor = Cursors.SizeAll
                TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect
                ' A hit inside the polygon but on no vertex clears m_PolygonIndex so a vertex edit
                ' is not started.
                m_PolygonIndex = -1
                Exit Sub
            End If
        End If

        PicView.Cursor = Cursors.Default
        TrimPolygonHandlePos = EnumRectHandlePos.mm_None
        m_PolygonIndex = -1

    End Sub
    ''' <summary>
    ''' Hit-tests the mouse against the rectangular trim's handles 1 to 8 and then its interior;
    ''' each GoTo jumps to the next test when PtInRect returns 0. If the bitmap size is unavailable
    ''' it exits without changing the cursor or TrimRectHandlePos.
    ''' </summary>
    Private Sub CursorInTrimRect(ByVal X As Single, ByVal Y As Single)
        Dim tmpHandleRect As RECTEx

        Dim sX As Single, sY As Single, eX As Single, eY As Single
        If GetRealTrimViewSize(sX, sY, eX, eY) = False Then Exit Sub
        sX = sX - HScrollValue : eX = eX - HScrollValue
        sY = sY - VScrollvalue : eY = eY - VScrollvalue

        tmpHandleRect = No1HandleRect(sX, sY, eX, eY)
        ' On a small rectangle the handle boxes overlap, and lower-numbered handles take
        ' precedence because they are tested first.
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle2
        PicView.Cursor = Cursors.SizeNWSE
        TrimRectHandlePos = EnumRectHandlePos.mm_No1Handle
        Exit Sub
PicHandle2:     tmpHandleRect = No2HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle3
        PicView.Cursor = Cursors.SizeNS
        TrimRectHandlePos = EnumRectHandlePos.mm_No2Handle
        Exit Sub
PicHandle3:     tmpHandleRect = No3HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle4
        PicView.Cursor = Cursors.SizeNESW
        TrimRectHandlePos = EnumRectHandlePos.mm_No3Handle
        Exit Sub
PicHandle4:     tmpHandleRect = No4HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle5
        PicView.Cursor = Cursors.SizeWE
        TrimRectHandlePos = EnumRectHandlePos.mm_No4Handle
        Exit Sub
PicHandle5:     tmpHandleRect = No5HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle6
        PicView.Cursor = Cursors.SizeNWSE
        TrimRectHandlePos = EnumRectHandlePos.mm_No5Handle
        Exit Sub
PicHandle6:     tmpHandleRect = No6HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle7
        PicView.Cursor = Cursors.SizeNS
        TrimRectHandlePos = EnumRectHandlePos.mm_No6Handle
        Exit Sub
PicHandle7:     tmpHandleRect = No7HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicHandle8
        PicView.Cursor = Cursors.SizeNESW
        TrimRectHandlePos = EnumRectHandlePos.mm_No7Handle
        Exit Sub
PicHandle8:     tmpHandleRect = No8HandleRect(sX, sY, eX, eY)
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicInRect
        PicView.Cursor = Cursors.SizeWE
        TrimRectHandlePos = EnumRectHandlePos.mm_No8Handle
        Exit Sub
' Interior test uses the unscrolled-to-control rectangle after all handles have missed, so a point
' on a handle never reports mm_InRect.
PicInRect:      Call SetRect(tmpHandleRect, CInt(sX), CInt(sY), CInt(eX), CInt(eY))
        If PtInRect(tmpHandleRect, X, Y) = 0 Then GoTo PicOutRect
        PicView.Cursor = Cursors.SizeAll
        TrimRectHandlePos = EnumRectHandlePos.mm_InRect
        Exit Sub

PicOutRect:     PicView.Cursor = Cursors.Default
        TrimRectHandlePos = EnumRectHandlePos.mm_None
    End Sub
    ''' <summary>
    ''' Reads width and height of hBitmap through GetBitmapObject into a BitmapEx structure. When
    ''' hBitmap is 0 the ByRef arguments are left as the caller passed them, so callers must
    ''' initialise them.
    ''' </summary>
    Public Sub GetPicSizeLong(ByRef bW As Integer, ByRef bH As Integer)
        Dim uBM As BitmapEx

        ' Bitmap情報を取得
        If hBitmap Then

            Call GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), uBM)

            bW = uBM.bmWidth
            bH = uBM.bmHeight

        End If

    End Sub

    ''' <summary>
    ''' For the bitmap file type the size comes from hMamezuBitmap; any other type is treated as EMF
    ''' and sized with GetEnhMetaFileSize. A zero handle in either case leaves bW and bH unchanged.
    ''' </summary>
    Public Sub GetMamezuPicSizeLong(ByRef bW As Integer, ByRef bH As Integer)
        Dim uBM As BitmapEx
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            ' Bitmap情報を取得
            If hMamezuBitmap Then

                Call GetBitmapObject(hMamezuBitmap, Marshal.SizeOf(GetType(BitmapEx)), uBM)

                bW = uBM.bmWidth
                bH = uBM.bmHeight

            End If
        Else                'EMF
            If hMamezuEMF <> 0 Then
                Call GetEnhMetaFileSize(hMamezuEMF, bW, bH)
            End If
        End If

    End Sub

    Private Sub TextComment_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextComment.Enter

        ' Both flags are set before ExCommentGotFocus runs, so anything it triggers already sees
        ' focus set and the format-change flag cleared.
        FlagCGetFocus = True 'ユーザーコントロールにフォーカスが来たとき True, TextChangedイベントを無効とする
        m_FlagTextFormatChanged = False
        Call ExCommentGotFocus()

    End Sub

End Class
End Namespace
