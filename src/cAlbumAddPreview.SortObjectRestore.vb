' Reorders album pages by moving each page's drawing objects to a new page number, then releases
' the backup copies those objects were read from. RestoreObjectForSort reads per-page object
' counts from the temp arrays and objects from the tempcol collections. It writes them into the
' live count arrays and m_col collections under page-based keys, using the order array it is
' given. The backups must be filled before the call, because the method clears and erases them
' once it finishes. StoreAlbumData is separate: it runs three save steps in a fixed order and
' reports whether all of them succeeded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

	'Restore array filled with objects, using paremeter order
	Private Sub RestoreObjectForSort(ByVal p() As Integer)
		Dim tempname As Object
		Dim tempKosu As Integer
		Dim tempi As Integer
		Dim tempPage As Integer
		Dim tempTotalKosuA As Integer
		Dim tempA As Integer
		
		' This total is the upper bound for both the page loop and the second dimension of every
		' count array rebuilt below.
		tempTotalKosuA = GetTotalKosu(m_TotalpageNum)
		
		' ReDim without Preserve resets every count to zero, so pages that receive nothing from p
		' keep a count of zero. Index 0 of the second dimension is never touched by the loop.
		ReDim YokoTextBoxArray(1, tempTotalKosuA)
		ReDim TateTextBoxArray(1, tempTotalKosuA)
		ReDim ArrowArray(1, tempTotalKosuA)
		ReDim EllipseArray(1, tempTotalKosuA)
		ReDim RectArray(1, tempTotalKosuA)
		ReDim LineArray(1, tempTotalKosuA)
		ReDim BracketsArray(1, tempTotalKosuA)
		ReDim CurlyBraceArray(1, tempTotalKosuA)
		ReDim LeftBracketArray(1, tempTotalKosuA)
		ReDim ClipPicArray(1, tempTotalKosuA)
		ReDim LineBalloonArray(1, tempTotalKosuA)
		ReDim PolygonArray(1, tempTotalKosuA)
		ReDim PoleArray(1, tempTotalKosuA)
		ReDim GroupArray(1, tempTotalKosuA)
		ReDim MeasureArray(1, tempTotalKosuA)
		ReDim LeadArray(1, tempTotalKosuA)
		ReDim AddLineArray(1, tempTotalKosuA)
		
		'写真オブジェクトコレクションをクリア
		FreeCollection()
		
		' The first dimension holds two separate sets of counts and collections for each object
		' kind, and both sets are rebuilt the same way.
		For tempi = 0 To 1
			For tempPage = 1 To tempTotalKosuA
				
				'オブジェクトデータを復元
				
				tempKosu = tempYokoTextBoxArray(tempi, tempPage)
				' The count moves to the new page together with its objects, so later key lookups
				' on that page match the number of entries added.
				YokoTextBoxArray(tempi, p(tempPage)) = tempKosu
				
				' Keys are (page - 1) * 1000 + position + 1 as strings. With p(1) = 2, the third
				' object on page 1 (tempA = 2) is read as "3" and added as "1003". A zero count
				' skips the loop.
				For tempA = 0 To tempKosu - 1
					tempname = tempcolYokoTextBox(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colYokoTextBox(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					' Dropping the reference only clears the local variable. The object itself is
					' now held by the live collection.
					tempname = Nothing
				Next 
				
				' Each object kind below repeats the same read-count, re-key and add pattern. The
				' kinds are independent, so their order within a page does not affect the result.
				tempKosu = tempLineBalloonArray(tempi, tempPage)
				LineBalloonArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolLineBalloon(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colLineBalloon(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				
				tempKosu = tempTateTextBoxArray(tempi, tempPage)
				TateTextBoxArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolTateTextBox(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colTateTextBox(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempArrowArray(tempi, tempPage)
				ArrowArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolArrow(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colArrow(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempEllipseArray(tempi, tempPage)
				EllipseArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolEllipse(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colEllipse(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempRectArray(tempi, tempPage)
				RectArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolRect(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colRect(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempLineArray(tempi, tempPage)
				LineArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolLine(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colLine(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempBracketsArray(tempi, tempPage)
				BracketsArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolBrackets(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colBrackets(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempCurlyBraceArray(tempi, tempPage)
				CurlyBraceArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolCurlyBrace(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colCurlyBrace(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempLeftBracketArray(tempi, tempPage)
				LeftBracketArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolLeftBracket(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colLeftBracket(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempClipPicArray(tempi, tempPage)
				ClipPicArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolClipPic(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colClipPic(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempPolygonArray(tempi, tempPage)
				PolygonArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolPolygon(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colPolygon(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				
				tempKosu = tempPoleArray(tempi, tempPage)
				PoleArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolPole(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colPole(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				
				tempKosu = tempGroupArray(tempi, tempPage)
				GroupArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolGroup(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colGroup(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				
				tempKosu = tempMeasureArray(tempi, tempPage)
				MeasureArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolMeasure(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colMeasure(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				tempKosu = tempLeadArray(tempi, tempPage)
				LeadArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolLead(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colLead(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
				
				tempKosu = tempAddLineArray(tempi, tempPage)
				AddLineArray(tempi, p(tempPage)) = tempKosu
				
				For tempA = 0 To tempKosu - 1
					tempname = tempcolAddLine(tempi).Item("" & (tempPage - 1) * 1000 + tempA + 1)
					m_colAddLine(tempi).Add("" & (p(tempPage) - 1) * 1000 + tempA + 1, tempname)
					tempname = Nothing
				Next 
				
			Next 
		Next 
		
		
		
		' Cleanup runs only after every page of both sets has been copied. From this point the
		' backups no longer exist, so another restore needs a fresh backup first.
		For tempi = 0 To 1
			'バックアップ保持のテンポラリコレクションを解放
			If tempcolYokoTextBox(tempi) Is Nothing = False Then
				tempcolYokoTextBox(tempi).Clear()
			End If
			If tempcolTateTextBox(tempi) Is Nothing = False Then
				tempcolTateTextBox(tempi).Clear()
			End If
			If tempcolArrow(tempi) Is Nothing = False Then
				tempcolArrow(tempi).Clear()
			End If
			If tempcolEllipse(tempi) Is Nothing = False Then
				tempcolEllipse(tempi).Clear()
			End If
			If tempcolRect(tempi) Is Nothing = False Then
				tempcolRect(tempi).Clear()
			End If
			If tempcolLine(tempi) Is Nothing = False Then
				tempcolLine(tempi).Clear()
			End If
			If tempcolBrackets(tempi) Is Nothing = False Then
				tempcolBrackets(tempi).Clear()
			End If
			If tempcolCurlyBrace(tempi) Is Nothing = False Then
				tempcolCurlyBrace(tempi).Clear()
			End If
			If tempcolLeftBracket(tempi) Is Nothing = False Then
				tempcolLeftBracket(tempi).Clear()
			End If
			If tempcolClipPic(tempi) Is Nothing = False Then
				tempcolClipPic(tempi).Clear()
			End If
			If tempcolLineBalloon(tempi) Is Nothing = False Then
				tempcolLineBalloon(tempi).Clear()
			End If
			If tempcolPolygon(tempi) Is Nothing = False Then
				tempcolPolygon(tempi).Clear()
			End If
			If tempcolPole(tempi) Is Nothing = False Then
				tempcolPole(tempi).Clear()
			End If
			If tempcolGroup(tempi) Is Nothing = False Then
				tempcolGroup(tempi).Clear()
			End If
			If tempcolMeasure(tempi) Is Nothing = False Then
				tempcolMeasure(tempi).Clear()
			End If
			If tempcolLead(tempi) Is Nothing = False Then
				tempcolLead(tempi).Clear()
			End If
			If tempcolAddLine(tempi) Is Nothing = False Then
				tempcolAddLine(tempi).Clear()
			End If
			
			' Setting the slots to Nothing after Clear removes both the contents and the
			' collection objects, so code checking for a backup sees none.
			tempcolYokoTextBox(tempi) = Nothing
			tempcolTateTextBox(tempi) = Nothing
			tempcolArrow(tempi) = Nothing
			tempcolEllipse(tempi) = Nothing
			tempcolRect(tempi) = Nothing
			tempcolLine(tempi) = Nothing
			tempcolBrackets(tempi) = Nothing
			tempcolCurlyBrace(tempi) = Nothing
			tempcolLeftBracket(tempi) = Nothing
			tempcolClipPic(tempi) = Nothing
			tempcolLineBalloon(tempi) = Nothing
			tempcolPolygon(tempi) = Nothing
			tempcolPole(tempi) = Nothing
			tempcolGroup(tempi) = Nothing
			tempcolMeasure(tempi) = Nothing
			tempcolLead(tempi) = Nothing
			tempcolAddLine(tempi) = Nothing
		Next 
		
		
		' Erase frees the backup count arrays. Indexing them again before they are re-dimensioned
		' would fail.
		Erase tempYokoTextBoxArray
		Erase tempTateTextBoxArray
		Erase tempArrowArray
		Erase tempEllipseArray
		Erase tempRectArray
		Erase tempLineArray
		Erase tempBracketsArray
		Erase tempCurlyBraceArray
		Erase tempLeftBracketArray
		Erase tempClipPicArray
		Erase tempLineBalloonArray
		Erase tempPolygonArray
		Erase tempPoleArray
		Erase tempGroupArray
		Erase tempMeasureArray
		Erase tempLeadArray
		Erase tempAddLineArray
		
	End Sub
	
	'アルバムレイアウトを格納
	Private Function StoreAlbumData() As Boolean
		
		'アルバム情報を保存
		If StoreAlbumPublicVar() = False Then
			' Nothing saved by an earlier step is undone here, so a False result can leave the
			' album partly stored.
			StoreAlbumData = False
			Exit Function
		End If
		
		'サムネイルを保存
		If StoreAlbumThumbBitmap() = False Then
			StoreAlbumData = False
			Exit Function
		End If
		
		'オブジェクトを保存
		If StoreObject() = False Then
			StoreAlbumData = False
			Exit Function
		End If
		
		' True is reached only when all three steps report success.
		Return True
		
	End Function
	
End Module
End Namespace
