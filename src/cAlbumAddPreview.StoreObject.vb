' Supports adding one album into another by working on module-level temp arrays and hashtables.
' StoreObject snapshots the drawing objects of pages 0 and 1 for every picture slot, keeping both
' the per-slot object counts and the objects, each under a key built from its slot and position.
' ArrangeArray grows the current picture-level and page-level arrays and fills them from the saved
' temp arrays, placing the saved content after the current content for MM_Forward and in front of
' it for MM_Backward. ArrangeArray needs the picture and page temp arrays filled before it runs,
' and it calls EraseArray at its end to release them.
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumAddPreview

#Region " ↓↓↓ オブジェクト情報を一時退避する "
	'///////////////////////////////////////////////////////////////////////////////
	' 処理説明 : オブジェクトをExcel出力前に書き込んでいる
	'///////////////////////////////////////////////////////////////////////////////
	Private Function StoreObject() As Boolean
		' StoreObject copies two things into the module's temp fields: the per-slot object counts
		' from cAlbumObjectArray go into temp count arrays, and the matching objects from
		' cAlbumObjectDraw's per-page collections go into temp hashtables. It covers both pages (0
		' and 1) and every picture slot from 1 to the upper bound of cPublicVar.PicArray. It
		' returns True once every copy succeeds, and False after showing the error message.
		Dim cnt As Integer
		Dim pagectr As Integer
		Dim ObjectColl As Object
		Dim temp As Integer
        Dim UBoundPicArray As Integer

        ' The slot count is read once from the current picture array, so the resized count arrays
        ' and the copy loop below both cover slots 0..UBoundPicArray. Slot 0 is sized but never
        ' filled.
        UBoundPicArray = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)

		Try
			' Each of the seventeen temp hashtables for pages 0 and 1 is created on first use and
			' emptied on later calls, so a new snapshot never mixes with an earlier one. Without
			' the Clear, Add below would throw on a key left over from a previous run.
			For pagectr = 0 To 1
				If tempcolYokoTextBox(pagectr) Is Nothing Then
					tempcolYokoTextBox(pagectr) = New Collections.Hashtable
				Else
					tempcolYokoTextBox(pagectr).Clear()
				End If

				If tempcolTateTextBox(pagectr) Is Nothing Then
					tempcolTateTextBox(pagectr) = New Collections.Hashtable
				Else
					tempcolTateTextBox(pagectr).Clear()
				End If

				If tempcolArrow(pagectr) Is Nothing Then
					tempcolArrow(pagectr) = New Collections.Hashtable
				Else
					tempcolArrow(pagectr).Clear()
				End If

				If tempcolEllipse(pagectr) Is Nothing Then
					tempcolEllipse(pagectr) = New Collections.Hashtable
				Else
					tempcolEllipse(pagectr).Clear()
				End If

				If tempcolRect(pagectr) Is Nothing Then
					tempcolRect(pagectr) = New Collections.Hashtable
				Else
					tempcolRect(pagectr).Clear()
				End If

				If tempcolLine(pagectr) Is Nothing Then
					tempcolLine(pagectr) = New Collections.Hashtable
				Else
					tempcolLine(pagectr).Clear()
				End If

				If tempcolBrackets(pagectr) Is Nothing Then
					tempcolBrackets(pagectr) = New Collections.Hashtable
				Else
					tempcolBrackets(pagectr).Clear()
				End If

				If tempcolCurlyBrace(pagectr) Is Nothing Then
					tempcolCurlyBrace(pagectr) = New Collections.Hashtable
				Else
					tempcolCurlyBrace(pagectr).Clear()
				End If

				If tempcolLeftBracket(pagectr) Is Nothing Then
					tempcolLeftBracket(pagectr) = New Collections.Hashtable
				Else
					tempcolLeftBracket(pagectr).Clear()
				End If

				If tempcolClipPic(pagectr) Is Nothing Then
					tempcolClipPic(pagectr) = New Collections.Hashtable
				Else
					tempcolClipPic(pagectr).Clear()
				End If

				If tempcolLineBalloon(pagectr) Is Nothing Then
					tempcolLineBalloon(pagectr) = New Collections.Hashtable
				Else
					tempcolLineBalloon(pagectr).Clear()
				End If

				If tempcolPolygon(pagectr) Is Nothing Then
					tempcolPolygon(pagectr) = New Collections.Hashtable
				Else
					tempcolPolygon(pagectr).Clear()
				End If

				If tempcolPole(pagectr) Is Nothing Then
					tempcolPole(pagectr) = New Collections.Hashtable
				Else
					tempcolPole(pagectr).Clear()
				End If

				If tempcolGroup(pagectr) Is Nothing Then
					tempcolGroup(pagectr) = New Collections.Hashtable
				Else
					tempcolGroup(pagectr).Clear()
				End If

				If tempcolMeasure(pagectr) Is Nothing Then
					tempcolMeasure(pagectr) = New Collections.Hashtable
				Else
					tempcolMeasure(pagectr).Clear()
				End If

				If tempcolLead(pagectr) Is Nothing Then
					tempcolLead(pagectr) = New Collections.Hashtable
				Else
					tempcolLead(pagectr).Clear()
				End If

				If tempcolAddLine(pagectr) Is Nothing Then
					tempcolAddLine(pagectr) = New Collections.Hashtable
				Else
					tempcolAddLine(pagectr).Clear()
				End If
			Next

			'退避用のオブジェクト配列を再定義する
			ReDim tempYokoTextBoxArray(1, UBoundPicArray)
			' ReDim without Preserve discards the counts of any earlier snapshot, so every entry
			' starts at 0 until the loop writes the count for slot 1 and up.
			ReDim tempTateTextBoxArray(1, UBoundPicArray)
			ReDim tempArrowArray(1, UBoundPicArray)
			ReDim tempEllipseArray(1, UBoundPicArray)
			ReDim tempRectArray(1, UBoundPicArray)
			ReDim tempLineArray(1, UBoundPicArray)
			ReDim tempBracketsArray(1, UBoundPicArray)
			ReDim tempCurlyBraceArray(1, UBoundPicArray)
			ReDim tempLeftBracketArray(1, UBoundPicArray)
			ReDim tempClipPicArray(1, UBoundPicArray)
			ReDim tempLineBalloonArray(1, UBoundPicArray)
			ReDim tempPolygonArray(1, UBoundPicArray)
			ReDim tempPoleArray(1, UBoundPicArray)
			ReDim tempGroupArray(1, UBoundPicArray)
			ReDim tempMeasureArray(1, UBoundPicArray)
			ReDim tempLeadArray(1, UBoundPicArray)
			ReDim tempAddLineArray(1, UBoundPicArray)

			'オブジェクト配列に退避していく
			For pagectr = 0 To 1                                    '２つのマス目ごと

				' Slots start at 1, matching the 1-based slot numbering used for the keys and for
				' the count arrays read here.
				For temp = 1 To UBoundPicArray                      'Pic配列の数だけ
					'///////////////////オブジェクト数の軸にされているオブジェクト///////////////////
					'ｎ個オブジェクト化されている縦書き文字、矢印を代入
					cnt = cAlbumObjectArray.YokoTextBoxArray(pagectr, temp)
					' The count is stored before the objects are copied, so the count arrays give
					' the number of keys to expect per slot for each page. A count of 0 makes the
					' inner loop run no times, and only the zero is stored.
					tempYokoTextBoxArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						' Objects of slot temp are keyed by their 1-based position within the
						' slot, offset by 1000 per slot. For example, the second object of slot 3
						' has key (3 - 1) * 1000 + 1 + 1 = "2002". The same key reads from the
						' source collection and adds to the temp one, so the snapshot keeps the
						' source numbering. Neighbouring slots' keys stay apart only while a slot
						' holds at most 1000 objects, since Hashtable.Add throws on a duplicate
						' key and that lands in the Catch.
						ObjectColl = cAlbumObjectDraw.m_colYokoTextBox(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolYokoTextBox(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
					Next

					' Every remaining object kind repeats the same count-then-copy pattern, with
					' its own count array and collection pair for the same page and slot.
					cnt = cAlbumObjectArray.LineBalloonArray(pagectr, temp)
					tempLineBalloonArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colLineBalloon(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolLineBalloon(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.TateTextBoxArray(pagectr, temp)
					tempTateTextBoxArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colTateTextBox(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolTateTextBox(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.ArrowArray(pagectr, temp)
					tempArrowArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colArrow(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolArrow(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.EllipseArray(pagectr, temp)
					tempEllipseArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colEllipse(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolEllipse(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.RectArray(pagectr, temp)
					tempRectArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colRect(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolRect(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.LineArray(pagectr, temp)
					tempLineArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colLine(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolLine(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.BracketsArray(pagectr, temp)
					tempBracketsArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colBrackets(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolBrackets(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.CurlyBraceArray(pagectr, temp)
					tempCurlyBraceArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colCurlyBrace(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolCurlyBrace(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.LeftBracketArray(pagectr, temp)
					tempLeftBracketArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colLeftBracket(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolLeftBracket(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.ClipPicArray(pagectr, temp)
					tempClipPicArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colClipPic(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolClipPic(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.PolygonArray(pagectr, temp)
					tempPolygonArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colPolygon(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolPolygon(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.PoleArray(pagectr, temp)
					tempPoleArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colPole(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolPole(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.GroupArray(pagectr, temp)
					tempGroupArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colGroup(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolGroup(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.MeasureArray(pagectr, temp)
					tempMeasureArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colMeasure(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolMeasure(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.LeadArray(pagectr, temp)
					tempLeadArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colLead(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolLead(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next

					cnt = cAlbumObjectArray.AddLineArray(pagectr, temp)
					tempAddLineArray(pagectr, temp) = cnt
					For cnt2 As Integer = 0 To cnt - 1
						ObjectColl = cAlbumObjectDraw.m_colAddLine(pagectr).Item(CStr((temp - 1) * 1000 + cnt2 + 1))
						tempcolAddLine(pagectr).Add(CStr((temp - 1) * 1000 + cnt2 + 1), ObjectColl)
						ObjectColl = Nothing
					Next
				Next
			Next
			' This point is reached only after all seventeen kinds have been copied for every slot
			' of both pages.
			Return True
		Catch ex As Exception
			' Any failure, such as a key missing from a source collection or a duplicate key, is
			' shown to the user and reported as False rather than rethrown. The temp hashtables
			' and count arrays are left as they were filled up to that point.
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Return False
		End Try
	End Function
#End Region

#Region " ↓↓↓ テンプレート用に配列を入れ替える "
	'///////////////////////////////////////////////////////////////////////////////
	Private Sub ArrangeArray()
		' ArrangeArray joins picture-level and page-level arrays saved in the temp fields (the
		' Before side) with the current album arrays. It then records in emStartPicNum and
		' emEndPicNum where the current content ended up. The temp arrays must be filled before
		' the call, and EraseArray releases them at the end, so each filling supports one call.
		Dim UBoundPicArrayBefore As Integer
		Dim UBoundPageinfoBefore As Integer
		Dim UBoundPicArray As Integer
		Dim UBoundPageinfo As Integer
		Dim TotalpageNumBefore As Integer
		Dim TotalpageNum As Integer
		Dim temp As Integer
		Dim StartNum As Integer
		Dim EndNum As Integer

		' The saved side's slot count comes from the upper bound of tempPicArray's first
		' dimension. The current side's count is derived from the current total page count through
		' cPageAttribute.GetTotalKosu, not from PicArray's bound.
		UBoundPicArrayBefore = cDrawPicture.GetUbound(tempPicArray, 0)      '元の配列
		UBoundPageinfoBefore = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
		' The combined bounds are sums. For example, 4 saved slots and 6 current slots give a
		' picture upper bound of 10, and 2 saved pages with 3 current pages give a page upper
		' bound of 5.
		UBoundPicArray = UBoundPicArrayBefore + UBoundPageinfoBefore        '１ページでも足せるように
		TotalpageNumBefore = tempTotalpageNum
		TotalpageNum = cPublicVar.m_TotalpageNum
		UBoundPageinfo = TotalpageNumBefore + TotalpageNum
		' ReDim Preserve keeps the current content in its low indexes and appends empty room. The
		' twelve picture arrays and the five page arrays must be grown together, because every
		' later loop indexes them with the same slot or page number.
		ReDim Preserve cPublicVar.PicArray(UBoundPicArray)
		ReDim Preserve cPublicVar.TitleArray(UBoundPicArray)
		ReDim Preserve cPublicVar.CommentArray(UBoundPicArray)
		ReDim Preserve cPublicVar.RTFCommentArray(UBoundPicArray)
		ReDim Preserve cPublicVar.RTFTitleArray(UBoundPicArray)
		ReDim Preserve cAlbumMamezuArray.MamezuPicArray(UBoundPicArray)
		ReDim Preserve cAlbumMamezuArray.MamezuShowArray(UBoundPicArray)
		ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(UBoundPicArray)
		ReDim Preserve cPicSizeRate.m_PicSizeRates(UBoundPicArray)
		ReDim Preserve cPicSizeRate.m_PicAlignH(UBoundPicArray)
		ReDim Preserve cPicSizeRate.m_PicAlignV(UBoundPicArray)
		ReDim Preserve cPublicVar.m_AlbumPicInfo(UBoundPicArray)

		ReDim Preserve cPublicVar.HeaderArray(UBoundPageinfo)
		ReDim Preserve cPublicVar.FooterArray(UBoundPageinfo)
		ReDim Preserve cPublicVar.RTFHeaderArray(UBoundPageinfo)
		ReDim Preserve cPublicVar.RTFFooterArray(UBoundPageinfo)
		ReDim Preserve cPublicVar.tmPageInfo(UBoundPageinfo)

		' emStartPicNum and emEndPicNum mark the slots holding the current content after the
		' merge. With 6 current slots this is 1..6 for MM_Forward, or 5..10 for MM_Backward when 4
		' saved slots go in front.
		emStartPicNum = 1
		emEndPicNum = UBoundPageinfoBefore
		If cPublicVar.m_AlbumAddWhere = cPublicVar.EnumAlbumAdd.MM_Backward Then   '最後に足す場合、後ろにずらす
			emStartPicNum += UBoundPicArrayBefore
			emEndPicNum += UBoundPicArrayBefore

			' In this method, m_OldsPictureSize and m_OldsMamezuSize are grown and shifted only in
			' the backward branch, so the forward path leaves them at their existing size.
			ReDim Preserve cAlbum1.m_OldsPictureSize(UBoundPicArray)
			ReDim Preserve cAlbum1.m_OldsMamezuSize(UBoundPicArray)
			' The shift runs from the highest slot downward because the source and destination
			' ranges overlap. With 4 saved and 6 current slots, slots 6..1 move to 10..5. Going
			' upward would overwrite slot 5 with slot 1 before slot 5 had been moved to slot 9.
			For temp = UBoundPageinfoBefore To 1 Step -1                        'MFreeAlbumにない物を後ろに持っていく
				cAlbum1.m_OldsPictureSize(temp + UBoundPicArrayBefore) = cAlbum1.m_OldsPictureSize(temp)
				cAlbum1.m_OldsMamezuSize(temp + UBoundPicArrayBefore) = cAlbum1.m_OldsMamezuSize(temp)
				cPublicVar.PicArray(temp + UBoundPicArrayBefore) = cPublicVar.PicArray(temp)
				cPublicVar.TitleArray(temp + UBoundPicArrayBefore) = cPublicVar.TitleArray(temp)
				cPublicVar.CommentArray(temp + UBoundPicArrayBefore) = cPublicVar.CommentArray(temp)
				cPublicVar.RTFTitleArray(temp + UBoundPicArrayBefore) = cPublicVar.RTFTitleArray(temp)
				cPublicVar.RTFCommentArray(temp + UBoundPicArrayBefore) = cPublicVar.RTFCommentArray(temp)
				cAlbumMamezuArray.MamezuPicArray(temp + UBoundPicArrayBefore) = cAlbumMamezuArray.MamezuPicArray(temp)
				cAlbumMamezuArray.MamezuShowArray(temp + UBoundPicArrayBefore) = cAlbumMamezuArray.MamezuShowArray(temp)
				cAlbumMamezuArray.MamezuSizeArray(temp + UBoundPicArrayBefore) = cAlbumMamezuArray.MamezuSizeArray(temp)
				cPicSizeRate.m_PicSizeRates(temp + UBoundPicArrayBefore) = cPicSizeRate.m_PicSizeRates(temp)
				cPicSizeRate.m_PicAlignH(temp + UBoundPicArrayBefore) = cPicSizeRate.m_PicAlignH(temp)
				cPicSizeRate.m_PicAlignV(temp + UBoundPicArrayBefore) = cPicSizeRate.m_PicAlignV(temp)
				cPublicVar.m_AlbumPicInfo(temp + UBoundPicArrayBefore) = cPublicVar.m_AlbumPicInfo(temp)
			Next
			'拡張した最初の部分には空白を入れる
			For temp = 1 To UBoundPicArrayBefore
				' The freed front slots get defaults: empty strings, MamezuShowArray False,
				' MM_Medium, mm_Rate1 and centered alignment, and ResetAlbumPicInfo is called for
				' each slot. The copy loop further down then writes the saved content into these
				' same slots 1..UBoundPicArrayBefore.
				cPublicVar.PicArray(temp) = String.Empty
				cPublicVar.TitleArray(temp) = String.Empty
				cPublicVar.CommentArray(temp) = String.Empty
				cPublicVar.RTFTitleArray(temp) = String.Empty
				cPublicVar.RTFCommentArray(temp) = String.Empty
				cAlbumMamezuArray.MamezuPicArray(temp) = String.Empty
				cAlbumMamezuArray.MamezuShowArray(temp) = False
				cAlbumMamezuArray.MamezuSizeArray(temp) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
				cPicSizeRate.m_PicSizeRates(temp) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
				cPicSizeRate.m_PicAlignH(temp) = mObjectCommon.nAlignH.mm_Center
				cPicSizeRate.m_PicAlignV(temp) = mObjectCommon.nAlignV.mm_vCenter
				cAlbum1.ResetAlbumPicInfo(temp)
			Next

			' Page-level arrays shift by the saved page count, again from the top down for the
			' same overlap reason. For example, with 2 saved pages and 3 current pages, pages 3..1
			' move to 5..3.
			For temp = TotalpageNum To 1 Step -1
				cPublicVar.HeaderArray(temp + TotalpageNumBefore) = cPublicVar.HeaderArray(temp)
				cPublicVar.FooterArray(temp + TotalpageNumBefore) = cPublicVar.FooterArray(temp)
				cPublicVar.RTFHeaderArray(temp + TotalpageNumBefore) = cPublicVar.RTFHeaderArray(temp)
				cPublicVar.RTFFooterArray(temp + TotalpageNumBefore) = cPublicVar.RTFFooterArray(temp)
				cPublicVar.tmPageInfo(temp + TotalpageNumBefore) = cPublicVar.tmPageInfo(temp)
			Next
			' Only header and footer text is blanked in the freed pages. tmPageInfo for pages
			' 1..TotalpageNumBefore is written by the page copy loop below.
			For temp = 1 To TotalpageNumBefore
				cPublicVar.HeaderArray(temp) = String.Empty
				cPublicVar.FooterArray(temp) = String.Empty
				cPublicVar.RTFHeaderArray(temp) = String.Empty
				cPublicVar.RTFFooterArray(temp) = String.Empty
			Next
		End If

		'///////////////////////////////////////////////////////////////////////////////
		' 配列を入れ替える
		'///////////////////////////////////////////////////////////////////////////////
		If cPublicVar.m_AlbumAddWhere = cPublicVar.EnumAlbumAdd.MM_Forward Then  '前に入れる場合
			' For MM_Forward the saved slots are written after the current ones: with 6 current
			' and 4 saved slots, StartNum is 7 and EndNum is 10. For any other value they are
			' written from slot 1 to the saved upper bound, which is the range freed by the
			' backward shift.
			StartNum = UBoundPageinfoBefore + 1
			EndNum = UBoundPicArray
		Else
			StartNum = 1
			EndNum = UBoundPicArrayBefore
		End If

		For temp = StartNum To EndNum
			' temp - StartNum + 1 maps the target range back to saved indexes starting at 1. For
			' example, slot 7 reads saved slot 1 and slot 10 reads saved slot 4; in the backward
			' case StartNum is 1, so the mapping is the identity.
			cPublicVar.PicArray(temp) = tempPicArray(temp - StartNum + 1)
			cPublicVar.TitleArray(temp) = tempTitleArray(temp - StartNum + 1)
			cPublicVar.CommentArray(temp) = tempCommentArray(temp - StartNum + 1)
			cPublicVar.RTFTitleArray(temp) = tempRTFTitleArray(temp - StartNum + 1)
			cPublicVar.RTFCommentArray(temp) = tempRTFCommentArray(temp - StartNum + 1)
			cAlbumMamezuArray.MamezuPicArray(temp) = tempMamezuPicArray(temp - StartNum + 1)
			cAlbumMamezuArray.MamezuShowArray(temp) = tempMamezuShowArray(temp - StartNum + 1)
			cAlbumMamezuArray.MamezuSizeArray(temp) = tempMamezuSizeArray(temp - StartNum + 1)
			cPicSizeRate.m_PicSizeRates(temp) = tempPicSizeRates(temp - StartNum + 1)
			cPicSizeRate.m_PicAlignH(temp) = tempPicAlignH(temp - StartNum + 1)
			cPicSizeRate.m_PicAlignV(temp) = tempPicAlignV(temp - StartNum + 1)
			cPublicVar.m_AlbumPicInfo(temp) = tempPicInfo(temp - StartNum + 1)
		Next

		If cPublicVar.m_AlbumAddWhere = cPublicVar.EnumAlbumAdd.MM_Forward Then  '前に入れる場合
			' Page-level data is placed the same way. With 3 current and 2 saved pages, MM_Forward
			' writes the saved pages to 4..5, and otherwise to 1..2.
			StartNum = TotalpageNum + 1
			EndNum = UBoundPageinfo
		Else
			StartNum = 1
			EndNum = TotalpageNumBefore
		End If
		' tmPageInfo takes the saved page info here, so after this loop every page index up to
		' UBoundPageinfo has been either shifted or filled.
		For temp = StartNum To EndNum
			cPublicVar.HeaderArray(temp) = tempHeaderArray(temp - StartNum + 1)
			cPublicVar.FooterArray(temp) = tempFooterArray(temp - StartNum + 1)
			cPublicVar.RTFHeaderArray(temp) = tempRTFHeaderArray(temp - StartNum + 1)
			cPublicVar.RTFFooterArray(temp) = tempRTFFooterArray(temp - StartNum + 1)
			cPublicVar.tmPageInfo(temp) = tempPageInfo(temp - StartNum + 1)
		Next

		'///////////////////////////////////////////////////////////////////////////////
		' 空のときに空の文字列を入れておく
		'///////////////////////////////////////////////////////////////////////////////
		cAlbum1.FillStringEmptyArray()

		'///////////////////////////////////////////////////////////////////////////////
		' テンポラリを消す
		'///////////////////////////////////////////////////////////////////////////////
		EraseArray()
	End Sub
#End Region

#Region " ↓↓↓ 退避した配列を消す "
	'///////////////////////////////////////////////////////////////////////////////
	Private Sub EraseArray()
		' EraseArray releases the saved picture-level and page-level temp arrays by setting them
		' to Nothing. They must be filled again before ArrangeArray is called again, since its
		' first step reads the bound of tempPicArray.
		tempPicArray = Nothing
		tempTitleArray = Nothing
		tempCommentArray = Nothing
		tempHeaderArray = Nothing
		tempFooterArray = Nothing
		tempRTFCommentArray = Nothing
		tempRTFTitleArray = Nothing
		tempRTFHeaderArray = Nothing
		tempRTFFooterArray = Nothing
		tempMamezuPicArray = Nothing
		tempMamezuShowArray = Nothing
		tempMamezuSizeArray = Nothing
		tempPicSizeRates = Nothing
		tempPicAlignH = Nothing
		tempPicAlignV = Nothing
		tempPicInfo = Nothing
	End Sub
#End Region


End Module
End Namespace
