' Takes every drawing object that belongs to one picture out of the album's shared draw
' collections and parks it in the matching holding arrays of cAlbumMamezuArray. It also copies
' album, clip and Mamezu picture files from one temp data folder to another. For each object kind,
' SubMamezuAddCutPicInfoObject reads the count stored for the picture, pulls each object from its
' collection by a numeric key, moves it into an array slot, then zeroes all the counts and marks
' the album dirty. The three copy functions share one shape: check the source, make any needed
' subfolder, copy only when the destination is missing, and report success by checking that the
' destination file exists. PastePicInfoObject goes the other way, handing a folder and picture
' number first to the album paste and then to the Mamezu paste.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut
	
	
	'１個の写真すべての情報が書かれたオブジェクト群を削除し、削除された情報を配列に格納する
	Public Sub SubMamezuAddCutPicInfoObject(ByVal PicNum As Integer)
		
		Dim i As Integer 'ループカウンタ
		Dim TmpObject As Object
		Dim tmpNum As Integer
		
		
		'横テキストボックス追加
		tmpNum = cAlbumObjectArray.YokoTextBoxArray(1, PicNum)
		' ReDim without Preserve throws away whatever the holding array held from an earlier cut.
		' When the count is 0 the ReDim is skipped, so the array keeps its earlier contents.
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuYokoTextBoxObject(tmpNum - 1)
		End If
		' Each picture owns a block of 1000 keys, built as (PicNum - 1) * 1000 + i + 1. For
		' example, PicNum = 3 gives keys "2001", "2002" and so on, and i = 4 gives "2005". Slot i
		' of the holding array therefore keeps the object's position within its picture.
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colYokoTextBox(1)(CStr((PicNum - 1) * 1000 + i + 1))
			' When a key gives back Nothing, the slot for that position stays Nothing and the loop
			' goes on to the next key.
			If TmpObject Is Nothing = True Then
			Else
				' The object is taken out of the live collection before it is stored, so the
				' picture's object ends up only in the holding array and not in both.
				cAlbumObjectDraw.m_colYokoTextBox(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuYokoTextBoxObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'ふきだし追加
		tmpNum = cAlbumObjectArray.LineBalloonArray(1, PicNum)
		' Balloons follow the same count, resize, fetch, remove and store steps as the text boxes
		' above, with their own count array, collection and holding array. The same holds for
		' every object kind below.
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuLineBalloonObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colLineBalloon(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colLineBalloon(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuLineBalloonObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'タテテキストボックス追加
		tmpNum = cAlbumObjectArray.TateTextBoxArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuTateTextBoxObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colTateTextBox(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colTateTextBox(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuTateTextBoxObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'矢印追加
		tmpNum = cAlbumObjectArray.ArrowArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuArrowObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colArrow(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colArrow(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuArrowObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'楕円追加
		tmpNum = cAlbumObjectArray.EllipseArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuEllipseObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colEllipse(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colEllipse(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuEllipseObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'四角追加
		tmpNum = cAlbumObjectArray.RectArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuRectObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colRect(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colRect(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuRectObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'線追加
		tmpNum = cAlbumObjectArray.LineArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuLineObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colLine(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colLine(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuLineObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'かっこ追加
		tmpNum = cAlbumObjectArray.BracketsArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuBracketsObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colBrackets(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colBrackets(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuBracketsObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'中かっこ追加
		tmpNum = cAlbumObjectArray.CurlyBraceArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuCurlyBraceObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colCurlyBrace(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colCurlyBrace(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuCurlyBraceObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'左かっこ追加
		tmpNum = cAlbumObjectArray.LeftBracketArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuLeftBracketObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colLeftBracket(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colLeftBracket(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuLeftBracketObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'多角形追加
		tmpNum = cAlbumObjectArray.PolygonArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuPolygonObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colPolygon(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colPolygon(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuPolygonObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'ポール追加
		tmpNum = cAlbumObjectArray.PoleArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuPoleObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colPole(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colPole(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuPoleObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'グループ追加
		tmpNum = cAlbumObjectArray.GroupArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuGroupObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colGroup(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colGroup(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuGroupObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'長さ追加
		tmpNum = cAlbumObjectArray.MeasureArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuMeasureObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colMeasure(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colMeasure(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuMeasureObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'リード追加
		tmpNum = cAlbumObjectArray.LeadArray(1, PicNum)
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuLeadObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colLead(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colLead(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuLeadObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'クリップされた写真追加
		tmpNum = cAlbumObjectArray.ClipPicArray(1, PicNum)
		' Clip pictures go through the same steps. Their image files sit under
		' cAlbumObjectDraw.ClipFolder and are copied by CopyClipPicFromOneTempFolderToAnother.
		If tmpNum > 0 Then
			ReDim cAlbumMamezuArray.MamezuClipPicObject(tmpNum - 1)
		End If
		For i = 0 To tmpNum - 1
			TmpObject = cAlbumObjectDraw.m_colClipPic(1)(CStr((PicNum - 1) * 1000 + i + 1))
			If TmpObject Is Nothing = True Then
			Else
				cAlbumObjectDraw.m_colClipPic(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
				cAlbumMamezuArray.MamezuClipPicObject(i) = TmpObject
				TmpObject = Nothing
			End If
		Next 
		
		
		'変数初期化
		cAlbumObjectArray.YokoTextBoxArray(1, PicNum) = 0
		' The counts are zeroed only after every loop has finished, because each loop reads its
		' own count to know how many keys to visit. Once this is done the picture reports no
		' objects, even though the objects still exist in the holding arrays.
		cAlbumObjectArray.TateTextBoxArray(1, PicNum) = 0
		cAlbumObjectArray.ArrowArray(1, PicNum) = 0
		cAlbumObjectArray.EllipseArray(1, PicNum) = 0
		cAlbumObjectArray.RectArray(1, PicNum) = 0
		cAlbumObjectArray.LineArray(1, PicNum) = 0
		cAlbumObjectArray.BracketsArray(1, PicNum) = 0
		cAlbumObjectArray.CurlyBraceArray(1, PicNum) = 0
		cAlbumObjectArray.LeftBracketArray(1, PicNum) = 0
		cAlbumObjectArray.ClipPicArray(1, PicNum) = 0
		cAlbumObjectArray.LineBalloonArray(1, PicNum) = 0
		cAlbumObjectArray.PolygonArray(1, PicNum) = 0
		cAlbumObjectArray.PoleArray(1, PicNum) = 0
		cAlbumObjectArray.GroupArray(1, PicNum) = 0
		cAlbumObjectArray.MeasureArray(1, PicNum) = 0
		cAlbumObjectArray.LeadArray(1, PicNum) = 0
		
		cAlbumObjectArray.ClipPicArray(1, PicNum) = 0
		
		'DIRTY
		cAlbum1.SetAlbumDirty()
	End Sub
	
	
	'アルバムの写真ファイルを一時フォルダから別の一時フォルダにコピーする
	Function CopyAlbumPicFromOneTempFolderToAnother(ByVal tmpSrcAlbumTempDataFolderPath As String, ByVal tmpDestAlbumTempDataFolderPath As String, ByVal SrcFileName As String, ByVal DestFileName As String, ByVal CopyOrCut As cAlbumPageEdit.EnumCopyOrCut) As Boolean
		
		' CopyOrCut is taken but never read. Copy and cut both run the same steps here.
		Dim tmpSrcFolderPath As String
		Dim tmpDestFolderPath As String
		
		tmpSrcFolderPath = tmpSrcAlbumTempDataFolderPath
		tmpDestFolderPath = tmpDestAlbumTempDataFolderPath
		
		' The folder path and file name are joined with no separator added, so the folder path
		' must already end with one. A missing source leaves the function without setting a
		' result, so the Boolean default of False is returned.
		If My.Computer.FileSystem.FileExists(tmpSrcFolderPath & SrcFileName) = False Then
			Exit Function
		End If
		
		Try 
			' An existing destination file is never overwritten, even though CopyFile is given
			' overwrite True. In that case nothing is copied and the check below still returns
			' True.
			If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = False Then
				My.Computer.FileSystem.CopyFile(tmpSrcFolderPath & SrcFileName, tmpDestFolderPath & DestFileName, True)
			End If
		Catch 
			' Any exception from the copy, such as a locked file or a bad path, comes back as
			' False rather than being raised to the caller.
			CopyAlbumPicFromOneTempFolderToAnother = False
			Exit Function
		End Try
		
		' Success is judged by whether the destination file exists, not by the copy call itself.
		' This covers both a fresh copy and a file that was already there.
		If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = True Then
			CopyAlbumPicFromOneTempFolderToAnother = True
		Else
			CopyAlbumPicFromOneTempFolderToAnother = False
		End If
		
	End Function
	
	'クリップされた写真ファイルを一時フォルダから別の一時フォルダにコピーする
	Function CopyClipPicFromOneTempFolderToAnother(ByVal tmpSrcAlbumTempDataFolderPath As String, ByVal tmpDestAlbumTempDataFolderPath As String, ByVal SrcFileName As String, ByVal DestFileName As String, ByVal CopyOrCut As cAlbumPageEdit.EnumCopyOrCut) As Boolean
		
		Dim tmpSrcFolderPath As String
		Dim tmpDestFolderPath As String
		
		' The clip subfolder name is appended to both temp data folders, so the source and
		' destination files are looked up one level below the album folder.
		tmpSrcFolderPath = tmpSrcAlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
		tmpDestFolderPath = tmpDestAlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
		
		If My.Computer.FileSystem.FileExists(tmpSrcFolderPath & SrcFileName) = False Then
			Exit Function
		End If
		
		' The destination clip subfolder is made before copying because CopyFile needs the target
		' folder to exist. If MakeSubFolder reports False, the function returns the default False.
		If mFileSave.MakeSubFolder(tmpDestAlbumTempDataFolderPath, cAlbumObjectDraw.ClipFolder) = False Then
			Exit Function
		End If
		
		Try 
			' As with album pictures, an existing clip file at the destination is kept and counted
			' as success.
			If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = False Then
				My.Computer.FileSystem.CopyFile(tmpSrcFolderPath & SrcFileName, tmpDestFolderPath & DestFileName, True)
			End If
		Catch 
			CopyClipPicFromOneTempFolderToAnother = False
			Exit Function
		End Try
		
		If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = True Then
			CopyClipPicFromOneTempFolderToAnother = True
		Else
			CopyClipPicFromOneTempFolderToAnother = False
		End If
		
	End Function
	
	'豆図の写真ファイルを一時フォルダから別の一時フォルダにコピーする
	Function CopyMamezuPicFromOneTempFolderToAnother(ByVal tmpSrcAlbumTempDataFolderPath As String, ByVal tmpDestAlbumTempDataFolderPath As String, ByVal SrcFileName As String, ByVal DestFileName As String, ByVal CopyOrCut As cAlbumPageEdit.EnumCopyOrCut) As Boolean
		
		Dim tmpSrcFolderPath As String
		Dim tmpDestFolderPath As String
		
		' Mamezu files live in cAlbumMamezuArray.MamezuFolder under each temp data folder, joined
		' the same way as the clip folder.
		tmpSrcFolderPath = tmpSrcAlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder
		tmpDestFolderPath = tmpDestAlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder
		
		If My.Computer.FileSystem.FileExists(tmpSrcFolderPath & SrcFileName) = False Then
			Exit Function
		End If
		
		' The Mamezu subfolder must exist before the copy, and a False from MakeSubFolder ends the
		' function with False.
		If mFileSave.MakeSubFolder(tmpDestAlbumTempDataFolderPath, cAlbumMamezuArray.MamezuFolder) = False Then
			Exit Function
		End If
		
		Try 
			If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = False Then
				My.Computer.FileSystem.CopyFile(tmpSrcFolderPath & SrcFileName, tmpDestFolderPath & DestFileName, True)
			End If
		Catch 
			CopyMamezuPicFromOneTempFolderToAnother = False
			Exit Function
		End Try
		
		' The result again comes only from whether the destination file exists after the copy
		' step.
		If My.Computer.FileSystem.FileExists(tmpDestFolderPath & DestFileName) = True Then
			CopyMamezuPicFromOneTempFolderToAnother = True
		Else
			CopyMamezuPicFromOneTempFolderToAnother = False
		End If
		
	End Function
	
	''' <summary>
	''' PastePicInfoObject passes the same folder path and picture number to both paste routines and
	''' returns nothing, so any failure inside them is not reported here.
	''' </summary>
	Public Sub PastePicInfoObject(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer)
		
		
		' Album objects are pasted first.
		Call SubAlbumPasteObjectToAlbum(tmpAlbumTempDataFolderPath, PicNum)
		
		' The Mamezu objects for the same picture are pasted second, after the album objects.
		Call SubMamezuPasteObjectToAlbum(tmpAlbumTempDataFolderPath, PicNum)
		
	End Sub
	
End Module
End Namespace
