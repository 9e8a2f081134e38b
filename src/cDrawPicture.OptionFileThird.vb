' Restores application settings from an older line-based settings layout, passed in as a string
' array with one value per entry. A single private routine maps fixed array positions onto shared
' fields of cPublicVar, cPrinterSetting, cPictureShow and mFileSave. It converts each value with
' CBool, Val with CInt or CSng, or an enum cast. After the stored values, each setting this layout
' does not carry is given a fixed value or filled by one of the module's Set helper routines. The
' caller must split the file into lines and keep their file order, since every value is found only
' by its index.
#Region "Imports"

Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms

#End Region

Namespace FreePhotomasterPro.NET

    Partial Friend Module cDrawPicture

#Region "旧バージョンでの設定ファイル読み込み（仮）"

#Region "Version2.0.7.20以降"

        ''' <summary>
        ''' Reads settings by fixed position. lines(0) is never read, and the array must hold at
        ''' least 115 entries (up to index 114) or an IndexOutOfRangeException is raised. Fields are
        ''' assigned in file order with no rollback, so a failure partway leaves the earlier
        ''' settings already overwritten.
        ''' </summary>
        Private Sub OptionFileReadVersionThird(ByVal lines As String())

            ' アルバム関係

            cPublicVar.m_FlagBMP = CBool(lines(1))
            ' CBool accepts boolean text such as True/False, or a number. Any other text,
            ' including an empty line, throws InvalidCastException. The Val-based numeric fields
            ' fall back to 0 instead.
            cPublicVar.m_FlagJPEG = CBool(lines(2))
            cPublicVar.m_FlagGIF = CBool(lines(3))
            cPublicVar.m_FlagPNG = CBool(lines(4))

            ' Tree1 and Tree2 each take five consecutive entries in the same order: start-folder
            ' flag, node path, last virtual path, home virtual path and home node path. Paths are
            ' stored exactly as read, with no trimming or existence check.
            cPublicVar.m_Tree1FlagStartFolder = CBool(lines(5))
            cPublicVar.m_Tree1NodePath = lines(6)
            cPublicVar.m_Tree1LastVirtualPath = lines(7)
            cPublicVar.m_Tree1HomeVirtualPath = lines(8)
            cPublicVar.m_Tree1HomeNodePath = lines(9)
            cPublicVar.m_Tree2FlagStartFolder = CBool(lines(10))
            cPublicVar.m_Tree2NodePath = lines(11)
            cPublicVar.m_Tree2LastVirtualPath = lines(12)
            cPublicVar.m_Tree2HomeVirtualPath = lines(13)
            cPublicVar.m_Tree2HomeNodePath = lines(14)

            ' CType to an enum does not check the value, so a number with no matching member is
            ' stored as is.
            cPublicVar.OrgFlagMode = CType(CInt(Val(lines(15))), cPublicVar.AlbumModeSelection)
            cPublicVar.sBP0(0) = CSng(Val(lines(16)))
            cPublicVar.sTree1(0) = CSng(Val(lines(17)))
            cPublicVar.sTree2(0) = CSng(Val(lines(18)))
            cPublicVar.sOptWH(0) = CBool(lines(19))
            cPublicVar.sBP0(1) = CSng(Val(lines(20)))
            cPublicVar.sTree1(1) = CSng(Val(lines(21)))
            cPublicVar.sTree2(1) = CSng(Val(lines(22)))
            cPublicVar.sOptWH(1) = CBool(lines(23))
            cPublicVar.sBP0(2) = CSng(Val(lines(24)))
            cPublicVar.sTree1(2) = CSng(Val(lines(25)))
            cPublicVar.sTree2(2) = CSng(Val(lines(26)))
            ' In group 2 the flag is not read from lines(27); it is taken from m_TYFlag, so it
            ' depends on whatever that field holds when this routine runs.
            If cPublicVar.m_TYFlag = 0 Then
                cPublicVar.sOptWH(2) = False
            Else
                cPublicVar.sOptWH(2) = True
            End If
            cPublicVar.sBP0(3) = CSng(Val(lines(28)))
            cPublicVar.sTree1(3) = CSng(Val(lines(29)))
            cPublicVar.sTree2(3) = CSng(Val(lines(30)))
            cPublicVar.sOptWH(3) = CBool(lines(31))
            ' Val reads only the leading number and ignores the rest, so "85px" gives 85 and text
            ' with no leading number gives 0. CInt then rounds halves to even, so "2.5" becomes 2
            ' and "3.5" becomes 4.
            cPublicVar.m_PictValue = CInt(Val(lines(32)))
            cPrinterSetting.m_FileSizeValue = CInt(Val(lines(33)))
            Dim AutoWidth As String = lines(34)
            ' Unlike the Val calls around it, CSng on the raw text parses by the current culture
            ' and throws on empty or non-numeric text.
            cPublicVar.sTree1(4) = CSng(lines(35))
            cPublicVar.sTree2(4) = CSng(lines(36))

            cPublicVar.m_FlagExcelOpen = CBool(lines(37))

            ' ハードディスクフォルダコンボ
            Dim intCounter As Integer
            ' The ten recent folders are stored as two parallel blocks: real paths at 38 to 47 and
            ' virtual paths at 48 to 57. Slot 3, for example, reads lines(41) and lines(51). Both
            ' arrays need at least ten slots.
            For intCounter = 0 To 9
                cPictureShow.strRecentFolderPath(intCounter) = lines(38 + intCounter)
                cPictureShow.strRecentVirtualPath(intCounter) = lines(48 + intCounter)
            Next

            ' アルバム関係つづき
            If lines(58) = "" Then
                ' An empty entry turns the catalog on rather than letting CBool throw on the empty
                ' text.
                cPublicVar.m_FlagUseCatalog = True
            Else
                cPublicVar.m_FlagUseCatalog = CBool(lines(58))
            End If
            ' This is the only value in the routine stored in a field not qualified by another
            ' module name.
            m_CatalogFileValidTimeIndex = CInt(Val(lines(59)))

            ' The three page-display flags for printing are read as consecutive entries 60 to 62.
            cPrinterSetting.m_FlagPageFolder = CBool(lines(60))
            cPrinterSetting.m_FlagPageRoll = CBool(lines(61))
            cPrinterSetting.m_FlagShowCover = CBool(lines(62))

            ' レイアウト関連
            cPublicVar.OrgLayoutType = CType(CInt(Val(lines(63))), cPublicVar.LayoutPage)

            cPublicVar.m_FlagSaveCover = CBool(lines(64))
            cPublicVar.m_FlagTIFF = CBool(lines(65))
            cPrinterSetting.m_PrintLayoutType = CType(CInt(Val(lines(66))), cPrinterSetting.PrintType)

            ' Val returns a Double, so CSng narrows it to Single, and values beyond Single
            ' precision lose digits.
            cPublicVar.sFavorite(0) = CSng(Val(lines(67)))
            cPublicVar.sFavorite(1) = CSng(Val(lines(68)))
            cPublicVar.sAlbumFavorite = CSng(Val(lines(69)))

            cPublicVar.m_FlagShowFolder = CBool(lines(70))
            cPublicVar.m_FlagExifDataShow = CBool(lines(71))
            cPublicVar.m_FlagPrintQualitySave = CBool(lines(72))
            cPublicVar.m_FlagStepByStepInput = CBool(lines(73))
            cPrinterSetting.m_FlagAdobeNoticeShow = CBool(lines(74))

            ' ソート関連
            cPublicVar.OrgSortMethodType = CType(CInt(Val(lines(75))), cPublicVar.EnumSortMethod)
            cPublicVar.OrgFlagSortOrder = CBool(lines(76))

            ' アルバム表示関連
            cPublicVar.m_FlagDPINoticeShow = CBool(lines(77))
            cPublicVar.m_FlagShowPicNumOnOff = CBool(lines(78))

            ' 開くフォルダ
            mFileSave.m_RegWordFolderPath = lines(79)
            ' These folder paths are kept as read. Unlike the resize output folder further down,
            ' they get no existence check and no separator trimming.
            mFileSave.m_ExcelSaveFolderPath = lines(80)
            mFileSave.m_MamezuOpenFolderPath = lines(81)
            mFileSave.m_LayoutSettingFolderPath = lines(82)

            '/// Version 3.0.4.10追加項目 ///'
            ' サムネイル一括変換関係
            cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = CType(CInt(Val(lines(83))), cPublicVar.TargetSelect)
            cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = CBool(lines(84))
            ' The picture resize block takes entries 85 to 91. The panorama block below uses the
            ' same field order at 92 to 98, so one offset of 7 separates matching fields.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = CInt(Val(lines(85)))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = CInt(Val(lines(86)))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = CInt(Val(lines(87)))
            ' The aspect ratio lock is always turned on, whatever the file held.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = CType(CInt(Val(lines(88))), cPublicVar.EnumResizedFileSizeType)
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = CSng(Val(lines(89)))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = CSng(Val(lines(90)))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = CInt(Val(lines(91)))

            ' Each panorama field here lines up with the picture field seven entries earlier, and
            ' its aspect-ratio lock is forced on in the same way.
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = CInt(Val(lines(92)))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = CInt(Val(lines(93)))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = CInt(Val(lines(94)))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = CType(CInt(Val(lines(95))), cPublicVar.EnumResizedFileSizeType)
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = CSng(Val(lines(96)))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = CSng(Val(lines(97)))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = CInt(Val(lines(98)))

            ' Save folder, save name and fix choice are enum casts with no range check. The fix
            ' text at lines(102) is stored as raw text.
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = CType(CInt(Val(lines(99))), cPublicVar.EnumSaveFolder)
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = CType(CInt(Val(lines(100))), cPublicVar.EnumSaveName)
            cPublicVar.m_ThumbNailResizeSetting.FixIndex = CType(CInt(Val(lines(101))), cPublicVar.EnumFix)
            cPublicVar.m_ThumbNailResizeSetting.strFix = lines(102)

            Dim OpenFolderPath As String = lines(103)
            ' Sub-folder inclusion is not stored in this format and always starts off.
            cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = False
            ' A folder that no longer exists falls back to My Documents.
            If cAlbum1.DirectoryExists(OpenFolderPath) = True Then
                OpenFolderPath = OpenFolderPath
            Else
                ' The path that reaches the trim check below must have at least one character,
                ' because a zero-length string makes Substring start at -1 and throw.
                OpenFolderPath = cPublicVar.m_strMyDocumentsPath
            End If
            ' One trailing separator is trimmed, so "C:\Photos\" is stored as "C:\Photos".
            If OpenFolderPath.Substring(OpenFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = OpenFolderPath.Substring(0, OpenFolderPath.Length - 1)
            Else
                cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = OpenFolderPath
            End If

            ' Four format flags for the bulk resize take entries 104 to 107 in the order JPG, BMP,
            ' TIF and PNG.
            cPublicVar.m_ThumbNailResizeSetting.FlagJPG = CBool(lines(104))
            cPublicVar.m_ThumbNailResizeSetting.FlagBMP = CBool(lines(105))
            cPublicVar.m_ThumbNailResizeSetting.FlagTIF = CBool(lines(106))
            cPublicVar.m_ThumbNailResizeSetting.FlagPNG = CBool(lines(107))

            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(108))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(109))

            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(110))
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(111))

            cPublicVar.m_ThumbNailResizeSetting.FlagTimeStampOn = CBool(lines(112))

            '/// Version 3.0.4.20追加項目 ///'
            cPublicVar.m_FlagDoAlbumBackUp = CBool(lines(113))
            ' lines(114) is the last entry read. Every assignment after this point uses a fixed
            ' value or a helper call, not the file.
            cPublicVar.m_BackUpIntervalIndex = CInt(Val(lines(114)))

            '/// Version 3.0.4.35追加項目 ///'
            cPublicVar.OrgThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode

            '/// Version 2.0.7.40追加項目 ///'
            cPublicVar.m_FlagBootCheckUpDate = True

            '/// Version 2.0.7.45追加項目 ///'
            cPublicVar.m_FlagThumbViewOnOff = True

            '/// Version 3.0.4.32追加項目 ///'
            cPublicVar.m_FlagSaveExif = True

            '/// Version 3.0.4.40追加項目 ///'
            cPublicVar.m_FlagSaveExifThumbnail = True

            '/// Version 3.0.4.45追加項目 ///'
            SetNewFunctionPublicVar()

            '/// Version 3.0.5.05追加項目 ///'
            cPublicVar.m_FlagDoExploreLikeSort = True

            '/// Version 3.0.5.20追加項目 ///'
            SetMeasurePublicVar()
            SetPolePublicVar()
            SetAddLinePublicVar()
            SetMeasurePolePublicVar()
            ' This is assigned after the four measurement helpers, so it is the value that remains
            ' even if any of those helpers also sets it.
            cPublicVar.m_MeasureDecimal = 2

            ' Version 3.0.5.30追加項目
            SetAlbumExtractSavePublicVar()
            ' Version 3.0.5.40追加項目
            SetJPEGSavePublicVar()
            ' Version 3.0.5.50追加項目
            SetThumbnailWindowPos()
            ' Settings with no stored value are set one release group at a time. Where a helper
            ' and a direct assignment touch the same field, the later statement wins.
            cPublicVar.m_ImageViewExifShow = True

            'Version3.0.5.64追加項目
            cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option
            ' The row count is set before SetImageViewWindowPos runs, so that helper sees 5 if it
            ' reads the field.
            cAlbumLayout.m_PicPageViewRow = 5
            SetImageViewWindowPos()

            'Version3.0.5.45追加項目
            cPublicVar.m_FlagThumbAddedTempMarker = True
            ' This folder path keeps its trailing separator, unlike AnotherFolderPath above.
            mFileSave.m_BKBoardStyleInfoFolderPath = cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar
            MakeDefaultMultiAlbumTempDataFolder()

            'Version3.0.6.02追加項目
            cPrinterSetting.m_FlagShowGroupTitle = False
            cPublicVar.m_FlagPageNumSequence = True
            SetfrmAlbumThumbNailWindowPos()

            'Version3.0.6.03追加項目
            SetDrawStyleInitialPublicVar()

            'Version3.0.6.04追加項目
            SetInitialShowSelectOrder()

            'Version3.0.6.07追加項目
            SetfrmThumbNailReNameWindowPos()
            SetReNameInitialPublicVar()

            'Version3.0.6.08追加項目
            cPublicVar.m_ToolBarSize = cPublicVar.EnumToolBarSize.MM_16

            'Version3.0.6.12追加項目
            SetMouseWheelAndLastModeVar()

            'Version3.0.6.13追加項目
            SetfrmExifShowWindowPos()
            SetfrmGPSAddWindowPos()
            ' The window-position helpers here are called before the flag is set, which keeps the
            ' statement order of the release groups.
            cPublicVar.m_FlagTCAlternated = True

            'Version3.0.6.15追加項目
            cPublicVar.m_FlagExcludePicReName = True

            'Version3.0.6.18追加項目
            SetIndexData()

            'Version3.0.6.20追加項目
            SetSorterInfo()

            'Version3.0.6.23追加項目
            cPublicVar.m_MeasureSubLineAngle = 0.0!
            cPublicVar.m_MeasureFlagCheckSubLineAngle = False
            ' The ! suffix makes these Single literals, matching the field types without a
            ' conversion at run time.
            cPublicVar.m_ExcelAlphaBlend = 50.0!

            'Version3.0.6.24追加項目
            SetFlagGroupTitleShowNum()
            SetPageNumFormat()

            'Version3.0.6.25追加項目
            SetBackUpVar()
            SetLayoutSettingWindowPos()

            'Version3.0.6.27追加項目
            SetLeadStringPublicVar()

            'Version3.0.6.28追加項目
            SetInitialWheel()

            'Version3.0.6.31追加項目
            SetfrmMakePanoramaWindowPos()
            SetfrmPanoramaPreviewWindowPos()
            SetfrmPanoramaSaveWindowPos()

            'Version3.0.6.33追加項目
            Set撮影日情報()
            ' AddInitialSetting is the final call, so anything it sets overrides every earlier
            ' assignment in this routine.
            SetfrmBKBoardSettingWindowPos()

            'Version3.0.6.34追加項目
            AddInitialSetting()

        End Sub

#End Region

#End Region

    End Module

End Namespace
