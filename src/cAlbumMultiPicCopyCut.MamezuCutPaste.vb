' Moves the annotation objects buffered for one page of a multi-picture copy or cut into the
' album's per-picture collections, and also offers a copy-paste entry point. For buffer slot k,
' each annotation kind is read from its MultiMamezu buffer and added to collection index 1 under a
' key built from the target picture number. Its count is stored in the matching array at row 1,
' and the buffer slot is released. Clip pictures also get a new file name, and their image file is
' handed to the copy routine, when they come from another temp folder or the edit mode is a cut.
' The album is marked dirty once every kind has been moved.
Option Strict Off
Option Explicit On

Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

	Private Sub SubMamezuCutPasteObjectToAlbum(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer, ByVal k As Integer)
		' Any failing step is skipped and the next statement runs, such as an Add whose key is
		' already in the collection or a buffer that is Nothing. The move can therefore finish
		' partly done without raising an error.
		On Error Resume Next

		Dim ObjectName As String
		Dim ImageFileName As String
		Dim j As Integer
		Dim i As Integer
		Dim l_ArrNum As Integer
		Dim obj As Object


		'横書テキスト（メイン）
		l_ArrNum = GetUbound(MultiMamezuYokoTextBoxObject(k), 0) '1
		' The stored count is the upper bound plus one, so it counts every slot of the buffer,
		' including slots that hold Nothing and are not added.
		YokoTextBoxArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuYokoTextBoxObject(k)(j)
			If obj IsNot Nothing Then
				' The key is (PicNum - 1) * 1000 + j + 1, so PicNum 3 with j 0 gives "2001". Each
				' picture owns a block of 1000 keys, so keys stay unique across pictures only
				' while j is below 1000. Every kind below uses the same scheme.
				m_colYokoTextBox(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				' Clearing the buffer slot hands the object over to the collection, so the buffer
				' keeps no reference to it.
				MultiMamezuYokoTextBoxObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'吹き出し
		l_ArrNum = GetUbound(MultiMamezuLineBalloonObject(k), 0) '1
		LineBalloonArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuLineBalloonObject(k)(j)
			If obj IsNot Nothing Then
				m_colLineBalloon(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuLineBalloonObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'縦書テキスト（メイン）
		l_ArrNum = GetUbound(MultiMamezuTateTextBoxObject(k), 0) '1
		TateTextBoxArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuTateTextBoxObject(k)(j)
			If obj IsNot Nothing Then
				m_colTateTextBox(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuTateTextBoxObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'矢印（メイン）
		l_ArrNum = GetUbound(MultiMamezuArrowObject(k), 0) '1
		ArrowArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuArrowObject(k)(j)
			If obj IsNot Nothing Then
				m_colArrow(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuArrowObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'楕円（メイン）
		l_ArrNum = GetUbound(MultiMamezuEllipseObject(k), 0) '1
		EllipseArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuEllipseObject(k)(j)
			If obj IsNot Nothing Then
				m_colEllipse(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuEllipseObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'四角（メイン）
		l_ArrNum = GetUbound(MultiMamezuRectObject(k), 0) '1
		RectArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuRectObject(k)(j)
			If obj IsNot Nothing Then
				m_colRect(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuRectObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j


		'鬘次ｻ隍ｴ襍
		'逶ｴ邱会ｼ医Γ繧､繝ｳ・峨・

		l_ArrNum = GetUbound(MultiMamezuLineObject(k), 0) '1
		LineArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuLineObject(k)(j)
			If obj IsNot Nothing Then
				m_colLine(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuLineObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j


		'鬘番牡譬ｼ・励が縺｣縺壼ｰ大縺｣・会ｼ峨・
		l_ArrNum = GetUbound(MultiMamezuBracketsObject(k), 0) '1
		BracketsArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuBracketsObject(k)(j)
			If obj IsNot Nothing Then
				m_colBrackets(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuBracketsObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'鬘比ｸ諛･荳・
		l_ArrNum = GetUbound(MultiMamezuCurlyBraceObject(k), 0) '1
		CurlyBraceArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuCurlyBraceObject(k)(j)
			If obj IsNot Nothing Then
				m_colCurlyBrace(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuCurlyBraceObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j
		'鬘抵ヽ・・

		l_ArrNum = GetUbound(MultiMamezuLeftBracketObject(k), 0) '1
		LeftBracketArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuLeftBracketObject(k)(j)
			If obj IsNot Nothing Then
				m_colLeftBracket(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuLeftBracketObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'鬘卷噪蠖｢・・

		l_ArrNum = GetUbound(MultiMamezuPolygonObject(k), 0) '1
		PolygonArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuPolygonObject(k)(j)
			If obj IsNot Nothing Then
				m_colPolygon(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuPolygonObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'鬘匁ゑ・・

		l_ArrNum = GetUbound(MultiMamezuPoleObject(k), 0) '1
		PoleArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuPoleObject(k)(j)
			If obj IsNot Nothing Then
				m_colPole(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuPoleObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'逶ｴ邱会ｼ医げ繝ｫ繝ｼ繝暦ｼ・

		l_ArrNum = GetUbound(MultiMamezuGroupObject(k), 0) '1
		GroupArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuGroupObject(k)(j)
			If obj IsNot Nothing Then
				m_colGroup(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuGroupObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'逶ｴ邱夲ｼ亥ｯｸ豕・ｼ・

		l_ArrNum = GetUbound(MultiMamezuMeasureObject(k), 0) '1
		MeasureArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuMeasureObject(k)(j)
			If obj IsNot Nothing Then
				m_colMeasure(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuMeasureObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		' Lead objects follow the same count, add and clear steps as the kinds above.
		l_ArrNum = GetUbound(MultiMamezuLeadObject(k), 0) '1
		LeadArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuLeadObject(k)(j)
			If obj IsNot Nothing Then
				m_colLead(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuLeadObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'クリップ画像
		l_ArrNum = GetUbound(MultiMamezuClipPicObject(k), 0) '1
		ClipPicArray(1, PicNum) = l_ArrNum + 1

		For j = 0 To l_ArrNum
			obj = MultiMamezuClipPicObject(k)(j)
			If obj IsNot Nothing Then
				' The clip image file is only renamed and passed on when the object comes from
				' another album temp folder or the operation is a cut. A copy within the same
				' folder keeps its existing file name.
				If tmpAlbumTempDataFolderPath <> m_AlbumTempDataFolderPath Or emPicEdit = cAlbumPageEdit.EnumPageEdit.MM_Cut Then
					' The old name is saved before FileName is overwritten, because the file call
					' below needs it to find the source file.
					ObjectName = obj.FileName
					' A new number comes from GetClipPicEntryNum. When that returns 0,
					' GetMaxClipPicNum supplies it instead.
					i = GetClipPicEntryNum()
					If i = 0 Then i = GetMaxClipPicNum()
					If obj.PicType = EnumPicType.MM_Bitmap Then
						' The number is padded to five digits, so i = 42 gives "c00042.jpg" for a
						' bitmap and "c00042.emf" for any other picture type.
						ImageFileName = "c" & i.ToString("00000") & ".jpg"
					Else
						ImageFileName = "c" & i.ToString("00000") & ".emf"
					End If
					obj.FileName = ImageFileName

					' Called with MM_Cut, using the other temp folder and old name as the source
					' and the current temp folder and new name as the target.
					CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, m_AlbumTempDataFolderPath, ObjectName, ImageFileName, EnumCopyOrCut.MM_Cut)
				End If
				' Clip pictures are added whether or not their file was renamed, under the same
				' key scheme as the other kinds.
				m_colClipPic(1).Add(CStr((PicNum - 1) * 1000 + j + 1), obj)
				MultiMamezuClipPicObject(k)(j) = Nothing
				obj = Nothing
			End If
		Next j

		'次の1ページ
		MultiMamezuYokoTextBoxObject(k) = Nothing
		' Each slot has already been cleared, so now the whole buffer row for k is released for
		' every kind. That buffer index starts empty for the next page.
		MultiMamezuTateTextBoxObject(k) = Nothing
		MultiMamezuArrowObject(k) = Nothing
		MultiMamezuEllipseObject(k) = Nothing
		MultiMamezuRectObject(k) = Nothing
		MultiMamezuLineObject(k) = Nothing
		MultiMamezuBracketsObject(k) = Nothing
		MultiMamezuCurlyBraceObject(k) = Nothing
		MultiMamezuLeftBracketObject(k) = Nothing
		MultiMamezuLineBalloonObject(k) = Nothing
		MultiMamezuPolygonObject(k) = Nothing
		MultiMamezuPoleObject(k) = Nothing
		MultiMamezuGroupObject(k) = Nothing
		MultiMamezuMeasureObject(k) = Nothing
		MultiMamezuLeadObject(k) = Nothing
		MultiMamezuClipPicObject(k) = Nothing

		' The album is marked dirty once, after all kinds have been moved into its collections.
		SetAlbumDirty()
	End Sub

	''' <summary>
	''' Pastes a copied page's objects into picture PicNum from buffer k. The album objects go
	''' first, then the annotation objects, and both calls get the same temp folder path.
	''' </summary>
	Private Sub CopyPastePicInfoObject(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer, ByVal k As Integer)

		SubAlbumCopyPasteObjectToAlbum(tmpAlbumTempDataFolderPath, PicNum, k)

		SubMamezuCopyPasteObjectToAlbum(tmpAlbumTempDataFolderPath, PicNum, k)
	End Sub

End Module
End Namespace
