' Previews, records and commits edits to the trim polygon and trim rectangle on this form. While a
' handle or the whole shape is dragged, the matching move routine rebuilds the shared
' m_PolygonPoint array in screen pixels and draws it with a temporarily changed raster mode.
' TrimRenewalAllPointPolygonClass later converts that array back to map coordinates, writes it
' into the polygon, and clears it, so a move routine must run first. RegTrimPolygonClass adds
' clicked vertices to NewDrawClass, and DrawPolyLine shows that shape while it is being built.
' TrimPolygonDrawSelectedLine draws the selected outline and its handles.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Scales every vertex away from the bounding box's left and top edges, so the width grows by
	''' pX and the height by pY. For example, with X1=100, a width of 200 and pX=50, a vertex at
	''' x=200 maps to 100+100*250/200=225.
	''' </summary>
	Private Sub TrimPolygonHandle5Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		Dim hPen, hPrePen As Integer
		Dim point As Point
		Dim i As Integer
		Dim X1, Y1, X2, Y2, wPixels, hPixels As Single
		Dim tX, tY As Single
		Dim Rop2 As Integer
		
		With objClass
			
			' ReDim drops any earlier preview, so m_PolygonPoint always holds exactly this drag's
			' NumPoint vertices for TrimRenewalAllPointPolygonClass to commit.
			ReDim m_PolygonPoint(.NumPoint - 1)
			
			X1 = GetX(.Rect_tlX)
			Y1 = GetY(.Rect_tlY)
			X2 = GetX(.Rect_brX)
			Y2 = GetY(.Rect_brY)
			
			wPixels = X2 - X1
			hPixels = Y2 - Y1
			
			For i = 0 To .NumPoint - 1
				tX = GetX(.PX(i))
				
				tX = X1 + (tX - X1) * (wPixels + pX) / wPixels
				m_PolygonPoint(i).x = tX
			Next 
			For i = 0 To .NumPoint - 1
				tY = GetY(.PY(i))
				
				tY = Y1 + (tY - Y1) * (hPixels + pY) / hPixels
				m_PolygonPoint(i).y = tY
			Next 
			
			' The previous raster mode is saved here and restored at the end, so later drawing on
			' this DC is not affected by the preview mode.
			Rop2 = GetROP2(pHDC)
			Call SetROP2(pHDC, 6)
			hPen = CreatePen(0, 1, FromColor(Color.Black))
			hPrePen = SelectObject(pHDC, hPen)
			
			' Index 0 must exist, so the polygon needs at least one vertex.
			Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, point)
			
			For i = 1 To .NumPoint - 1
				Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next 
			' Only the polygon type gets a closing segment back to the first vertex; other
			' free-form types stay open.
			If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
				Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			
			Call SelectObject(pHDC, hPrePen)
			Call DeleteObject(hPen)
			
			Call SetROP2(pHDC, Rop2)
		End With
	End Sub
	''' <summary>
	''' Keeps x unchanged and scales y from the top edge by the height change pY, which stretches
	''' the shape vertically only.
	''' </summary>
	Private Sub TrimPolygonHandle6Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		Dim hPen, hPrePen As Integer
		Dim point As Point
		Dim i As Integer
		Dim X1, Y1, X2, Y2, wPixels, hPixels As Single
		Dim tX, tY As Single
		Dim Rop2 As Integer
		
		With objClass
			
			ReDim m_PolygonPoint(.NumPoint - 1)
			
			X1 = GetX(.Rect_tlX)
			Y1 = GetY(.Rect_tlY)
			X2 = GetX(.Rect_brX)
			Y2 = GetY(.Rect_brY)
			
			wPixels = X2 - X1
			hPixels = Y2 - Y1
			
			For i = 0 To .NumPoint - 1
				tX = GetX(.PX(i))
				
				m_PolygonPoint(i).x = tX
			Next 
			For i = 0 To .NumPoint - 1
				tY = GetY(.PY(i))
				
				tY = Y1 + (tY - Y1) * (hPixels + pY) / hPixels
				m_PolygonPoint(i).y = tY
			Next 
			
			Rop2 = GetROP2(pHDC)
			Call SetROP2(pHDC, 6)
			hPen = CreatePen(0, 1, FromColor(Color.Black))
			hPrePen = SelectObject(pHDC, hPen)
			
			Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, point)
			
			For i = 1 To .NumPoint - 1
				Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next 
			If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
				Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			
			Call SelectObject(pHDC, hPrePen)
			Call DeleteObject(hPen)
			
			Call SetROP2(pHDC, Rop2)
		End With
	End Sub
	''' <summary>
	''' Scales x toward the fixed right edge X2, so a positive pX shrinks the width, and scales y
	''' from the top edge. For example, with X2=300, a width of 200 and pX=50, x=200 maps to
	''' 300-100*150/200=225.
	''' </summary>
	Private Sub TrimPolygonHandle7Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		Dim hPen, hPrePen As Integer
		Dim point As Point
		Dim i As Integer
		Dim X1, Y1, X2, Y2, wPixels, hPixels As Single
		Dim tX, tY As Single
		Dim Rop2 As Integer
		
		With objClass
			
			ReDim m_PolygonPoint(.NumPoint - 1)
			
			X1 = GetX(.Rect_tlX)
			Y1 = GetY(.Rect_tlY)
			X2 = GetX(.Rect_brX)
			Y2 = GetY(.Rect_brY)
			
			wPixels = X2 - X1
			hPixels = Y2 - Y1
			
			For i = 0 To .NumPoint - 1
				tX = GetX(.PX(i))
				
				tX = X2 - (X2 - tX) * (wPixels - pX) / wPixels
				m_PolygonPoint(i).x = tX
			Next 
			For i = 0 To .NumPoint - 1
				tY = GetY(.PY(i))
				
				tY = Y1 + (tY - Y1) * (hPixels + pY) / hPixels
				m_PolygonPoint(i).y = tY
			Next 
			
			Rop2 = GetROP2(pHDC)
			Call SetROP2(pHDC, 6)
			hPen = CreatePen(0, 1, FromColor(Color.Black))
			hPrePen = SelectObject(pHDC, hPen)
			
			Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, point)
			
			For i = 1 To .NumPoint - 1
				Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next 
			If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
				Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			
			Call SelectObject(pHDC, hPrePen)
			Call DeleteObject(hPen)
			
			Call SetROP2(pHDC, Rop2)
		End With
	End Sub
	''' <summary>
	''' Scales x toward the fixed right edge X2 as in the handle-7 case, and leaves every y
	''' unchanged.
	''' </summary>
	Private Sub TrimPolygonHandle8Move(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		Dim hPen, hPrePen As Integer
		Dim point As Point
		Dim i As Integer
		Dim X1, Y1, X2, Y2, wPixels, hPixels As Single
		Dim tX, tY As Single
		Dim Rop2 As Integer
		
		With objClass
			
			ReDim m_PolygonPoint(.NumPoint - 1)
			
			X1 = GetX(.Rect_tlX)
			Y1 = GetY(.Rect_tlY)
			X2 = GetX(.Rect_brX)
			Y2 = GetY(.Rect_brY)
			
			wPixels = X2 - X1
			hPixels = Y2 - Y1
			
			For i = 0 To .NumPoint - 1
				tX = GetX(.PX(i))
				
				tX = X2 - (X2 - tX) * (wPixels - pX) / wPixels
				m_PolygonPoint(i).x = tX
			Next 
			For i = 0 To .NumPoint - 1
				tY = GetY(.PY(i))
				
				m_PolygonPoint(i).y = tY
			Next 
			
			Rop2 = GetROP2(pHDC)
			Call SetROP2(pHDC, 6)
			hPen = CreatePen(0, 1, FromColor(Color.Black))
			hPrePen = SelectObject(pHDC, hPen)
			
			Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, point)
			
			For i = 1 To .NumPoint - 1
				Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next 
			If objClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
				Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			
			Call SelectObject(pHDC, hPrePen)
			Call DeleteObject(hPen)
			
			Call SetROP2(pHDC, Rop2)
		End With
	End Sub
	''' <summary>
	''' Shifts every vertex by pX and pY screen pixels with no scaling, then draws the outline with
	''' a dashed pen.
	''' </summary>
	Private Sub TrimPolygonAllMove(ByVal pHDC As Integer, ByVal objClass As cPolygon, ByVal pX As Single, ByVal pY As Single)
		Dim hPrePen, hPen As Integer
		Dim point As Point
		Dim i As Integer
		Dim Rop2 As Integer
		
		With objClass
			
			ReDim m_PolygonPoint(.NumPoint - 1)
			
			For i = 0 To .NumPoint - 1
				m_PolygonPoint(i).x = GetX(.PX(i)) + pX
				m_PolygonPoint(i).y = GetY(.PY(i)) + pY
			Next 
			
			
			
			hPen = SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
			hPrePen = SelectObject(pHDC, hPen)
			
			' SetROP2NOT returns the previous raster mode, which is restored at the end of the
			' routine.
			Rop2 = SetROP2NOT(pHDC)
			
			Call MoveToEx(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y, point)
			
			For i = 1 To .NumPoint - 1
				Call LineTo(pHDC, m_PolygonPoint(i).x, m_PolygonPoint(i).y)
			Next 
			If .FreeFormType = EnumFreeFormType.mm_Polygon Then
				Call LineTo(pHDC, m_PolygonPoint(0).x, m_PolygonPoint(0).y)
			End If
			
			Call SelectObject(pHDC, hPrePen)
			Call DeleteObject(hPen)
			Call SetROP2(pHDC, Rop2)
			
		End With
	End Sub
	
	''' <summary>
	''' Converts the trim polygon's vertices to screen points and builds a pen from the current
	''' settings.
	''' </summary>
	Private Sub TrimDrawPolygonBorderLine(ByVal g As System.Drawing.Graphics)
		Dim m_Pen, crPrePen As Integer
		Dim lWeight As Single
		Dim lStyle As cPenStyle
		Dim lColor As Integer
		Dim hWnd As Integer
		Dim k As Integer
		Dim pPoint() As Point
		
		With m_TrimPolygon
			ReDim pPoint(.NumPoint - 1)
			
			For k = 0 To .NumPoint - 1
				pPoint(k).X = GetX(.PX(k))
				pPoint(k).Y = GetY(.PY(k))
			Next 
		End With
		
		
		lWeight = retLineWeight(3)
		lStyle = InitPenStyle
		lColor = retColor(16)
		
		hWnd = g.GetHdc.ToInt32
		m_Pen = cAPIFunctions.CreatePen(2, 1, lColor)
		crPrePen = cAPIFunctions.SelectObject(hWnd, m_Pen)
		
		Call SelectObject(hWnd, crPrePen)
		Call DeleteObject(m_Pen)
		Call g.ReleaseHdc(hWnd)
		' The Graphics object passed in is disposed here, so callers must not use it after this
		' call.
		Call g.Dispose()
		
	End Sub
	
	
	''' <summary>
	''' Does nothing for a missing polygon. Otherwise it draws the outline and then the handles on
	''' one borrowed HDC and releases it, leaving g usable.
	''' </summary>
	Private Sub TrimPolygonDrawSelectedLine(ByVal g As System.Drawing.Graphics, ByVal objClass As cPolygon)
		Dim hWnd As Integer
		
		If objClass Is Nothing Then
			Exit Sub
		End If
		
		hWnd = g.GetHdc.ToInt32
		
		Call TrimPolygonDrawAlternateLine(hWnd, objClass)
		Call DrawPolygonHandle(Pict, hWnd, objClass)
		
		Call g.ReleaseHdc(hWnd)
		
	End Sub
	
	''' <summary>
	''' Needs at least two vertices because iPoint(1) is read.
	''' </summary>
	Private Sub TrimPolygonDrawAlternateLine(ByVal pHDC As Integer, ByVal objClass As cPolygon)
		' Static, so it persists across calls and cycles from 0 to 99, changing by one pixel on
		' each redraw.
		Static EditNum As Integer
		Dim m_SelPen, hPrePen As Integer
		Dim point As Point
		Dim i As Integer
		Dim iPoint() As Point
		Dim ColorValue As Integer
		Dim tx, ty, tx1, ty1, tX2, tY2 As Single
		
		With objClass
			
			ReDim iPoint(.NumPoint - 1)
			
			For i = 0 To .NumPoint - 1
				iPoint(i).X = GetX(.PX(i))
				iPoint(i).Y = GetY(.PY(i))
			Next 
		End With
		
		ColorValue = FromColor(Color.Black)
		
		tx = iPoint(0).X
		ty = iPoint(0).Y
		
		tx1 = iPoint(1).X
		ty1 = iPoint(1).Y
		
		tX2 = iPoint(objClass.NumPoint - 1).X
		tY2 = iPoint(objClass.NumPoint - 1).Y
		
		m_SelPen = CreatePen(2, 1, ColorValue)
		hPrePen = SelectObject(pHDC, m_SelPen)
		
		' The excluded box spans tx-105..tx+5 and ty-5..ty+5, which holds the whole lead-in
		' segment. That segment of length 100-EditNum is therefore hidden, but it moves where the
		' pen pattern starts on the visible outline.
		Call ExcludeClipRect(pHDC, tx - 100 - 5, ty - 5, tx + 5, ty + 5)
		
		Call MoveToEx(pHDC, tx - 100 + EditNum, ty, point)
		Call LineTo(pHDC, tx, ty)
		
		' A null region removes all clipping on the DC rather than restoring any earlier region.
		Call SelectClipRgn(pHDC, 0)
		
		EditNum = EditNum + 1
		If EditNum >= 100 Then EditNum = 0
		
		' Picks the traversal direction from the first three vertices. For (0,0),(10,0),(10,10),
		' both differences are 10, so it walks forward and then closes back to vertex 0. Otherwise
		' it walks backward from the last vertex down to vertex 0. In both cases the outline ends
		' at vertex 0.
		If tx1 - tx > 0 And tY2 - ty1 > 0 Then
			
			For i = 1 To objClass.NumPoint - 1
				tx = iPoint(i).X
				ty = iPoint(i).Y
				Call LineTo(pHDC, tx, ty)
			Next 
			tx = iPoint(0).X
			ty = iPoint(0).Y
			Call LineTo(pHDC, tx, ty)
		Else
			For i = objClass.NumPoint - 1 To 0 Step -1
				tx = iPoint(i).X
				ty = iPoint(i).Y
				Call LineTo(pHDC, tx, ty)
			Next 
		End If
		
		' A hidden trailing segment is drawn from vertex 0, clipped the same way as the lead-in.
		Call ExcludeClipRect(pHDC, tx - 100 - 5, ty - 5, tx + 5, ty + 5)
		Call LineTo(pHDC, tx - 100, ty)
		Call LineTo(pHDC, tx - 100 + EditNum, ty)
		Call SelectClipRgn(pHDC, 0)
		
		Call SelectObject(pHDC, hPrePen)
		Call DeleteObject(m_SelPen)
		
	End Sub
	
	
	''' <summary>
	''' In move-all mode it draws eight white handle boxes computed from the bounding-box corners.
	''' In every other mode it draws a black box on each vertex.
	''' </summary>
	Private Sub DrawPolygonHandle(ByVal Pict As System.Windows.Forms.PictureBox, ByVal pHDC As Integer, ByVal objClass As cPolygon)
		
		Dim m_Brush, crPreBrush As Integer
		Dim handle_rect As RECTEx
		Dim X, Y, tX1, tY1 As Single
		Dim i As Integer
		
		If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
			With objClass
				X = GetX(.Rect_tlX)
				Y = GetY(.Rect_tlY)
				tX1 = GetX(.Rect_brX)
				tY1 = GetY(.Rect_brY)
			End With
			m_Brush = CreateSolidBrush(RGB(255, 255, 255))
			crPreBrush = SelectObject(pHDC, m_Brush)
			handle_rect = No1HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No2HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No3HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No4HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No5HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No6HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No7HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			handle_rect = No8HandleRect(X, Y, tX1, tY1)
			RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
			Call SelectObject(pHDC, crPreBrush)
			Call DeleteObject(m_Brush)
		Else
			With objClass
				m_Brush = CreateSolidBrush(RGB(0, 0, 0))
				crPreBrush = SelectObject(pHDC, m_Brush)
				For i = 0 To .NumPoint - 1
					X = GetX(.PX(i))
					Y = GetY(.PY(i))
					handle_rect = GetMoveOnePointRect(X, Y)
					RectangleEx(pHDC, handle_rect.intLeft, handle_rect.intTop, handle_rect.intRight, handle_rect.intBottom)
				Next 
				Call SelectObject(pHDC, crPreBrush)
				Call DeleteObject(m_Brush)
			End With
		End If
		
	End Sub
	
	''' <summary>
	''' Converts a screen rectangle to image pixels and stores it in m_TrimRect. The rectangle is
	''' kept inside 0..bW by 0..bH and is at least 15 image pixels wide and high.
	''' </summary>
	Private Sub RegTrimRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
		Dim tmp, Dist As Single
		
		' Zero image dimensions would make the scale below divide by zero.
		If bW = 0 Or bH = 0 Then Exit Sub
		
		Call CheckObjectSize(X1, Y1, X2, Y2, False)
		
		' Dist is the number of display pixels per image pixel, and it is used for both axes. For
		' example, PictW=400 and bW=800 give Dist=0.5, so a screen x of PicLeft+50 becomes 100.
		Dist = PictW / bW
		
		X1 = (X1 - PicLeft) / Dist
		Y1 = (Y1 - PicTop) / Dist
		X2 = (X2 - PicLeft) / Dist
		Y2 = (Y2 - PicTop) / Dist
		
		' Orders the corners so that X1<=X2 and Y1<=Y2 before clamping.
		If X1 > X2 Then tmp = X2: X2 = X1: X1 = tmp
		If Y1 > Y2 Then tmp = Y2: Y2 = Y1: Y1 = tmp
		
		If X1 <= 0 Then
			X1 = 0
			If X2 <= 15 Then
				X2 = 15
			ElseIf X2 > bW Then 
				X2 = bW
			End If
		ElseIf X1 <= bW - 15 Then 
			If X2 - X1 <= 15 Then X2 = X1 + 15
			If X2 > bW Then X2 = bW
		Else
			X1 = bW - 15
			X2 = bW
		End If
		
		If Y1 <= 0 Then
			Y1 = 0
			If Y2 <= 15 Then
				Y2 = 15
			ElseIf Y2 > bH Then 
				Y2 = bH
			End If
		ElseIf Y1 <= bH - 15 Then 
			If Y2 - Y1 <= 15 Then Y2 = Y1 + 15
			If Y2 > bH Then Y2 = bH
		Else
			Y1 = bH - 15
			Y2 = bH
		End If
		
		Call SetRect(m_TrimRect, X1, Y1, X2, Y2)
		
	End Sub
	
	
	''' <summary>
	''' Appends m_AddPolygonPoint, converted to map coordinates, as a new last vertex of
	''' NewDrawClass.
	''' </summary>
	Public Sub RegTrimPolygonClass()
		Dim co As Integer
		Dim tx, ty As Single
		Dim tmpPoint As Vector2f
		
		
		If NewDrawClass Is Nothing Then Exit Sub
		
		Try
			With NewDrawClass
				co = .NumPoint - 1
				If .NumPoint >= 3 Then
					tmpPoint.x = GetX(.PX(0))
					tmpPoint.y = GetY(.PY(0))
					' Once there are at least three vertices, a click within 5 pixels of the first
					' vertex is not added.
					If VecDist(tmpPoint, m_AddPolygonPoint) <= 5 Then Exit Sub
				End If
				
				co = co + 1
				tx = GetMapX(m_AddPolygonPoint.x)
				ty = GetMapY(m_AddPolygonPoint.y)
				
				
				tmpPoint.x = tx
				tmpPoint.y = ty
				
				.Point(co) = tmpPoint
			End With
			
			' When the first vertex is added, m_TrimPolygon is made to refer to the same object as
			' NewDrawClass.
			If co = 0 Then
				m_TrimPolygon = Nothing
				
				m_TrimPolygon = NewDrawClass
			End If
			
			
			
			Call Pict.Refresh()
			
		Catch 
		End Try
		
	End Sub
	
	Private Sub DrawPolyLine(ByVal g As System.Drawing.Graphics)
		Dim pPoint() As Point
		Dim i, j, Lret As Integer
		Dim hWnd As Integer
		Dim hPen, hPrePen As Integer
		Dim lWeight As Single
		Dim lColor As Integer
		Dim lStyle As cPenStyle
		
		If NewDrawClass Is Nothing Then Exit Sub
		
		With NewDrawClass
			
			j = .NumPoint
			' Polyline needs at least two points, so a shape with zero or one vertex is not drawn.
			If j <= 1 Then Exit Sub
			
			ReDim pPoint(j - 1)
			For i = 0 To .NumPoint - 1
				pPoint(i).X = GetX(.PX(i))
				pPoint(i).Y = GetY(.PY(i))
			Next 
			
			
			lWeight = retLineWeight(.LineWeightIndex)
			lColor = retColor(.LineColorIndex)
			lStyle = .PenStyle
			
		End With
		
		hWnd = g.GetHdc.ToInt32
		hPen = cAPIFunctions.CreatePen(lStyle, lWeight, lColor)
		hPrePen = cAPIFunctions.SelectObject(hWnd, hPen)
		
		Lret = Polyline(hWnd, pPoint(0), j)
		
		Call SelectObject(hWnd, hPrePen)
		Call DeleteObject(hPen)
		Call g.ReleaseHdc(hWnd)
		
	End Sub
	''' <summary>
	''' Commits the screen-pixel preview in m_PolygonPoint back to the polygon's map coordinates,
	''' then recomputes its center and bounding box.
	''' </summary>
	Private Sub TrimRenewalAllPointPolygonClass(ByVal objClass As cPolygon)
		Dim i As Integer
		Dim chkONOFF As Boolean
		
		chkONOFF = False
		If GetUbound(m_PolygonPoint, 0) = -1 Then Exit Sub
		
		' Commits only if at least one point has both x and y non-zero. An array of all-zero
		' points is treated as having no pending move.
		For i = 0 To GetUbound(m_PolygonPoint, 0)
			If (m_PolygonPoint(i).x <> 0) And (m_PolygonPoint(i).y <> 0) Then
				chkONOFF = True
				Exit For
			End If
		Next 
		
		If Not chkONOFF Then Exit Sub
		
		
		
		Try
			With objClass
				For i = 0 To GetUbound(m_PolygonPoint, 0)
					.PX(i) = GetMapX(m_PolygonPoint(i).x)
					
					.PY(i) = GetMapY(m_PolygonPoint(i).y)
				Next 
			End With
			
			
			' Emptying the array stops a later call from committing the same preview again.
			Erase m_PolygonPoint
			
			Call CalcCenter(objClass)
			
			Call CalcBoundingBox(objClass)
			
			
			Erase m_PolygonPoint
		Catch 
		End Try
		
	End Sub
End Class
End Namespace
