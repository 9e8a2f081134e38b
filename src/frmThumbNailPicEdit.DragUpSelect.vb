' Turns a released drag rectangle into a multi-object selection of every auto-shape whose geometry
' lies inside DragUpRect. The old selection is erased and the group and measure flag arrays are
' reset. Then each shape collection at index g is walked by its 1-based string keys, testing a
' bounding box, endpoints or polygon vertices depending on the kind. Hits are appended in scan
' order to the two-row array SelectedObjectClass, row 0 holding the shape kind and row 1 its key
' number. Only after the scan are SetFlagGroup_MeasureSelected, the text box mode, the redraw and
' the toolbar update run, so all of them see the finished selection.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Takes no arguments: it reads DragUpRect and writes SelectedObjectClass and the group and
	''' measure flag arrays, all members of the form.
	''' </summary>
	Private Sub DragUpSelectAutoShape()
		
		Dim bCheck As Boolean
		
		Dim i As Integer
		
		Dim k As Integer
		
		' Declared As Object so every shape kind can pass through one variable; with Option Strict
		' Off, member reads such as .PX1, .pT or .rotation are late bound, so an item lacking the
		' member fails only at run time.
		Dim idata As Object
		
		Dim c As Integer
		
		Dim TopEndPt As PointF
		Dim Polygon As cPolygon
		' Index passed to every count and collection lookup; it stays 0 throughout, so only that
		' one entry of each per-index collection is scanned.
		Dim g As Integer = 0
		Dim a As Integer
		' Column of the last hit; starting at -1 puts the first hit in column 0, and after three
		' hits n is 2 and SelectedObjectClass has bounds (1, 2).
		Dim n As Integer = -1
		Dim p1, p2 As PointF
		' Returning before EraseSelectedObjectClass means an empty drag rectangle leaves the
		' current selection as it was.
		If cAPIFunctions.IsRectEmpty(DragUpRect) Then Exit Sub
		' Clearing first makes the result replace the previous selection rather than extend it.
		EraseSelectedObjectClass()
		
		' Sized from the group count, so 3 groups give an upper bound of 2; a count of 0 gives a
		' bound of -1, an empty array, and the clearing loop does not run.
		ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(g) - 1)
		For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
			mGroupObject.m_FlagGroupSelected(i) = False
		Next 
		
		' Measure flags are reset the same way, so SetFlagGroup_MeasureSelected at the end starts
		' from all False.
		ReDim mMeasureObject.m_FlagMeasureSelected(mMeasureObject.MeasureNum(g) - 1)
		For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
			mMeasureObject.m_FlagMeasureSelected(i) = False
		Next 
		
		'四角オブジェクトのチェック
		
		k = mRectObject.RectNum(g)
		For c = 1 To k
			
			' The c-th item is fetched by the string form of c, so for c = 3 the key is "3", and
			' that same c is what gets stored in row 1 of the selection.
			idata = mRectObject.colRect(g)(CStr(c))
			
			If Not idata Is Nothing Then
				
				' An unrotated rectangle is tested by its two stored corners alone; a rotated one
				' goes through the polygon test in the Else branch.
				If idata.rotation = 0 Then
					
					With idata
						
						p1.X = .PX1
						p1.Y = .PY1
						p2.X = .PX2
						p2.Y = .PY2
						
					End With 
					If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
						'オブジェクトは、描画エリア内に全て包含されているかチェック
						n = n + 1
						'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
						ReDim Preserve SelectedObjectClass(1, n)
						' ReDim Preserve can only grow the last dimension, which is why hits are
						' laid out as columns: row 0 gets the kind, row 1 the key number c.
						SelectedObjectClass(0, n) = EnumObjectSelect.mm_Rect
						SelectedObjectClass(1, n) = c
					End If
					
				Else
					
					' For any rotation other than 0 the rectangle is turned into a polygon, and
					' every vertex must pass PtInRect; the first vertex outside clears bCheck and
					' ends the loop early.
					Polygon = mObjectExt.MakePolygonFromRect(idata, EnumObjectSelect.mm_Rect)
					With Polygon
						bCheck = True
						For a = 0 To .NumPoint - 1
							' CInt rounds to the nearest integer with halves going to even, so a
							' vertex at 99.6 is tested as 100 and one at 10.5 as 10; a zero result
							' counts as outside.
							If cAPIFunctions.PtInRect(DragUpRect, CInt(.PX(a)), CInt(.PY(a))) = 0 Then
								bCheck = False
								Exit For
							End If
						Next a
						' If the polygon has NumPoint 0, the loop body never runs and bCheck stays
						' True, so the object is selected.
						If bCheck Then
							'オブジェクトは、描画エリア内に全て包含されているかチェック
							n = n + 1
							'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
							ReDim Preserve SelectedObjectClass(1, n)
							SelectedObjectClass(0, n) = EnumObjectSelect.mm_Rect
							SelectedObjectClass(1, n) = c
						End If
					End With 
				End If
				idata = Nothing
			End If
		Next c
		
		'ブラケティング
		k = mBracketsObject.BracketsNum(g)
		For c = 1 To k
			
			idata = mBracketsObject.colBrackets(g)(CStr(c))
			
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				' Brackets, curly braces, left brackets and clip pictures have no rotation branch;
				' only their PX1/PY1 and PX2/PY2 corners are checked.
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'ブラケティングは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_Brackets
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'中括弧オブジェクトのチェック
		k = mCurlyBraceObject.CurlyBraceNum(g)
		For c = 1 To k
			
			idata = mCurlyBraceObject.colCurlyBrace(g)(CStr(c))
			
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'中括弧オブジェクトは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_CurlyBrace
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'左括弧オブジェクトのチェック
		k = mLeftBracketObject.LeftBracketNum(g)
		For c = 1 To k
			
			idata = mLeftBracketObject.colLeftBracket(g)(CStr(c))
			
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'左括弧オブジェクトは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_LeftBracket
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		
		
		'ラインオブジェクトのチェック
		k = mLineObject.LineNum(g)
		For c = 1 To k
			
			idata = mLineObject.colLine(g)(CStr(c))
			
			' bCheck is reset for every item so the result for the previous item cannot carry over
			' to this one.
			bCheck = False
			If Not idata Is Nothing Then
				' Lines, arrows and poles are tested by their two endpoints only; because the
				' rectangle is convex, both ends inside puts the whole straight segment inside.
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				'ラインオブジェクトは、描画エリア内に全て包含されているかチェック
				If cAPIFunctions.PtInRect(DragUpRect, CInt(p1.X), CInt(p1.Y)) <> 0 AndAlso cAPIFunctions.PtInRect(DragUpRect, CInt(p2.X), CInt(p2.Y)) <> 0 Then
					bCheck = True
				End If
				If bCheck Then
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_Line
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'矢印オブジェクトのチェック
		k = mArrowObject.ArrowNum(g)
		For c = 1 To k
			
			idata = mArrowObject.colArrow(g)(CStr(c))
			
			bCheck = False
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				'矢印オブジェクトは、描画エリア内に全て包含されているかチェック
				If cAPIFunctions.PtInRect(DragUpRect, CInt(p1.X), CInt(p1.Y)) <> 0 AndAlso cAPIFunctions.PtInRect(DragUpRect, CInt(p2.X), CInt(p2.Y)) <> 0 Then
					bCheck = True
				End If
				If bCheck Then
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_Arrow
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'丸囲みオブジェクトのチェック
		k = mEllipseObject.EllipseNum(g)
		For c = 1 To k
			
			' Same key scheme as the other lists, written as Item(c.ToString()) instead of the
			' default indexer.
			idata = mEllipseObject.colEllipse(g).Item(c.ToString())
			
			If Not idata Is Nothing Then
				If idata.rotation = 0 Then
					
					With idata
						p1.X = .PX1
						p1.Y = .PY1
						p2.X = .PX2
						p2.Y = .PY2
					End With 
					If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
						'丸囲みオブジェクトは、描画エリア内に全て包含されているかチェック
						n = n + 1
						'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
						ReDim Preserve SelectedObjectClass(1, n)
						SelectedObjectClass(0, n) = EnumObjectSelect.mm_Ellipse
						SelectedObjectClass(1, n) = c
					End If
					
				Else
					' A rotated ellipse is judged only by the vertices of the polygon from
					' MakePolygonFromRotatedEllipseObject, so containment is only as fine as that
					' polygon.
					Polygon = mObjectExt.MakePolygonFromRotatedEllipseObject(idata)
					With Polygon
						bCheck = True
						For a = 0 To .NumPoint - 1
							If cAPIFunctions.PtInRect(DragUpRect, CInt(.PX(a)), CInt(.PY(a))) = 0 Then
								bCheck = False
								Exit For
							End If
						Next a
						If bCheck Then
							'オブジェクトは、描画エリア内に全て包含されているかチェック
							n = n + 1
							'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
							ReDim Preserve SelectedObjectClass(1, n)
							SelectedObjectClass(0, n) = EnumObjectSelect.mm_Ellipse
							SelectedObjectClass(1, n) = c
						End If
					End With 
				End If
				idata = Nothing
			End If
		Next c
		
		'縦書きテキストボックスオブジェクトのチェック
		k = mTateTextBoxObject.TateTextBoxNum(g)
		For c = 1 To k
			
			idata = mTateTextBoxObject.colTateTextBox(g)(CStr(c))
			
			If Not idata Is Nothing Then
				
				With idata
					' Text boxes store a left/top origin plus width and height, so the far corner
					' is derived: PL 10, pT 20, pW 30, pH 40 give the box (10,20) to (40,60).
					p1.X = .PL
					p1.Y = .pT
					p2.X = .PL + .pW
					p2.Y = .pT + .pH
				End With 
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'オブジェクトは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_TateTextBox
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c

		'横書きテキストボックスオブジェクトのチェック
		k = mYokoTextBoxObject.YokoTextBoxNum(g)
		For c = 1 To k
			
			idata = mYokoTextBoxObject.colYokoTextBox(g)(CStr(c))
			
			If Not idata Is Nothing Then
				
				With idata
					p1.X = .PL
					p1.Y = .pT
					p2.X = .PL + .pW
					p2.Y = .pT + .pH
				End With 
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'オブジェクトは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_YokoTextBox
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'フキダシオブジェクトのチェック
		k = mLineBalloonObject.LineBalloonNum(g)
		For c = 1 To k
			
			idata = mLineBalloonObject.colLineBalloon(g)(CStr(c))
			
			bCheck = False
			If Not idata Is Nothing Then
				With idata
					p1.X = .PL
					p1.Y = .pT
					p2.X = .PL + .pW
					p2.Y = .pT + .pH
				End With 
				'オブジェクトは、描画エリア内に全て包含されているかチェック
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					' A balloon needs its box inside first, and only then are the JointStart and
					' JointMiddle points tested too; p1 and p2 are reused for that second test.
					With idata
						p1.X = .JointStartX
						p1.Y = .JointStartY
						p2.X = .JointMiddleX
						p2.Y = .JointMiddleY
					End With 
					
					If cAPIFunctions.PtInRect(DragUpRect, CInt(p1.X), CInt(p1.Y)) <> 0 AndAlso cAPIFunctions.PtInRect(DragUpRect, CInt(p2.X), CInt(p2.Y)) <> 0 Then
						bCheck = True
					End If
				End If
				If bCheck Then
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_LineBalloon
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'クリップ図オブジェクトのチェック
		k = mClipPicObject.ClipPicNum(g)
		For c = 1 To k
			
			idata = mClipPicObject.colClipPic(g)(CStr(c))
			
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					'オブジェクトは、描画エリア内に全て包含されているかチェック
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_ClipPic
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'多角形オブジェクトのチェック
		k = mPolygonObject.PolygonNum(g)
		For c = 1 To k
			
			idata = mPolygonObject.colPolygon(g)(CStr(c))
			
			If Not idata Is Nothing Then
				With idata
					bCheck = True
					For a = 0 To .NumPoint - 1
						' Each vertex is mapped through GetPolygonRotatedXY with the item's
						' rotation into the scratch point TopEndPt before testing; CType requires
						' the item to be a cPolygon.
						mPolygonObject.GetPolygonRotatedXY(.PX(a), .PY(a), TopEndPt.X, TopEndPt.Y, CType(idata, cPolygon), idata.rotation)
						If cAPIFunctions.PtInRect(DragUpRect, CInt(TopEndPt.X), CInt(TopEndPt.Y)) = 0 Then
							bCheck = False
							Exit For
						End If
					Next a
					If bCheck Then
						'オブジェクトは、描画エリア内に全て包含されているかチェック
						n = n + 1
						'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
						ReDim Preserve SelectedObjectClass(1, n)
						SelectedObjectClass(0, n) = EnumObjectSelect.mm_Polygon
						SelectedObjectClass(1, n) = c
					End If
				End With 
				idata = Nothing
			End If
		Next c
		'極オブジェクトのチェック
		k = mPoleObject.PoleNum(g)
		For c = 1 To k
			
			idata = mPoleObject.colPole(g)(CStr(c))
			
			bCheck = False
			If Not idata Is Nothing Then
				With idata
					p1.X = .PX1
					p1.Y = .PY1
					p2.X = .PX2
					p2.Y = .PY2
					
				End With 
				'オブジェクトは、描画エリア内に全て包含されているかチェック
				If cAPIFunctions.PtInRect(DragUpRect, CInt(p1.X), CInt(p1.Y)) <> 0 AndAlso cAPIFunctions.PtInRect(DragUpRect, CInt(p2.X), CInt(p2.Y)) <> 0 Then
					bCheck = True
				End If
				If bCheck Then
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_Pole
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		'引き出し線オブジェクトのチェック
		k = mLeadObject.LeadNum(g)
		For c = 1 To k
			
			idata = mLeadObject.colLead(g)(CStr(c))
			
			bCheck = False
			If Not idata Is Nothing Then
				With idata
					p1.X = .PL
					p1.Y = .pT
					p2.X = .PL + .pW
					p2.Y = .pT + .pH
				End With 
				'オブジェクトは、描画エリア内に全て包含されているかチェック
				If IsRectInRect(p1.X, p1.Y, p2.X, p2.Y) Then
					' Leads follow the balloon pattern of box first, then two points, but the
					' points here are the PX1/PY1 and PX2/PY2 endpoints.
					With idata
						p1.X = .PX1
						p1.Y = .PY1
						p2.X = .PX2
						p2.Y = .PY2
					End With 
					If cAPIFunctions.PtInRect(DragUpRect, CInt(p1.X), CInt(p1.Y)) <> 0 AndAlso cAPIFunctions.PtInRect(DragUpRect, CInt(p2.X), CInt(p2.Y)) <> 0 Then
						bCheck = True
					End If
				End If
				If bCheck Then
					n = n + 1
					'UPGRADE_WARNING: Lower bound of array SelectedObjectClass was changed from 1,1 to 0,0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-89EE-4E5C-896A-1A2F1CDA99EE"'
					ReDim Preserve SelectedObjectClass(1, n)
					SelectedObjectClass(0, n) = EnumObjectSelect.mm_Lead
					SelectedObjectClass(1, n) = c
				End If
				idata = Nothing
			End If
		Next c
		
		' The parentheses around g make it pass by value, so the callee cannot change the local
		' index.
		SetFlagGroup_MeasureSelected((g))
		' Applied after every drag selection, whether or not a text box was among the hits.
		mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
		' Redrawing and then updating the toolbar come last so both act on the completed
		' SelectedObjectClass and flag arrays.
		Call DrawAutoShape(Nothing)
		Call ToolBarFormatButtonsEnabledChange()
	End Sub
End Class
End Namespace
