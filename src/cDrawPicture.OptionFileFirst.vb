Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

	''' <summary>
	''' The caller must pass at least 83 elements, or an index past the end raises
	''' IndexOutOfRangeException. Index 0 and index 27 are never read. Text assigned to a Boolean
	''' field must parse as True, False or a number (0 gives False), or the implicit conversion
	''' throws InvalidCastException.
	''' </summary>
	Private Sub OptionFileReadVersionFirst(ByVal lines() As String)
		'■Add for Option File Stored 2005/12/?
		' Version 306.14    2010/10/17 -2010/10/17
		'      Apply -10/17
		'■2010/06/15
		
		'時間設定をonにするかの設定、保留
		'次のPictureFile情報が分からない
		
		'--- Option Stored as the Registry ---
		'---------------------------------------------------'
		
		'''Normal
		m_FlagBMP = lines(1)
		m_FlagJPEG = lines(2) 'JPEG ファイルを含める
		m_FlagGIF = lines(3) 'GIF ファイルを含める
		m_FlagPNG = lines(4) 'PNG ファイルを含める
		
		
		'''Changing Date
		m_Tree1FlagStartFolder = lines(5)
		m_Tree1NodePath = lines(6)
		m_Tree1LastVirtualPath = lines(7)
		m_Tree1HomeVirtualPath = lines(8)
		m_Tree1HomeNodePath = lines(9)
		m_Tree2FlagStartFolder = lines(10)
		m_Tree2NodePath = lines(11)
		m_Tree2LastVirtualPath = lines(12)
		m_Tree2HomeVirtualPath = lines(13)
		m_Tree2HomeNodePath = lines(14)
		' Val reads only the leading number, so "3x" gives 3 and empty text gives 0. The cast to
		' the enum does not check the range, so an undefined value is stored as it is.
		OrgFlagMode = CType(Val(lines(15)), cPublicVar.AlbumModeSelection)
		
		
		'''Selecting Date
		sBP0(0) = CSng(Val(lines(16)))
		sTree1(0) = CSng(Val(lines(17)))
		sTree2(0) = CSng(Val(lines(18)))
		sOptWH(0) = lines(19)
		
		sBP0(1) = CSng(Val(lines(20)))
		sTree1(1) = CSng(Val(lines(21)))
		sTree2(1) = CSng(Val(lines(22)))
		sOptWH(1) = lines(23)
		
		sBP0(2) = CSng(Val(lines(24)))
		sTree1(2) = CSng(Val(lines(25)))
		sTree2(2) = CSng(Val(lines(26)))
		
		' Slot 2 of sOptWH is not read from the file. It is derived from m_TYFlag, where 0 gives
		' False and any other value gives True.
		If m_TYFlag = 0 Then sOptWH(2) = False Else sOptWH(2) = True
		
		sBP0(3) = CSng(Val(lines(28)))
		sTree1(3) = CSng(Val(lines(29)))
		sTree2(3) = CSng(Val(lines(30)))
		sOptWH(3) = lines(31)
		
		
		'''General
		m_PictValue = CInt(Val(lines(32)))
		' CInt rounds the Val result to the nearest integer, with halves going to the even one. So
		' "12.6" stores 13 and "2.5" stores 2.
		m_FileSizeValue = CInt(Val(lines(33)))
		
		'---------------------------------------------------'
		'Memory the Most Fast Select Path
		'::MF
		Dim IntIndex As Integer
		Dim my_path As String
		my_path = lines(34)
		
		sTree1(4) = lines(35)
		sTree2(4) = lines(36)
		
		m_FlagExcelOpen = lines(37) '無配列に変更
		
		
		For IntIndex = 0 To 9
			cPictureShow.strRecentFolderPath(IntIndex) = lines(38 + IntIndex)
			cPictureShow.strRecentVirtualPath(IntIndex) = lines(48 + IntIndex)
		Next
		If lines(58) = "" Then
			m_FlagUseCatalog = True
		Else
			m_FlagUseCatalog = lines(58)
		End If
		
		m_CatalogFileValidTimeIndex = CInt(Val(lines(59)))
		m_FlagPageFolder = lines(60)
		m_FlagPageRoll = lines(61)
		m_FlagShowCover = lines(62)
		OrgLayoutType = CType(Val(lines(63)), cPublicVar.LayoutPage)
		m_FlagSaveCover = lines(64)
		
		'Saving Type
		m_FlagTIFF = lines(65)
		
		m_PrintLayoutType = CType(Val(lines(66)), cPrinterSetting.PrintType)
		
		sFavorite(0) = CSng(Val(lines(67)))
		sFavorite(1) = CSng(Val(lines(68)))
		
		sAlbumFavorite = CSng(Val(lines(69)))
		m_FlagShowFolder = lines(70)
		m_FlagExifDataShow = lines(71)
		m_FlagPrintQualitySave = lines(72)
		m_FlagStepByStepInput = lines(73)
		m_FlagAdobeNoticeShow = lines(74)
		
		OrgSortMethodType = CType(Val(lines(75)), cPublicVar.EnumSortMethod)
		
		OrgFlagSortOrder = lines(76)
		
		'DPIの通知書を出す、 True:出す
		m_FlagDPINoticeShow = lines(77)
		
		'Pic Number Show
		m_FlagShowPicNumOnOff = lines(78)
		
		''-----------------------------
		''Folder For Word, Excel, File Open,
		''-----------------------------
		m_RegWordFolderPath = lines(79)
		m_ExcelSaveFolderPath = lines(80)
		m_MamezuOpenFolderPath = lines(81)
		m_LayoutSettingFolderPath = lines(82)
		
		' From here on nothing is read from the array. Each load resets the thumbnail resize
		' options, both for normal and for panorama pictures, to the same fixed values.
		m_ThumbNailResizeSetting.OptionTargetIndex = TargetSelect.MM_AllPics
		'全てのPictureが対象 或は 選択した画像のみ等
		
		m_ThumbNailResizeSetting.FlagIncludeSubFolder = False
		
		'One Page 1 or 2
		m_ThumbNailResizeSetting.FlagPanoramaSetting = False
		m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 0
		m_ThumbNailResizeSetting.PicResizeSetting.bW = 0
		m_ThumbNailResizeSetting.PicResizeSetting.bH = 0
		m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True
		m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None
		m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = 60
		m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = 500
		m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = 8
		
		m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = True
		
		'----- Do not Changed By W H -----
		'Resize Panorama
		m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 0
		m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 0
		m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 0
		m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True
		m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None
		m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = 60
		m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = 500
		m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = 8
		
		m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = True
		
		'Option Folder Choose
		m_ThumbNailResizeSetting.OptionSaveIndex = EnumSaveFolder.MM_SameNewFolder
		
		m_ThumbNailResizeSetting.OptionSaveNameIndex = EnumSaveName.MM_Alias
		m_ThumbNailResizeSetting.FixIndex = EnumFix.MM_Prefix
		m_ThumbNailResizeSetting.strFix = "R"
		' If the documents path ends with the separator, that one character is dropped before it
		' is used as the alternate save folder. An empty documents path would make Substring throw
		' ArgumentOutOfRangeException.
		If m_strMyDocumentsPath.Substring(m_strMyDocumentsPath.Length - 1, 1) = m_strPathSeparatorChar Then
			m_ThumbNailResizeSetting.AnotherFolderPath = m_strMyDocumentsPath.Substring(0, m_strMyDocumentsPath.Length - 1)
		Else
			m_ThumbNailResizeSetting.AnotherFolderPath = m_strMyDocumentsPath
		End If
		
		
		m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = True
		
		'Resize Panorama
		m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = True
		
		m_ThumbNailResizeSetting.FlagTimeStampOn = True
		
		'True : Save As JPG
		m_ThumbNailResizeSetting.FlagJPG = True
		m_ThumbNailResizeSetting.FlagBMP = True
		m_ThumbNailResizeSetting.FlagTIF = True
		m_ThumbNailResizeSetting.FlagPNG = True
		
		'Do BackUp  True : Do Back Up
		m_FlagDoAlbumBackUp = True
		'バックアップの頻度
		m_BackUpIntervalIndex = cAlbumBackUp.GetBackUpIntervalIndex(10)
		
		OrgThumbNailMode = EnumThumbNailMode.MM_ThumbNailMode
		m_FlagBootCheckUpDate = True
		m_FlagThumbViewOnOff = True
		m_FlagSaveExif = True
		m_FlagSaveExifThumbnail = True
		SetNewFunctionPublicVar()
		m_FlagDoExploreLikeSort = True
		
		'メジャーオーナードローの設定処理
		SetMeasurePublicVar()
		'極オーナードローの設定処理
		SetPolePublicVar()
		SetAddLinePublicVar()
		'極とメジャーオーナードローの設定処理
		SetMeasurePolePublicVar()
		'小数点以下の桁数の設定
		m_MeasureDecimal = 2
		
		'ExtractメニュからExcelに保存
		SetAlbumExtractSavePublicVar()
		
		'JPEG save Default option
		SetJPEGSavePublicVar()
		
		'--------------------------------------------------------------
		'--------------------------------------------------------------
		'Thumbnailウィンドウ位置
		SetThumbnailWindowPos()
		
		'Exif自動表示
		m_ImageViewExifShow = True
		'■Mouse Wheel Move Position 16 2018/06/09
		m_PicMovePos = EnumPicMovePos.MM_Option
		
		'プレビューの行数
		m_PicPageViewRow = 5
		
		'イメージウィンドウ位置
		SetImageViewWindowPos()
		
		'追加画像を一時的にサムネールに表示
		m_FlagThumbAddedTempMarker = True
		
		'BK Board Style for the address
		m_BKBoardStyleInfoFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
		
		'=== 複数アルバム関連 ===
		MakeDefaultMultiAlbumTempDataFolder()
		
		'印刷時のセクション印刷をしない
		m_FlagShowGroupTitle = False
		
		' The page-numbering and group-title flags are fixed defaults and ignore the file.
		m_FlagPageNumSequence = True
		
		SetfrmAlbumThumbNailWindowPos()
		
		SetDrawStyleInitialPublicVar()
		
		' The window positions, rename and draw-style defaults set by these helpers depend only on
		' their own code, not on the option lines.
		SetInitialShowSelectOrder()
		SetfrmThumbNailReNameWindowPos()
		SetReNameInitialPublicVar()
		m_ToolBarSize = EnumToolBarSize.MM_16
		
		SetMouseWheelAndLastModeVar()
		
		SetfrmExifShowWindowPos()
		
		SetfrmGPSAddWindowPos()
		
		m_FlagTCAlternated = True
		
		m_FlagExcludePicReName = True
		
		'ローカルに必要なデータを更新処理
		SetIndexData()    'Basicインデックス取得
		SetSorterInfo()
		
		'■手動メジャーサブライン角度
		m_MeasureSubLineAngle = 0 '0度
		'■自動メジャーサブライン角度補正
		m_MeasureFlagCheckSubLineAngle = False
		
		'■Excelの透過率
		m_ExcelAlphaBlend = 50 '50%
		
		'グループ数の表示するか
		SetFlagGroupTitleShowNum()
		
		' The page-number format and backup variables are set after the group-title count helper,
		' keeping the order as written.
		SetPageNumFormat()
		
		SetBackUpVar()
		
		SetLayoutSettingWindowPos()
		
		SetLeadStringPublicVar()
		
		'---------------------------------------------------------------------------
		SetInitialWheel()
		'パノラマ作成ウィンドウ位置
		SetfrmMakePanoramaWindowPos()
		
		'パノラマプレビューウィンドウ位置
		SetfrmPanoramaPreviewWindowPos()
		' The panorama save window position is set after the create and preview window positions,
		' so all three panorama windows are initialised together.
		SetfrmPanoramaSaveWindowPos()
		
		'撮影日情報
		Set撮影日情報()
		'台紙設定画面
		SetfrmBKBoardSettingWindowPos()
		'----------------------------------------------
		
		'最後に、画像文字情報整理
		AddInitialSetting()
	End Sub

	
End Module
End Namespace
