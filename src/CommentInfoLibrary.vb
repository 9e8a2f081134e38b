' Copies the annotation objects saved for one album page into the slot-1 working collections, then
' recomputes the top z-order for that slot. For each object kind, a count is read from
' cAlbumObjectArray and each item is looked up in cAlbumObjectDraw. Picture objects also get a
' fresh image handle loaded from the source's file name. Smaller helpers choose a page scale by
' which picture box is passed in, and run cleanup through DeleteCopyObject and a work folder.
' Others test rectangle overlap and segment crossing through cAPIFunctions, and build a
' four-corner polygon from DragUpRect.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each block reads the stored count for index IntWk - 1 and writes it into slot 1. Each source
	''' item is looked up under key ((IntWk - 1) - 1) * InitSetting + i, and its copy is added under
	''' key i. For IntWk = 3 that gives 1 * InitSetting + i, so i = 1 reads key InitSetting + 1 and
	''' stores it as "1".
	''' </summary>
	Public Sub CommentInfoPasteFormerMamezuObject(ByVal IntWk As Integer)

		Dim CompObj As Object 'ΆΪvΜI uWFNgπΝpuWFNgΖΔθ
		Dim CopyObj As Object '\t[mπuWFNgΖΔθ
		Dim IntNum As Integer
		Dim IntHandle As Integer
		Dim i As Integer

		' Slot 1 is reset before refilling, because the loops below add under keys that start
		' again at "1".
		InitialObjectReset(1, True)

		'YjΆ
		IntNum = cAlbumObjectArray.YokoTextBoxArray(1, IntWk - 1)
		' The count is written before the loop. For this kind, a missing source item leaves the
		' count unchanged; only the clip-picture block lowers it.
		mYokoTextBoxObject.YokoTextBoxNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colYokoTextBox(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CompObj, CopyObj)
				mYokoTextBoxObject.colYokoTextBox(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'ωΒ
		IntNum = cAlbumObjectArray.LineBalloonArray(1, IntWk - 1)
		mLineBalloonObject.LineBalloonNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colLineBalloon(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cLineBalloon
				cAlbumObjectArray.cLineBalloonCopy(CompObj, CopyObj)
				mLineBalloonObject.colLineBalloon(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'cgqΐ
		IntNum = cAlbumObjectArray.TateTextBoxArray(1, IntWk - 1)
		mTateTextBoxObject.TateTextBoxNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colTateTextBox(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CompObj, CopyObj)
				mTateTextBoxObject.colTateTextBox(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'ϊ
		IntNum = cAlbumObjectArray.ArrowArray(1, IntWk - 1)
		mArrowObject.ArrowNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colArrow(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				' Arrows are held as cLine and copied with cLineCopy, the same as plain lines
				' further down.
				CopyObj = New cLine
				cAlbumObjectArray.cLineCopy(CompObj, CopyObj)
				mArrowObject.colArrow(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'ΘΉ~
		IntNum = cAlbumObjectArray.EllipseArray(1, IntWk - 1)
		mEllipseObject.EllipseNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colEllipse(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cEllipse
				cAlbumObjectArray.cEllipseCopy(CompObj, CopyObj)
				mEllipseObject.colEllipse(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'ξp`
		IntNum = cAlbumObjectArray.RectArray(1, IntWk - 1)
		mRectObject.RectNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colRect(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cRect
				cAlbumObjectArray.cRectCopy(CompObj, CopyObj)
				mRectObject.colRect(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'ό
		IntNum = cAlbumObjectArray.LineArray(1, IntWk - 1)
		mLineObject.LineNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colLine(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cLine
				cAlbumObjectArray.cLineCopy(CompObj, CopyObj)
				mLineObject.colLine(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'JbR
		IntNum = cAlbumObjectArray.BracketsArray(1, IntWk - 1)
		mBracketsObject.BracketsNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colBrackets(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				' Brackets, curly braces and left brackets all reuse cRect and cRectCopy, the same
				' as rectangles.
				CopyObj = New cRect
				cAlbumObjectArray.cRectCopy(CompObj, CopyObj)
				mBracketsObject.colBrackets(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'Ής
		IntNum = cAlbumObjectArray.CurlyBraceArray(1, IntWk - 1)
		mCurlyBraceObject.CurlyBraceNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colCurlyBrace(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cRect
				cAlbumObjectArray.cRectCopy(CompObj, CopyObj)
				mCurlyBraceObject.colCurlyBrace(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'oCόςΖϋ
		IntNum = cAlbumObjectArray.LeftBracketArray(1, IntWk - 1)
		mLeftBracketObject.LeftBracketNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colLeftBracket(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cRect
				cAlbumObjectArray.cRectCopy(CompObj, CopyObj)
				mLeftBracketObject.colLeftBracket(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'L`
		IntNum = cAlbumObjectArray.PolygonArray(1, IntWk - 1)
		mPolygonObject.PolygonNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colPolygon(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				' Polygons get their own copy routine, cPolygonCopy.
				CopyObj = New cPolygon
				cAlbumObjectArray.cPolygonCopy(CompObj, CopyObj)
				mPolygonObject.colPolygon(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		' ͺΖόςΖϋΙ
		IntNum = cAlbumObjectArray.PoleArray(1, IntWk - 1)
		mPoleObject.PoleNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colPole(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cPole
				cAlbumObjectArray.cPoleCopy(CompObj, CopyObj)
				mPoleObject.colPole(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'O[v
		IntNum = cAlbumObjectArray.GroupArray(1, IntWk - 1)
		mGroupObject.GroupNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colGroup(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cGroup
				cAlbumObjectArray.cGroupCopy(CompObj, CopyObj)
				mGroupObject.colGroup(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		' HWΝψΒ
		IntNum = cAlbumObjectArray.MeasureArray(1, IntWk - 1)
		mMeasureObject.MeasureNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colMeasure(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cMeasure
				cAlbumObjectArray.cMeasureCopy(CompObj, CopyObj)
				mMeasureObject.colMeasure(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'^Φ
		IntNum = cAlbumObjectArray.LeadArray(1, IntWk - 1)
		mLeadObject.LeadNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colLead(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cLead
				cAlbumObjectArray.cLeadCopy(CompObj, CopyObj)
				mLeadObject.colLead(1).Add(CStr(i), CopyObj)
				CopyObj = Nothing
				CompObj = Nothing
			End If
		Next i

		'Ιύ
		IntNum = cAlbumObjectArray.ClipPicArray(1, IntWk - 1)
		mClipPicObject.ClipPicNum(1) = IntNum
		For i = 1 To IntNum
			CompObj = cAlbumObjectDraw.m_colClipPic(1).Item(CStr(((IntWk - 1) - 1) * InitSetting + i))
			If Not CompObj Is Nothing Then
				CopyObj = New cClipPic
				cAlbumObjectArray.cClipPicCopy(CompObj, CopyObj)
				' The copy's file name is blanked at once. The image is then loaded from
				' CompObj.FileName, which is the source's name.
				CopyObj.FileName = String.Empty
				' When m_cBKboard is set, no image is loaded: the handle is zeroed and the item is
				' added directly.
				If Not CopyObj.m_cBKboard Is Nothing Then
					CopyObj.Handle = 0    'nh
					CopyObj.FileName = String.Empty
					mClipPicObject.colClipPic(1).Add(CStr(i), CopyObj)
				Else
					' PicType selects the loader: GetClipBmp for bitmaps, GetClipEmf for every
					' other type.
					If CopyObj.PicType = EnumPicType.MM_Bitmap Then
						IntHandle = cAlbumObjectArray.GetClipBmp(CompObj.FileName)
					Else
						IntHandle = cAlbumObjectArray.GetClipEmf(CompObj.FileName)
					End If
					' A zero handle means the load produced nothing, so the item is not added.
					' ClipPicNum(1) still counts it.
					If IntHandle Then
						CopyObj.Handle = IntHandle
						mClipPicObject.colClipPic(1).Add(CStr(i), CopyObj)
					End If
				End If
				CopyObj = Nothing
				CompObj = Nothing
			Else
				' A key with no source object lowers the slot-1 clip-picture count by one.
				mClipPicObject.ClipPicNum(1) -= 1
			End If
		Next i

		' This runs last because the maximum z-order is taken from slot 1 only after every kind
		' has been copied into it.
		mObjectCommon.MaxZorder(1) = GetMamezuMaxZorder(1)

	End Sub

	''' <summary>
	''' Picks the scale by reference identity. PicView itself gets PageScale, and any other picture
	''' box gets MamezuPageScale.
	''' </summary>
	Public Function GetPageScale(ByVal Pict As PictureBox) As Single
		If Pict Is PicView Then
			GetPageScale = PageScale
		Else
			GetPageScale = MamezuPageScale
		End If
	End Function

	''' <summary>
	''' Calls DeleteCopyObject first, then removes the work folder. The folder path is the album
	''' temp data folder with MamezuWorkFolder appended.
	''' </summary>
	Private Sub MamezuEndProc()

		DeleteCopyObject()
		DeleteWorkFolder((cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder))

	End Sub

	''' <summary>
	''' The result is True only when IntersectRect returns nonzero, which means the two rectangles
	''' overlap. DestRECT receives the overlap, but it is not used afterwards.
	''' </summary>
	Private Function CheckRectVSRectIntersect(ByVal RectEx1 As cAPIFunctions.RECTEx, ByVal RectEx2 As cAPIFunctions.RECTEx) As Boolean
		Dim DestRECT As cAPIFunctions.RECTEx
		Dim SSS As Integer

		SSS = cAPIFunctions.IntersectRect(DestRECT, RectEx1, RectEx2)
		If SSS Then CheckRectVSRectIntersect = True
	End Function

	''' <summary>
	''' The segment p1–p2 is tested against the top, right, bottom and left edges in turn, and the
	''' first crossing returns True. A segment lying wholly inside crosses no edge, so the final
	''' PtInRect test on p1 catches that case. Example: with a rectangle of 0,0,10,10 and a segment
	''' from (2,2) to (5,5), no edge is crossed, but p1 is inside, so the result is True.
	''' </summary>
	Private Function CheckLineVSRectIntersect(ByVal p1 As Point, ByVal p2 As Point, ByVal RectEx As cAPIFunctions.RECTEx) As Boolean
		Dim Rect As cAPIFunctions.RECTEx
		Dim PointLT As Point
		Dim PointRB As Point
		Dim PointRT As Point
		Dim PointLB As Point
		Dim l, t, r, b As Single

		' The integer edges are copied into Singles and then assigned to Point coordinates for the
		' edge segments.
		l = RectEx.intLeft
		t = RectEx.intTop
		r = RectEx.intRight
		b = RectEx.intBottom

		PointLT.X = l : PointLT.Y = t
		PointRT.X = r : PointRT.Y = t

		If InterSectionEX(p1, p2, PointLT, PointRT) Then
			CheckLineVSRectIntersect = True
			Exit Function
		End If

		PointRT.X = r : PointRT.Y = t
		PointRB.X = r : PointRB.Y = b

		If InterSectionEX(p1, p2, PointRT, PointRB) Then
			CheckLineVSRectIntersect = True
			Exit Function
		End If

		PointRB.X = r : PointRB.Y = b
		PointLB.X = l : PointLB.Y = b
		If InterSectionEX(p1, p2, PointRB, PointLB) Then
			CheckLineVSRectIntersect = True
			Exit Function
		End If

		PointLB.X = l : PointLB.Y = b
		PointLT.X = l : PointLT.Y = t
		If InterSectionEX(p1, p2, PointLB, PointLT) Then
			CheckLineVSRectIntersect = True
			Exit Function
		End If

		' Rect is rebuilt from the same edges so that PtInRect can test p1.
		cAPIFunctions.SetRect(Rect, l, t, r, b)
		If cAPIFunctions.PtInRect(Rect, p1.X, p1.Y) Then
			CheckLineVSRectIntersect = True
		End If

	End Function

	''' <summary>
	''' Builds a closed four-point polygon from DragUpRect, starting top-left and going clockwise on
	''' screen, where y grows downward. Example: a rectangle of 10,20,110,70 gives points (10,20),
	''' (110,20), (110,70) and (10,70).
	''' </summary>
	Private Function MakePolygonFromDragUpRect() As cPolygon
		Dim l As Single, t As Single
		Dim r As Single, b As Single
		Dim CenterX As Single, CenterY As Single
		Dim Rotation As Single
		Dim Polygon As cPolygon
		Dim vecPoint As mPolygonObject.Vector2f

		With DragUpRect
			l = .intLeft : t = .intTop
			r = .intRight : b = .intBottom
		End With
		Rotation = 0
		CenterX = (l + r) / 2 : CenterY = (t + b) / 2

		Polygon = New cPolygon

		vecPoint.x = l : vecPoint.y = t
		' Points are stored under the indices 0 to 3, in corner order.
		Polygon.Item(CObj(0)) = vecPoint

		vecPoint.x = r : vecPoint.y = t
		Polygon.Item(CObj(1)) = vecPoint

		vecPoint.x = r : vecPoint.y = b
		Polygon.Item(CObj(2)) = vecPoint

		vecPoint.x = l : vecPoint.y = b
		Polygon.Item(CObj(3)) = vecPoint

		' The polygon is marked mm_Polygon with rotation 0, so the corners are used exactly as
		' given.
		Polygon.FreeFormType = EnumFreeFormType.mm_Polygon
		Polygon.rotation = Rotation

		' The bounding box is computed before the center, and both come from the four points set
		' above.
		mPolygonObject.CalcBoundingBox(Polygon)
		mPolygonObject.CalcCenter(Polygon)

		MakePolygonFromDragUpRect = Polygon

	End Function

End Class
End Namespace
