' Handles two jobs on the form's picture: trimming bitmaps through GDI, and grouping the selected
' drawing objects. DrawTrimPic stretches the clipboard bitmap into a polygon on a copy of the base
' image. The crop menu handler cuts the polygon or lasso selection out of hBitmap into a new
' white-backed DIB. Both handlers swap hBitmap for the new handle and call PicturePaint. Grouping
' reads SelectedObjectClass, compacts z-order with ArrangeZorder and registers a new cGroup in
' colGroup(0) under an incremented GroupNum, while ReGrouping validates a record from
' emUnGroupObjectArray, rebuilds the selection from it and removes the record before calling
' Grouping.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
	'貼り付け中の画像をトリミングする
	
	Private Sub DrawTrimPic(ByVal lppt() As Point)
		Dim sbmp As BitmapEx
		Dim aGraphics As Graphics = PicView.CreateGraphics
		Dim aDC As Integer
		Dim tmpDC As Integer
		Dim outhDC As Integer
		Dim tmpObj As Integer
		Dim part As Integer
		Dim RetValue As Integer
		Dim tmpStretchMode As Integer
		Dim tmpDrawPic As Integer
		Dim wkTmpdc As Integer
		Dim outDrawPicObj As Integer
		Dim InfH, InfW As Integer
		
		Try
			' The source is ReservedhBitmap when one is held, so repeated trims composite onto the
			' image as it was before the first paste rather than onto the previous result.
			If ReservedhBitmap = 0 Then
				tmpDrawPic = CopyDIBSection(hBitmap)
			Else
				tmpDrawPic = CopyDIBSection(ReservedhBitmap)
			End If
			If tmpDrawPic = 0 Then
				'メモリー不足の場合は直前のトリミング範囲に戻す
				If IsRectEmpty(OldTrimPastedPicRect) = 0 Then
					' IsRectEmpty returning 0 means the saved rectangle has area. Both the visible
					' trim frame and the paste rectangle go back to it, so the screen matches the
					' unchanged bitmap.
					SetRect(m_TrimRect, OldTrimPastedPicRect.intLeft, OldTrimPastedPicRect.intTop, OldTrimPastedPicRect.intRight, OldTrimPastedPicRect.intBottom)
					SetRect(TrimPastedPicRect, OldTrimPastedPicRect.intLeft, OldTrimPastedPicRect.intTop, OldTrimPastedPicRect.intRight, OldTrimPastedPicRect.intBottom)
					PicView.Refresh()
				End If
				MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub
			End If
			
			' The clipboard bitmap handle is deleted here after the blit. Without it nothing can
			' be pasted, so the fresh copy is freed and the method ends without a message.
			tmpObj = GetCliphBitmap
			If tmpObj = 0 Then
				DeleteObject(tmpDrawPic)
				Exit Sub
			End If
			
			' InfW and InfH are the picture's size and are passed unchanged to PicturePaint. The
			' stretch's source size comes from the clipboard bitmap's own BITMAP header.
			GetPicSizeLong(InfW, InfH)
			GetBitmapObject(tmpObj, Marshal.SizeOf(GetType(BitmapEx)), sbmp)
			Dim intWidth As Integer = sbmp.bmWidth
			Dim intHeight As Integer = sbmp.bmHeight
			
			' The region uses TrimPastedPicPoint in bitmap coordinates with ALTERNATE fill, so the
			' overlapping loops of a self-crossing outline are left unfilled.
			part = CreatePolygonRgn(TrimPastedPicPoint(0), GetUbound(TrimPastedPicPoint, 0) + 1, ALTERNATE)
			
			' The window DC only serves as the template for the two memory DCs and is released
			' once they are deleted.
			aDC = aGraphics.GetHdc().ToInt32
			
			tmpDC = CreateCompatibleDC(aDC)
			outhDC = SelectObject(tmpDC, tmpDrawPic)
			wkTmpdc = CreateCompatibleDC(aDC)
			outDrawPicObj = SelectObject(wkTmpdc, tmpObj)
			
			' Only the destination DC is clipped, so stretched pixels falling outside the polygon
			' leave the base copy untouched.
			SelectClipRgn(tmpDC, part)
			
			' Mode 4 is HALFTONE, which needs the brush origin reset right after it is set. The
			' previous mode is restored after the blit.
			tmpStretchMode = SetStretchBltMode(tmpDC, 4)
			SetBrushOrgEx(tmpDC, 0, 0, 0)
			
			' Scales the whole clipboard bitmap into TrimPastedPicRect, clipped to the polygon.
			RetValue = StretchBlt(tmpDC, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft, TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop, wkTmpdc, 0, 0, intWidth, intHeight, cAPIFunctions.SRCCOPY)
			
			SetStretchBltMode(tmpDC, tmpStretchMode)
			
			' Each object is selected back out before its DC is deleted. Each temporary is then
			' zeroed so the Catch block will not free it a second time.
			SelectClipRgn(tmpDC, 0)
			SelectObject(tmpDC, outhDC)
			DeleteDC(tmpDC)
			tmpDC = 0
			SelectObject(wkTmpdc, outDrawPicObj)
			DeleteDC(wkTmpdc)
			wkTmpdc = 0
			DeleteObject(part)
			part = 0
			DeleteObject(tmpObj)
			tmpObj = 0
			aGraphics.ReleaseHdc(aDC)
			aDC = 0
			
			' The trim frame now follows the paste rectangle. The flags and Timer2 are switched on
			' only after a successful composite.
			SetRect(m_TrimRect, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight, TrimPastedPicRect.intBottom)
			FlagTrimShown = True
			FlagTrimPicPasted = True
			Timer2.Enabled = True
			
			PicturePaint(tmpDrawPic, InfW, InfH)
			
			' A previous composite in TrimPastedhBitmap is deleted and the reserve is kept. On a
			' first paste, any older reserve is freed and the current hBitmap becomes the reserve,
			' so it survives as the base for later trims.
			If TrimPastedhBitmap <> 0 Then
				DeleteObject(TrimPastedhBitmap)
				TrimPastedhBitmap = 0
				If ReservedhBitmap = 0 Then ReservedhBitmap = hBitmap
			Else
				If ReservedhBitmap <> 0 Then DeleteObject(ReservedhBitmap)
				ReservedhBitmap = hBitmap
			End If
			
			' The same handle is stored in both fields; TrimPastedhBitmap marks it as the
			' composite to discard on the next call.
			TrimPastedhBitmap = tmpDrawPic
			hBitmap = tmpDrawPic
			PicView.Refresh()
		Catch ex As Exception
			' Cleanup mirrors the normal path but only for handles that are still nonzero, and
			' tmpDrawPic is kept once it has become hBitmap.
			If tmpDC <> 0 Then
				SelectClipRgn(tmpDC, 0)
				SelectObject(tmpDC, outhDC)
				DeleteDC(tmpDC)
			End If
			If wkTmpdc <> 0 Then
				SelectObject(wkTmpdc, outDrawPicObj)
				DeleteDC(wkTmpdc)
			End If
			If part <> 0 Then DeleteObject(part)
			If tmpObj <> 0 Then DeleteObject(tmpObj)
			If tmpDrawPic <> 0 AndAlso tmpDrawPic <> hBitmap Then DeleteObject(tmpDrawPic)
			If aDC <> 0 Then aGraphics.ReleaseHdc(aDC)
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		Finally
			aGraphics.Dispose()
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Forwards to the toolbar button after pumping pending messages, so the menu and the button
	''' run the same click code.
	''' </summary>
	Private Sub 画像トリミングToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 画像トリミングToolStripMenuItem.Click
		Call Application.DoEvents()
		画像のトリミングToolStripButton1.PerformClick()
	End Sub
	
	''' <summary>
	''' Crops hBitmap to the polygon or lasso selection: the bounding rectangle becomes the new
	''' image size, and pixels outside the outline end up white.
	''' </summary>
	Private Sub トリミングToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles トリミングToolStripMenuItem.Click
		Call Application.DoEvents()
		Dim rgbclr As Integer
		Dim BIS As BITMAPINFO
		Dim Width, Height As Integer
		Dim dib As Integer
		Dim uLines As Integer
		Dim PLine As Integer
		Dim i As Integer
		Dim dx, dy As Single
		Dim part As Integer 'HRGN
		Dim outDrawPicObj As Integer
		Dim outhBrush As Integer
		Dim outtmpDC As Integer
		Dim InfWidth, InfHeight As Integer
		Dim outSramode As Integer
		Dim RetValue As Integer
		Dim tmphDC, newhDC As Integer
		Dim outtmpColor As Integer
		Dim tmpTrimRect As RECTEx
		Dim tmppoly() As Point
		
		Try
			rgbclr = cAlbum2.FromColor(Color.White)
			
			Me.Cursor = Cursors.WaitCursor
			
			GetPicSizeLong(InfWidth, InfHeight)
			
			' dy starts as the display scale, displayed width over image width, and is reused
			' later for the top offset. Example: a 400-pixel-wide image shown 200 pixels wide
			' gives 0.5.
			dy = CSng(m_PicRect.intRight - m_PicRect.intLeft) / CSng(InfWidth)
			
			Dim mux As Single = GetPageScale
			
			If FlagTrimPolygonShown Then
				' Screen points are multiplied by the page scale, shifted by the picture's origin
				' and divided by the display scale. Example: mux 1, intLeft 10, dy 0.5 and
				' Rect_tlX 60 give (60 - 10) / 0.5 = 100; CInt rounds halves to even.
				tmpTrimRect.intLeft = CInt((m_TrimPolygon.Rect_tlX * mux - m_PicRect.intLeft) / dy) 'round
				tmpTrimRect.intTop = CInt((m_TrimPolygon.Rect_tlY * mux - m_PicRect.intTop) / dy) 'round
				tmpTrimRect.intRight = CInt((m_TrimPolygon.Rect_brX * mux - m_PicRect.intLeft) / dy) 'round
				tmpTrimRect.intBottom = CInt((m_TrimPolygon.Rect_brY * mux - m_PicRect.intTop) / dy) 'round
				
				With m_TrimPolygon
					ReDim tmppoly(.NumPoint - 1)
					For i = 0 To .NumPoint - 1
						tmppoly(i).X = CInt((.PX(i) * mux - m_PicRect.intLeft) / dy) 'round
						tmppoly(i).Y = CInt((.PY(i) * mux - m_PicRect.intTop) / dy) 'round
					Next 
				End With
				' The selection is cleared as soon as its points are copied, so it is gone even if
				' the DIB cannot be created.
				SetTrimPolygonEmpty()
			ElseIf FlagTrimLassoShown Then
				tmpTrimRect.intLeft = CInt((m_TrimLasso.Rect_tlX * mux - m_PicRect.intLeft) / dy) 'round
				tmpTrimRect.intTop = CInt((m_TrimLasso.Rect_tlY * mux - m_PicRect.intTop) / dy) 'round
				tmpTrimRect.intRight = CInt((m_TrimLasso.Rect_brX * mux - m_PicRect.intLeft) / dy) 'round
				tmpTrimRect.intBottom = CInt((m_TrimLasso.Rect_brY * mux - m_PicRect.intTop) / dy) 'round
				
				With m_TrimLasso
					ReDim tmppoly(.NumPoint - 1)
					For i = 0 To .NumPoint - 1
						tmppoly(i).X = CInt((.PX(i) * mux - m_PicRect.intLeft) / dy) 'round
						tmppoly(i).Y = CInt((.PY(i) * mux - m_PicRect.intTop) / dy) 'round
					Next 
				End With
				SetTrimLassoEmpty()
			Else
				' With neither selection shown there is nothing to crop.
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			' The polygon is moved so the bounding rectangle's top-left corner becomes (0, 0),
			' matching the new bitmap's origin.
			dx = tmpTrimRect.intLeft
			dy = tmpTrimRect.intTop
			
			For i = 0 To GetUbound(tmppoly, 0)
				tmppoly(i).X = tmppoly(i).X - dx
				tmppoly(i).Y = tmppoly(i).Y - dy
			Next 
			part = CreatePolygonRgn(tmppoly(0), GetUbound(tmppoly, 0) + 1, ALTERNATE)
			Width = tmpTrimRect.intRight - tmpTrimRect.intLeft
			Height = tmpTrimRect.intBottom - tmpTrimRect.intTop
			'１．ＢＩＴＭＡＰ情報設定
			BIS.Initialize()
			'サイズ
			BIS.bmiHeader.biSize = Marshal.SizeOf(BIS.bmiHeader)
			'２４ビットカラー
			BIS.bmiHeader.biBitCount = 24
			'　高さ
			BIS.bmiHeader.biHeight = Height
			'　幅
			BIS.bmiHeader.biWidth = Width
			'　面の数
			BIS.bmiHeader.biPlanes = 1
			'　圧縮形式
			BIS.bmiHeader.biCompression = 0
			' The positive biHeight makes a bottom-up DIB. The window DC is used only to create
			' the DIB and the two memory DCs.
			Dim G As Graphics = PicView.CreateGraphics()
			uLines = G.GetHdc().ToInt32
			'２．ＤＩＢの作成
			dib = CreateDIBSection(CType(uLines, IntPtr), BIS, 0, PLine, 0, 0)
			If dib = 0 Then
				DeleteObject(part)
				G.ReleaseHdc(uLines)
				G.Dispose()
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			
			outtmpDC = CreateCompatibleDC(uLines)
			outDrawPicObj = SelectObject(outtmpDC, hBitmap)
			'キャプチャー範囲の指定
			newhDC = CreateCompatibleDC(uLines)
			tmphDC = SelectObject(newhDC, dib)
			
			Dim tmprect As RECTEx
			SetRect(tmprect, 0, 0, Width, Height)
			' The whole new bitmap is painted white first; the clipped copy below then overwrites
			' only the inside of the polygon.
			outtmpColor = CreateSolidBrush(rgbclr)
			outhBrush = SelectObject(newhDC, outtmpColor)
			FillRect(CType(newhDC, IntPtr), tmprect, outtmpColor)
			Call SelectObject(newhDC, outhBrush)
			Call DeleteObject(outtmpColor)
			SelectClipRgn(newhDC, part)
			outSramode = SetStretchBltMode(newhDC, 4)
			SetBrushOrgEx(newhDC, 0, 0, 0)
			
			' Blitting the full image at minus the trim origin places the rectangle's pixels at
			' (0, 0), and the clip region limits drawing to the polygon. Example: a trim starting
			' at (100, 40) draws the source at (-100, -40).
			RetValue = BitBlt(newhDC, -tmpTrimRect.intLeft, -tmpTrimRect.intTop, InfWidth, InfHeight, outtmpDC, 0, 0, cAPIFunctions.SRCCOPY)
			SetStretchBltMode(newhDC, outSramode)
			
			SelectClipRgn(newhDC, 0)
			DeleteObject(part)
			
			SelectObject(newhDC, tmphDC)
			Call DeleteDC(newhDC)
			SelectObject(outtmpDC, outDrawPicObj)
			Call DeleteDC(outtmpDC)
			
			G.ReleaseHdc(uLines)
			G.Dispose()
			
			' Marks the image as changed and shows the DIB at its new size. It then passes the old
			' and new bitmaps to SetPrePoshBitmap with the operation label before hBitmap is
			' replaced.
			m_FlagGasituChange = True
			
			PicturePaint(dib, Width, Height)
			
			Call SetPrePoshBitmap(Me.hBitmap, dib, "トリミング")
			
			Me.hBitmap = dib
			
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
		
	End Sub
	
	''' <summary>
	''' Ungroup is offered when any entry of m_FlagGroupSelected is set. Regroup is offered only
	''' when the first selected object appears in a stored record that still has at least two
	''' existing members.
	''' </summary>
	Private Sub mnuGrouping_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGrouping.DropDownOpening
		Dim i As Integer
		mnuAutoShapeUnGrouping.Enabled = False
		For i = 0 To GetUbound(m_FlagGroupSelected, 0)
			If m_FlagGroupSelected(i) Then mnuAutoShapeUnGrouping.Enabled = True
		Next 
		
		If CanGrouping Then
			mnuAutoShapeGrouping.Enabled = True
		Else
			mnuAutoShapeGrouping.Enabled = False
		End If
		
		Dim Index As Integer = GetUnGroupedObjectArrayIndex(SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))
		
		If Index >= 0 Then
			If IsemUnGroupedObjectArrayMemberValid(Index) Then
				mnuAutoShapeReGrouping.Enabled = True
			Else
				mnuAutoShapeReGrouping.Enabled = False
			End If
		Else
			mnuAutoShapeReGrouping.Enabled = False
		End If
	End Sub
	
	Private Sub mnuAutoShapeGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeGrouping.Click
		Call Grouping()
	End Sub
	
	''' <summary>
	''' Moves the selected objects of layer Index into one unbroken z-order run ending at their
	''' highest value. Returns False when their minimum is not below their maximum, which also
	''' covers an empty selection (10000 against -1).
	''' </summary>
	Public Function ArrangeZorder(ByVal Index As Integer) As Boolean
		
		Dim MinZOrder, zindex, set_index As Integer
		Dim empty_index As Integer
		Dim obj As Object
		Dim MaxZOrder As Integer
		
		MinZOrder = GetMinZOrderFromSelectedObjectClass(Index)
		MaxZOrder = GetMaxZOrderFromSelectedObjectClass(Index)
		
		If MinZOrder >= MaxZOrder Then
			'//２つ以下の場合はソートする必要が無い
			ArrangeZorder = False
			Exit Function
		End If
		
		
		' tmp_object holds each selected object in the slot of its z-order minus the minimum.
		' Selected objects need distinct z-orders, since a shared value keeps only the last one.
		Dim k As Integer = MinZOrder
		Dim tmp_object(MaxZOrder - MinZOrder) As Object
		For set_index = 0 To GetUbound(tmp_object, 0)
			tmp_object(set_index) = Nothing
		Next 
		For set_index = 0 To GetUbound(SelectedObjectClass, 1)
			obj = GetSelectedObjectClass(Index, set_index)
			If obj IsNot Nothing Then
				zindex = obj.ZOrder
				tmp_object(zindex - MinZOrder) = obj
				obj = Nothing
			End If
		Next 
		
		' Each empty slot is a gap. ExchangeZorder gets the gap's absolute z-order (k keeps the
		' original minimum) and the current lower bound, then every selected object below the gap
		' moves up one. Example: objects at 2 and 5 fill slots 0 and 3; gaps 1 and 2 move the
		' first to 3 then 4.
		For zindex = 0 To GetUbound(tmp_object, 0)
			If tmp_object(zindex) Is Nothing Then
				empty_index = zindex
				ExchangeZorder(Index, empty_index + k, MinZOrder)
				For set_index = empty_index - 1 To 0 Step -1
					obj = tmp_object(set_index)
					If obj IsNot Nothing Then
						obj.ZOrder += 1
						obj = Nothing
					End If
				Next 
				MinZOrder += 1
			End If
		Next 
		ArrangeZorder = True
		
		
	End Function
	
	''' <summary>
	''' Late-bound scan of every selected column that returns -1 when nothing is selected.
	''' </summary>
	Private Function GetMaxZOrderFromSelectedObjectClass(ByVal Index As Integer) As Integer
		Dim i As Integer
		Dim maxZorder As Integer = -1
		Dim obj As Object
		
		For i = 0 To GetUbound(SelectedObjectClass, 1)
			obj = GetSelectedObjectClass(Index, i)
			If maxZorder < obj.ZOrder Then
				maxZorder = CInt(obj.ZOrder)
			End If
		Next 
		GetMaxZOrderFromSelectedObjectClass = maxZorder
		
	End Function
	
	''' <summary>
	''' Mirror of the maximum scan, returning 10000 when nothing is selected.
	''' </summary>
	Private Function GetMinZOrderFromSelectedObjectClass(ByVal Index As Integer) As Integer
		Dim i As Integer
		Dim minZorder As Integer = 10000
		Dim obj As Object
		
		For i = 0 To GetUbound(SelectedObjectClass, 1)
			obj = GetSelectedObjectClass(Index, i)
			If minZorder > obj.ZOrder Then
				minZorder = CInt(obj.ZOrder)
			End If
		Next 
		GetMinZOrderFromSelectedObjectClass = minZorder
		
	End Function
	
	Private Sub mnuAutoShapeUnGrpouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeUnGrouping.Click
		Call UnGrouping()
	End Sub
	
	Private Sub mnuAutoShapeReGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeReGrouping.Click
		Call ReGrouping()
	End Sub
	
	''' <summary>
	''' Searches from the last record to the first, so the most recently stored record containing
	''' the object matches. Returns -1 when no record contains it.
	''' </summary>
	Private Function GetUnGroupedObjectArrayIndex(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Integer
		Dim GroupObject As cGroup
		Dim i, j As Integer
		
		GetUnGroupedObjectArrayIndex = -1
		
		For i = GetUbound(emUnGroupObjectArray, 0) To 0 Step -1
			GroupObject = emUnGroupObjectArray(i)
			If Not GroupObject Is Nothing Then
				With GroupObject
					For j = 0 To .MemberNum - 1
						If (.Item(j) = ObjType) And (.MemberObjNum(j) = ObjNum) Then
							GetUnGroupedObjectArrayIndex = i
							Exit Function
						End If
					Next 
				End With
				GroupObject = Nothing
			End If
		Next 
	End Function
	
	'//
	'//再グループ化のコマンドが認識可能かどうかを識別します
	'//
	Private Function IsReGroupingValid(ByVal Index As Integer, ByVal TargetGroupObject As cGroup) As Boolean
		' Passes when the selection has no group, or when the first selected object is in none of
		' them. Otherwise it passes only when every member of that object's current group is also
		' in TargetGroupObject.
		Dim GroupNumArray() As Integer = Nothing
		Dim tmparr As cGroup
		Dim i, j As Integer
		Dim FlagTarget As Integer
		Dim ObjType As EnumObjectSelect
		Dim ObjNum As Integer
		Dim FlagMatch As Boolean
		
		GetSelectedGroupNumArray(Index, GroupNumArray)
		
		If GetUbound(GroupNumArray, 0) = -1 Then
			IsReGroupingValid = True
			Exit Function
		End If
		
		'//グループオブジェクトを調べて
		'//選択されているオブジェクトがどのグループのもであるかを調べる
		'//見つかった時点で終結するようにする
		
		FlagTarget = -1
		For i = 0 To GetUbound(GroupNumArray, 0)
			' Groups are keyed by their number as a string, the same key Grouping uses when
			' adding.
			tmparr = colGroup(Index).Item(GroupNumArray(i).ToString())
			If tmparr Is Nothing Then Continue For
			With tmparr
				For j = 0 To .MemberNum - 1
					If (SelectedObjectClass(0, 0) = .Item(j)) And (SelectedObjectClass(1, 0) = .MemberObjNum(j)) Then
						'//最初に見つかったオブジェクトを含むグループが特定できた時点で終結
						FlagTarget = GroupNumArray(i)
						' Jumping past the not-found check keeps FlagTarget as the group to
						' compare.
						GoTo SetGroupNum
					End If
				Next j
			End With
		Next i
		
		If FlagTarget = -1 Then
			IsReGroupingValid = True
			Exit Function
		End If
SetGroupNum: 
		tmparr = colGroup(Index).Item(FlagTarget.ToString())
		With tmparr
			For i = 0 To .MemberNum - 1
				ObjType = .Item(i)
				ObjNum = .MemberObjNum(i)
				FlagMatch = False
				For j = 0 To TargetGroupObject.MemberNum - 1
					If (ObjType = TargetGroupObject.Item(j)) And (ObjNum = TargetGroupObject.MemberObjNum(j)) Then
						FlagMatch = True
						Exit For
					End If
				Next j
				
				If Not FlagMatch Then
					IsReGroupingValid = False
					Exit Function
				End If
			Next i
		End With
		IsReGroupingValid = True
		
	End Function
	
	
	''' <summary>
	''' Rebuilds a group from the record for the first selected object, always working in layer 0.
	''' </summary>
	Private Sub ReGrouping()
		Dim Index As Integer
		Dim tmparr As cGroup
		Dim i, tmpIndex As Integer
		Dim TopIndex As Integer
		Dim x As Object
		
		Try
			Index = GetUnGroupedObjectArrayIndex(SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))
			If Index = -1 Then Exit Sub
			
			tmparr = emUnGroupObjectArray(Index)
			
			tmpIndex = 0
			TopIndex = 0
			
			If tmparr Is Nothing Then Exit Sub
			
			' A record that fails validation is dropped so the menu stops offering it.
			If Not IsReGroupingValid(tmpIndex, tmparr) Then
				MessageBox.Show("この状態では再グループ化はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				emUnGroupObjectArray(Index) = Nothing
				
				' Removal shifts later records down one place and shrinks the array; with a single
				' record the array becomes Nothing. Example: with upper bound 2 and Index 0,
				' records 1 and 2 move to 0 and 1.
				TopIndex = GetUbound(emUnGroupObjectArray, 0)
				If TopIndex > 0 Then
					For i = Index To TopIndex - 1
						emUnGroupObjectArray(i) = emUnGroupObjectArray(i + 1)
					Next 
					ReDim Preserve emUnGroupObjectArray(TopIndex - 1)
				Else
					emUnGroupObjectArray = Nothing
				End If
				Exit Sub
			End If
			
			
			' The selection is replaced by the record's members that still exist, one column per
			' object, so Grouping groups exactly those.
			Call EraseSelectedObjectClass()
			
			With tmparr
				For i = 0 To .MemberNum - 1
					x = GetObjectClass(tmpIndex, .Item(i), .MemberObjNum(i))
					If Not x Is Nothing Then
						ReDim Preserve SelectedObjectClass(1, TopIndex)
						SelectedObjectClass(0, TopIndex) = .Item(i)
						SelectedObjectClass(1, TopIndex) = .MemberObjNum(i)
						x = Nothing
						TopIndex = TopIndex + 1
					End If
				Next i
			End With
			
			emUnGroupObjectArray(Index) = Nothing
			
			TopIndex = GetUbound(emUnGroupObjectArray, 0)
			If TopIndex > 0 Then
				For i = Index To TopIndex - 1
					emUnGroupObjectArray(i) = emUnGroupObjectArray(i + 1)
				Next 
				ReDim Preserve emUnGroupObjectArray(TopIndex - 1)
			Else
				emUnGroupObjectArray = Nothing
			End If
			
			Call Grouping()
		Catch ex As Exception
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
		
	End Sub
	
	'１２／１７追加
	Private Function IsemUnGroupedObjectArrayMemberValid(ByVal Index As Integer) As Boolean
		' Counts the record's members that still resolve in layer 0. Two are needed to form a
		' group, and an empty array gives False.
		Dim tmpobj As Object
		Dim ObjCount As Integer
		Dim tmparr As cGroup
		
		ObjCount = 0
		If GetUbound(emUnGroupObjectArray, 0) = -1 Then Exit Function
		
		tmparr = emUnGroupObjectArray(Index)
		
		For i As Integer = 0 To tmparr.MemberNum - 1
			tmpobj = GetObjectClass(0, tmparr.Item(i), tmparr.MemberObjNum(i))
			If Not tmpobj Is Nothing Then
				ObjCount = ObjCount + 1
			End If
		Next i
		
		If ObjCount >= 2 Then IsemUnGroupedObjectArrayMemberValid = True
		
	End Function
	
	
	''' <summary>
	''' Toolbar counterpart of the dropdown checks for group and ungroup.
	''' </summary>
	Private Sub SetGroupingButton()
		Dim i As Integer
		グループ解除ToolStripButton2.Enabled = False
		For i = 0 To GetUbound(m_FlagGroupSelected, 0)
			If m_FlagGroupSelected(i) Then グループ解除ToolStripButton2.Enabled = True
		Next 
		
		If CanGrouping Then
			グループ化ToolStripButton2.Enabled = True
		Else
			グループ化ToolStripButton2.Enabled = False
		End If
	End Sub
	
	Private Sub ReSetGroupingButton()
		グループ化ToolStripButton2.Enabled = False
		グループ解除ToolStripButton2.Enabled = False
	End Sub
	
	''' <summary>
	''' Groups the current selection in layer 0, and needs at least two selected columns.
	''' </summary>
	Public Sub Grouping()
		Dim x As Object
		Dim GroupMemberNum As Integer
		Dim tmparr As cGroup
		Dim j, tmpIndex As Integer
		
		tmpIndex = 0
		Dim GroupObjectArray(,) As Integer = Nothing
		' The counter starts from what GetUbound reports for the unallocated array. Each selected
		' object that resolves is appended one column further.
		GroupMemberNum = GetUbound(GroupObjectArray, 1)
		
		If GetUbound(SelectedObjectClass, 1) <= 0 Then
			Exit Sub
		End If
		
		Dim eSelobj As EnumObjectSelect
		Dim lngidx As Integer
		
		Try
			For j = 0 To GetUbound(SelectedObjectClass, 1)
				eSelobj = SelectedObjectClass(0, j)
				lngidx = SelectedObjectClass(1, j)
				x = GetSelectedObjectClass(tmpIndex, j)
				If Not x Is Nothing Then
					GroupMemberNum = GroupMemberNum + 1
					ReDim Preserve GroupObjectArray(1, GroupMemberNum)
					
					GroupObjectArray(0, GroupMemberNum) = eSelobj
					GroupObjectArray(1, GroupMemberNum) = lngidx
				End If
			Next 
			
			' When ArrangeZorder reports no range to compact, nothing is grouped and no redraw
			' happens.
			If Not ArrangeZorder(tmpIndex) Then
				Exit Sub
			End If
			
			' The group number is incremented before use, so keys stay unique per layer.
			' RegGroupClass fills the new cGroup from the collected type and number pairs.
			If GetUbound(GroupObjectArray, 1) >= 1 Then
				GroupNum(tmpIndex) = GroupNum(tmpIndex) + 1
				
				tmparr = New cGroup
				colGroup(tmpIndex).Add(CStr(GroupNum(tmpIndex)), tmparr)
				
				RegGroupClass(tmpIndex, tmparr, GroupNum(tmpIndex), GroupObjectArray)
			End If
			
			' Redraws, refreshes the button states and stores undo information after each
			' completed grouping attempt.
			DrawAutoShape(Nothing)
			SetGroupingButton()
			ReserveReDoUnDoCommentInfoAutoShape()
		Catch ex As Exception
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
		
	End Sub
	
	''' <summary>
	''' True only when every selected object is a line or arrow whose FlagMeasured is set. Any other
	''' type fails the test, while an entry that does not resolve to an object does not.
	''' </summary>
	Private Function IsAllMeasureObject(ByVal Index As Integer) As Boolean
		Dim i As Integer
		Dim tmpLineObject As cLine
		Dim eSelectObjectType As EnumObjectSelect
		
		For i = 0 To GetUbound(SelectedObjectClass, 1)
			eSelectObjectType = SelectedObjectClass(0, i)
			If Not eSelectObjectType = EnumObjectSelect.mm_Line And _
			Not eSelectObjectType = EnumObjectSelect.mm_Arrow Then
				IsAllMeasureObject = False
				Exit Function
			End If
			
			tmpLineObject = GetSelectedObjectClass(Index, i)
			If tmpLineObject IsNot Nothing Then
				If Not tmpLineObject.FlagMeasured Then
					IsAllMeasureObject = False
					Exit Function
				End If
			End If
		Next 
		IsAllMeasureObject = True
	End Function
End Class
End Namespace
