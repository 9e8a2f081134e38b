' Handles the picture box's mouse events for the trimming tools, and applies the edge trim and the
' rectangle trim to the form's bitmap. Pict_MouseMove picks one mode from the form's flags,
' checked in a fixed order: rectangle, polygon or lasso selection shown; edge trim; angle mode;
' one of the drawing modes; otherwise panning. It records OldX and OldY for later moves and for
' repainting. Pict_MouseUp commits whatever that mode started. In edge-trim mode the drag position
' is clamped the same way when the drag line is drawn and when the cut is made. EdgeTrimPic and
' mnuTrim_Click then cut hBitmap and pass the result to RenewalPict, which replaces the form's
' bitmap handle, bW and bH.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
	Inherits System.Windows.Forms.Form

	'    '画像ファイルハンドル
	'	'スクロールの現在位置退避用
	'	'スクロールの最大位置退避用
	'	'スクロールの旧位置退避用

	'*****************************************************************************************************
	'*****************************************************************************************************
	'*****************************************************************************************************
	Private Sub Pict_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseMove
		'**************************************************
		'**機能 : マウスカーソルの表示をドローモードに設定
		'========================================================================================
		Dim Button As System.Windows.Forms.MouseButtons = e.Button
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		Dim dPictAX As Single
		Dim dPictAY As Single
		Dim tmpRect As cAPIFunctions.RECTEx
		Dim Xp As Single
		Dim Yp As Single
		Dim KeyValues As Keys = Control.ModifierKeys

		' Moves focus to the picture box only while neither name text box has focus, so hovering
		' over the image does not take the caret away from a field being typed in.
		If Pict.Visible = True And txtFolderName.Focused = False And txtFileName.Focused = False Then
			Pict.Select()
		End If

		' With PictW at zero no image is laid out, so no mode or panning work is done and OldX and
		' OldY keep their previous values.
		If PictW = 0 Then
			Exit Sub
		End If

		' Stores the modifier keys held during this move where other code can read them without an
		' event argument.
		cPublicVar.m_KeyValues = KeyValues

		'トリミングマーク移動処理
		If FlagTrimShown = True Then
			'トリミング範囲内左ボタンドラッグ処理時
			If Button = System.Windows.Forms.MouseButtons.Left Then
				If FlagTrimMoveReady = True Then
					' Builds a box reaching 2 units on each side of the mouse-down point. A move
					' only starts once the pointer leaves it, so a click with a little jitter is
					' not taken as a drag.
					cAPIFunctions.SetRect(tmpRect, mObjectCommon.m_MouseDownX - 2, mObjectCommon.m_MouseDownY - 2, mObjectCommon.m_MouseDownX + 2, mObjectCommon.m_MouseDownY + 2)
					If cAPIFunctions.PtInRect(tmpRect, X, Y) = False Then
						'範囲内
						FlagTrimMove = True
						OldX = X
						OldY = Y
						emKeyValues = KeyValues
						CType(sender, System.Windows.Forms.PictureBox).Refresh()
						Exit Sub
					End If
				End If
			End If
			'範囲外左ボタンドラッグ処理時
			CursorInTrimRect((X), (Y))
			Exit Sub
		End If

		If FlagTrimPolygonShown = True Then
			'トリミング範囲内左ボタンドラッグ処理時
			If Button = System.Windows.Forms.MouseButtons.Left Then
				' Unlike the rectangle branch, the polygon and lasso branches record the pointer
				' position before the drag threshold test, on every left-button move.
				OldX = X
				OldY = Y
				If FlagTrimPolygonMoveReady = True Then
					cAPIFunctions.SetRect(tmpRect, mObjectCommon.m_MouseDownX - 2, mObjectCommon.m_MouseDownY - 2, mObjectCommon.m_MouseDownX + 2, mObjectCommon.m_MouseDownY + 2)
					If cAPIFunctions.PtInRect(tmpRect, X, Y) = False Then
						'範囲内
						FlagTrimPolygonMove = True
						emKeyValues = KeyValues
						CType(sender, System.Windows.Forms.PictureBox).Refresh()
						Exit Sub
					End If
				End If
			End If
			'範囲外左ボタンドラッグ処理時
			CursorInTrimPolygon(cPublicVar.m_TrimPolygon, (X), (Y))
			Exit Sub
		End If

		If FlagTrimLassoShown = True Then
			'トリミング範囲内左ボタンドラッグ処理時
			If Button = System.Windows.Forms.MouseButtons.Left Then
				OldX = X
				OldY = Y
				If FlagTrimLassoMoveReady = True Then
					cAPIFunctions.SetRect(tmpRect, mObjectCommon.m_MouseDownX - 2, mObjectCommon.m_MouseDownY - 2, mObjectCommon.m_MouseDownX + 2, mObjectCommon.m_MouseDownY + 2)
					If cAPIFunctions.PtInRect(tmpRect, X, Y) = False Then
						'範囲内
						FlagTrimLassoMove = True
						CType(sender, System.Windows.Forms.PictureBox).Refresh()
						Exit Sub
					End If
				End If
			End If
			'範囲外左ボタンドラッグ処理時
			CursorInTrimPolygon(cPublicVar.m_TrimLasso, (X), (Y))
			Exit Sub
		End If

		'縁トリミングモード処理時
		If emFlagEdgeTrimMode = True Then

			' Repaints on every move in edge-trim mode so the paint code can redraw the drag line
			' at the new OldX and OldY.
			Pict.Refresh()

			' With no button down, only the cursor shape is chosen; the split cursors appear when
			' the pointer is over one of the four edge icons.
			If Button = System.Windows.Forms.MouseButtons.None Then
				SetEdgeTrimCursor(Pict, GetPicRect(), (X), (Y), (HScrollValue), (VScrollvalue))
			ElseIf Button = System.Windows.Forms.MouseButtons.Left Then
				'縁トリミングマーク移動処理
				cAPIFunctions.SetRect(tmpRect, mObjectCommon.m_MouseDownX - 2, mObjectCommon.m_MouseDownY - 2, mObjectCommon.m_MouseDownX + 2, mObjectCommon.m_MouseDownY + 2)
				' Starts the edge move once the pointer leaves the 2-unit box around the
				' mouse-down point, then repaints so the paint code draws the drag line.
				If cAPIFunctions.PtInRect(tmpRect, X, Y) = False Then
					'範囲内
					FlagEdgeTrimMove = True
					OldX = X
					OldY = Y
					emKeyValues = KeyValues
					CType(sender, System.Windows.Forms.PictureBox).Refresh()
					Exit Sub
				End If
			End If

			OldX = X
			OldY = Y
			Exit Sub
		End If

		If emFlagAngleMode = True Then
			CType(sender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross
			OldX = X
			OldY = Y
			CType(sender, System.Windows.Forms.PictureBox).Refresh()
			Exit Sub
		End If

		'トリミングドローモード処理時
		If FlagTrimDrawStart = True Then
			' The rectangle rubber band is only tracked while FlagTrimDraw is set; otherwise the
			' cross cursor is shown.
			If FlagTrimDraw = True Then
				OldX = X
				OldY = Y
				emKeyValues = KeyValues
				CType(sender, System.Windows.Forms.PictureBox).Refresh()
			End If
			CType(sender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross

			'トリミング多角形ドローモード処理時
		ElseIf FlagTrimPolygonDrawStart = True Then
			If FlagTrimPolygonDraw = True Then

				' The preview segment is drawn only while no button is held and at least one
				' vertex exists. Its result decides whether the next mouse-up adds a vertex.
				If Button = System.Windows.Forms.MouseButtons.None Then
					If mPolygonObject.m_PolygonIndex >= 0 Then
						FlagAddPointToPolygon = DrawPolygonBorderLine(Pict, KeyValues, X, Y, -HScrollValue, -VScrollvalue)
					End If
				End If

			End If
			CType(sender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Cross

			'トリミングラッソーモード処理時
		ElseIf FlagTrimLassoDrawStart = True Then
			If FlagTrimLassoDraw = True Then
				If Button = System.Windows.Forms.MouseButtons.Left Then
					' The pen cursor is used only if it has been loaded; the lasso segment is
					' drawn from the previous position to the current one whether or not it is
					' set.
					If Not cCustomCursor.m_PenCursor Is Nothing Then
						Pict.Cursor = cCustomCursor.m_PenCursor
					End If
					TrimDrawLassoBorderLine(Pict, X, Y)
					OldX = X
					OldY = Y
				Else
					Pict.Cursor = System.Windows.Forms.Cursors.Cross
				End If
			End If
		Else

			CType(sender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Default

			If Button = System.Windows.Forms.MouseButtons.Left Then

				If FlagPicMoveX = True Then
					' Dragging moves the view the other way from the pointer. With HScrollValue
					' 100 and a drag 15 units to the right, the new value is 85, clamped to the
					' range 0 to HMaxValue.
					Xp = -(X - OldX)
					OldHScrollValue = HScrollValue
					dPictAX = OldHScrollValue + Xp
					If dPictAX < 0 Then
						dPictAX = 0
					ElseIf dPictAX > HMaxValue Then
						dPictAX = HMaxValue
					End If
					HScroll1.Value = dPictAX
					HScrollValue = dPictAX
				End If

				' The vertical axis follows the same rule, clamped to the range 0 to VMaxValue.
				' Each axis only moves while its FlagPicMove flag is set, and Pict_MouseUp clears
				' both flags.
				If FlagPicMoveY = True Then
					Yp = -(Y - OldY)
					OldVScrollValue = VScrollvalue
					dPictAY = OldVScrollValue + Yp
					If dPictAY < 0 Then
						dPictAY = 0
					ElseIf dPictAY > VMaxValue Then
						dPictAY = VMaxValue
					End If
					VScroll1.Value = dPictAY
					VScrollvalue = dPictAY
				End If

				Pict.Refresh()

				' Brings the old scroll values up to date after the repaint, so the next move
				' measures from the new position.
				OldVScrollValue = VScrollvalue
				OldHScrollValue = HScrollValue
			End If
		End If
		' Reached by the drawing and panning branches; every earlier branch exits after setting
		' its own OldX and OldY.
		OldX = X
		OldY = Y
	End Sub

	''' <summary>
	''' Draws a one-pixel black segment from the last vertex of the polygon being built to the
	''' pointer, directly on the control's device context. It returns True only when it gets to the
	''' end. It returns False, leaving no new vertex for the next mouse-up, when no polygon is being
	''' built or CanAddPolygonVertex rejects the point.
	''' </summary>
	Private Function DrawPolygonBorderLine(ByVal Pict As System.Windows.Forms.PictureBox, ByVal KeyValues As System.Windows.Forms.Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single) As Boolean
		'マナーラインの旧座標
		Dim OldPen As Integer
		'マナーラインの新座標
		Dim NewPen As Integer
		'マナーラインの古いドローモード
		Dim OldDrawMode As Integer
		Dim pt As System.Drawing.Point
		Dim g As System.Drawing.Graphics
		Dim hDc As Integer
		Dim Point As mPolygonObject.Vector2f
		Dim mcurX As Single
		Dim mcurY As Single
		Dim map_x As Single
		Dim map_y As Single

		If mObjectCommon.NewDrawClass Is Nothing Then Exit Function

		' NumPoint - 1 is the most recent vertex; GetX and GetY below turn it into the coordinates
		' the line is drawn in.
		Point = CType(mObjectCommon.NewDrawClass.Point(mObjectCommon.NewDrawClass.NumPoint - 1), mPolygonObject.Vector2f)

		' Refreshes before drawing so the previous preview segment is painted over before the new
		' one is drawn.
		Pict.Refresh()
		g = Pict.CreateGraphics()
		hDc = CInt(g.GetHdc())

		mcurX = GetX(Point.x)
		mcurY = GetY(Point.y)

		' With Shift held, AngleByStep is given the last vertex and the pointer position.
		If (KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
			mArrowObject.AngleByStep(mcurX, mcurY, X, Y)
		End If

		map_x = GetMapX(X)
		map_y = GetMapY(Y)
		If Not mObjectCommon.NewDrawClass Is Nothing Then
			' The vertex test uses mapped coordinates, while the segment itself is drawn in raw
			' control coordinates.
			If Not mPolygonObject.CanAddPolygonVertex(mObjectCommon.NewDrawClass, map_x, map_y) Then
				g.ReleaseHdc(hDc)
				g.Dispose()
				Exit Function
			End If
		End If
		map_x = (X)
		map_y = (Y)
		mPolygonObject.m_AddPolygonPoint.x = (X)
		mPolygonObject.m_AddPolygonPoint.y = (Y)

		' Saves the device context's raster mode before changing it and restores it at the end, so
		' later GDI drawing on this context is not affected.
		OldDrawMode = cAPIFunctions.GetROP2(hDc)
		cAPIFunctions.SetROP2(hDc, 6)
		NewPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
		OldPen = cAPIFunctions.SelectObject(hDc, NewPen)

		cAPIFunctions.MoveToEx(hDc, (mcurX), (mcurY), pt)
		cAPIFunctions.LineTo(hDc, (map_x), (map_y))

		' Selects the old pen back before deleting the new one, so the pen is not deleted while it
		' is still selected into the context.
		cAPIFunctions.SelectObject(hDc, OldPen)
		cAPIFunctions.DeleteObject(NewPen)
		cAPIFunctions.SetROP2(hDc, OldDrawMode)
		g.ReleaseHdc(hDc)
		g.Dispose()

		DrawPolygonBorderLine = True
	End Function

	'    '縁トリミング移動ラインを描画する
	Private Sub DrawEdgeTrimMoveLine(ByVal g As System.Drawing.Graphics, ByVal PicRect As cAPIFunctions.RECTEx, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
		' L is the smallest distance, before scaling by tmpPageScale, that the dragged edge must
		' keep from the opposite edge.
		Dim L As Single
		Dim hDc As Integer

		L = 10
		hDc = CInt(g.GetHdc())

		Select Case emEdgeTrimKind
			Case frmPanoramaSave.EnumTrimKind.MM_TrimLeft
				' X is in control coordinates and PicRect in scrolled content coordinates, so X +
				' Xorg is compared. The left edge cannot go past the image's left side or come
				' within L * tmpPageScale of its right side.
				If (X + Xorg) <= PicRect.intLeft Then
					X = PicRect.intLeft - Xorg
				End If
				If (X + Xorg) > PicRect.intRight - (L * tmpPageScale) Then
					X = PicRect.intRight - (L * tmpPageScale) - Xorg
				End If
				' The vertical line runs the full height of the image, shifted into control
				' coordinates by -Yorg.
				TrimDrawLine(hDc, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimRight
				If (X + Xorg) >= PicRect.intRight Then
					X = PicRect.intRight - Xorg
				End If
				' A right edge dragged too far left is pushed back to L * tmpPageScale past the
				' image's left side.
				If (PicRect.intLeft + (L * tmpPageScale)) > (X + Xorg) Then
					X = PicRect.intLeft + (L * tmpPageScale) - Xorg
				End If
				TrimDrawLine(hDc, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimTop
				If (Y + Yorg) <= PicRect.intTop Then
					Y = PicRect.intTop - Yorg
				End If
				If (Y + Yorg) > PicRect.intBottom - (L * tmpPageScale) Then
					Y = PicRect.intBottom - (L * tmpPageScale) - Yorg
				End If
				TrimDrawLine(hDc, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimBottom
				If (Y + Yorg) >= PicRect.intBottom Then
					Y = PicRect.intBottom - Yorg
				End If
				If (PicRect.intTop + (L * tmpPageScale)) > (Y + Yorg) Then
					Y = PicRect.intTop + (L * tmpPageScale) - Yorg
				End If
				TrimDrawLine(hDc, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
		End Select
		' The HDC taken at the start is released only here; no GDI+ drawing is done on g while it
		' is held.
		g.ReleaseHdc(hDc)
	End Sub

	'縁トリミングアイコンを表示する
	Private Sub DrawEdgeTrimIcon(ByVal g As System.Drawing.Graphics, ByVal PicRect As cAPIFunctions.RECTEx, ByVal Xorg As Single, ByVal Yorg As Single)
		' Draws the four edge handles, each centered on its side of PicRect, and a gray dashed
		' frame around the image.
		Dim W As Single
		Dim H As Single
		Dim x As Single
		Dim y As Single
		Dim obj As System.Drawing.Icon
		Dim pn As System.Drawing.Pen
		Dim pX As Integer '描画位置X座標
		Dim pY As Integer '描画位置Y座標
		Dim pW As Integer '描画幅
		Dim pH As Integer '描画高さ

		'左
		obj = My.Resources.トリミングL
		W = obj.Width
		H = obj.Height
		x = -Xorg + PicRect.intLeft
		' Centers the icon vertically. With top 0, bottom 300, an icon height of 32 and no scroll,
		' y is 134.
		y = -Yorg + PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2)
		g.DrawIcon(obj, CInt(x), CInt(y))
		obj.Dispose()
		'右
		obj = My.Resources.トリミングR
		W = obj.Width
		H = obj.Height
		' The right icon is drawn with its right edge touching the image's right side, so it stays
		' inside the image.
		x = -Xorg + PicRect.intRight - W
		y = -Yorg + PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2)
		g.DrawIcon(obj, CInt(x), CInt(y))
		obj.Dispose()
		'上
		obj = My.Resources.トリミングU
		W = obj.Width
		H = obj.Height
		x = -Xorg + PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2)
		y = -Yorg + PicRect.intTop
		g.DrawIcon(obj, CInt(x), CInt(y))
		obj.Dispose()
		'下
		obj = My.Resources.トリミングD
		W = obj.Width
		H = obj.Height
		x = -Xorg + PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2)
		y = -Yorg + PicRect.intBottom - H
		g.DrawIcon(obj, CInt(x), CInt(y))
		obj.Dispose()
		'矩形

		pX = CInt(-Xorg + PicRect.intLeft)
		' The frame is 1 unit smaller than the rectangle in width and height, so its right and
		' bottom lines stay inside PicRect.
		pY = CInt(-Yorg + PicRect.intTop)
		pW = PicRect.intRight - PicRect.intLeft - 1
		pH = PicRect.intBottom - PicRect.intTop - 1

		pn = New System.Drawing.Pen(System.Drawing.Color.Gray, 1)
		' Dashes of 3 units drawn and 3 left empty.
		pn.DashPattern = New Single(){3, 3}
		g.DrawRectangle(pn, New System.Drawing.Rectangle(pX, pY, pW, pH))
		pn.Dispose()

	End Sub

	''' <summary>
	''' Hit-tests the four edge icons in the order left, right, top, bottom, sets the matching split
	''' cursor and returns that edge. If none is hit, no cursor is set and the enum's default value
	''' is returned.
	''' </summary>
	Private Function IsEdgeTrimIconSelected(ByVal X As Single, ByVal Y As Single) As EnumTrimKind

		Dim W As Single
		Dim H As Single
		Dim X1 As Single
		Dim Y1 As Single
		Dim RVal As System.Drawing.RectangleF
		Dim PicRect As cAPIFunctions.RECTEx
		Dim obj As System.Drawing.Icon

		'==============================================================================================================================================
		obj = My.Resources.トリミングD
		PicRect = GetPicRect()
		' Adds the scroll offsets so the point is in the same content coordinates as GetPicRect.
		X = X + HScrollValue
		Y = Y + VScrollvalue

		' One icon's size is used for all four hit boxes, so they match the drawn icons only when
		' all four icons are this size.
		W = obj.Width
		H = obj.Height
		obj.Dispose()

		X1 = (PicRect.intLeft)
		Y1 = (PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2))
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		' On a small image the boxes can overlap; the earlier test wins.
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.VSplit
			IsEdgeTrimIconSelected = EnumTrimKind.MM_TrimLeft
			Exit Function
		End If

		X1 = (PicRect.intRight - W)
		Y1 = (PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2))
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.VSplit
			IsEdgeTrimIconSelected = EnumTrimKind.MM_TrimRight
			Exit Function
		End If

		X1 = (PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2))
		Y1 = (PicRect.intTop)
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.HSplit
			IsEdgeTrimIconSelected = EnumTrimKind.MM_TrimTop
			Exit Function
		End If

		X1 = (PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2))
		Y1 = (PicRect.intBottom - H)
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.HSplit
			IsEdgeTrimIconSelected = EnumTrimKind.MM_TrimBottom
			Exit Function
		End If

		'==============================================================================================================================================
	End Function

	'縁トリミングカーソルを表示する
	Private Sub SetEdgeTrimCursor(ByVal Pict As System.Windows.Forms.PictureBox, ByVal PicRect As cAPIFunctions.RECTEx, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single)

		' Uses the same hit boxes as IsEdgeTrimIconSelected but takes the rectangle and scroll
		' offsets as parameters, and returns the cursor to Default when no icon is hit.
		Dim W As Single
		Dim H As Single
		Dim X1 As Single
		Dim Y1 As Single
		Dim RVal As System.Drawing.RectangleF
		Dim obj As System.Drawing.Icon
		obj = My.Resources.トリミングD
		' Xorg and Yorg are the scroll offsets, turning the control point into content
		' coordinates.
		X = X + Xorg
		Y = Y + Yorg

		W = obj.Width
		H = obj.Height
		obj.Dispose()

		X1 = (PicRect.intLeft)
		Y1 = (PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2))
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.VSplit
			Exit Sub
		End If

		X1 = (PicRect.intRight - W)
		Y1 = (PicRect.intTop + ((PicRect.intBottom - PicRect.intTop - H) / 2))
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.VSplit
			Exit Sub
		End If

		X1 = (PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2))
		Y1 = (PicRect.intTop)
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.HSplit
			Exit Sub
		End If

		X1 = (PicRect.intLeft + ((PicRect.intRight - PicRect.intLeft - W) / 2))
		Y1 = (PicRect.intBottom - H)
		RVal = New System.Drawing.RectangleF(X1, Y1, W, H)
		If RVal.Contains(X, Y) Then
			Pict.Cursor = System.Windows.Forms.Cursors.HSplit
			Exit Sub
		End If
		' Only reached when the pointer is over none of the four boxes.
		Pict.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>
	''' Commits the current gesture. Flags are checked in order: rectangle drawn, rectangle moved,
	''' polygon vertex, polygon moved, lasso finished, lasso moved, edge trim, and finally the reset
	''' after a plain click or pan.
	''' </summary>
	Private Sub Pict_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseUp
		'**************************************************
		'**機能 : トリミング範囲を作図する
		'========================================================================================
		Dim X As Single = e.X
		Dim Y As Single = e.Y

		'トリミング範囲設定処理時
		If FlagTrimDraw = True And FlagTrimMove = False Then
			'    '縦、横のサイズが０でない時
			If (mObjectCommon.m_MouseDownX + HScrollValue <> (X + HScrollValue)) And (mObjectCommon.m_MouseDownY + VScrollvalue <> Y + VScrollvalue) Then
				' A rectangle is stored only if the drag moved on both axes; a click or a drag
				' along one axis only clears FlagTrimDraw. Both corners are passed in content
				' coordinates.
				RegTrimRect(mObjectCommon.m_MouseDownX + HScrollValue, mObjectCommon.m_MouseDownY + VScrollvalue, X + HScrollValue, Y + VScrollvalue)
				FlagTrimShown = True
				Timer2.Enabled = True
			End If
			FlagTrimDraw = False
			'トリミング位置変更処理時
		ElseIf FlagTrimShown = True And FlagTrimMove = True Then
			' Stores the rectangle that the move left in TrimMoveRect and clears the move flags,
			' so the next drag must arm a move again.
			FlagTrimMove = False
			RegTrimRect(TrimMoveRect.intLeft, TrimMoveRect.intTop, TrimMoveRect.intRight, TrimMoveRect.intBottom)
			Timer2.Enabled = True
			FlagTrimMove = False
			FlagTrimMoveReady = False
			'トリミング多角形範囲設定処理時
		Else
			If FlagTrimPolygonDraw = True Then
				' Each mouse-up while drawing counts as one vertex. The first one (index 0) is
				' always stored; later ones only if the last preview segment was drawn.
				mPolygonObject.m_PolygonIndex = mPolygonObject.m_PolygonIndex + 1
				If mPolygonObject.m_PolygonIndex = 0 Or FlagAddPointToPolygon Then
					RegTrimPolygonClass()
				End If
				'トリミング多角形位置変更処理時
			Else
				If FlagTrimPolygonShown = True And FlagTrimPolygonMove = True Then
					' The polygon is updated as a whole when the move mode is mm_MoveAllPoint or
					' no vertex index is set; otherwise only one vertex is updated.
					If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
						TrimRenewalAllPointPolygonClass(cPublicVar.m_TrimPolygon)
					Else
						If mPolygonObject.m_PolygonIndex = -1 Then
							TrimRenewalAllPointPolygonClass(cPublicVar.m_TrimPolygon)
						Else
							TrimRenewalOnePointPolygonClass()
						End If
					End If
					Timer2.Enabled = True
					FlagTrimPolygonMove = False
					FlagTrimPolygonMoveReady = False
				Else
					If FlagTrimLassoDraw = True Then
						Pict.Cursor = System.Windows.Forms.Cursors.Default
						' The pen cursor is released before the lasso is finished.
						cCustomCursor.DestroyCursor(cCustomCursor.m_PencurPtr, cCustomCursor.m_PenCursor)
						TrimLassoEnd()
					Else
						'トリミングラッソー位置変更処理時
						If FlagTrimLassoShown = True And FlagTrimLassoMove = True Then
							TrimRenewalAllPointPolygonClass(cPublicVar.m_TrimLasso)
							Timer2.Enabled = True
							FlagTrimLassoMove = False
							FlagTrimLassoMoveReady = False
						Else

							If emFlagEdgeTrimMode = True Then                                      '縁トリミングモード時
								' Crops the bitmap at the release point, then ResetEdgeTrim is
								' called.
								EdgeTrimPic(X, Y)
								ResetEdgeTrim()

							Else
								FlagTrimMove = False
								If FlagTrimShown = True Then
									CType(sender, System.Windows.Forms.PictureBox).Refresh()
									Timer2.Enabled = True
								ElseIf FlagTrimPolygonShown = True Then
									CType(sender, System.Windows.Forms.PictureBox).Refresh()
									Timer2.Enabled = True
								End If
								CType(sender, System.Windows.Forms.PictureBox).Cursor = System.Windows.Forms.Cursors.Default
								' Both pan flags are cleared so later moves without the pan setup
								' do not scroll.
								FlagPicMoveX = False
								FlagPicMoveY = False
								FlagScroll = False
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Turns the release point into a bitmap coordinate and cuts away the part beyond the edge
	''' being dragged, using emEdgeTrimKind. Only the chosen side changes; the crop rectangle keeps
	''' the other three sides of the bitmap.
	''' </summary>
	Private Sub EdgeTrimPic(ByVal X As Single, ByVal Y As Single)
		Dim PicRect As cAPIFunctions.RECTEx
		Dim mRate As Single
		Dim PictRate As Single
		Dim TmpRect As cAPIFunctions.RECTEx
		Dim tbmpFileName As String
		Dim NewhBitmap As Integer
		Dim Xorg As Single
		Dim Yorg As Single

		Dim L As Single = 10
		' PicRect is in scrolled content coordinates and X, Y in control coordinates.
		Xorg = HScrollValue
		Yorg = VScrollvalue
		PicRect = GetPicRect()
		' mRate sets the smallest allowed distance to the opposite side. With PictW 400 and bW
		' 2000, L * mRate is 2 units.
		mRate = PictW / bW

		Dim xx As Single = X + Xorg
		Dim yy As Single = Y + Yorg

		' Uses the same clamping as DrawEdgeTrimMoveLine, so the cut lands where the drag line was
		' shown.
		Select Case emEdgeTrimKind
			Case frmPanoramaSave.EnumTrimKind.MM_TrimLeft
				If xx <= PicRect.intLeft Then
					xx = PicRect.intLeft
				End If
				If xx > PicRect.intRight - (L * mRate) Then
					xx = PicRect.intRight - (L * mRate)
				End If
			Case frmPanoramaSave.EnumTrimKind.MM_TrimRight
				If xx >= PicRect.intRight Then
					xx = PicRect.intRight
				End If
				If PicRect.intLeft + (L * mRate) > xx Then
					xx = PicRect.intLeft + (L * mRate)
				End If
			Case frmPanoramaSave.EnumTrimKind.MM_TrimTop
				If yy <= PicRect.intTop Then
					yy = PicRect.intTop
				End If
				If yy > PicRect.intBottom - (L * mRate) Then
					yy = PicRect.intBottom - (L * mRate)
				End If
			Case frmPanoramaSave.EnumTrimKind.MM_TrimBottom
				If yy >= PicRect.intBottom Then
					yy = PicRect.intBottom
				End If
				If PicRect.intTop + (L * mRate) > yy Then
					yy = PicRect.intTop + (L * mRate)
				End If
		End Select
		' Converts from display to bitmap pixels. With PicRect left 100, right 500 and bW 2000,
		' PictRate is 0.2, so xx = 300 becomes (300 - 100) / 0.2 = 1000.
		PictRate = CSng(PicRect.intRight - PicRect.intLeft) / bW
		xx = (xx - PicRect.intLeft) / PictRate
		yy = (yy - PicRect.intTop) / PictRate
		Select Case emEdgeTrimKind
			Case frmPanoramaSave.EnumTrimKind.MM_TrimLeft
				' A left trim keeps columns from xx to bW at full height. Right, top and bottom
				' keep the matching remaining part.
				cAPIFunctions.SetRect(TmpRect, CInt(xx), 0, bW, bH)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimRight
				cAPIFunctions.SetRect(TmpRect, 0, 0, CInt(xx), bH)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimTop
				cAPIFunctions.SetRect(TmpRect, 0, CInt(yy), bW, bH)
			Case frmPanoramaSave.EnumTrimKind.MM_TrimBottom
				cAPIFunctions.SetRect(TmpRect, 0, 0, bW, CInt(yy))
		End Select

		'    'トリミング処理
		NewhBitmap = cDrawPicture.CutBitmap(hBitmap, TmpRect.intLeft, TmpRect.intTop, TmpRect.intRight, TmpRect.intBottom)
		' A zero handle means the cut failed, and the current bitmap is left unchanged.
		If NewhBitmap <> 0 Then
			tbmpFileName = "トリミング"
			RenewalPict(NewhBitmap, hBitmap, tbmpFileName)
		End If
	End Sub

	''' <summary>
	''' Replaces the form's bitmap with NewhBitmap. OldhBitmap is ByRef and is given the hBitmap
	''' field, so that field is freed and zeroed, then set to the new handle. Callers must pass a
	''' valid new handle, because the old one is gone once this runs.
	''' </summary>
	Private Sub RenewalPict(ByVal NewhBitmap As Integer, ByRef OldhBitmap As Integer, ByVal strCommandName As String)
		'**************************************************
		'**機能 : 修正画像を画面に作成する
		'**                                               
		'入力 : NewhBitmap    :修正画像のビットマップハンドル
		'       OldhBitmap    :更新前のビットマップハンドル
		'**                                               
		'出力 : ---                                     
		'========================================================================================
		If OldhBitmap <> 0 Then
			'    '旧ビットマップファイルを削除
			cAPIFunctions.DeleteObject(OldhBitmap)
			' Setting the ByRef argument to zero keeps the field from holding a deleted handle
			' until it is reassigned below.
			OldhBitmap = 0
		End If

		'新しい画像を履歴に保存する
		SetPreFile(NewhBitmap, strCommandName, True)

		'新しい画像のビットマップハンドルを格納する。
		hBitmap = NewhBitmap
		' bW and bH must be refreshed before FixChangeSizeRate and the redraw, because the scale
		' and the edge-trim math read them.
		GetBitmapSize(NewhBitmap, bW, bH)
		FixChangeSizeRate()
		縮小描画(True)                                                  '画像の再描画を行う
	End Sub

	''' <summary>
	''' Crops the bitmap to the stored rectangle selection when one is shown and not empty. The
	''' rectangle's corners go straight to CutBitmap.
	''' </summary>
	Private Sub mnuTrim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrim.Click
		'**************************************************
		'**機能 : 範囲トリミングサブルーチン
		'**                                               
		'入力 : ---                                     
		'**                                               
		'出力 : ---                                     
		'========================================================================================
		Dim hBitmap1 As Integer '切り取り領域のビットマップハンドル
		'    同一タスク内のサブクラス化されたウィンドウのメッセージを処理する
		System.Windows.Forms.Application.DoEvents()
		'范囲指定トリミング
		If FlagTrimShown = True Then
			'    '元エリア選択時
			'    '切り取り領域が0でない時
			If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) = 0 Then
				' IsRectEmpty returns 0 for a rectangle with area, so only that case gets this
				' far.
				System.Windows.Forms.Application.DoEvents()
				hBitmap1 = cDrawPicture.CutBitmap(hBitmap, cPublicVar.m_TrimRect.intLeft, cPublicVar.m_TrimRect.intTop, cPublicVar.m_TrimRect.intRight, cPublicVar.m_TrimRect.intBottom)
				' Only a successful cut replaces the picture; on failure hBitmap is untouched.
				If hBitmap1 <> 0 Then
					Dim strFileName As String
					strFileName = "トリミング"
					RenewalPict(hBitmap1, hBitmap, strFileName)
				End If
				' The selection is cleared after any attempt on a non-empty rectangle, whether or
				' not the cut worked.
				SetTrimEmpty()
			End If
		End If
	End Sub

End Class
End Namespace
