' Draws the trimming selection on the picture view and decides which part of it the mouse is over,
' for the rectangle, polygon and lasso modes. Timer2 repeatedly redraws whichever selection is
' shown: the rectangle outline with eight square handles, or the polygon and lasso outlines.
' CursorInTrimRect and CursorInTrimPolygon set the cursor and record the handle under the mouse in
' TrimRectHandlePos, TrimPolygonHandlePos and m_PolygonIndex. TrimDrawMoveLine then uses that
' handle and the mouse-down point to build the dragged rectangle. Picture points are turned into
' view points by scaling and then subtracting HScrollValue and VScrollvalue, and hit tests undo
' that conversion.
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    'トリミングモードの選択枠が表示されてるかどうかを記録しているフラグ
    'トリミング多角形モードの選択枠が表示されてるかどうかを憶えているフラグ
    'トリミングなげなわモードの選択枠が表示されてるかどうかを憶えているフラグ
    '定規マウスドラッグ中のすくい上げ型矩形
    'トリミング中に枠内に要素を貼り付けたかを憶えておくフラグ
    '枠内に貼り付けた後は枠の移動が移動ではなく、移動後のコピーになる

    Private Sub TrimPolygonDrawAlternateLine(ByVal pHDC As Integer, ByVal objClass As cPolygon)
        ' Static, so its value persists between calls: it goes up by one per call and wraps to 0
        ' at 100. It sets the length of an unseen lead-in stroke before the first vertex, so the
        ' dot pattern starts at a different offset on each redraw.
        Static lStep As Integer
        Dim OldPen As Integer
        Dim NewPen As Integer
        Dim i As Integer
        Dim A0ptASmall() As Point
        Dim ptPrev As Point
        Dim intNumPt As Integer
        Dim lForeColor As Integer
        Dim Ax0 As Single, Ay0 As Single
        Dim Bx0 As Single, By0 As Single
        Dim Lx0 As Single, Ly0 As Single

        With objClass

            ' Vertices are read at indexes 0, 1 and NumPoint-1 below, so the polygon needs at
            ' least two points.
            ReDim A0ptASmall(.NumPoint - 1)
            For i = 0 To .NumPoint - 1
                ' Picture to view: point times PageScale minus scroll. For example, PX=50,
                ' PageScale=2 and HScrollValue=30 give X=70.
                A0ptASmall(i).X = -Me.HScrollValue + .PX(i) * Me.PageScale
                A0ptASmall(i).Y = -Me.VScrollvalue + .PY(i) * Me.PageScale
            Next i

        End With


        lForeColor = FromColor(System.Drawing.Color.Black)
        'ペン・オブジェクトを生成する
        Ax0 = A0ptASmall(0).X : Ay0 = A0ptASmall(0).Y
        Bx0 = A0ptASmall(1).X : By0 = A0ptASmall(1).Y
        Lx0 = A0ptASmall(objClass.NumPoint - 1).X : Ly0 = A0ptASmall(objClass.NumPoint - 1).Y

        ' Pen style 2 is the GDI dotted style, one pixel wide, in the black set above.
        NewPen = CreatePen(2, 1, lForeColor)
        '古いGDIオブジェクトを選択しておく
        OldPen = SelectObject(pHDC, NewPen)

        '-----------------------------------------------

        'Historical説明：背景カーブが一番上のウインドウに乗せているため、
        '２回重なる場合、ウインドウで描画した結果は乗せないように
        ExcludeClipRect(pHDC, CInt(Ax0 - 100 - 5), CInt(Ay0 - 5), CInt(Ax0 + 5), CInt(Ay0 + 5))
        ' The stroke from 100-lStep pixels left of vertex 0 lies entirely inside the excluded
        ' rectangle, so nothing shows. It only moves the current position and advances the dot
        ' pattern before the visible edges start at vertex 0.
        MoveToEx(pHDC, CInt(Ax0 - 100 + lStep), CInt(Ay0), ptPrev)
        LineTo(pHDC, CInt(Ax0), CInt(Ay0))

        ' Clearing the clip region lets the polygon edges draw everywhere, including next to
        ' vertex 0.
        SelectClipRgn(pHDC, 0)
        lStep = lStep + 1
        If lStep >= 100 Then lStep = 0
        ' The traversal direction depends on the first edge and the closing edge: forward when
        ' vertex 1 is right of vertex 0 and the last vertex is below vertex 1, otherwise in
        ' reverse. Both branches end with the current position back at vertex 0.
        If Bx0 - Ax0 > 0 And Ly0 - By0 > 0 Then
            For i = 1 To objClass.NumPoint - 1
                Ax0 = A0ptASmall(i).X : Ay0 = A0ptASmall(i).Y
                LineTo(pHDC, CInt(Ax0), CInt(Ay0))
            Next i
            Ax0 = A0ptASmall(0).X : Ay0 = A0ptASmall(0).Y
            LineTo(pHDC, CInt(Ax0), CInt(Ay0))
        Else
            For i = objClass.NumPoint - 1 To 0 Step -1
                Ax0 = A0ptASmall(i).X : Ay0 = A0ptASmall(i).Y
                LineTo(pHDC, CInt(Ax0), CInt(Ay0))
            Next i
        End If

        ' The trailing strokes are again inside an excluded rectangle around vertex 0, so they
        ' stay hidden and only finish the invisible lead-out. Note that lStep has already been
        ' advanced here.
        ExcludeClipRect(pHDC, CInt(Ax0 - 100 - 5), CInt(Ay0 - 5), CInt(Ax0 + 5), CInt(Ay0 + 5))
        LineTo(pHDC, CInt(Ax0 - 100), CInt(Ay0))
        LineTo(pHDC, CInt(Ax0 - 100 + lStep), CInt(Ay0))
        SelectClipRgn(pHDC, 0)

        '-----------------------------------------------

        'ペン・オブジェクトの選択を元に戻す
        SelectObject(pHDC, OldPen)
        'ペン・オブジェクトを破棄する
        DeleteObject(NewPen)

    End Sub

    ''' <summary>
    ''' Draws the rectangular selection in the view. The outline comes from
    ''' cAlbum1.TrimDrawAlternateLine, then the eight handle squares are filled through a GDI device
    ''' context taken from a temporary PicView Graphics. It does nothing if m_TrimRect is empty or
    ''' the picture size is unknown.
    ''' </summary>
    Private Sub TrimDrawSelectedLine()
        Dim intLeft, intTop, intRight, intBottom As Single
        Dim OldPen As Integer
        Dim NewPen As Integer
        Dim BBRect As cAPIFunctions.RECTEx
        Dim TBxTopLeft As Single, TByTopLeft As Single
        Dim TBxBottomRight As Single, TByBottomRight As Single
        Dim g_pHDC As Integer
        Dim objGraphics1 As System.Drawing.Graphics

        If IsRectEmpty(m_TrimRect) Then Exit Sub

        If Me.GetRealTrimViewSize(intLeft, intTop, intRight, intBottom) = False Then
            Exit Sub
        End If

        objGraphics1 = PicView.CreateGraphics

        ' The device context stays locked to objGraphics1 until ReleaseHdc below, so every drawing
        ' step in between must go through GDI.
        g_pHDC = CInt(objGraphics1.GetHdc)

        'グラフィックスオブジェクトのデバイスコンテキストをGDIライブラリと
        'やり取りしている間はGDI+メソッドを呼び出さない。
        intLeft = intLeft - HScrollValue
        ' The rectangle is converted from unscrolled view coordinates to visible coordinates,
        ' matching what CursorInTrimRect hit-tests.
        intRight = intRight - HScrollValue
        intTop = intTop - VScrollvalue
        intBottom = intBottom - VScrollvalue

        cAlbum1.TrimDrawAlternateLine(g_pHDC, intLeft, intTop, intRight, intBottom)

        'ブラシオブジェクトの生成
        If FlagTrimPicPasted = 0 Then
            ' Despite the name, NewPen holds a solid brush, which fills the handle squares. The
            ' handles are white normally and yellow once FlagTrimPicPasted is nonzero.
            NewPen = CreateSolidBrush(FromColor(System.Drawing.Color.White))
        Else
            NewPen = CreateSolidBrush(FromColor(System.Drawing.Color.Yellow))
        End If
        '古いGDIオブジェクトを選択しておく
        OldPen = SelectObject(g_pHDC, NewPen)

        TBxTopLeft = intLeft : TByTopLeft = intTop
        TBxBottomRight = intRight : TByBottomRight = intBottom

        ' The No1 to No8 helpers each build one handle rectangle from the selection corners. The
        ' same helpers are used in the hit tests, so the drawn squares and the clickable squares
        ' match.
        BBRect = No1HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)

        BBRect = No2HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)

        BBRect = No3HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)


        BBRect = No4HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)

        BBRect = No5HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)

        BBRect = No6HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)


        BBRect = No7HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)

        BBRect = No8HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        RectangleEx(g_pHDC, BBRect.intLeft, BBRect.intTop, BBRect.intRight, BBRect.intBottom)


        'ペン・オブジェクトの選択を元に戻す
        SelectObject(g_pHDC, OldPen)
        'ペン・オブジェクトを破棄する
        DeleteObject(NewPen)

        ' The DC is released before the Graphics is disposed. The Graphics is created fresh on
        ' each call, so disposing it here frees it every time.
        objGraphics1.ReleaseHdc(g_pHDC)
        objGraphics1.Dispose()

        '---これ以降からのメソッドを呼び出し可能

    End Sub

    ''' <summary>
    ''' Builds the rectangle being dragged from the current mouse point and the handle chosen by
    ''' CursorInTrimRect. m_TrimRect is not changed here, so the offset from the mouse-down point is
    ''' always added to the original rectangle rather than to the previous frame.
    ''' </summary>
    Private Sub TrimDrawMoveLine(ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim pHDC As Integer
        Dim DX As Single, DY As Single
        Dim CurrentX As Single, CurrentY As Single
        Dim intLeft, intTop, intRight, intBottom As Single

        If Me.GetRealTrimViewSize(intLeft, intTop, intRight, intBottom) = False Then
            Exit Sub
        End If

        ' Refreshing first clears the previous rubber-band frame before the new one is drawn on
        ' g_pHDC.
        Me.PicView.Refresh()

        pHDC = g_pHDC
        CurrentX = X : CurrentY = Y
        intLeft = intLeft - HScrollValue
        intRight = intRight - HScrollValue
        intTop = intTop - VScrollvalue
        intBottom = intBottom - VScrollvalue
        ' The shape is held only when the key value is exactly Shift, and only for the corner
        ' handles 1, 3, 5 and 7. CurrentY is moved onto the line through the opposite corner whose
        ' slope is height over width.
        If KeyValues = Keys.Shift Then    '等倍縮小・拡大
            ' A zero-width rectangle is skipped because the ratio divides by the width.
            If intRight <> intLeft Then
                If TrimRectHandlePos = EnumRectHandlePos.mm_No1Handle Then
                    If CurrentY < intBottom Then
                        ' Handle 1 is the top-left corner, so the anchor is (intRight, intBottom).
                        ' For example, with a rectangle of (10,20)-(110,70) and X=30: 70 -
                        ' |30-110|*50/100 gives CurrentY=30, which keeps the 2:1 shape.
                        CurrentY = intBottom - Abs(CurrentX - intRight) * (intBottom - intTop) / Abs(intRight - intLeft)
                    Else
                        CurrentY = intBottom + Abs(CurrentX - intRight) * (intBottom - intTop) / Abs(intRight - intLeft)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No3Handle Then
                    If CurrentY < intBottom Then
                        CurrentY = intBottom - Abs(CurrentX - intLeft) * (intBottom - intTop) / Abs(intRight - intLeft)
                    Else
                        CurrentY = intBottom + Abs(CurrentX - intLeft) * (intBottom - intTop) / Abs(intRight - intLeft)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No5Handle Then
                    If CurrentY < intTop Then
                        CurrentY = intTop - Abs(CurrentX - intLeft) * (intBottom - intTop) / Abs(intRight - intLeft)
                    Else
                        CurrentY = intTop + Abs(CurrentX - intLeft) * (intBottom - intTop) / Abs(intRight - intLeft)
                    End If
                ElseIf TrimRectHandlePos = EnumRectHandlePos.mm_No7Handle Then
                    If CurrentY < intTop Then
                        CurrentY = intTop - Abs(CurrentX - intRight) * (intBottom - intTop) / Abs(intRight - intLeft)
                    Else
                        CurrentY = intTop + Abs(CurrentX - intRight) * (intBottom - intTop) / Abs(intRight - intLeft)
                    End If
                End If
            End If
        End If
        ' DX and DY are the total movement since the mouse-down point in view coordinates.
        DX = CurrentX - m_MouseDownX : DY = CurrentY - m_MouseDownY

        ' Corner handles move two edges, side handles move one, and the interior moves all four.
        ' Edges are not kept in order, so left can pass right when an edge is dragged past the
        ' opposite one.
        Select Case TrimRectHandlePos
            Case EnumRectHandlePos.mm_No1Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                intLeft = intLeft + DX
                intTop = intTop + DY

            Case EnumRectHandlePos.mm_No2Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
                intTop = intTop + DY

            Case EnumRectHandlePos.mm_No3Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
                intTop = intTop + DY : intRight = intRight + DX


            Case EnumRectHandlePos.mm_No4Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
                intRight = intRight + DX

            Case EnumRectHandlePos.mm_No5Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                intRight = intRight + DX : intBottom = intBottom + DY

            Case EnumRectHandlePos.mm_No6Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
                intBottom = intBottom + DY

            Case EnumRectHandlePos.mm_No7Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
                intBottom = intBottom + DY : intLeft = intLeft + DX

            Case EnumRectHandlePos.mm_No8Handle
                PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
                intLeft = intLeft + DX

            Case EnumRectHandlePos.mm_InRect
                PicView.Cursor = System.Windows.Forms.Cursors.SizeAll
                intLeft = intLeft + DX : intTop = intTop + DY
                intRight = intRight + DX : intBottom = intBottom + DY

        End Select

        TrimDrawLine(pHDC, intLeft, intTop, intRight, intBottom)

        ' Scroll offsets are added back so that TrimMoveRect holds unscrolled view coordinates.
        ' The result is not rescaled to picture units like m_TrimRect.
        SetRect(TrimMoveRect, CInt(intLeft + HScrollValue), CInt(intTop + VScrollvalue), CInt(intRight + HScrollValue), CInt(intBottom + VScrollvalue))

    End Sub

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer2.Tick
        ' Only one selection is drawn per tick, checked in order: rectangle, then polygon, then
        ' lasso.
        If Me.FlagTrimShown Then
            TrimDrawSelectedLine()
        ElseIf Me.FlagTrimPolygonShown Then
            TrimPolygonDrawSelectedLine(m_TrimPolygon)
        ElseIf FlagTrimLassoShown Then
            TrimPolygonDrawSelectedLine(m_TrimLasso)
        End If

    End Sub

    ''' <summary>
    ''' Converts m_TrimRect from picture pixels to unscrolled view coordinates through the ByRef
    ''' arguments. It returns False, leaving the arguments untouched, when either picture dimension
    ''' is 0.
    ''' </summary>
    Private Function GetRealTrimViewSize(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single) As Boolean
        Dim retFlag As Boolean
        Dim PW, PH As Integer
        Dim PicW As Single

        retFlag = False
        Call GetPicSizeLong(PW, PH)

        If PW = 0 Or PH = 0 Then Exit Function

        ' This is the view width of m_PicRect per picture pixel. The same factor scales Y, so
        ' uniform scaling is assumed. For example, m_PicRect spanning 20 to 420 with PW=800 gives
        ' 0.5, and a trim left edge of 100 maps to 100*0.5+20=70.
        PicW = CSng(m_PicRect.intRight - m_PicRect.intLeft) / PW


        X1 = m_TrimRect.intLeft * PicW + m_PicRect.intLeft
        Y1 = m_TrimRect.intTop * PicW + m_PicRect.intTop
        X2 = m_TrimRect.intRight * PicW + m_PicRect.intLeft
        Y2 = m_TrimRect.intBottom * PicW + m_PicRect.intTop
        retFlag = True

        Return retFlag
    End Function

    ''' <summary>
    ''' Sets the cursor and the hit state for a polygon or lasso selection. In whole-move mode it
    ''' tests the eight bounding-box handles, then the polygon interior. Otherwise it tests each
    ''' vertex, then the interior. The first match wins, and a miss resets everything to none.
    ''' </summary>
    Private Sub CursorInTrimPolygon(ByVal objClass As cPolygon, ByVal X As Single, ByVal Y As Single)
        Dim i As Integer
        Dim BBRect As cAPIFunctions.RECTEx
        Dim TBxTopLeft As Single, TByTopLeft As Single
        Dim TBxBottomRight As Single, TByBottomRight As Single
        Dim TempVector2f As mPolygonObject.Vector2f
        Dim E As mPolygonObject.Vector2f

        ' With no polygon, the cursor and vertex index are reset. TrimPolygonHandlePos keeps its
        ' old value.
        If objClass Is Nothing Then
            PicView.Cursor = System.Windows.Forms.Cursors.Default
            m_PolygonIndex = -1
            Exit Sub
        End If

        If m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            With objClass
                ' The bounding box is converted exactly like the vertices in
                ' TrimPolygonDrawAlternateLine, so the handles line up with the drawn outline.
                TBxTopLeft = -HScrollValue + .Rect_tlX * Me.PageScale
                TByTopLeft = -VScrollvalue + .Rect_tlY * Me.PageScale
                TBxBottomRight = -HScrollValue + .Rect_brX * Me.PageScale
                TByBottomRight = -VScrollvalue + .Rect_brY * Me.PageScale

            End With

            ' Handles are tested before the interior, so a handle lying over the polygon takes
            ' precedence.
            BBRect = No1HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No1Handle
                Exit Sub
            End If

            'ハンドル2
            BBRect = No2HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No2Handle
                Exit Sub
            End If
            'ハンドル3
            BBRect = No3HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No3Handle
                Exit Sub
            End If
            'ハンドル4

            BBRect = No4HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No4Handle
                Exit Sub
            End If
            'ハンドル5
            BBRect = No5HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No5Handle
                Exit Sub
            End If
            'ハンドル6
            BBRect = No6HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No6Handle
                Exit Sub
            End If
            'ハンドル7
            BBRect = No7HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No7Handle
                Exit Sub
            End If
            'ハンドル8
            BBRect = No8HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
            If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
                TrimPolygonHandlePos = EnumRectHandlePos.mm_No8Handle
                Exit Sub
            End If

            ' The mouse point is converted back to picture coordinates, the inverse of the view
            ' conversion, before the polygon test.
            TempVector2f.x = (HScrollValue + X) / PageScale
            TempVector2f.y = (VScrollvalue + Y) / PageScale

            ' A handle hit in this mode leaves m_PolygonIndex as it was, whereas the final miss
            ' path sets it to -1.
            If PointInPolygon(TempVector2f, objClass) Then
                PicView.Cursor = System.Windows.Forms.Cursors.SizeAll
                TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect
                Exit Sub
            End If
        Else
            With objClass
                ' The lowest-numbered vertex wins when vertex boxes overlap, because the loop
                ' exits on the first hit.
                For i = 0 To .NumPoint - 1
                    TBxTopLeft = -HScrollValue + .PX(i) * Me.PageScale
                    TByTopLeft = -VScrollvalue + .PY(i) * Me.PageScale

                    ' Each vertex box is a square 2*HandleBT pixels wide, centred on the vertex in
                    ' view coordinates.
                    SetRect(BBRect, CInt(TBxTopLeft - HandleBT), CInt(TByTopLeft - HandleBT), _
                        CInt(TBxTopLeft + HandleBT), CInt(TByTopLeft + HandleBT))

                    If PtInRect(BBRect, CInt(X), CInt(Y)) Then
                        PicView.Cursor = System.Windows.Forms.Cursors.Cross
                        m_PolygonIndex = i
                        Exit Sub
                    End If
                Next i

                E.x = (HScrollValue + X) / PageScale
                E.y = (VScrollvalue + Y) / PageScale

                ' An interior hit sets m_PolygonIndex to -1, so a drag moves the whole shape
                ' rather than one vertex.
                If PointInPolygon(E, objClass) Then
                    PicView.Cursor = System.Windows.Forms.Cursors.SizeAll
                    TrimPolygonHandlePos = EnumRectHandlePos.mm_InRect
                    m_PolygonIndex = -1
                    Exit Sub
                End If
            End With
        End If


        PicView.Cursor = System.Windows.Forms.Cursors.Default
        TrimPolygonHandlePos = EnumRectHandlePos.mm_None
        m_PolygonIndex = -1
    End Sub


    ''' <summary>
    ''' Sets the cursor and TrimRectHandlePos for the rectangular selection, testing handles 1 to 8
    ''' and then the interior. If the picture size is unknown, the previous cursor and
    ''' TrimRectHandlePos are kept.
    ''' </summary>
    Private Sub CursorInTrimRect(ByVal X As Single, ByVal Y As Single)
        Dim BBRect As cAPIFunctions.RECTEx
        Dim TBxTopLeft As Single, TByTopLeft As Single
        Dim TBxBottomRight As Single, TByBottomRight As Single

        If GetRealTrimViewSize(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight) = False Then
            Exit Sub
        End If

        ' The hit test uses visible coordinates, the same ones TrimDrawSelectedLine draws with.
        TBxTopLeft = TBxTopLeft - HScrollValue : TBxBottomRight = TBxBottomRight - HScrollValue
        TByTopLeft = TByTopLeft - VScrollvalue : TByBottomRight = TByBottomRight - VScrollvalue

        BBRect = No1HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            TrimRectHandlePos = EnumRectHandlePos.mm_No1Handle
            Exit Sub
        End If

        'ハンドル2
        BBRect = No2HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
            TrimRectHandlePos = EnumRectHandlePos.mm_No2Handle
            Exit Sub
        End If
        'ハンドル3
        BBRect = No3HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
            TrimRectHandlePos = EnumRectHandlePos.mm_No3Handle
            Exit Sub
        End If
        'ハンドル4

        BBRect = No4HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
            TrimRectHandlePos = EnumRectHandlePos.mm_No4Handle
            Exit Sub
        End If
        'ハンドル5
        BBRect = No5HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)

        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            TrimRectHandlePos = EnumRectHandlePos.mm_No5Handle
            Exit Sub
        End If
        'ハンドル6
        BBRect = No6HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNS
            TrimRectHandlePos = EnumRectHandlePos.mm_No6Handle
            Exit Sub
        End If
        'ハンドル7
        BBRect = No7HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeNESW
            TrimRectHandlePos = EnumRectHandlePos.mm_No7Handle
            Exit Sub
        End If
        'ハンドル8
        BBRect = No8HandleRect(TBxTopLeft, TByTopLeft, TBxBottomRight, TByBottomRight)
        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeWE
            TrimRectHandlePos = EnumRectHandlePos.mm_No8Handle
            Exit Sub
        End If


        ' The interior test comes after every handle, so handle squares sitting on the edges win.
        ' As with Win32 PtInRect, the right and bottom edges fall outside the rectangle.
        SetRect(BBRect, CInt(TBxTopLeft), CInt(TByTopLeft), CInt(TBxBottomRight), CInt(TByBottomRight))

        If PtInRect(BBRect, CInt(X), CInt(Y)) Then
            PicView.Cursor = System.Windows.Forms.Cursors.SizeAll
            TrimRectHandlePos = EnumRectHandlePos.mm_InRect
            Exit Sub
        End If

        PicView.Cursor = System.Windows.Forms.Cursors.Default
        TrimRectHandlePos = EnumRectHandlePos.mm_None
    End Sub
    ''' <summary>
    ''' When PicView loses focus, the format toolbar buttons are disabled unless a selected object
    ''' is still accepting text. That means a text box, balloon or lead; a measured arrow; or a
    ''' bracket, brace, ellipse or rectangle whose text box is showing.
    ''' </summary>
    Private Sub PicView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView.LostFocus


        Dim flag As Boolean
        Dim i As Integer
        Dim objectSelect As mObjectCommon.EnumObjectSelect
        flag = False

        ' The loop stops at the first object that keeps the buttons enabled. If nothing matches,
        ' flag stays False.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            objectSelect = SelectedObjectClass(mObjectCommon.EnumSelectedRef.mm_ObjectSelect, i)
            If objectSelect = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Or _
                   objectSelect = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                   objectSelect = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                   objectSelect = mObjectCommon.EnumObjectSelect.mm_Lead Then
                '文字入力中かどうかの判定
                flag = True
                Exit For
            Else
                If objectSelect = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                    Dim objClass1 As cLine
                    objClass1 = GetSelectedObjectClass(mObjectCommon.EnumSelectedRef.mm_ObjectSelect, i)
                    If Not objClass1 Is Nothing Then
                        If objClass1.FlagMeasured = True Then
                            objClass1 = Nothing
                            flag = True
                            Exit For
                        End If
                        objClass1 = Nothing
                    End If
                ElseIf objectSelect = mObjectCommon.EnumObjectSelect.mm_Brackets Or _
                       objectSelect = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Or _
                       objectSelect = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                       objectSelect = mObjectCommon.EnumObjectSelect.mm_Rect Or _
                       objectSelect = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                    Dim blnFlagTexBox As Boolean
                    Dim objClass2 As Object
                    blnFlagTexBox = False
                    objClass2 = GetSelectedObjectClass(mObjectCommon.EnumSelectedRef.mm_ObjectSelect, i)
                    If Not objClass2 Is Nothing Then
                        ' objClass2 is typed as Object, so FlagTextBoxShow is resolved late, at
                        ' run time.
                        blnFlagTexBox = objClass2.FlagTextBoxShow
                    End If
                    If blnFlagTexBox Then
                        flag = True
                        Exit For
                    End If
                End If
            End If
        Next i

        If flag = False Then
            Call ToolBarFormatButtonsEnabledFalse()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when all four corners of (X1,Y1)-(X2,Y2) fall inside DragUpRect. All four
    ''' combinations are tested, so it does not matter which corner is passed first.
    ''' </summary>
    Private Function IsRectInRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Boolean
        ' Corners are rounded with CInt, and a corner on the right or bottom edge of DragUpRect
        ' counts as outside.
        If PtInRect(DragUpRect, CInt(X1), CInt(Y1)) = 0 Then Return False
        If PtInRect(DragUpRect, CInt(X2), CInt(Y1)) = 0 Then Return False
        If PtInRect(DragUpRect, CInt(X2), CInt(Y2)) = 0 Then Return False
        If PtInRect(DragUpRect, CInt(X1), CInt(Y2)) = 0 Then Return False
        Return True
    End Function
End Class
End Namespace
