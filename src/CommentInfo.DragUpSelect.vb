' Turns a rubber-band drag on the current page into a selection by testing each drawn object
' against DragUpRect. It returns early on an empty drag rectangle. Otherwise it clears the old
' selection and resets the group and measure flag arrays. It then walks each object collection in
' a fixed order and appends a (kind, index) pair to mObjectCommon.SelectedObjectClass for every
' object that lies fully inside the drag. Finally it sets the group and measure flags from that
' list, switches text boxes to move mode, redraws and refreshes the toolbar buttons.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D


Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form

#Region "Select Member by drug up"
	'ラバーバンドによるメンバー選択

	'Memver Select by Drug Up
	Private Sub DragUpSelectAutoShape()
		Dim i As Integer
		Dim j As Integer
		Dim iPages As Integer
		Dim vPages As Integer
		Dim jj As Integer
		Dim flag As Boolean
		Dim FlagCheck As Boolean
		Dim SelectedCount As Integer
		Dim temp As Object
		Dim tempp As cPolygon
		Dim PX1 As Single
		Dim PY1 As Single
		Dim PX2 As Single
		Dim PY2 As Single
		' Passed to GetPolygonRotatedXY for each polygon vertex and then tested against the drag
		' rectangle, so they carry the rotated vertex position.
		Dim RtnPX1 As Single = Nothing
		Dim RtnPY1 As Single = Nothing

		' Page index used to pick both the per-page object counts and the per-page collections in
		' every loop below.
		iPages = GetSelectedIndex()

		' Starts at -1 so the first hit increments it to 0, the first column of
		' SelectedObjectClass; it stays -1 when nothing is caught.
		SelectedCount = -1

		' IsRectEmpty returns nonzero for an empty rectangle, so a click without a drag returns
		' here before anything is cleared and the previous selection survives.
		If (cAPIFunctions.IsRectEmpty(DragUpRect) <> 0) Then
			Return
		End If

		' The selection list is rebuilt from scratch, so the previous contents are erased before
		' any object is appended.
		EraseSelectedObjectClass()

		' One flag per group on this page, all starting False; SetFlagGroup_MeasureSelected fills
		' them in at the end, so they must be sized before that call.
		ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(iPages) - 1)
		For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
			mGroupObject.m_FlagGroupSelected(i) = False
		Next

		' Same reset for measure objects, sized to this page's measure count.
		ReDim mMeasureObject.m_FlagMeasureSelected(mMeasureObject.MeasureNum(iPages) - 1)
		For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
			mMeasureObject.m_FlagMeasureSelected(i) = False
		Next


		'四角形
		vPages = mRectObject.RectNum(iPages)
		' Collections are keyed by the 1-based index as a string, hence CStr(j); that same j is
		' what gets stored as the object's index in the selection.
		For j = 1 To vPages
			temp = mRectObject.colRect(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				' An unrotated rectangle is judged by its stored corner coordinates alone.
				If (temp.rotation = 0) Then 'RectAからの回転角度は0か？
					With temp
						PX1 = .PX1
						PY1 = .PY1
						PX2 = .PX2
						PY2 = .PY2
					End With
					FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
					If (FlagCheck) Then '選択
						SelectedCount += 1
						' ReDim Preserve may only grow the last dimension, which is why the layout
						' is (1, n): row 0 holds the object kind and row 1 its index. After three
						' hits the array is (1, 2) and column 2 holds the third object.
						ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
						mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_RectA
						mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
					End If
				Else
					' A rotated rectangle is turned into a polygon of its actual corners, and
					' every corner must fall inside the drag rectangle.
					tempp = mObjectExt.MakePolygonFromRect(temp, mObjectCommon.EnumObjectSelect.mm_Rect)
					With tempp
						flag = True
						For jj = 0 To .NumPoint - 1
							' PtInRect returns 0 for a point outside, and as in Win32 the right
							' and bottom edges count as outside. CInt rounds to nearest even, so
							' 10.5 becomes 10 and 11.5 becomes 12 before the test.
							If (cAPIFunctions.PtInRect(DragUpRect, CInt(.PX(jj)), CInt(.PY(jj))) = 0) Then
								'4点のうち１点でもドラッグされた範囲に入っていない場合
								flag = False
								' One corner outside is enough to reject the shape, so the
								' remaining corners are not tested.
								Exit For
							End If
						Next
						If (flag) Then
							'選択
							SelectedCount += 1
							ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
							mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_RectA
							mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
						End If
					End With
				End If
				temp = Nothing
			End If
		Next

		'ブラケット
		vPages = mBracketsObject.BracketsNum(iPages)
		' Brackets, braces and the diamond-shaped braces below are judged only by their stored
		' corner pairs, with no rotation case.
		For j = 1 To vPages
			temp = mBracketsObject.colBrackets(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_Brackets
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next


		'ブレース
		vPages = mCurlyBraceObject.CurlyBraceNum(iPages)
		For j = 1 To vPages
			temp = mCurlyBraceObject.colCurlyBrace(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_CurlyBrace
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'ひし形ブレース
		vPages = mLeftBracketObject.LeftBracketNum(iPages)
		For j = 1 To vPages
			temp = mLeftBracketObject.colLeftBracket(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_LeftBraket
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'折れ線
		vPages = mLineObject.LineNum(iPages)
		For j = 1 To vPages
			' flag is shared across loops and kinds, so it is reset for each object before the
			' end-point test.
			flag = False
			temp = mLineObject.colLine(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				'両端点が含まれていれば、選択
				If (cAPIFunctions.PtInRect(DragUpRect, CInt(PX1), CInt(PY1)) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, CInt(PX2), CInt(PY2)) <> 0) Then
					'選択
					flag = True
				End If
				If (flag) Then
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_Polyline
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next


		'矢印ライン
		vPages = mArrowObject.ArrowNum(iPages)
		For j = 1 To vPages
			' Arrows follow the same two-end-point rule as polylines.
			flag = False
			temp = mArrowObject.colArrow(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				'両端点が含まれていれば、選択
				If (cAPIFunctions.PtInRect(DragUpRect, CInt(PX1), CInt(PY1)) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, CInt(PX2), CInt(PY2)) <> 0) Then
					'選択
					flag = True
				End If
				If (flag) Then
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_Arrow
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'楕円・円
		vPages = mEllipseObject.EllipseNum(iPages)
		For j = 1 To vPages
			' Same test as rectangles: corner coordinates when unrotated, otherwise every point of
			' the rotated ellipse polygon must be inside.
			temp = mEllipseObject.colEllipse(iPages).Item(j.ToString())
			If (Not temp Is Nothing) Then
				If (temp.rotation = 0) Then 'EllipseBからの回転角度は0か？
					With temp
						PX1 = .PX1
						PY1 = .PY1
						PX2 = .PX2
						PY2 = .PY2
					End With
					FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
					If (FlagCheck) Then '選択
						SelectedCount += 1
						ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
						mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_EllipseB
						mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
					End If
				Else
					tempp = mObjectExt.MakePolygonFromRotatedEllipseObject(temp)
					With tempp
						flag = True
						For jj = 0 To .NumPoint - 1
							If (cAPIFunctions.PtInRect(DragUpRect, CInt(.PX(jj)), CInt(.PY(jj))) = 0) Then
								'１点でもドラッグされた範囲に入っていない場合
								flag = False
								Exit For
							End If
						Next
						If (flag) Then
							'選択
							SelectedCount += 1
							ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
							mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_EllipseB
							mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
						End If
					End With
				End If
				temp = Nothing
			End If
		Next

		'縦長テキストボックス
		vPages = mTateTextBoxObject.TateTextBoxNum(iPages)
		For j = 1 To vPages
			temp = mTateTextBoxObject.colTateTextBox(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					' Text boxes store left, top, width and height, converted here to corners; for
					' example L=10, T=20, W=30, H=40 gives (10,20)-(40,60).
					PX1 = .PL
					PY1 = .pT
					PX2 = .PL + .pW
					PY2 = .pT + .pH
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_TextBoxV
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'横長テキストボックス
		vPages = mYokoTextBoxObject.YokoTextBoxNum(iPages)
		For j = 1 To vPages
			temp = mYokoTextBoxObject.colYokoTextBox(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PL
					PY1 = .pT
					PX2 = .PL + .pW
					PY2 = .pT + .pH
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_TextBoxH
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'吹き出し
		vPages = mLineBalloonObject.LineBalloonNum(iPages)
		For j = 1 To vPages
			flag = False
			temp = mLineBalloonObject.colLineBalloon(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PL
					PY1 = .pT
					PX2 = .PL + .pW
					PY2 = .pT + .pH
				End With

				' A balloon needs two things inside the drag: its body box, and then both its
				' joint start and joint middle points. The joint points are checked only when the
				' body passes.
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)

				If (FlagCheck) Then  '選択
					With temp
						PX1 = .JointStartX
						PY1 = .JointStartY
						PX2 = .JointMiddleX
						PY2 = .JointMiddleY
					End With
					'両端点が含まれていれば、選択
					If (cAPIFunctions.PtInRect(DragUpRect, CInt(PX1), CInt(PY1)) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, CInt(PX2), CInt(PY2)) <> 0) Then
						'選択
						flag = True
					End If
				End If
				If (flag) Then
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_LineBalloon
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'切抜き画像
		vPages = mClipPicObject.ClipPicNum(iPages)
		' Clipped pictures use the plain corner-pair test.
		For j = 1 To vPages
			temp = mClipPicObject.colClipPic(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then '選択
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = Nmax
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next


		'任意多角形
		vPages = mPolygonObject.PolygonNum(iPages)
		For j = 1 To vPages
			temp = mPolygonObject.colPolygon(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp

					flag = True
					' Polygons have no unrotated shortcut; each vertex is first mapped through
					' GetPolygonRotatedXY with the polygon's rotation, and all mapped vertices
					' must be inside.
					For jj = 0 To .NumPoint - 1
						Call mPolygonObject.GetPolygonRotatedXY(.PX(jj), .PY(jj), RtnPX1, RtnPY1, temp, temp.rotation)
						If (cAPIFunctions.PtInRect(DragUpRect, CInt(RtnPX1), CInt(RtnPY1)) = 0) Then
							'１点でもドラッグされた範囲に入っていない場合
							flag = False
							Exit For
						End If
					Next

					If (flag) Then
						'選択
						SelectedCount += 1
						ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
						mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_PolygonObject
						mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
					End If
				End With
				temp = Nothing
			End If
		Next

		'Pole
		vPages = mPoleObject.PoleNum(iPages)
		For j = 1 To vPages
			' Poles use the same two-end-point rule as polylines and arrows.
			flag = False
			temp = mPoleObject.colPole(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then

				With temp
					PX1 = .PX1
					PY1 = .PY1
					PX2 = .PX2
					PY2 = .PY2
				End With

				'両端点が含まれていれば、選択
				If (cAPIFunctions.PtInRect(DragUpRect, CInt(PX1), CInt(PY1)) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, CInt(PX2), CInt(PY2)) <> 0) Then
					'選択
					flag = True
				End If
				If (flag) Then
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_Pole
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'Lead
		vPages = mLeadObject.LeadNum(iPages)
		For j = 1 To vPages
			flag = False
			temp = mLeadObject.colLead(iPages).Item(CStr(j))
			If (Not temp Is Nothing) Then
				With temp
					PX1 = .PL
					PY1 = .pT
					PX2 = .PL + .pW
					PY2 = .pT + .pH
				End With
				' A lead is tested in two steps, like a balloon: its box must be inside first, and
				' then both its PX1/PY1 and PX2/PY2 end points.
				FlagCheck = IsRectInRect(PX1, PY1, PX2, PY2)
				If (FlagCheck) Then  '選択
					With temp
						PX1 = .PX1
						PY1 = .PY1
						PX2 = .PX2
						PY2 = .PY2
					End With
					'両端点が含まれていれば、選択
					If (cAPIFunctions.PtInRect(DragUpRect, CInt(PX1), CInt(PY1)) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, CInt(PX2), CInt(PY2)) <> 0) Then
						'選択
						flag = True
					End If
				End If
				If (flag) Then
					SelectedCount += 1
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedCount)
					mObjectCommon.SelectedObjectClass(0, SelectedCount) = mObjectCommon.ObjectEnum.mm_leadObject
					mObjectCommon.SelectedObjectClass(1, SelectedCount) = j
				End If
				temp = Nothing
			End If
		Next

		'menver選択場所のフラグ設定
		'Memver Select Place Flag Set
		Call mObjectCommon.SetFlagGroup_MeasureSelected(iPages)
		' After a drag selection, text boxes are put in move mode rather than any other selected
		' mode.
		mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
		' Redraws the page so the newly selected objects show their selection state.
		Call DrawAutoShape(Nothing)

		' Toolbar format buttons depend on what is selected, so they are re-evaluated last, once
		' the selection and its flags are final.
		Call ToolBarFormatButtonsEnabledChange()
	End Sub
#End Region
End Class
End Namespace
