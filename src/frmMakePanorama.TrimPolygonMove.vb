' While the user drags on one of two picture views, this code gives live outline feedback for a
' trimming rectangle and a polygon. CursorInTrimRect hit-tests the mouse against eight handle
' rectangles and then the rectangle body, and records the result in TrimRectHandlePos and the
' view's cursor. TrimPolygonDrawMoveLine works out the offset since m_MouseDownX/m_MouseDownY,
' applies an aspect-ratio constraint for Shift-dragged corners, and passes that offset to a
' routine chosen by TrimPolygonHandlePos or m_PolygonIndex. That routine rebuilds the preview
' vertices in m_PolygonPoint and draws them with an inverting raster operation, so drawing the
' same outline a second time restores the pixels. Every routine reads PicViewKind to map image
' coordinates into view coordinates, so that value must be set before these routines are called.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

#Region "Global Data Define --------------------------------------------------"
	' 背景画像のスクロール用
	' トリミング用
	' 多角形オブジェクト用のハンドル
	' 矩形オブジェクト用のハンドル
	' マウスドラッグの状態を表す列挙型

#End Region

#Region "Form Operation --------------------------------------------------"

    ''' <summary>
    ''' The trim rectangle comes from GetRealTrimViewSize and is shifted by the chosen view's scroll
    ''' values. The handle rectangles are then tested in order 1 to 8 and the body last. The first
    ''' hit wins, so if two handle rectangles overlap, the lower-numbered handle takes the point.
    ''' </summary>
    Private Sub CursorInTrimRect(ByVal X As Single, ByVal Y As Single)
		Dim picView As PictureBox
		Dim tlX, tlY, brX, brY As Single
		Dim hs, vs As Single
		' If the size cannot be obtained, or no view is active, the routine exits without touching
		' the cursor or TrimRectHandlePos, so the previous values stay in effect.
		If Not GetRealTrimViewSize(tlX, tlY, brX, brY) Then Exit Sub
		If PicViewKind = EnumPicViewKind.MM_None Then
			Exit Sub
		ElseIf PicViewKind = EnumPicViewKind.MM_One Then 
			hs = HScrollValue1
			vs = VScrollValue1
			picView = PicView1
		Else
			hs = HScrollValue2
			vs = VScrollValue2
			picView = PicView2
		End If
		' Subtracting the scroll offset turns image-space coordinates into control coordinates,
		' the space the mouse X/Y are in. For example, tlX = 300 with hs = 120 becomes 180.
		tlX = tlX - hs
		brX = brX - hs
		tlY = tlY - vs
		brY = brY - vs

		Dim r As cAPIFunctions.RECTEx
		' １部ハンドルのチェック
		r = No1HandleRect(tlX, tlY, brX, brY)
		' A nonzero PtInRect means the point lies inside r. The cursors pair the handles as
		' opposites: 1/5 diagonal NWSE, 2/6 vertical, 3/7 diagonal NESW, 4/8 horizontal.
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
			TrimRectHandlePos = EnumRectHandlePos.mm_No1Handle
			Exit Sub
		End If
		' ２部ハンドルのチェック
		r = No2HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNS
			TrimRectHandlePos = EnumRectHandlePos.mm_No2Handle
			Exit Sub
		End If
		' ３部ハンドルのチェック
		r = No3HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNESW
			TrimRectHandlePos = EnumRectHandlePos.mm_No3Handle
			Exit Sub
		End If
		' ４部ハンドルのチェック
		r = No4HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeWE
			TrimRectHandlePos = EnumRectHandlePos.mm_No4Handle
			Exit Sub
		End If
		' ５部ハンドルのチェック
		r = No5HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
			TrimRectHandlePos = EnumRectHandlePos.mm_No5Handle
			Exit Sub
		End If
		' ６部ハンドルのチェック
		r = No6HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNS
			TrimRectHandlePos = EnumRectHandlePos.mm_No6Handle
			Exit Sub
		End If
		' ７部ハンドルのチェック
		r = No7HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeNESW
			TrimRectHandlePos = EnumRectHandlePos.mm_No7Handle
			Exit Sub
		End If
		' ８部ハンドルのチェック
		r = No8HandleRect(tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeWE
			TrimRectHandlePos = EnumRectHandlePos.mm_No8Handle
			Exit Sub
		End If
		' 矩形の中に入っている？
		cAPIFunctions.SetRect(r, tlX, tlY, brX, brY)
		If cAPIFunctions.PtInRect(r, X, Y) <> 0 Then
			picView.Cursor = System.Windows.Forms.Cursors.SizeAll
			TrimRectHandlePos = EnumRectHandlePos.mm_InRect
			Exit Sub
		End If
		' A point outside every handle and the body resets the cursor to Default and sets the
		' position to mm_None.
		picView.Cursor = System.Windows.Forms.Cursors.Default
		TrimRectHandlePos = EnumRectHandlePos.mm_None
	End Sub

	' 多角形の枠を描く
	Private Sub TrimPolygonDrawMoveLine(ByVal g As Graphics, ByVal objClass As cPolygon,ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
		' Unlike CursorInTrimRect, this picks PicView2 for any PicViewKind other than MM_One,
		' including MM_None.
		Dim picView As PictureBox
		If PicViewKind = EnumPicViewKind.MM_One Then
			picView = PicView1
		Else
			picView = PicView2
		End If
		Dim hDC As Integer
		' The raw device context is held until ReleaseHdc at the end of the routine. While it is
		' held, the Graphics object itself should not be drawn on.
		hDC = CInt(g.GetHdc)

		Dim samX, samY As Single
		' In mm_MoveAllPoint mode the drag resizes or moves the whole shape through a handle. In
		' the other mode it moves the single vertex m_PolygonIndex.
		If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
			' 最初に図形のマウスの初期位置を計算
			Dim Xo, Yo, Xe, Ye As Single
			' Xo, Yo, Xe and Ye are the polygon's bounding box in view coordinates, the box every
			' handle routine scales against.
			With objClass
				Xo = GetPicX(.Rect_tlX, PicViewKind)
				Yo = GetPicY(.Rect_tlY, PicViewKind)
				Xe = GetPicX(.Rect_brX, PicViewKind)
				Ye = GetPicY(.Rect_brY, PicViewKind)
			End With
			samX = X - m_MouseDownX
			samY = Y - m_MouseDownY

			Dim setX, setY As Single
			' With Shift held, corner handles 1, 3, 5 and 7 keep the box's height-to-width ratio.
			' The drag's X change is kept, and Y is recomputed from the new width. Edge handles
			' ignore Shift.
			If (KeyValues And Keys.Shift) = Keys.Shift Then
				' A zero-width box would make the ratio divide by zero, so in that case the
				' offsets stay unconstrained.
				If Xe <> Xo Then
					' マウスの移動距離を計算
					If TrimPolygonHandlePos = EnumRectHandlePos.mm_No1Handle Then
						' Handle 1 pivots on (Xe, Ye). For example, with box 0,0 to 200,100 and a
						' drag of (50, 10): setX = 50, and setY = 100 - 150*100/200 = 25. The
						' offset becomes (50, 25), giving a 150x75 box that keeps the 2:1 ratio.
						setX = Xo + samX
						setY = Yo + samY
						' If the dragged corner is pulled past the fixed edge Ye, the scaled
						' height is laid off on the other side, so the box flips but keeps its
						' ratio.
						If setY < Ye Then
							setY = Ye - (Math.Abs(setX - Xe) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						Else
							setY = Ye + (Math.Abs(setX - Xe) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						End If
						samX = setX - Xo
						samY = setY - Yo
					ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No3Handle Then
						' Handle 3 pivots on (Xo, Ye), so the width is measured from Xo.
						setX = Xe + samX
						setY = Yo + samY
						If setY < Ye Then
							setY = Ye - (Math.Abs(setX - Xo) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						Else
							setY = Ye + (Math.Abs(setX - Xo) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						End If
						samX = setX - Xe
						samY = setY - Yo
					ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No5Handle Then
						' Handle 5 pivots on (Xo, Yo), so both width and height are measured from
						' the top-left corner.
						setX = Xe + samX
						setY = Ye + samY
						If setY < Yo Then
							setY = Yo - (Math.Abs(setX - Xo) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						Else
							setY = Yo + (Math.Abs(setX - Xo) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						End If
						samX = setX - Xe
						samY = setY - Ye
					ElseIf TrimPolygonHandlePos = EnumRectHandlePos.mm_No7Handle Then
						' Handle 7 pivots on (Xe, Yo).
						setX = Xo + samX
						setY = Ye + samY
						If setY < Yo Then
							setY = Yo - (Math.Abs(setX - Xe) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						Else
							setY = Yo + (Math.Abs(setX - Xe) * (Ye - Yo)) / Math.Abs(Xe - Xo)
						End If
						samX = setX - Xo
						samY = setY - Ye
					End If
				End If
			End If

			' The cursor is set again here to match the shape CursorInTrimRect assigns to each
			' handle. The handle-specific routine then draws the preview from the adjusted offset.
			Select Case TrimPolygonHandlePos
				Case EnumRectHandlePos.mm_No1Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
					TrimPolygonHandle1Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No2Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNS
					TrimPolygonHandle2Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No3Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNESW
					TrimPolygonHandle3Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No4Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeWE
					TrimPolygonHandle4Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No5Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNWSE
					TrimPolygonHandle5Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No6Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNS
					TrimPolygonHandle6Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No7Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeNESW
					TrimPolygonHandle7Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_No8Handle
					picView.Cursor = System.Windows.Forms.Cursors.SizeWE
					TrimPolygonHandle8Move(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_InRect
					picView.Cursor = System.Windows.Forms.Cursors.SizeAll
					TrimPolygonAllMove(hDC, objClass, samX, samY)
				Case EnumRectHandlePos.mm_None
					' With no handle grabbed, the preview points are dropped and nothing is drawn.
					m_PolygonPoint = Nothing
			End Select
		Else
			samX = X - m_MouseDownX
			samY = Y - m_MouseDownY
			' An index inside 0 to NumPoint-1 means a vertex was grabbed. Any other index falls
			' back to moving the whole shape by the same offset.
			If m_PolygonIndex >= 0 And m_PolygonIndex <= objClass.NumPoint - 1 Then
				picView.Cursor = System.Windows.Forms.Cursors.Cross
                TrimPolygonPointMove(hDC, objClass, samX, samY)
            Else
                picView.Cursor = System.Windows.Forms.Cursors.SizeAll
                TrimPolygonAllMove(hDC, objClass, samX, samY)
			End If
		End If
		g.ReleaseHdc(hDC)
	End Sub

	' 多角形の枠を描く
	Private Sub TrimPolygonPointMove(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal px As Single, ByVal py As Single)
		' This draws the polygon with vertex m_PolygonIndex displaced by (px, py). First it draws
		' every edge that does not touch that vertex from the stored points. Then it draws the two
		' edges from the vertex's neighbours to the moved position. The neighbours wrap around, so
		' the outline is always treated as closed, and at least two points are needed.
		Dim pBrushOld, pBrush, PenOld As Integer
		Dim R2 As Integer
		' 破線で描画
		pBrush = SetPenStyle(cPenStyle.mm_PS_DASH, 1.0#, RGB(0, 0, 0))
		PenOld = cAPIFunctions.SelectObject(pHDC, pBrush)
		R2 = SetROP2NOT(pHDC)

		Dim pts() As Point
		Dim X, Y As Single
		Dim ptTemp As Point
		With objClass
			ReDim pts(.NumPoint - 1)
			Dim i As Integer
			For i = 0 To .NumPoint - 1
				pts(i).X = GetPicX(.PX(i), PicViewKind)
				pts(i).Y = GetPicY(.PY(i), PicViewKind)
			Next i
			' Index 0: draw the open chain 1 to last. The two edges touching vertex 0 are added
			' later through its wrapped neighbours.
			If m_PolygonIndex = 0 Then
				X = pts(1).X
				Y = pts(1).Y
				cAPIFunctions.MoveToEx(pHDC, X, Y, ptTemp)
				For i = 2 To objClass.NumPoint - 1
					X = pts(i).X
					Y = pts(i).Y
					cAPIFunctions.LineTo(pHDC, X, Y)
				Next i
			ElseIf m_PolygonIndex = objClass.NumPoint - 1 Then
				' Last index: draw the open chain 0 to NumPoint-2. The edges to the last vertex
				' come later.
				X = pts(0).X
				Y = pts(0).Y
				cAPIFunctions.MoveToEx(pHDC, X, Y, ptTemp)
				For i = 1 To objClass.NumPoint - 2
					X = pts(i).X
					Y = pts(i).Y
					cAPIFunctions.LineTo(pHDC, X, Y)
				Next i
			Else
				' Middle index k: draw 0 to k-1, then k+1 to last, then close last to 0. For
				' example, with five points and k = 2, this draws 0-1, 3-4 and 4-0, and later
				' 1-moved-3.
				X = pts(0).X
				Y = pts(0).Y
				cAPIFunctions.MoveToEx(pHDC, X, Y, ptTemp)
				For i = 1 To m_PolygonIndex - 1
					X = pts(i).X
					Y = pts(i).Y
					cAPIFunctions.LineTo(pHDC, X, Y)
				Next i
				X = pts(m_PolygonIndex + 1).X
				Y = pts(m_PolygonIndex + 1).Y
				cAPIFunctions.MoveToEx(pHDC, X, Y, ptTemp)
				For i = m_PolygonIndex + 2 To objClass.NumPoint - 1
					X = pts(i).X
					Y = pts(i).Y
					cAPIFunctions.LineTo(pHDC, X, Y)
				Next i
				X = pts(0).X
				Y = pts(0).Y
				cAPIFunctions.LineTo(pHDC, X, Y)
			End If
		End With
		' ReDim clears the array, so only the moved vertex gets a real value. Every other entry
		' stays at zero.
		ReDim m_PolygonPoint(objClass.NumPoint - 1)
		X = GetPicX(objClass.PX(m_PolygonIndex), PicViewKind) + px
		Y = GetPicY(objClass.PY(m_PolygonIndex), PicViewKind) + py
		m_PolygonPoint(m_PolygonIndex).x = X
		m_PolygonPoint(m_PolygonIndex).y = Y

		' The previous neighbour of vertex 0 is the last vertex, and the next neighbour of the
		' last vertex is vertex 0.
		Dim Xo2, Yo2, Xe2, Ye2 As Single
		If m_PolygonIndex = 0 Then
			Xo2 = GetPicX(objClass.PX(objClass.NumPoint - 1), PicViewKind)
			Yo2 = GetPicY(objClass.PY(objClass.NumPoint - 1), PicViewKind)
		Else
			Xo2 = GetPicX(objClass.PX(m_PolygonIndex - 1), PicViewKind)
			Yo2 = GetPicY(objClass.PY(m_PolygonIndex - 1), PicViewKind)
		End If
		If m_PolygonIndex = objClass.NumPoint - 1 Then
			Xe2 = GetPicX(objClass.PX(0), PicViewKind)
			Ye2 = GetPicY(objClass.PY(0), PicViewKind)
		Else
			Xe2 = GetPicX(objClass.PX(m_PolygonIndex + 1), PicViewKind)
			Ye2 = GetPicY(objClass.PY(m_PolygonIndex + 1), PicViewKind)
		End If
		cAPIFunctions.MoveToEx(pHDC, Xo2, Yo2, ptTemp)
		cAPIFunctions.LineTo(pHDC, X, Y)
		cAPIFunctions.LineTo(pHDC, Xe2, Ye2)

		' メモリを開放する
		cAPIFunctions.SelectObject(pHDC, PenOld)
		' The pen is deleted only after the old pen has been selected back in, because a GDI
		' object still selected into a DC should not be deleted.
		cAPIFunctions.DeleteObject(pBrush)
		cAPIFunctions.SetROP2(pHDC, R2)
	End Sub

    ' 多角形のオブジェクトの1部ハンドル枠を描く
    Private Sub TrimPolygonHandle1Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
        ' For handle 1, every vertex is scaled about the box's bottom-right corner (Xe, Ye). The
        ' horizontal factor is (sx - pX)/sx and the vertical factor is (sy - pY)/sy. The result
        ' fills m_PolygonPoint in full, and is drawn as a solid 1-pixel outline in inverting mode.
        Dim pen As Integer
        Dim PenOld As Integer
        Dim ptTemp As Point
        Dim PrevROP As Integer

        With objClass
            ReDim m_PolygonPoint(.NumPoint - 1)

            Dim sx As Single, sy As Single
            Dim Xo, Yo, Xe, Ye As Single
            Xo = GetPicX(.Rect_tlX, PicViewKind)
            Yo = GetPicY(.Rect_tlY, PicViewKind)
            Xe = GetPicX(.Rect_brX, PicViewKind)
            Ye = GetPicY(.Rect_brY, PicViewKind)
            sx = Xe - Xo
            sy = Ye - Yo

            Dim i As Integer
            Dim X, Y As Single
            For i = 0 To .NumPoint - 1
                X = GetPicX(.PX(i), PicViewKind)
                ' For example, with Xo = 0, Xe = 200, X = 100 and pX = 50: X = 200 - 100*150/200 =
                ' 125. The point keeps its relative place in the narrowed span 50 to 200.
                X = Xe - ((Xe - X) * (sx - pX)) / sx
                m_PolygonPoint(i).x = X
            Next i
            For i = 0 To .NumPoint - 1
                Y = GetPicY(.PY(i), PicViewKind)
                Y = Ye - ((Ye - Y) * (sy - pY)) / sy
                m_PolygonPoint(i).y = Y
            Next i

            ' The caller's raster mode is saved here and restored after drawing, so the inverting
            ' mode does not leak into later drawing on this DC.
            PrevROP = cAPIFunctions.GetROP2(pHDC)
            cAPIFunctions.SetROP2(pHDC, 6) ' R2_NOT

            ' ペンの作成
            pen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black)) ' PS_SOLID
            PenOld = cAPIFunctions.SelectObject(pHDC, pen)

            'すべての点を繋ぐ
            cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptTemp)
            ' This draws the open chain first. Only the mm_Polygon type gets the closing edge back
            ' to vertex 0 below, so other free-form types stay open.
            For i = 1 To .NumPoint - 1
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
            Next i
            '============================================================
            ' 多角形ならば、終点と始点を繋ぐ
            If .FreeFormType = EnumFreeFormType.mm_Polygon Then
                cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
            End If
            '============================================================

            cAPIFunctions.SelectObject(pHDC, PenOld)
            cAPIFunctions.DeleteObject(pen)
            cAPIFunctions.SetROP2(pHDC, PrevROP)

        End With
    End Sub
	' 多角形のオブジェクトの2部ハンドル枠を描く
	Private Sub TrimPolygonHandle2Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		' For handle 2 only Y changes, scaled about the bottom edge Ye by (sy - pY)/sy. pX is
		' ignored, so X values pass through unchanged.
		Dim pen As Integer
		Dim PenOld As Integer
		Dim ptTemp As Point
		Dim PrevROP As Integer

		With objClass
			ReDim m_PolygonPoint(.NumPoint - 1)

			Dim sy As Single
			Dim Xo, Yo, Xe, Ye As Single
			Xo = GetPicX(.Rect_tlX, PicViewKind)
			Yo = GetPicY(.Rect_tlY, PicViewKind)
			Xe = GetPicX(.Rect_brX, PicViewKind)
			Ye = GetPicY(.Rect_brY, PicViewKind)
			sy = Ye - Yo

			Dim i As Integer
			Dim X, Y As Single
			For i = 0 To .NumPoint - 1
				X = GetPicX(.PX(i), PicViewKind)
				m_PolygonPoint(i).x = X
			Next i
			For i = 0 To .NumPoint - 1
				Y = GetPicY(.PY(i), PicViewKind)
				Y = Ye - ((Ye - Y) * (sy - pY)) / sy
				m_PolygonPoint(i).y = Y
			Next i

			PrevROP = cAPIFunctions.GetROP2(pHDC)
			cAPIFunctions.SetROP2(pHDC, 6) ' R2_NOT

			' ペンの作成
			pen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black)) ' PS_SOLID
			PenOld = cAPIFunctions.SelectObject(pHDC, pen)

			'すべての点を繋ぐ
			cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptTemp)
			For i = 1 To .NumPoint - 1
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next i
			'============================================================
			' 多角形ならば、終点と始点を繋ぐ
			If .FreeFormType = EnumFreeFormType.mm_Polygon Then
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			'============================================================

			cAPIFunctions.SelectObject(pHDC, PenOld)
			cAPIFunctions.DeleteObject(pen)
			cAPIFunctions.SetROP2(pHDC, PrevROP)

		End With
	End Sub
	' 多角形のオブジェクトの3部ハンドル枠を描く
	Private Sub TrimPolygonHandle3Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		' For handle 3, X is scaled about the left edge Xo by (sx + pX)/sx, and Y about the bottom
		' edge Ye as for handle 1. The bottom-left corner stays fixed.
		Dim pen As Integer
		Dim PenOld As Integer
		Dim ptTemp As Point
		Dim PrevROP As Integer

		With objClass
			ReDim m_PolygonPoint(.NumPoint - 1)

			Dim sx, sy As Single
			Dim Xo, Yo, Xe, Ye As Single
			Xo = GetPicX(.Rect_tlX, PicViewKind)
			Yo = GetPicY(.Rect_tlY, PicViewKind)
			Xe = GetPicX(.Rect_brX, PicViewKind)
			Ye = GetPicY(.Rect_brY, PicViewKind)
			sx = Xe - Xo
			sy = Ye - Yo

			Dim i As Integer
			Dim X, Y As Single
			For i = 0 To .NumPoint - 1
				X = GetPicX(.PX(i), PicViewKind)
				' For example, with Xo = 0, sx = 200, X = 100 and pX = 50: X = 100*250/200 = 125.
				' A rightward drag widens the box and spreads the points proportionally.
				X = Xo + ((X - Xo) * (sx + pX)) / sx
				m_PolygonPoint(i).x = X
			Next i
			For i = 0 To .NumPoint - 1
				Y = GetPicY(.PY(i), PicViewKind)
				Y = Ye - ((Ye - Y) * (sy - pY)) / sy
				m_PolygonPoint(i).y = Y
			Next i

			PrevROP = cAPIFunctions.GetROP2(pHDC)
			cAPIFunctions.SetROP2(pHDC, 6) ' R2_NOT

			' ペンの作成
			pen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black)) ' PS_SOLID
			PenOld = cAPIFunctions.SelectObject(pHDC, pen)

			'すべての点を繋ぐ
			cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptTemp)
			For i = 1 To .NumPoint - 1
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next i
			'============================================================
			' 多角形ならば、終点と始点を繋ぐ
			If .FreeFormType = EnumFreeFormType.mm_Polygon Then
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			'============================================================

			cAPIFunctions.SelectObject(pHDC, PenOld)
			cAPIFunctions.DeleteObject(pen)
			cAPIFunctions.SetROP2(pHDC, PrevROP)

		End With
	End Sub
	' 多角形のオブジェクトの4部ハンドル枠を描く
	Private Sub TrimPolygonHandle4Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		' For handle 4 only X changes, scaled about the left edge Xo. pY is ignored, and Y values
		' are copied as they are.
		Dim pen As Integer
		Dim PenOld As Integer
		Dim ptTemp As Point
		Dim PrevROP As Integer

		With objClass
			ReDim m_PolygonPoint(.NumPoint - 1)

			Dim sx As Single
			Dim Xo, Yo, Xe, Ye As Single
			Xo = GetPicX(.Rect_tlX, PicViewKind)
			Yo = GetPicY(.Rect_tlY, PicViewKind)
			Xe = GetPicX(.Rect_brX, PicViewKind)
			Ye = GetPicY(.Rect_brY, PicViewKind)
			sx = Xe - Xo

			Dim i As Integer
			Dim X, Y As Single
			For i = 0 To .NumPoint - 1
				X = GetPicX(.PX(i), PicViewKind)
				X = Xo + ((X - Xo) * (sx + pX)) / sx
				m_PolygonPoint(i).x = X
			Next i
			For i = 0 To .NumPoint - 1
				Y = GetPicY(.PY(i), PicViewKind)
				m_PolygonPoint(i).y = Y
			Next i

			PrevROP = cAPIFunctions.GetROP2(pHDC)
			cAPIFunctions.SetROP2(pHDC, 6) ' R2_NOT

			' ペンの作成
			pen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black)) ' PS_SOLID
			PenOld = cAPIFunctions.SelectObject(pHDC, pen)

			'すべての点を繋ぐ
			cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptTemp)
			For i = 1 To .NumPoint - 1
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next i
			'============================================================
			' 多角形ならば、終点と始点を繋ぐ
			If .FreeFormType = EnumFreeFormType.mm_Polygon Then
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			'============================================================

			cAPIFunctions.SelectObject(pHDC, PenOld)
			cAPIFunctions.DeleteObject(pen)
			cAPIFunctions.SetROP2(pHDC, PrevROP)

		End With
	End Sub
	' 多角形のオブジェクトの5部ハンドル枠を描く
	Private Sub TrimPolygonHandle5Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		' For handle 5, both axes grow from the top-left corner (Xo, Yo), by (sx + pX)/sx and (sy
		' + pY)/sy.
		Dim pen As Integer
		Dim PenOld As Integer
		Dim ptTemp As Point
		Dim PrevROP As Integer

		With objClass
			ReDim m_PolygonPoint(.NumPoint - 1)

			Dim sx, sy As Single
			Dim Xo, Yo, Xe, Ye As Single
			Xo = GetPicX(.Rect_tlX, PicViewKind)
			Yo = GetPicY(.Rect_tlY, PicViewKind)
			Xe = GetPicX(.Rect_brX, PicViewKind)
			Ye = GetPicY(.Rect_brY, PicViewKind)
			sx = Xe - Xo
			sy = Ye - Yo

			Dim i As Integer
			Dim X, Y As Single
			For i = 0 To .NumPoint - 1
				X = GetPicX(.PX(i), PicViewKind)
				X = Xo + ((X - Xo) * (sx + pX)) / sx
				m_PolygonPoint(i).x = X
			Next i
			For i = 0 To .NumPoint - 1
				Y = GetPicY(.PY(i), PicViewKind)
				' For example, with Yo = 0, sy = 100, Y = 40 and pY = -20: Y = 40*80/100 = 32. An
				' upward drag shrinks the box and moves points toward Yo.
				Y = Yo + ((Y - Yo) * (sy + pY)) / sy
				m_PolygonPoint(i).y = Y
			Next i

			PrevROP = cAPIFunctions.GetROP2(pHDC)
			cAPIFunctions.SetROP2(pHDC, 6) ' R2_NOT

			' ペンの作成
			pen = cAPIFunctions.CreatePen(0, 1, cAlbum2.FromColor(System.Drawing.Color.Black)) ' PS_SOLID
			PenOld = cAPIFunctions.SelectObject(pHDC, pen)

			'すべての点を繋ぐ
			cAPIFunctions.MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, ptTemp)
			For i = 1 To .NumPoint - 1
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next i
			'============================================================
			' 多角形ならば、終点と始点を繋ぐ
			If .FreeFormType = EnumFreeFormType.mm_Polygon Then
				cAPIFunctions.LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			'============================================================

			cAPIFunctions.SelectObject(pHDC, PenOld)
			cAPIFunctions.DeleteObject(pen)
			cAPIFunctions.SetROP2(pHDC, PrevROP)

		End With
	End Sub

#End Region

End Class
End Namespace
