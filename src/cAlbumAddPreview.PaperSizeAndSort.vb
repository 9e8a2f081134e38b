' Reads the paper size and orientation saved in an album file, and backs up and restores the
' album's per-slot data so the slots can be put in a new order. The reader first gets the file's
' version name, then picks the one branch whose layout matches it. It skips the header and the row
' and column blocks to reach the paper flag, or in the oldest layout reads the size and
' orientation flags from the header. StoreAlbumDataForSort must run before
' RestoreAlbumDataForSort, because the restore reads the module-level backup arrays and thumbnail
' backup that the store fills.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

	'Backup用配列

	' アルバムの用紙設定を取得
	Public Function ReadAlbumDataPaperSizeAndOrientation(ByVal tmpAlbumPath As String) As String

		Dim tempFreeFile As Integer
		Dim i As Integer
		Dim tempCount1 As Integer
		Dim tempCount2 As Integer
		Dim tempInput As String
		Dim temptempSelectPaper As Integer
		Dim tempVersionName As String

		' Column and row counts from the header set how many marker-ended blocks are skipped; each
		' layout keeps them on different header lines.
		Dim tempColumnKosu As Integer
		Dim tempRowKosu As Integer
		' Only the oldest layout sets these two flags; the other layouts read one combined
		' selection value instead.
		Dim tempFlagPaperSize As Integer
		Dim tempFlagPaperOrientation As Integer

		'バージョン名取得
		tempVersionName = String.Empty
		Dim sr As System.IO.StreamReader = Nothing
		' The version name picks the file layout, so an unreadable version returns an empty string
		' before the file is opened.
		If mFileOpenNewest.GetAlbumVersionName(tmpAlbumPath, tempVersionName) = False Then Return String.Empty

		Try

			' The branches are tested in order and the first match wins; each call passes the
			' version strings that bound the layout its branch reads.
			If mFileSave.IsVersionNameOver(tempVersionName, "ProVer2.11.04") Then

				' Only this branch uses a StreamReader with the encoding from GetPhotomasEncoding;
				' the older branches read through FreeFile and LineInput.
				sr = New System.IO.StreamReader(tmpAlbumPath, cAlbum1.GetPhotomasEncoding(tmpAlbumPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))

				tempCount1 = 11
				For i = 1 To tempCount1
					tempInput = sr.ReadLine()

					If i = 9 Then tempColumnKosu = VB.Val(tempInput)
					If i = 11 Then tempRowKosu = VB.Val(tempInput)
				Next i


				' Each of the 5 sections starts with two lines to skip, then one block per row
				' ending in the 15-character marker. The count is reset per row,
				' so each block is cut off after 100 lines.
				For tempCount1 = 1 To 5 'SectionCount5

					tempInput = sr.ReadLine()
					tempInput = sr.ReadLine()

					For i = 1 To tempRowKosu
						tempCount2 = 0
						Do
							tempInput = sr.ReadLine()
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100
					Next i

				Next tempCount1

				' Four DrawLine sections follow, each with two skipped lines and then one block
				' per column.
				For tempCount1 = 1 To 4 '4:DrawLine 1~4

					tempInput = sr.ReadLine()
					tempInput = sr.ReadLine()

					For i = 1 To tempColumnKosu
						tempCount2 = 0
						Do
							tempInput = sr.ReadLine()
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100
					Next i

				Next tempCount1

				'日付作成方法、選択
				tempInput = sr.ReadLine()
				'日付文字
				tempInput = sr.ReadLine()
				' A third line after the date lines is also skipped before the paper selection
				' value.
				tempInput = sr.ReadLine()

				' Val gives 0 for a blank or non-numeric line, so a short file still yields a flag
				' rather than an error.
				temptempSelectPaper = VB.Val(sr.ReadLine)

				sr.Close()

				Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "ProVer2.04.02", "ProVer2.11.03") Then

				' Each older branch has its own Try, which releases the file number and returns an
				' empty string on any read error.
				Try

					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					tempCount1 = 9
					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)

						If i = 7 Then tempColumnKosu = VB.Val(tempInput)
						If i = 9 Then tempRowKosu = VB.Val(tempInput)
					Next i


					' No per-section header lines here, so the five sections are skipped as one
					' run of blocks; for example, 3 rows give 15 blocks.
					For i = 1 To 5 * tempRowKosu  'SectionCount5

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100

					Next i

					'DrawLine1
					For i = 1 To 4 * tempColumnKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100

					Next i

					'日付作成方法、選択
					tempInput = LineInput(tempFreeFile)

					temptempSelectPaper = VB.Val(LineInput(tempFreeFile))
					FileClose(tempFreeFile)

					Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty

				End Try

			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "ProVer2.01.01") Then

				Try

					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					tempCount1 = 9
					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)

						If i = 7 Then tempColumnKosu = VB.Val(tempInput)
						If i = 9 Then tempRowKosu = VB.Val(tempInput)
					Next i


					' Same structure as the branch above, but every block ends at the
					' five-character "#####" marker.
					For i = 1 To 5 * tempRowKosu  'SectionCount5

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'DrawLine1
					For i = 1 To 4 * tempColumnKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'日付作成方法、選択
					tempInput = LineInput(tempFreeFile)

					temptempSelectPaper = VB.Val(LineInput(tempFreeFile))
					FileClose(tempFreeFile)

					Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty
				End Try


			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "ProVer1.05", "ProVer1.121") Then

				Try
					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					tempCount1 = 9
					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)

						If i = 7 Then tempColumnKosu = VB.Val(tempInput)
						If i = 9 Then tempRowKosu = VB.Val(tempInput)
					Next i


					' This layout has four row sections and two column sections; for example, 2
					' rows and 3 columns give 8 and then 6 blocks.
					For i = 1 To 4 * tempRowKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'DrawLine1
					For i = 1 To 2 * tempColumnKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'日付作成方法、選択
					tempInput = LineInput(tempFreeFile)

					temptempSelectPaper = VB.Val(LineInput(tempFreeFile))
					FileClose(tempFreeFile)
					Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty
				End Try

			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "ProVer1.01", "ProVer1.04") Then

				Try
					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					tempCount1 = 9
					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)

						If i = 7 Then tempColumnKosu = VB.Val(tempInput)
						If i = 9 Then tempRowKosu = VB.Val(tempInput)
					Next i


					' Here there are only three row sections before the two column sections.
					For i = 1 To 3 * tempRowKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'DrawLine1
					For i = 1 To 2 * tempColumnKosu

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "#####" AndAlso tempCount2 < 100

					Next i

					'日付作成方法、選択
					tempInput = LineInput(tempFreeFile)

					temptempSelectPaper = VB.Val(LineInput(tempFreeFile))
					FileClose(tempFreeFile)

					Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty

				End Try

			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "Ver2.17") Then

				Try

					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					' This is a string comparison of the lowercased names, character by character;
					' for example, "ver2.36" is below "ver2.37" because '6' sorts before '7',
					' giving the 8-line header.
					If tempVersionName.ToLower >= "Ver2.37".ToLower Then
						tempCount1 = 9
					Else
						tempCount1 = 8
					End If


					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)

						If i = 6 Then tempColumnKosu = VB.Val(tempInput)
						If i = 8 Then tempRowKosu = VB.Val(tempInput)
					Next i


					For i = 1 To 5 * tempRowKosu  'SectionCount5

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100

					Next i

					'DrawLine1
					For i = 1 To 4 * tempColumnKosu
						'Section Countは 、indexPage&WaKu除く

						tempCount2 = 0
						Do
							tempInput = LineInput(tempFreeFile)
							tempCount2 += 1
						Loop While tempInput <> "###############" AndAlso tempCount2 < 100

					Next i

					'日付作成方法、選択
					tempInput = LineInput(tempFreeFile)

					temptempSelectPaper = VB.Val(LineInput(tempFreeFile))
					FileClose(tempFreeFile)

					Return GetPaperSizeAndOrientationFromFlagSelectedPaper(temptempSelectPaper)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty

				End Try


			ElseIf mFileSave.IsVersionNameOver(tempVersionName, "Ver1.01", "Ver2.16") Then

				Try

					tempFreeFile = FreeFile()
					FileOpen(tempFreeFile, tmpAlbumPath, OpenMode.Input)

					'Ver2.01, Ver2.11
					tempCount1 = 9
					For i = 1 To tempCount1
						tempInput = LineInput(tempFreeFile)
						If i = 8 Then tempFlagPaperSize = VB.Val(tempInput)
						If i = 9 Then tempFlagPaperOrientation = VB.Val(tempInput)
					Next i

					FileClose(tempFreeFile)
					Return GetPaperSizeAndOrientationFromFlagpaperSize(tempFlagPaperSize, tempFlagPaperOrientation)

				Catch
					FileClose(tempFreeFile)
					Return String.Empty

				End Try

			End If

			' Reached when no version range matches, so unknown versions give an empty string.
			Return String.Empty

		Catch
			' The outer handler releases whichever reader was opened, the StreamReader or the file
			' number.
			If sr IsNot Nothing Then sr.Close()
			FileClose(tempFreeFile)
			Return String.Empty

		End Try

	End Function

	''' <summary>
	''' Copies every per-slot array, index 0 through PicArray's upper bound, into module-level
	''' backups, along with the index settings. It then backs up thumbnails and objects, returning
	''' False if either step fails and True otherwise.
	''' </summary>
	Public Function StoreAlbumDataForSort()

		Dim i As Integer
		Dim tempMax As Integer
		' Every backup is sized to PicArray's upper bound, so each source array read in the loop
		' must be at least that long.
		tempMax = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)

		'Backup用配列作成
		ReDim tempPicArray(tempMax)
		ReDim tempTitleArray(tempMax)
		ReDim tempCommentArray(tempMax)
		ReDim tempRTFCommentArray(tempMax)
		ReDim tempRTFTitleArray(tempMax)

		ReDim tempMamezuPicArray(tempMax)
		ReDim tempMamezuShowArray(tempMax)
		ReDim tempMamezuSizeArray(tempMax)

		ReDim tempPicSizeRates(tempMax)
		ReDim tempPicAlignH(tempMax)
		ReDim tempPicAlignV(tempMax)

		ReDim tempPicInfo(tempMax)
		' The picture infos are grown only where a picture gets one (PseudAddAlbumArray): kept as long
		' as PicArray here, as RestorePublicVarForSort sizes them to the slot count.
		ReDim Preserve cPublicVar.m_AlbumPicInfo(tempMax)


		For i = 0 To tempMax

			tempPicArray(i) = cPublicVar.PicArray(i)
			tempTitleArray(i) = cPublicVar.TitleArray(i)
			tempCommentArray(i) = cPublicVar.CommentArray(i)
			tempRTFCommentArray(i) = cPublicVar.RTFCommentArray(i)
			tempRTFTitleArray(i) = cPublicVar.RTFTitleArray(i)

			tempMamezuPicArray(i) = cAlbumMamezuArray.MamezuPicArray(i)
			tempMamezuShowArray(i) = cAlbumMamezuArray.MamezuShowArray(i)
			tempMamezuSizeArray(i) = cAlbumMamezuArray.MamezuSizeArray(i)

			tempPicSizeRates(i) = cPicSizeRate.m_PicSizeRates(i)
			tempPicAlignH(i) = cPicSizeRate.m_PicAlignH(i)
			tempPicAlignV(i) = cPicSizeRate.m_PicAlignV(i)

			tempPicInfo(i) = cPublicVar.m_AlbumPicInfo(i)

		Next i

		' The index settings are single album-wide values, so they are saved once, outside the
		' loop.
		tempIndexSize = cPublicVar.m_IndexSize
		tempIndexContents = cPublicVar.m_IndexContents
		tempIndexFontName = cPublicVar.m_IndexFontName
		tempIndexFontBold = cPublicVar.m_IndexFontBold
		tempIndexFontSize = cPublicVar.m_IndexFontSize
		tempIndexFontColorIndex = cPublicVar.m_IndexFontColorIndex


		'アルバムサムネイルデータ読込・復元
		If StoreAlbumThumbBitmap() = False Then Return False
		'Objectデータ保存（-Albumクリア前に行う)
		If StoreObject() = False Then Return False

		Return True

	End Function

	''' <summary>
	''' p maps each new slot i to the old slot p(i). Public data is restored first because
	''' RestoreAlbumThumbBitmapForSort sizes its array from the PicArray that
	''' RestorePublicVarForSort rebuilds.
	''' </summary>
	Public Sub RestoreAlbumDataForSort(ByVal p() As Integer)

		RestorePublicVarForSort(p)
		RestoreAlbumThumbBitmapForSort(p)
		RestoreObjectForSort(p)


	End Sub

	''' <summary>
	''' Resizes every slot array to the slot count for the current page total and fills slot i from
	''' backup slot p(i). Slots past p's upper bound keep their defaults, and the loop starts at 1,
	''' so slot 0 is left at its default too.
	''' </summary>
	Private Sub RestorePublicVarForSort(ByVal p() As Integer)

		Dim i As Integer
		Dim tempTotalKosu As Integer
		Dim tempLastPicNum As Integer

		' The slot count comes from the page total, not from the backup length, so pages added or
		' removed since the store change the array size.
		tempTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
		tempLastPicNum = 0

		ReDim cPublicVar.PicArray(tempTotalKosu)
		ReDim cPublicVar.TitleArray(tempTotalKosu)
		ReDim cPublicVar.CommentArray(tempTotalKosu)
		ReDim cPublicVar.RTFCommentArray(tempTotalKosu)
		ReDim cPublicVar.RTFTitleArray(tempTotalKosu)
		ReDim cAlbumMamezuArray.MamezuPicArray(tempTotalKosu)
		ReDim cAlbumMamezuArray.MamezuShowArray(tempTotalKosu)
		ReDim cAlbumMamezuArray.MamezuSizeArray(tempTotalKosu)

		ReDim cPicSizeRate.m_PicSizeRates(tempTotalKosu)
		ReDim cPicSizeRate.m_PicAlignH(tempTotalKosu)
		ReDim cPicSizeRate.m_PicAlignV(tempTotalKosu)

		ReDim cPublicVar.m_AlbumPicInfo(tempTotalKosu)

		For i = 1 To tempTotalKosu

			'もし、pが要素数より大きければ、(データの引越し)
			'当りまえといえば当りまえですね
			If cDrawPicture.GetUbound(p, 0) >= i Then

				' For example, with p = {0, 3, 1, 2}, slot 1 gets old slot 3's picture, title,
				' comments, size rate, alignment and info.
				cPublicVar.PicArray(i) = tempPicArray(p(i))

				cPublicVar.TitleArray(i) = tempTitleArray(p(i))
				cPublicVar.CommentArray(i) = tempCommentArray(p(i))
				cPublicVar.RTFTitleArray(i) = tempRTFTitleArray(p(i))
				cPublicVar.RTFCommentArray(i) = tempRTFCommentArray(p(i))

				cAlbumMamezuArray.MamezuPicArray(i) = tempMamezuPicArray(p(i))
				cAlbumMamezuArray.MamezuShowArray(i) = tempMamezuShowArray(p(i))
				cAlbumMamezuArray.MamezuSizeArray(i) = tempMamezuSizeArray(p(i))

				cPicSizeRate.m_PicSizeRates(i) = tempPicSizeRates(p(i))
				cPicSizeRate.m_PicAlignH(i) = tempPicAlignH(p(i))
				cPicSizeRate.m_PicAlignV(i) = tempPicAlignV(p(i))

				' LastPicNum becomes the highest slot holding a non-empty picture; for example, if
				' only slots 2 and 5 have pictures after reordering, it becomes 5.
				If cPublicVar.PicArray(i) <> "" Then
					If tempLastPicNum < i Then tempLastPicNum = i
				End If

				cPublicVar.m_AlbumPicInfo(i) = tempPicInfo(p(i))

			End If

		Next i

		cPublicVar.m_IndexSize = tempIndexSize
		cPublicVar.m_IndexContents = tempIndexContents
		cPublicVar.m_IndexFontName = tempIndexFontName
		cPublicVar.m_IndexFontBold = tempIndexFontBold
		cPublicVar.m_IndexFontSize = tempIndexFontSize
		cPublicVar.m_IndexFontColorIndex = tempIndexFontColorIndex
		' Set after the loop so it reflects the new order rather than the old one.
		cPublicVar.LastPicNum = tempLastPicNum


		'Backup用配列開放
		EraseArray()

	End Sub

	''' <summary>
	''' Reorders the thumbnail backup into a new array sized from the already-restored PicArray. p
	''' needs an entry for each slot up to that bound, because this loop has no bound check on p.
	''' </summary>
	Private Sub RestoreAlbumThumbBitmapForSort(ByVal p() As Integer)

		Dim i As Integer
		Dim tempMax As Integer
		tempMax = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)

		ReDim cPublicVar.m_AlbumThumbBitmap(tempMax)

		For i = 1 To tempMax

			' Each p(i) must also be within the thumbnail backup's bounds, since the value is used
			' directly as an index.
			cPublicVar.m_AlbumThumbBitmap(i) = tempAlbumThumbBitmap(p(i))

		Next i

		'バックアップ配列開放
		tempAlbumThumbBitmap = Nothing

	End Sub

End Module
End Namespace
