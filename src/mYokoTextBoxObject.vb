' Hit-tests, draws and tracks the selection frame of text-box objects on a PictureBox canvas. Each
' object's page coordinates (PL, pt, pW, pH) become screen pixels by scaling with
' GetPageScaleExtend and adding Xorg/Yorg, and an AutoSize box swaps its stored size for a
' measured one. IsYokoTextBoxSelected finds the clicked box. CursorInYokoTextBox records which
' handle, interior or outer band is under the pointer in YokoTextHandlePos. TextBoxDrawMoveLine
' and SetTextBoxRect read that value with the mouse-down point to preview and then commit a moved
' or resized rectangle, so the cursor test must run first. DrawTextBoxBorderLine draws the rubber
' band while a new box is dragged out.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Module mYokoTextBoxObject

	''' <summary>
	''' Set to mm_Move by IsYokoTextBoxSelected when the click lands on the band around a selected
	''' box; DrawTextBoxHandle reads it to choose a hatched frame (mm_Input) or a dotted frame
	''' (mm_Move).
	''' </summary>
	Public TextBoxSelectedMode As SelectedMode
	''' <summary>
	''' Both arrays are indexed by Index (0 or 1); YokoTextBoxNum(Index) is the highest key checked
	''' in colYokoTextBox(Index), whose keys are the strings "1" to that count.
	''' </summary>
	Public YokoTextBoxNum(1) As Integer
	''' <summary>
	''' With exactly one selected object (upper bound 0), an interior drag is previewed and
	''' committed only while this is True; with more selected objects it always is.
	''' </summary>
	Public FlagCtrlMove As Boolean
	
	''' <summary>
	''' Written by CursorInYokoTextBox and read by TextBoxDrawMoveLine and SetTextBoxRect when their
	''' CP argument is True.
	''' </summary>
	Public YokoTextHandlePos As TextBoxHandlePos
	Public colYokoTextBox(1) As Collections.Hashtable
	
	''' <summary>
	''' Returns True, with cNum set, only for a click on the band just outside an already selected
	''' box. A hit inside a box returns False but leaves the topmost hit in
	''' SelectedObjectNumCandidate(1) with mode mm_Input for the caller to use.
	''' </summary>
	Public Function IsYokoTextBoxSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
		
		Dim BT As Single
		Dim DeflateBT As Single
		Dim lXZ As Integer
		Dim i As Integer
		Dim lNum As Integer
		Dim lColor As Integer
		Dim RectHandle2 As RECTEx
		Dim RectClick As RECTEx
		Dim boolBackObjectEnable As Boolean
		Dim BackImageData As cClipPic
		Dim PageScaleExtend2 As Single
		
		boolBackObjectEnable = IsfrmBKBoardAutoShapeDrawShown
		BackImageData = GetBKBoardObject(Index)
		PageScaleExtend2 = GetPageScaleExtend(Pict)
		
		' -1 marks that no box was hit; it stays so when every box misses.
		SelectedObjectNumCandidate(1) = -1
		
		lNum = YokoTextBoxNum(Index)
		
		' A key missing from the Hashtable yields Nothing, and that index is skipped.
		For i = 1 To lNum
			Dim TextBoxDrawObj As cTextBox
			Dim CellX, CellY, CellX2, CellY2 As Single
			TextBoxDrawObj = colYokoTextBox(Index).Item(CStr(i))
			If Not TextBoxDrawObj Is Nothing Then
				' When boolBackObjectEnable is False, boxes flagged FlagBKBoard are not
				' hit-testable; when it is True, boxes registered as members of the board object
				' are skipped instead.
				If boolBackObjectEnable = False Then
					If TextBoxDrawObj.FlagBKBoard = True Then
						TextBoxDrawObj = Nothing
						Continue For
					End If
				Else
					If IsReggedBKBoardObjectMember(BackImageData, EnumObjectSelect.mm_YokoTextBox, i) Then
						TextBoxDrawObj = Nothing
						Continue For
					End If
				End If
				
				With TextBoxDrawObj
					CellX = Xorg + .PL * PageScaleExtend2
					CellY = Yorg + .pt * PageScaleExtend2
					CellX2 = Xorg + (.PL + .pW) * PageScaleExtend2
					CellY2 = Yorg + (.pt + .pH) * PageScaleExtend2
					
					lColor = retColor(.BackColorIndex)
					
					BT = retLineWeight(.LineWeightIndex)
				End With
				
				' For an AutoSize box the measured size replaces the stored width and height, so
				' the hit area matches what is drawn.
				If TextBoxDrawObj.AutoSize = True Then
					Dim sz As System.Drawing.Size
					sz = GetAutoSizeTextBox(TextBoxDrawObj, PageScaleExtend2, EnumObjectSelect.mm_YokoTextBox)
					CellX2 = CellX + sz.Width
					CellY2 = CellY + sz.Height
				End If
				
				SetRect(RectClick, CInt(CellX), CInt(CellY), CInt(CellX2), CInt(CellY2))
				
				' The hit rectangle grows by half the line width in pixels so clicks on a thick
				' border count, never by less than 1; a computed 0.75 becomes 1.
				DeflateBT = BT * CPointToPixelX / 2
				If DeflateBT < 1 Then DeflateBT = 1
				
				InflateRect(RectClick, CInt(DeflateBT), CInt(DeflateBT))
				
				If PtInRect(RectClick, CInt(X), CInt(Y)) Then
					' lXZ starts at 0 and only a strictly greater Zorder replaces the candidate,
					' so among overlapping hits the highest Zorder wins and a tie keeps the lower
					' index.
					If TextBoxDrawObj.Zorder > lXZ Then
						lXZ = TextBoxDrawObj.Zorder
						SelectedObjectNumCandidate(1) = i
						TextBoxModeCandidate(1) = SelectedMode.mm_Input
					End If
					'Is just side of a TextObject
				ElseIf SelectedObjectClassIncludeNum(EnumObjectSelect.mm_YokoTextBox, i) Then 
					' The band is the hit rectangle inflated by 2*HandleBT on every side; a point
					' in it but outside the hit rectangle is a grab on the frame and returns at
					' once.
					CopyRect(RectHandle2, RectClick)
					InflateRect(RectHandle2, CInt(2 * HandleBT), CInt(2 * HandleBT))
					If PtInRect(RectHandle2, CInt(X), CInt(Y)) Then
						If PtInRect(RectClick, CInt(X), CInt(Y)) = 0 Then
							IsYokoTextBoxSelected = True
							TextBoxSelectedMode = SelectedMode.mm_Move
							TextBoxDrawObj = Nothing
							cNum = i
							Exit Function
						End If
					End If
				End If
				TextBoxDrawObj = Nothing
			End If
		Next i
		IsYokoTextBoxSelected = False
		
	End Function
	
	''' <summary>
	''' g and pHDC are ByRef and are replaced: the incoming HDC is released, and when the picture
	''' has an Image, g is disposed and a new Graphics and HDC come from one of three forms;
	''' otherwise a fresh HDC is taken from the same g. Callers must keep using the returned pair.
	''' The frame is drawn in R2_NOT mode, clipped to a ring around the box, and eight white handles
	''' follow.
	''' </summary>
	Public Sub DrawTextBoxHandle(ByVal Pict As PictureBox, ByRef g As System.Drawing.Graphics, ByRef pHDC As Integer, ByVal cObject As cTextBox, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjectType As EnumObjectSelect)
		
		Dim inOldPen As Integer
		Dim inCreatePen As Integer
		Dim inNewBrush As Integer
		Dim inOldBrush As Integer
		Dim intPenStyle As cPenStyle
		Dim lWidth As Single
		Dim lColor As Integer
		Dim Org2ROP As Integer
		Dim rectHandle2 As RECTEx
		Dim sz As Size
		
		Dim BT As Single
		Dim lY As Integer
		Dim rgnDraw, rgnHandle, rgnInflate As Integer
		Dim lXZ As Integer
		Dim OLst As System.Drawing.Point
		
		Dim SX, SY, EX, EY As Single
		Dim EndX, EndY As Single
		Dim W, H As Integer
		Dim BT2 As Single
		Dim FontSize As Single
		Dim PageScaleExtend As Single
		PageScaleExtend = GetPageScaleExtend(Pict)
		
		
		' The HDC must be released before g is disposed or asked for a new HDC.
		g.ReleaseHdc(pHDC)
		
		If Pict.Image Is Nothing = False Then
			g.Dispose()
			If IsFormShown("CommentInfo") And Not IsfrmBKBoardAutoShapeDrawShown Then
				g = CommentInfo.GetGraphicsByAPIImage(CommentInfo.GetSelectedIndex, pHDC)
				
			ElseIf IsFormShown("frmThumbNailPicEdit") = True 
				g = frmThumbNailPicEdit.GetGraphicsByAPIImage(0, pHDC)
				
			Else
				g = frmBKBoardAutoShapeDraw.GetGraphicsByAPIImage(0, pHDC)
			End If
		Else
			pHDC = g.GetHdc().ToInt32
		End If
		
		With cObject
			SX = Xorg + .PL * PageScaleExtend
			SY = Yorg + .pt * PageScaleExtend
			EX = .pW * PageScaleExtend
			EY = .pH * PageScaleExtend
			
			If .AutoSize = True Then
				' Scaled font size has a floor of 3.5; RectFontSize 10 at scale 0.25 gives 2.5,
				' which becomes 3.5. In move mode the caller's ObjectType picks the measuring
				' rule, otherwise mm_YokoTextBox is used.
				FontSize = cObject.RectFontSize * PageScaleExtend
				If FontSize < 3.5 Then
					FontSize = 3.5
				End If
				
				If TextBoxSelectedMode = SelectedMode.mm_Move Then
					GetTextBoxSize(cObject, FontSize, sz, ObjectType)
				Else
					GetTextBoxSize(cObject, FontSize, sz, EnumObjectSelect.mm_YokoTextBox)
				End If
				EX = sz.Width
				EY = sz.Height
			End If
			
			EndX = SX + EX
			EndY = SY + EY
			' W and H are the box size plus 2*HandleBT and serve as loop extents for the hatching
			' and the dots.
			W = CInt(EX + HandleBT * 2)
			H = CInt(EY + HandleBT * 2)
			
			intPenStyle = .PenStyle
			lWidth = retLineWeight(.LineWeightIndex)
			lColor = retColor(.LineColorIndex)
		End With
		
		'InflateRgnは叩き台（実際に領域が作られるのはrgnHandle)
		rgnInflate = CreateRectRgn(CInt(SX - 2 * HandleBT), CInt(SY - 2 * HandleBT), CInt(EndX + 2 * HandleBT), CInt(EndY + 2 * HandleBT))
		' Half the pen width in pixels, separately for X and Y, gives the inner edge of the ring
		' so the box's own border is not overdrawn.
		BT = lWidth * CPointToPixelX / 2
		BT2 = lWidth * CPointToPixelY / 2
		'ペン幅の大きさがピクセル以下なら1を入れる
		If BT < 1 Then BT = 1
		If BT2 < 1 Then BT2 = 1
		rgnHandle = CreateRectRgn(CInt(SX - BT), CInt(SY - BT2), CInt(EndX + BT), CInt(EndY + BT2))
		rgnDraw = CreateRectRgn(CInt(SX), CInt(SY), CInt(EndX), CInt(EndY))
		
		' Mode 3 is RGN_XOR: the outer rectangle minus the inner one leaves a ring, stored in
		' rgnDraw and used as the clip. The return value is discarded and lXZ is reused as a loop
		' counter.
		lXZ = CombineRgn(rgnDraw, rgnInflate, rgnHandle, 3)
		
		SelectClipRgn(pHDC, rgnDraw)
		
		Org2ROP = GetROP2(pHDC)
		
		' Under R2_NOT, lines invert the pixels beneath them whatever the pen color, so the frame
		' stays visible on any background.
		Call SetROP2(pHDC, R2_NOT)
		If TextBoxSelectedMode = SelectedMode.mm_Input Then
			Dim inCreateDot As Integer
			Dim inOldDot As Integer
			
			inCreateDot = CreatePen(PS_SOLID, 1, FromColor(System.Drawing.Color.Black))
			inOldDot = SelectObject(pHDC, inCreateDot)
			
			' Diagonal hatching: each line runs from lXZ pixels right of the band's top-left
			' corner to lXZ pixels below it, every 4 pixels. The range W+H+4*HandleBT lets the
			' diagonals sweep past the bottom-right corner, and the clip keeps only the ring. With
			' HandleBT 3 and a 100×40 box, W is 106, H is 46 and the loop runs to 164.
			For lXZ = 1 To CInt(W + H + HandleBT * 4) Step 4
				MoveToEx(pHDC, CInt(SX - HandleBT * 2 + lXZ), CInt(SY - HandleBT * 2), OLst)
				LineTo(pHDC, CInt(SX - HandleBT * 2), CInt(SY - HandleBT * 2 + lXZ))
			Next 
			Call SelectObject(pHDC, inOldDot)
			Call DeleteObject(inCreateDot)
		ElseIf TextBoxSelectedMode = SelectedMode.mm_Move Then 
			Dim inCreateDot As Integer
			Dim inOldDot As Integer
			
			' Move mode marks the ring with single pixels every 2 pixels in four strips (top,
			' bottom, left, right), each 2*HandleBT wide, with offsets measured from the band's
			' top-left corner.
			inCreateDot = CreatePen(PS_SOLID, 2, FromColor(System.Drawing.Color.Black))
			inOldDot = SelectObject(pHDC, inCreateDot)
			
			'上の線の点
			For lXZ = CInt(HandleBT * 2) To W Step 2
				For lY = 0 To CInt(HandleBT * 2) Step 2
					SetPixelV(pHDC, CInt(SX - HandleBT * 2 + lXZ), CInt(SY - HandleBT * 2 + lY), RGB(0, 0, 0))
				Next 
			Next 
			
			
			'下の線の点
			For lXZ = CInt(HandleBT * 2) To W Step 2
				For lY = H To CInt(H + HandleBT * 2) Step 2
					SetPixelV(pHDC, CInt(SX - HandleBT * 2 + lXZ), CInt(SY - HandleBT * 2 + lY), RGB(0, 0, 0))
				Next 
			Next 
			
			'左端の線の点
			For lXZ = 0 To CInt(HandleBT * 2) Step 2
				For lY = CInt(HandleBT * 2) To H Step 2
					SetPixelV(pHDC, CInt(SX - HandleBT * 2 + lXZ), CInt(SY - HandleBT * 2 + lY), RGB(0, 0, 0))
				Next 
			Next 
			
			'右端の線の点
			For lXZ = W To CInt(W + HandleBT * 2) Step 2
				For lY = CInt(HandleBT * 2) To H Step 2
					SetPixelV(pHDC, CInt(SX - HandleBT * 2 + lXZ), CInt(SY - HandleBT * 2 + lY), RGB(0, 0, 0))
				Next 
			Next 
			
			Call SelectObject(pHDC, inOldDot)
			Call DeleteObject(inCreateDot)
		End If
		
		' The clip and ROP are restored and the regions freed before the handles are drawn, so the
		' handles are painted normally and unclipped.
		SelectClipRgn(pHDC, 0)
		
		DeleteObject(rgnInflate)
		DeleteObject(rgnHandle)
		DeleteObject(rgnDraw)
		Call SetROP2(pHDC, Org2ROP)
		
		inNewBrush = CreateSolidBrush(RGB(255, 255, 255))
		inOldBrush = SelectObject(pHDC, inNewBrush)
		
		If TextBoxSelectedMode = SelectedMode.mm_Input Then
			'若干大きめにする
			inCreatePen = SetPenStyle(intPenStyle, lWidth, lColor)
			inOldPen = SelectObject(pHDC, inCreatePen)
			
			SetRect(rectHandle2, CInt(SX), CInt(SY), CInt(EndX), CInt(EndY))
			InflateRect(rectHandle2, CInt(lWidth * CPointToPixelX / 2), CInt(lWidth * CPointToPixelY / 2))
			
			'更に選択枠を現す実線を描く
			Call DrawRectangle(pHDC, rectHandle2)
			
			Call SelectObject(pHDC, inOldPen)
			Call DeleteObject(inCreatePen)
			
		End If
		
		' Handles are filled with the white brush selected above. The same NoNHandleRect calls and
		' arguments appear in CursorInYokoTextBox, so drawn handles and hit areas coincide; change
		' both together.
		With No1HandleRect(SX - HandleBT, SY - HandleBT, EndX, EndY)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No2HandleRect(SX, SY - HandleBT, EndX, EndY)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		
		With No3HandleRect(SX, SY - HandleBT, EndX + HandleBT, EndY)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No4HandleRect(SX, SY, EndX + HandleBT, EndY)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No5HandleRect(SX, SY, EndX + HandleBT, EndY + HandleBT)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No6HandleRect(SX, SY, EndX, EndY + HandleBT)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No7HandleRect(SX - HandleBT, SY, EndX, EndY + HandleBT)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		With No8HandleRect(SX - HandleBT, SY, EndX, EndY)
			Call RectangleEx(pHDC, .intLeft, .intTop, .intRight, .intBottom)
		End With
		
		
		Call SelectObject(pHDC, inOldBrush)
		Call DeleteObject(inNewBrush)
		
	End Sub
	
	''' <summary>
	''' Works only when the selected object objNum has class mm_YokoTextBox. A grouped object gets
	''' only an interior test with the SizeAll cursor. Otherwise handles 1 to 8 are tested in order,
	''' then the interior (IBeam, or DragCopyCursor with Ctrl), then the 2*HandleBT band (mm_Trim).
	''' The first match wins and sets YokoTextHandlePos; with no match the result is False and the
	''' position is left as it was.
	''' </summary>
	Public Function CursorInYokoTextBox(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
		
		Dim sl As Single
		Dim st As Single
		Dim sr As Single
		Dim sb As Single
		
		Dim RectHandle As RECTEx
		
		Dim objOwner As Object
		Dim eType As EnumObjectSelect
		objOwner = GetSelectedObjectClass(Index, objNum)
		eType = SelectedObjectClass(0, objNum)
		' With no object the function exits returning its default, False.
		If objOwner Is Nothing = True Then Exit Function
		
		Dim PageScaleExtend As Single
		
		If eType = EnumObjectSelect.mm_YokoTextBox Then
			PageScaleExtend = GetPageScaleExtend(Pict)
			With objOwner
				sl = Xorg + .PL * PageScaleExtend
				st = Yorg + .pt * PageScaleExtend
				sr = Xorg + (.PL + .pW) * PageScaleExtend
				sb = Yorg + (.pt + .pH) * PageScaleExtend
				
				If objOwner.AutoSize Then
					Dim sz As Size
					sz = GetAutoSizeTextBox(objOwner, PageScaleExtend, EnumObjectSelect.mm_YokoTextBox)
					sr = sl + sz.Width
					sb = st + sz.Height
				End If
				
				If .FlagGrouped Then
					SetRect(RectHandle, CInt(sl), CInt(st), CInt(sr), CInt(sb))
					If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
						Pict.Cursor = System.Windows.Forms.Cursors.SizeAll
						CursorInYokoTextBox = True
						
						YokoTextHandlePos = TextBoxHandlePos.mm_InRect
						objOwner = Nothing
						Exit Function
					Else
						CursorInYokoTextBox = False
						objOwner = Nothing
						Exit Function
					End If
				End If
			End With
			
			' Handles are tested before the interior so that where a handle overlaps the box, the
			' handle wins.
			RectHandle = No1HandleRect(sl - HandleBT, st - HandleBT, sr, sb)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNWSE
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No1Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No2HandleRect(sl, st - HandleBT, sr, sb)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNS
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No2Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No3HandleRect(sl, st - HandleBT, sr + HandleBT, sb)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNESW
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No3Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No4HandleRect(sl, st, sr + HandleBT, sb)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeWE
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No4Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No5HandleRect(sl, st, sr + HandleBT, sb + HandleBT)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNWSE
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No5Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No6HandleRect(sl, st, sr, sb + HandleBT)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNS
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No6Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No7HandleRect(sl - HandleBT, st, sr, sb + HandleBT)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNESW
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_No7Handle
				objOwner = Nothing
				Exit Function
			End If
			RectHandle = No8HandleRect(sl - HandleBT, st, sr, sb)
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				Pict.Cursor = System.Windows.Forms.Cursors.SizeWE
				CursorInYokoTextBox = True
				
				YokoTextHandlePos = TextBoxHandlePos.mm_No8Handle
				objOwner = Nothing
				Exit Function
			End If
			
			SetRect(RectHandle, CInt(sl), CInt(st), CInt(sr), CInt(sb))
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				If (KeyValues And Keys.Control) <> 0 Then
					Pict.Cursor = DragCopyCursor
				Else
					Pict.Cursor = System.Windows.Forms.Cursors.IBeam
				End If
				CursorInYokoTextBox = True
				YokoTextHandlePos = TextBoxHandlePos.mm_InRect
				objOwner = Nothing
				Exit Function
			End If
			
			' Outer band of 2*HandleBT, tested last, so it only catches points outside the box and
			' its handles.
			SetRect(RectHandle, CInt(sl), CInt(st), CInt(sr), CInt(sb))
			InflateRect(RectHandle, CInt(HandleBT * 2), CInt(HandleBT * 2))
			If PtInRect(RectHandle, CInt(X), CInt(Y)) Then
				If (KeyValues And Keys.Control) <> 0 Then
					Pict.Cursor = DragCopyCursor
				Else
					Pict.Cursor = System.Windows.Forms.Cursors.SizeAll
				End If
				CursorInYokoTextBox = True
				
				YokoTextHandlePos = TextBoxHandlePos.mm_Trim
				objOwner = Nothing
				Exit Function
			End If
		End If
		CursorInYokoTextBox = False
		objOwner = Nothing
	End Function
	
	''' <summary>
	''' Draws the drag preview. The pointer's offset from the mouse-down point goes to
	''' SetOnCaseKeyValue, which adjusts SelectedRectF for the active handle, Shift and the group
	''' boundary, and LineMove draws the result. Dragging any handle clears AutoSize so the dragged
	''' size is kept. CP chooses between YokoTextHandlePos and TateTextHandlePos.
	''' </summary>
	Public Sub TextBoxDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal CP As Boolean, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer, ByVal blnFlag As Boolean)
		
		Dim FlagKeysShift As Boolean
		
		Dim objOwner As Object
		Dim SelectedRectF As RECTF
		Dim GroupBoundaryRF As RECTF
		Dim lXAA As Single
		Dim lYAA As Single
		Dim OrgSX As Single
		Dim OrgSY As Single
		Dim OrgEX As Single
		Dim OrgEY As Single
		Dim PageScaleExtend As Single
		
		objOwner = GetSelectedObjectClass(Index, objNum)
		If objOwner Is Nothing = True Then Exit Sub
		
		' Shift comes from KeyValues here, while SetTextBoxRect reads m_FlagKeysShift.
		If (KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
			FlagKeysShift = True
		Else
			FlagKeysShift = False
		End If
		
		PageScaleExtend = GetPageScaleExtend(Pict)
		
		Dim No As TextBoxHandlePos
		If CP = True Then
			No = YokoTextHandlePos
		Else
			No = TateTextHandlePos
		End If
		With objOwner
			OrgSX = Xorg + .PL * PageScaleExtend
			OrgSY = Yorg + .pt * PageScaleExtend
			OrgEX = Xorg + (.PL + .pW) * PageScaleExtend
			OrgEY = Yorg + (.pt + .pH) * PageScaleExtend
			
		End With
		
		' Mouse down at (100,50) and pointer at (130,45) give an offset of (30,-5).
		lXAA = X - m_MouseDownX
		lYAA = Y - m_MouseDownY
		
		SelectedRectF = SetRectF(OrgSX, OrgSY, OrgEX, OrgEY)
		
		GroupBoundaryRF = GetGroupBoundaryRect(Index, objOwner, Xorg, Yorg, PageScaleExtend)
		SetOnCaseKeyValue(FlagKeysShift, SelectedRectF, GroupBoundaryRF, objOwner.FlagGrouped, lXAA, lYAA, No)
		With SelectedRectF
			OrgSX = .LeftF
			OrgSY = .TopF
			OrgEX = .RightF
			OrgEY = .BottomF
		End With
		
		' An interior drag with a single selection previews only when FlagCtrlMove is True; with
		' several selected it always previews. Any handle or mm_Trim previews; mm_None draws
		' nothing.
		If No = TextBoxHandlePos.mm_InRect Then
			
			If GetUbound(SelectedObjectClass, 1) = 0 Then
				If FlagCtrlMove = True Then
					LineMove(pHDC, OrgSX, OrgSY, OrgEX, OrgEY)
				End If
			ElseIf GetUbound(SelectedObjectClass, 1) >= 1 Then 
				LineMove(pHDC, OrgSX, OrgSY, OrgEX, OrgEY)
			End If
		ElseIf No <> TextBoxHandlePos.mm_None Then 
			LineMove(pHDC, OrgSX, OrgSY, OrgEX, OrgEY)
		End If
		
		Select Case No
			Case TextBoxHandlePos.mm_No1Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNWSE
				
				' AutoSize is cleared on every preview call while a handle is dragged, so the box
				' keeps the dragged size instead of being re-measured from its text.
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No2Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNS
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No3Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNESW
				
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No4Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeWE
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No5Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNWSE
				
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No6Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNS
				
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No7Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeNESW
				
				objOwner.AutoSize = False
				
			Case TextBoxHandlePos.mm_No8Handle
				
				Pict.Cursor = System.Windows.Forms.Cursors.SizeWE
				
				objOwner.AutoSize = False
				
				
			Case TextBoxHandlePos.mm_InRect
			' mm_InRect falls into an empty case; only mm_Trim can set the SizeAll cursor, and
			' only when blnFlag is True.
			Case TextBoxHandlePos.mm_Trim
				If blnFlag = True Then Pict.Cursor = System.Windows.Forms.Cursors.SizeAll
				
			Case TextBoxHandlePos.mm_None
				' With no handle active, the shared rectangle bounds are zeroed.
				RectLeft = 0
				RectRight = 0
				RectTop = 0
				RectBottom = 0
				
		End Select
		objOwner = Nothing
	End Sub
	
	''' <summary>
	''' Repeats TextBoxDrawMoveLine's calculation but hands the final rectangle to InputRect rather
	''' than drawing a preview, and takes Shift from m_FlagKeysShift.
	''' </summary>
	Public Sub SetTextBoxRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal CP As Boolean, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
		
		Dim objOwner As Object
		Dim SelectedRectF As RECTF
		Dim GroupBoundaryRF As RECTF
		Dim lXAA As Single
		Dim lYAA As Single
		
		objOwner = GetSelectedObjectClass(Index, objNum)
		If objOwner Is Nothing = True Then Exit Sub
		
		Dim OrgSX, OrgEX, OrgSY, OrgEY As Single
		Dim PageScaleExtend As Single
		
		PageScaleExtend = GetPageScaleExtend(Pict)
		Dim No As TextBoxHandlePos
		If CP = True Then
			No = YokoTextHandlePos
		Else
			No = TateTextHandlePos
		End If
		With objOwner
			OrgSX = Xorg + .PL * PageScaleExtend
			OrgSY = Yorg + .pt * PageScaleExtend
			OrgEX = Xorg + (.PL + .pW) * PageScaleExtend
			OrgEY = Yorg + (.pt + .pH) * PageScaleExtend
		End With
		
		lXAA = X - m_MouseDownX
		lYAA = Y - m_MouseDownY
		
		SelectedRectF = SetRectF(OrgSX, OrgSY, OrgEX, OrgEY)
		
		GroupBoundaryRF = GetGroupBoundaryRect(Index, objOwner, Xorg, Yorg, PageScaleExtend)
		SetOnCaseKeyValue(m_FlagKeysShift, SelectedRectF, GroupBoundaryRF, objOwner.FlagGrouped, lXAA, lYAA, No)
		With SelectedRectF
			OrgSX = .LeftF
			OrgSY = .TopF
			OrgEX = .RightF
			OrgEY = .BottomF
		End With
		If No = TextBoxHandlePos.mm_InRect Then
			If GetUbound(SelectedObjectClass, 1) = 0 Then
				
				If FlagCtrlMove = True Then
					
					InputRect(OrgSX, OrgSY, OrgEX, OrgEY)
					
				End If
			ElseIf GetUbound(SelectedObjectClass, 1) <> 0 Then 
				
				InputRect(OrgSX, OrgSY, OrgEX, OrgEY)
			End If
		ElseIf No <> TextBoxHandlePos.mm_None Then 
			InputRect(OrgSX, OrgSY, OrgEX, OrgEY)
		End If
		
		
		
		' Only mm_None acts here, zeroing the shared rectangle bounds.
		Select Case No
			Case TextBoxHandlePos.mm_No1Handle
			Case TextBoxHandlePos.mm_No2Handle
			Case TextBoxHandlePos.mm_No3Handle
			Case TextBoxHandlePos.mm_No4Handle
			Case TextBoxHandlePos.mm_No5Handle
			Case TextBoxHandlePos.mm_No6Handle
			Case TextBoxHandlePos.mm_No7Handle
			Case TextBoxHandlePos.mm_No8Handle
			Case TextBoxHandlePos.mm_InRect
			Case TextBoxHandlePos.mm_Trim
			Case TextBoxHandlePos.mm_None
				RectLeft = 0
				RectRight = 0
				RectTop = 0
				RectBottom = 0
				
		End Select
		objOwner = Nothing
		
	End Sub
	
	
	''' <summary>
	''' Refresh first repaints the picture so only the current rubber band shows. The rectangle runs
	''' from the mouse-down point to the pointer, ordered so left ≤ right and top ≤ bottom, and is
	''' also stored in RectLeft to RectBottom. With Shift the height equals the width, giving a
	''' square.
	''' </summary>
	Public Sub DrawTextBoxBorderLine(ByVal Pict As PictureBox, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
		
		Pict.Refresh()
		Dim g As System.Drawing.Graphics
		g = Pict.CreateGraphics
		
		Dim lColor As Integer
		Dim OrgBrush As Integer
		Dim OLeft As Single
		Dim ORight As Single
		Dim NewBrush As Integer
		Dim inNewPen As Integer
		Dim inOldPen As Integer
		Dim OTop As Single
		Dim OBottom As Single
		Dim pHDC As Integer
		
		
		pHDC = g.GetHdc.ToInt32
		If m_MouseDownX <= X Then
			OLeft = m_MouseDownX
			ORight = X
			
		Else
			OLeft = X
			ORight = m_MouseDownX
		End If
		
		
		If (KeyValues And System.Windows.Forms.Keys.Shift) <> 0 Then
			
			If Y < m_MouseDownY Then
				' Mouse down at (10,20), pointer at (50,5) with Shift: the width is 40 and Y is
				' above the start, so the top is 20-40 = -20 and the bottom is 20.
				OTop = m_MouseDownY - Math.Abs(ORight - OLeft)
				OBottom = m_MouseDownY
			Else
				OTop = m_MouseDownY
				OBottom = m_MouseDownY + Math.Abs(ORight - OLeft)
			End If
			
		Else
			If m_MouseDownY <= Y Then
				OTop = m_MouseDownY
				OBottom = Y
			Else
				OTop = Y
				OBottom = m_MouseDownY
			End If
		End If
		
		RectLeft = OLeft
		RectRight = ORight
		RectTop = OTop
		RectBottom = OBottom
		
		' A transparent back color is drawn as white fill and a transparent line color as a red
		' outline, so the rubber band is always visible.
		If NewDrawClass.BackColorIndex <> PMColor.mm_TRANSPARENT Then
			lColor = retColor(NewDrawClass.BackColorIndex)
		Else
			lColor = FromColor(System.Drawing.Color.White)
		End If
		If NewDrawClass.LineColorIndex <> PMColor.mm_TRANSPARENT Then
			OrgBrush = retColor(NewDrawClass.LineColorIndex)
		Else
			OrgBrush = FromColor(System.Drawing.Color.Red)
		End If
		
		
		inNewPen = CreatePen(PS_SOLID, 1, OrgBrush)
		inOldPen = SelectObject(pHDC, inNewPen)
		
		NewBrush = CreateSolidBrush(lColor)
		' OrgBrush first held the pen color and now holds the previously selected brush, which is
		' restored below.
		OrgBrush = SelectObject(pHDC, NewBrush)
		
		RectangleEx(pHDC, CInt(OLeft), CInt(OTop), CInt(ORight), CInt(OBottom))
		
		Call SelectObject(pHDC, OrgBrush)
		Call DeleteObject(NewBrush)
		Call SelectObject(pHDC, inOldPen)
		Call DeleteObject(inNewPen)
		
		' The HDC is released before g is disposed.
		g.ReleaseHdc(pHDC)
		g.Dispose()
	End Sub
	
	''' <summary>
	''' mm_None is the default value 0, so an unset position means no handle.
	''' </summary>
	Enum TextBoxHandlePos
		mm_None
		mm_No1Handle
		mm_No2Handle
		mm_No3Handle
		mm_No4Handle
		mm_No5Handle
		mm_No6Handle
		mm_No7Handle
		mm_No8Handle
		mm_InRect
		mm_Trim
	End Enum
	Enum EnumOrientation
		mm_Horizontal
		mm_Vertical
		mm_Upward
		mm_Downward
	End Enum
	
	Enum SelectedMode
		mm_Input
		mm_Move
		mm_None
	End Enum
	
End Module
End Namespace
