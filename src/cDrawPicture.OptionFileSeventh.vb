' Copies a saved option file, already split into text lines, into the shared settings held by
' cPublicVar, cPrinterSetting, mFileSave, cAlbumObjectDraw, cAlbumMultiShow, cVB_ReportObject,
' cPictureShow and other modules. A single cursor, lngIndex, walks the lines. Plain reads use
' fixed offsets from it and then add the block's length, while GetShiftJISWordText is handed the
' cursor and leaves it moved. The version text in the first line decides, group by group, whether
' a block is read or filled by a Set helper of this module such as SetMeasurePublicVar,
' SetPolePublicVar or SetPrinterAlphaBlendAdjust. Read values pass through the module's checkers
' CheckWindowState, CheckThumbNailSize, CheckPrinerAlphaBlendAdjust and CheckAlphaBlendPercent.
' Array sizes, m_TYFlag and m_AlbumTabNum must be set before the call, because they decide line
' counts and defaults.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture


    ''---------------------------------------------------------------------------------------
    '' <summary>Option File Read Version Seventh</summary>
    ''
    '' <param name="lines"></param>
    ''---------------------------------------------------------------------------------------
    Private Sub OptionFileReadVersionSeventh(ByVal lines() As String)

        ' Reads a seventh-format option file that has already been split into lines. Fields are
        ' read in the fixed order they were written, and each later group depends on the version
        ' text in lines(0). A field that a file's version lacks either gets a default or keeps its
        ' current value. A line index past the end, or a CBool, CSng or CDate read of unsuitable
        ' text, throws to the caller, except for the two reads guarded by Try near the end. The
        ' last step sets up the per-tab album temp folders.
        Dim lngCenterX As Integer
        ' lngCenterX and lngCenterY hold the midpoint of a stored window rectangle for the
        ' older-file screen lookups. Both are Integer, so each sum that contains a division is
        ' rounded when it is assigned.
        Dim lngCenterY As Integer
        ' Loop counter shared by every array-driven block. Each loop takes its bound from the
        ' array being filled, not from anything in the file.
        Dim j As Integer

        ' Read cursor into lines. It starts at 1 because lines(0) holds the version text. Each
        ' block adds exactly the number of lines it read, so the next block starts on its own
        ' first line.
        Dim lngIndex As Integer = 1

        ' Bounds of the screen currently being tested in the maximized-window lookups.
        Dim ctRect As Rectangle

        ' Output folder of the resize settings. It is checked for existence and stripped of a
        ' trailing separator before it is stored.
        Dim strAnotherFolderPath As String
        Dim strOptionData As String

        ' The two minimized flags stay local, so their values never reach shared state for
        ' sessions that did not end in album mode.
        Dim TmpFlagFolderMinimized As Boolean
        Dim TmpFlagThumbNailMinimized As Boolean

        '' データのバージョンチェック
        Dim strMinorVersion As String = lines(0)

        ''一体目
        cPublicVar.m_FlagBMP = CBool(lines(lngIndex))
        ' Offsets 0 to 3 of this first block are the BMP, JPEG, GIF and PNG flags, in that order.
        ' CBool accepts True or False in any letter case, or a numeric string where 0 gives False
        ' and any other number gives True. Any other text throws.
        cPublicVar.m_FlagJPEG = CBool(lines(lngIndex + 1))
        cPublicVar.m_FlagGIF = CBool(lines(lngIndex + 2))
        cPublicVar.m_FlagPNG = CBool(lines(lngIndex + 3))
        ' Four flags are consumed, so lngIndex now points at folder tree 1's start-folder flag.
        lngIndex = lngIndex + 4

        ' Start-folder flag of tree 1. The single advance below steps past it before the four tree
        ' 1 path reads.
        cPublicVar.m_Tree1FlagStartFolder = CBool(lines(lngIndex))

        lngIndex = lngIndex + 1
        ' Nothing advances lngIndex between these calls. Each call is given lngIndex, and the next
        ' read continues from the value lngIndex holds when the call returns. Every
        ' GetShiftJISWordText read in this method depends on that.
        cPublicVar.m_Tree1NodePath = GetShiftJISWordText(lngIndex, lines)
        ' Tree 1 paths come in the order node path, last virtual path, home virtual path, home
        ' node path. Tree 2 repeats the same layout after its own flag.
        cPublicVar.m_Tree1LastVirtualPath = GetShiftJISWordText(lngIndex, lines)

        cPublicVar.m_Tree1HomeVirtualPath = GetShiftJISWordText(lngIndex, lines)

        cPublicVar.m_Tree1HomeNodePath = GetShiftJISWordText(lngIndex, lines)

        ' This is read at lngIndex itself because the fourth path read has already left the cursor
        ' on this flag.
        cPublicVar.m_Tree2FlagStartFolder = CBool(lines(lngIndex))

        lngIndex = lngIndex + 1
        ' Tree 2 paths, in the same order as tree 1. After these four reads lngIndex sits on the
        ' mode line, which serves as offset 0 below.
        cPublicVar.m_Tree2NodePath = GetShiftJISWordText(lngIndex, lines)
        cPublicVar.m_Tree2LastVirtualPath = GetShiftJISWordText(lngIndex, lines)
        cPublicVar.m_Tree2HomeVirtualPath = GetShiftJISWordText(lngIndex, lines)
        cPublicVar.m_Tree2HomeNodePath = GetShiftJISWordText(lngIndex, lines)

        ''モードの値を入れる
        cPublicVar.OrgFlagMode = CInt(Val(lines(lngIndex)))

        '' B/P 1/2 1/3 default 設定値
        cPublicVar.sBP0(0) = CSng(Val(lines(lngIndex + 1)))
        cPublicVar.sTree1(0) = CSng(Val(lines(lngIndex + 2)))
        cPublicVar.sTree2(0) = CSng(Val(lines(lngIndex + 3)))
        cPublicVar.sOptWH(0) = CBool(lines(lngIndex + 4))

        ' Entry 1 starts at offset 5 because the mode line and entry 0's four lines (BP0, Tree1,
        ' Tree2, width/height option) come first. Entry 2 at offset 9 has no option line.
        cPublicVar.sBP0(1) = CSng(Val(lines(lngIndex + 5)))
        cPublicVar.sTree1(1) = CSng(Val(lines(lngIndex + 6)))
        cPublicVar.sTree2(1) = CSng(Val(lines(lngIndex + 7)))
        cPublicVar.sOptWH(1) = CBool(lines(lngIndex + 8))

        cPublicVar.sBP0(2) = CSng(Val(lines(lngIndex + 9)))
        cPublicVar.sTree1(2) = CSng(Val(lines(lngIndex + 10)))
        cPublicVar.sTree2(2) = CSng(Val(lines(lngIndex + 11)))
        ' The mode line plus 4 + 4 + 3 entry lines make 12, so this moves to offset 12, the first
        ' line after entry 2.
        lngIndex = lngIndex + 12

        ' The second advance steps over the line at offset 12 without reading it. The file
        ' position stays aligned, but that line's content is not used.
        lngIndex = lngIndex + 1
        ' sOptWH(2) is not taken from the file. It follows cPublicVar.m_TYFlag as it stands at
        ' load time: zero gives False, and any other value gives True.
        If cPublicVar.m_TYFlag = 0 Then
            cPublicVar.sOptWH(2) = False
        Else
            cPublicVar.sOptWH(2) = True
        End If

        ' Entry 3 has all four lines again and starts this ten-line block at offset 0.
        cPublicVar.sBP0(3) = CSng(Val(lines(lngIndex)))
        cPublicVar.sTree1(3) = CSng(Val(lines(lngIndex + 1)))
        cPublicVar.sTree2(3) = CSng(Val(lines(lngIndex + 2)))
        cPublicVar.sOptWH(3) = CBool(lines(lngIndex + 3))

        ' Val reads the leading numeric part of the text and returns 0 for text that does not
        ' start with a number. CInt(Val(...)) therefore does not throw on bad text, only on values
        ' outside the Integer range. CInt rounds halves to even, so "2.5" gives 2 and "3.5" gives
        ' 4. The CBool reads, by contrast, throw on empty or non-Boolean text.
        cPublicVar.m_PictValue = CInt(Val(lines(lngIndex + 4)))

        cPrinterSetting.m_FileSizeValue = CInt(Val(lines(lngIndex + 5)))

        strOptionData = lines(lngIndex + 6)
        ' Unlike the Val reads around it, CSng on the raw text throws on an empty or non-numeric
        ' line. It also parses with the current culture's decimal separator, whereas Val always
        ' expects a period.
        cPublicVar.sTree1(4) = CSng(lines(lngIndex + 7))
        cPublicVar.sTree2(4) = CSng(lines(lngIndex + 8))

        ''excel出力後ファイルをオープンするか否かのフラグ
        cPublicVar.m_FlagExcelOpen = CBool(lines(lngIndex + 9))


        ' Ten lines are consumed: entry 3's four, the picture value, the file size, the text line
        ' at offset 6, the two CSng values and the Excel flag.
        lngIndex = lngIndex + 10

        ''最も最近使用したパス
        If strMinorVersion.ToLower >= "ProVer3.01.33".ToLower Then
            ' From ProVer3.01.33 on, the count of recent paths follows the array size. UBound + 1
            ' folder paths come first, then UBound + 1 virtual paths. The virtual-path loop also
            ' uses strRecentFolderPath's bound, so both arrays must be the same length. Older
            ' files always hold exactly 10 of each, so both arrays need an upper bound of at least
            ' 9. Resizing these arrays changes how many lines newer files consume.
            For j = 0 To UBound(cPictureShow.strRecentFolderPath)
                cPictureShow.strRecentFolderPath(j) = GetShiftJISWordText(lngIndex, lines)
            Next
            For j = 0 To UBound(cPictureShow.strRecentFolderPath)
                cPictureShow.strRecentVirtualPath(j) = GetShiftJISWordText(lngIndex, lines)
            Next
        Else
            ' Older files take a fixed 20 GetShiftJISWordText reads: ten folder paths, then ten
            ' virtual paths.
            For j = 0 To 9
                cPictureShow.strRecentFolderPath(j) = GetShiftJISWordText(lngIndex, lines)
            Next
            For j = 0 To 9
                cPictureShow.strRecentVirtualPath(j) = GetShiftJISWordText(lngIndex, lines)
            Next
        End If

        ''カタログモードならtrue
        If lines(lngIndex) = "" Then
            ' A blank line counts as catalog mode on. Either way the line stays offset 0 of this
            ' block, because none of these reads moves the cursor until the advance by 21.
            cPublicVar.m_FlagUseCatalog = True
        Else
            cPublicVar.m_FlagUseCatalog = CBool(lines(lngIndex))
        End If
        ''カタログファイルキャッシュが有効な期間を格納
        m_CatalogFileValidTimeIndex = CInt(Val(lines(lngIndex + 1)))

        'フォルダ連番数字の挿入有無
        cPrinterSetting.m_FlagPageFolder = CBool(lines(lngIndex + 2))
        'ページ連番数字の挿入有無
        cPrinterSetting.m_FlagPageRoll = CBool(lines(lngIndex + 3))
        cPrinterSetting.m_FlagShowCover = CBool(lines(lngIndex + 4))

        ' Stored as an integer with no range check. OrgSortMethodType and m_PrintLayoutType below
        ' follow the same pattern.
        cPublicVar.OrgLayoutType = CInt(Val(lines(lngIndex + 5)))

        ''表紙をアルバムデータに含めるか否か
        cPublicVar.m_FlagSaveCover = CBool(lines(lngIndex + 6))

        ''アルバムファイルにTIFFを含めるか否か
        cPublicVar.m_FlagTIFF = CBool(lines(lngIndex + 7))

        cPrinterSetting.m_PrintLayoutType = CInt(Val(lines(lngIndex + 8)))

        ' The two favorite values at offsets 9 and 10 and the album favorite at 11 are Single
        ' values read through Val. Text such as "1.5x" gives 1.5, and a blank line gives 0.
        cPublicVar.sFavorite(0) = CSng(Val(lines(lngIndex + 9)))
        cPublicVar.sFavorite(1) = CSng(Val(lines(lngIndex + 10)))
        cPublicVar.sAlbumFavorite = CSng(Val(lines(lngIndex + 11)))

        ' Every line from offset 12 to offset 20 except 17 is a Boolean, so a blank line anywhere
        ' in this stretch throws.
        cPublicVar.m_FlagShowFolder = CBool(lines(lngIndex + 12))

        '' exif情報をデフォルト設定で表示するか否か
        cPublicVar.m_FlagExifDataShow = CBool(lines(lngIndex + 13))

        ''印刷品質を記録するか否か
        cPublicVar.m_FlagPrintQualitySave = CBool(lines(lngIndex + 14))

        cPublicVar.m_FlagStepByStepInput = CBool(lines(lngIndex + 15))

        cPrinterSetting.m_FlagAdobeNoticeShow = CBool(lines(lngIndex + 16))

        cPublicVar.OrgSortMethodType = CInt(Val(lines(lngIndex + 17)))

        cPublicVar.OrgFlagSortOrder = CBool(lines(lngIndex + 18))

        cPublicVar.m_FlagDPINoticeShow = CBool(lines(lngIndex + 19))

        cPublicVar.m_FlagShowPicNumOnOff = CBool(lines(lngIndex + 20))

        ' Offsets 0 to 20 are consumed, 21 lines, which lands on the first folder path.
        lngIndex = lngIndex + 21

        ' Four folder paths follow, each read through GetShiftJISWordText: registered words, Excel
        ' save, mamezu open and layout settings. The resize block then starts wherever those calls
        ' leave the cursor.
        mFileSave.m_RegWordFolderPath = GetShiftJISWordText(lngIndex, lines)

        ''エクセルデータ保存先
        mFileSave.m_ExcelSaveFolderPath = GetShiftJISWordText(lngIndex, lines)

        mFileSave.m_MamezuOpenFolderPath = GetShiftJISWordText(lngIndex, lines)

        ''レイアウト設定ファイルの読込先
        mFileSave.m_LayoutSettingFolderPath = GetShiftJISWordText(lngIndex, lines)

        ' Twenty-line resize block. Offsets 0 and 1 hold the target and the panorama flag, 2 to 8
        ' the picture settings, 9 to 15 the panorama settings, and 16 to 19 the save options and
        ' the fixed text.
        cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = CInt(Val(lines(lngIndex)))
        cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = CBool(lines(lngIndex + 1))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = _
            CInt(Val(lines(lngIndex + 2)))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = CInt(Val(lines(lngIndex + 3)))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = CInt(Val(lines(lngIndex + 4)))
        ' The aspect-ratio lock is not stored. It is set on for both the picture and the panorama
        ' resize settings on every load.
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = _
            CInt(Val(lines(lngIndex + 5)))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = _
            CSng(Val(lines(lngIndex + 6)))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = _
            CSng(Val(lines(lngIndex + 7)))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = CInt(Val(lines(lngIndex + 8)))
        ' The panorama settings use the same seven-line layout as the picture settings, shifted by
        ' 7 lines.
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = _
            CInt(Val(lines(lngIndex + 9)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = CInt(Val(lines(lngIndex + 10)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = CInt(Val(lines(lngIndex + 11)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = _
            CInt(Val(lines(lngIndex + 12)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = _
            CSng(Val(lines(lngIndex + 13)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = _
            CSng(Val(lines(lngIndex + 14)))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = _
            CInt(Val(lines(lngIndex + 15)))
        cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = CInt(Val(lines(lngIndex + 16)))
        cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = CInt(Val(lines(lngIndex + 17)))
        cPublicVar.m_ThumbNailResizeSetting.FixIndex = CInt(Val(lines(lngIndex + 18)))

        ' strFix is kept as the raw line text with no conversion, so an empty line gives an empty
        ' string.
        cPublicVar.m_ThumbNailResizeSetting.strFix = lines(lngIndex + 19)
        ' Twenty lines are consumed. The next line is the resize output folder.
        lngIndex = lngIndex + 20

        ' GetShiftJISWordText moves the cursor past the folder path, so the type flags below start
        ' at offset 0.
        strAnotherFolderPath = GetShiftJISWordText(lngIndex, lines)

        ' This is not stored in the file, so every load turns subfolder inclusion off.
        cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = False

        ' A folder that no longer exists is replaced by m_strMyDocumentsPath.
        If cAlbum1.DirectoryExists(strAnotherFolderPath) Then
            strAnotherFolderPath = strAnotherFolderPath
        Else
            ' m_strMyDocumentsPath is used as given. It then goes through the same
            ' trailing-separator trim as a path read from the file.
            strAnotherFolderPath = cPublicVar.m_strMyDocumentsPath
        End If

        ' A single trailing separator is removed before the path is stored. For example, with a
        ' backslash separator, "D:\Out\" becomes "D:\Out".
        If strAnotherFolderPath.Substring(strAnotherFolderPath.Length - 1, 1) <> _
            cPublicVar.m_strPathSeparatorChar Then
            cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = strAnotherFolderPath
        Else
            cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = _
                strAnotherFolderPath.Substring(0, strAnotherFolderPath.Length - 1)
        End If

        ' Offsets 0 to 3 are the output type flags for JPG, BMP, TIF and PNG. Every line from 0 to
        ' 9 is read with CBool.
        cPublicVar.m_ThumbNailResizeSetting.FlagJPG = CBool(lines(lngIndex))
        cPublicVar.m_ThumbNailResizeSetting.FlagBMP = CBool(lines(lngIndex + 1))
        cPublicVar.m_ThumbNailResizeSetting.FlagTIF = CBool(lines(lngIndex + 2))
        cPublicVar.m_ThumbNailResizeSetting.FlagPNG = CBool(lines(lngIndex + 3))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(lngIndex + 4))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(lngIndex + 5))
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(lngIndex + 6))
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(lngIndex + 7))
        cPublicVar.m_ThumbNailResizeSetting.FlagTimeStampOn = CBool(lines(lngIndex + 8))

        cPublicVar.m_FlagDoAlbumBackUp = CBool(lines(lngIndex + 9))

        ''バックアップ保存間隔
        cPublicVar.m_BackUpIntervalIndex = CInt(Val(lines(lngIndex + 10)))
        ' Offsets 10 and 11 are Val-based integer reads. Offsets 12 to 15 are a flag, the
        ' update-check time and two more flags.
        cPublicVar.OrgThumbNailMode = CInt(Val(lines(lngIndex + 11)))
        ''起動時アップデートチェックのoptionフラグ
        cPublicVar.m_FlagBootCheckUpDate = CBool(lines(lngIndex + 12))
        ''アップデートチェックを行った時刻
        cPublicVar.m_UpDateCheckTime = CDate(lines(lngIndex + 13))
        cPublicVar.m_FlagNoticeAfter = CBool(lines(lngIndex + 14))
        cPublicVar.m_FlagThumbViewOnOff = CBool(lines(lngIndex + 15))
        ' Sixteen lines are consumed. The update-check time at offset 13 goes through CDate, which
        ' parses with the current culture and throws on blank or unparseable text, so the saved
        ' text must be in a form the current culture accepts.
        lngIndex = lngIndex + 16

        ' Versions are compared as lowercased text, one character at a time, not as numbers. This
        ' orders correctly only while each part keeps its width. For example, "prover2.10.01"
        ' sorts after "prover2.09.22" because '1' is greater than '0' at the first differing
        ' character. In every versioned group, the older-file branch consumes no lines and leaves
        ' lngIndex on the field the next group expects. Files at or below ProVer2.03.16 carry no
        ' Exif lines, so both flags default to True.
        If strMinorVersion.ToLower <= "ProVer2.03.16".ToLower Then
            cPublicVar.m_FlagSaveExif = True
            cPublicVar.m_FlagSaveExifThumbnail = True
        Else
            ' Newer files have two Exif lines, the Exif save flag and the Exif thumbnail save
            ' flag, at offsets 0 and 1.
            cPublicVar.m_FlagSaveExif = CBool(lines(lngIndex))
            ''ＥＸＩＦサムネイル画像保存方法
            cPublicVar.m_FlagSaveExifThumbnail = CBool(lines(lngIndex + 1))
            lngIndex = lngIndex + 2
        End If

        ' Up to ProVer2.04.048 the 17 layout and list-window lines are absent.
        ' SetNewFunctionPublicVar supplies those values, and nothing is consumed.
        If strMinorVersion.ToLower <= "ProVer2.04.048".ToLower Then
            SetNewFunctionPublicVar()
        Else
            ' Seventeen-line block: two view flags, the display and column styles, three pairs of
            ' title and comment widths, the album thumbnail size, the page layout name width, and
            ' then the registered-word list window's left, top, width, height and state.
            cPublicVar.m_FlagPageSlideBarShow = CBool(lines(lngIndex))
            cPublicVar.m_FlagPageViewShow = CBool(lines(lngIndex + 1))
            ' The display style and column style are stored as integers straight from Val, without
            ' the check that the window states get.
            cPublicVar.m_FlagDisplayStyle = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_FlagColStyle = CInt(Val(lines(lngIndex + 3)))

            cPublicVar.m_Col1TitleWidth = CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_Col1CommentWidth = CInt(Val(lines(lngIndex + 5)))

            cPublicVar.m_Col3TitleWidth = CInt(Val(lines(lngIndex + 6)))
            cPublicVar.m_Col3CommentWidth = CInt(Val(lines(lngIndex + 7)))

            cPublicVar.m_Col5TitleWidth = CInt(Val(lines(lngIndex + 8)))
            cPublicVar.m_Col5CommentWidth = CInt(Val(lines(lngIndex + 9)))

            cPublicVar.m_AlbumThumbNailSize = CInt(Val(lines(lngIndex + 10)))

            cPublicVar.m_ColPageLayoutNameWidth = CInt(Val(lines(lngIndex + 11)))

            cPublicVar.m_frmRegWordListLeft = CInt(Val(lines(lngIndex + 12)))
            cPublicVar.m_frmRegWordListTop = CInt(Val(lines(lngIndex + 13)))
            cPublicVar.m_frmRegWordListWidth = CInt(Val(lines(lngIndex + 14)))
            cPublicVar.m_frmRegWordListHeight = CInt(Val(lines(lngIndex + 15)))
            ' CheckWindowState keeps Normal and Maximized and maps anything else to Maximized. A
            ' stored 1, the Minimized value, comes back as 2, Maximized.
            cPublicVar.m_frmRegWordListWindowState = CheckWindowState( _
                CInt(Val(lines(lngIndex + 16))))

            lngIndex = lngIndex + 17
        End If

        ''最小幅の設定
        If cPublicVar.m_Col1TitleWidth < 20 Then cPublicVar.m_Col1TitleWidth = 20
        ' These floors apply after either branch, so they cover both read values and the
        ' SetNewFunctionPublicVar defaults. A stored 5 becomes 20, and there is no upper limit.
        If cPublicVar.m_Col1CommentWidth < 20 Then cPublicVar.m_Col1CommentWidth = 20
        If cPublicVar.m_Col3TitleWidth < 20 Then cPublicVar.m_Col3TitleWidth = 20
        If cPublicVar.m_Col3CommentWidth < 20 Then cPublicVar.m_Col3CommentWidth = 20
        If cPublicVar.m_Col5TitleWidth < 20 Then cPublicVar.m_Col5TitleWidth = 20
        If cPublicVar.m_Col5CommentWidth < 20 Then cPublicVar.m_Col5CommentWidth = 20

        ' This group tests with ">=" against the first version that has the line, so a file of
        ' exactly ProVer2.05.17 reads it. The "<=" groups that follow name the last version
        ' without their lines instead.
        If strMinorVersion.ToLower >= "ProVer2.05.17".ToLower Then
            cPublicVar.m_FlagDoExploreLikeSort = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        Else
            ' Files before ProVer2.05.17 get Explorer-like sorting turned on.
            cPublicVar.m_FlagDoExploreLikeSort = True
        End If
        ' Files up to ProVer2.05.24 take SetMeasurePublicVar's defaults. Newer files carry a
        ' 25-line block in the same order as those defaults: integer indexes at offsets 0 to 13,
        ' the two lengths at 14 and 15, five flags at 16 to 20, and four raw text lines at 21 to
        ' 24.
        If strMinorVersion.ToLower <= "ProVer2.05.24".ToLower Then
            SetMeasurePublicVar()
        Else
            ''寸法線設定
            cPublicVar.m_MeasureType = CInt(Val(lines(lngIndex)))
            cPublicVar.m_MeasureRow = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_MeasureCol = CInt(Val(lines(lngIndex + 2)))
            ''   背景色
            cPublicVar.m_MeasureBackColorIndex = CInt(Val(lines(lngIndex + 3)))
            '' 線色
            cPublicVar.m_MeasureLineColorIndex = CInt(Val(lines(lngIndex + 4)))
            '' 太さ
            cPublicVar.m_MeasureLineWeightIndex = CInt(Val(lines(lngIndex + 5)))
            '' a.破線の種類
            cPublicVar.m_MeasurePenStyle = CInt(Val(lines(lngIndex + 6)))
            '' b.矢印の種類１
            cPublicVar.m_MeasureBeginArrowHeadStyle = CInt(Val(lines(lngIndex + 7)))
            '' c.矢印の大きさ
            cPublicVar.m_MeasureArrowHeadSize = CInt(Val(lines(lngIndex + 8)))
            '' d.矢印の種類２
            cPublicVar.m_MeasureEndArrowHeadStyle = CInt(Val(lines(lngIndex + 9)))
            '' 文字色
            cPublicVar.m_MeasureFontColorIndex = CInt(Val(lines(lngIndex + 10)))
            cPublicVar.m_MeasureFontNameIndex = CInt(Val(lines(lngIndex + 11)))
            cPublicVar.m_MeasureFontSizeIndex = CInt(Val(lines(lngIndex + 12)))
            '' bold
            cPublicVar.m_MeasureFontBoldIndex = CInt(Val(lines(lngIndex + 13)))
            cPublicVar.m_MeasureRowLength = CSng(Val(lines(lngIndex + 14)))
            '' 補助線の延長長さ
            cPublicVar.m_MeasureExtendLength = CSng(Val(lines(lngIndex + 15)))
            cPublicVar.m_MeasureFlagDrawMeasure = CBool(lines(lngIndex + 16))
            cPublicVar.m_MeasureFlagAttachPreFirstLineText = CBool(lines(lngIndex + 17))
            cPublicVar.m_MeasureFlagAttachPostFirstLineText = CBool(lines(lngIndex + 18))
            cPublicVar.m_MeasureFlagAttachPreSecondLineText = CBool(lines(lngIndex + 19))
            cPublicVar.m_MeasureFlagAttachPostSecondLineText = CBool(lines(lngIndex + 20))
            ' The four texts are taken raw, so a blank line stores an empty prefix or suffix
            ' rather than throwing.
            cPublicVar.m_MeasurePreFirstLineText = lines(lngIndex + 21)
            cPublicVar.m_MeasurePreSecondLineText = lines(lngIndex + 22)
            cPublicVar.m_MeasurePostFirstLineText = lines(lngIndex + 23)
            cPublicVar.m_MeasurePostSecondLineText = lines(lngIndex + 24)
            ' Twenty-five lines are consumed.
            lngIndex = lngIndex + 25
        End If
        ' Newer files hold eight pole lines. SetPolePublicVar fills the same eight fields and also
        ' sets m_FlagEndRightAngle to True, which the next group sets again for files up to
        ' ProVer2.05.27.
        If strMinorVersion.ToLower <= "ProVer2.05.26".ToLower Then
            SetPolePublicVar()
        Else
            ''電柱オブジェクト関連
            '' 背景色
            cPublicVar.m_PoleBackColorIndex = CInt(Val(lines(lngIndex)))
            '' 前景色
            cPublicVar.m_PoleForeColorIndex = CInt(Val(lines(lngIndex + 1)))
            '' 線色
            cPublicVar.m_PoleLineColorIndex = CInt(Val(lines(lngIndex + 2)))
            '' 太さ
            cPublicVar.m_PoleLineWeightIndex = CInt(Val(lines(lngIndex + 3)))
            '' 幅(mm)
            cPublicVar.m_PoleWidth = CSng(Val(lines(lngIndex + 4)))
            '' 間隔(mm)
            cPublicVar.m_PoleInterval = CSng(Val(lines(lngIndex + 5)))
            '' 破線の種類
            cPublicVar.m_PolePenStyle = CInt(Val(lines(lngIndex + 6)))
            ''   開始色
            cPublicVar.m_StartColorIndex = CInt(Val(lines(lngIndex + 7)))
            lngIndex = lngIndex + 8
        End If
        ' A file of exactly ProVer2.05.27 therefore reads the eight pole lines but still gets the
        ' right-angle default.
        If strMinorVersion.ToLower <= "ProVer2.05.27".ToLower Then
            cPublicVar.m_FlagEndRightAngle = True
        Else
            '' 終端を直角にする
            cPublicVar.m_FlagEndRightAngle = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If
        ' Newer files carry three line-object lines: colour index, weight index and pen style.
        If strMinorVersion.ToLower <= "ProVer2.05.29".ToLower Then
            SetAddLinePublicVar()
        Else
            ''直線オブジェクト関連
            '' 線色
            cPublicVar.m_AddLineColorIndex = CInt(Val(lines(lngIndex)))
            '' 太さ
            cPublicVar.m_AddLineWeightIndex = CInt(Val(lines(lngIndex + 1)))
            '' 破線の種類
            cPublicVar.m_AddLinePenStyle = CInt(Val(lines(lngIndex + 2)))
            lngIndex = lngIndex + 3
        End If
        ' Nine lines in newer files: the eight pole-style values and the end right-angle flag for
        ' poles with measurements.
        If strMinorVersion.ToLower <= "ProVer2.05.31".ToLower Then
            SetMeasurePolePublicVar()
        Else
            '' 寸法線付き電柱設定オプション
            '' 背景色
            cPublicVar.m_PoleMeasureBackColorIndex = CInt(Val(lines(lngIndex)))
            '' 前景色
            cPublicVar.m_PoleMeasureForeColorIndex = CInt(Val(lines(lngIndex + 1)))
            '' 線色
            cPublicVar.m_PoleMeasureLineColorIndex = CInt(Val(lines(lngIndex + 2)))
            '' 太さ
            cPublicVar.m_PoleMeasureLineWeightIndex = CInt(Val(lines(lngIndex + 3)))
            '' 幅(mm)
            cPublicVar.m_PoleMeasureWidth = CSng(Val(lines(lngIndex + 4)))
            '' 間隔(mm)
            cPublicVar.m_PoleMeasureInterval = CSng(Val(lines(lngIndex + 5)))
            '' 破線の種類
            cPublicVar.m_PoleMeasurePenStyle = CInt(Val(lines(lngIndex + 6)))
            ''  開始色
            cPublicVar.m_MeasureStartColorIndex = CInt(Val(lines(lngIndex + 7)))
            ''  終端を直角にする
            cPublicVar.m_MeasureFlagEndRightAngle = CBool(lines(lngIndex + 8))
            lngIndex = lngIndex + 9
        End If
        ' Older files get 2 as the measurement decimals.
        If strMinorVersion.ToLower <= "ProVer2.06.04".ToLower Then
            cPublicVar.m_MeasureDecimal = 2
        Else
            ''    寸法線の数値表示
            cPublicVar.m_MeasureDecimal = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If
        ' Newer files hold four lines. The first is the extract folder path as raw text, with no
        ' existence check, followed by the target, size and JPEG quality as integers.
        If strMinorVersion.ToLower <= "ProVer2.06.08".ToLower Then
            SetAlbumExtractSavePublicVar()
        Else
            ''ファイル書き出しの際の保存先フォルダ
            cAlbumObjectDraw.m_AlbumExtractSaveFolderPath = lines(lngIndex)
            ''書き出しの際の保存対象
            cAlbumObjectDraw.m_AlbumExtractSaveTarget = CInt(Val(lines(lngIndex + 1)))
            ''サイズ書き出しの際の保存サイズ
            cAlbumObjectDraw.m_AlbumExtractSaveSize = CInt(Val(lines(lngIndex + 2)))
            ''書き出しの際のJPEG品位
            cAlbumObjectDraw.m_AlbumExtractSaveQuality = CInt(Val(lines(lngIndex + 3)))
            lngIndex = lngIndex + 4
        End If

        ' The extension is stored exactly as written, whatever its case and even without a dot.
        ' Older files get ".jpg".
        If strMinorVersion.ToLower <= "ProVer2.06.09".ToLower Then
            ''書き出しファイル拡張子
            cAlbumObjectDraw.m_AlbumSaveExt = ".jpg"
        Else
            ''書き出しファイル拡張子
            cAlbumObjectDraw.m_AlbumSaveExt = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower <= "ProVer2.06.10".ToLower Then
            SetJPEGSavePublicVar()
        Else
            ''JPEG保存の際のサブサンプリング
            cPublicVar.m_SubSampling = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        ' Newer files hold two lines, the extract subsampling and then the general save quality.
        ' Older files get MM_444 subsampling and quality 95.
        If strMinorVersion.ToLower <= "ProVer2.06.11".ToLower Then
            cAlbumObjectDraw.m_AlbumExtractSubSampling = _
                cPublicVar.EnumSubSampling.MM_444
            cPublicVar.m_SaveQuality = 95
        Else
            cAlbumObjectDraw.m_AlbumExtractSubSampling = CInt(Val(lines(lngIndex)))
            cPublicVar.m_SaveQuality = CInt(Val(lines(lngIndex + 1)))
            lngIndex = lngIndex + 2
        End If

        ' Newer files hold five window lines in the order state, left, top, width, height.
        ' SetThumbnailWindowPos supplies them for older files.
        If strMinorVersion.ToLower <= "ProVer2.06.12".ToLower Then
            SetThumbnailWindowPos()
        Else
            ''thumbnail画像枠の位置関連変数
            '' 画面枠の状態
            cPublicVar.m_ThumbnailWindowState = CheckWindowState(CInt(Val(lines(lngIndex))))
            '' 画面枠の位置
            cPublicVar.m_ThumbnailLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbnailTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbnailWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_ThumbnailHeight = CInt(Val(lines(lngIndex + 4)))
            ' All five lines are consumed before the size check, so the check cannot shift the
            ' read position.
            lngIndex = lngIndex + 5

            ' This runs on the five values just read and before the ProVer2.06.29 screen
            ' adjustment below; the older-file branch calls SetThumbnailWindowPos instead.
            CheckThumbNailSize()
            If strMinorVersion.ToLower <= "ProVer2.06.29".ToLower Then
                ' Only the maximized state triggers the rescale. A normal window keeps its stored
                ' rectangle even if that rectangle lies on no current screen.
                If cPublicVar.m_ThumbnailWindowState = FormWindowState.Maximized Then
                    ' The centre point decides which screen the window was maximized on. "/" gives
                    ' a Double that is rounded into the Integer, so Left 0 and Width 1001 give
                    ' 500.5, stored as 500. Only files from ProVer2.06.13 through ProVer2.06.29
                    ' reach this point, because the outer branch needs a version above
                    ' ProVer2.06.12.
                    lngCenterX = cPublicVar.m_ThumbnailLeft + cPublicVar.m_ThumbnailWidth / 2
                    lngCenterY = cPublicVar.m_ThumbnailTop + cPublicVar.m_ThumbnailHeight / 2

                    ' The loop does not stop at the first match, so if screens overlap at the
                    ' centre point the last screen in AllScreens order wins.
                    For Each ctScreen As Screen In System.Windows.Forms.Screen.AllScreens
                        ctRect = ctScreen.Bounds
                        If ctRect.Contains(lngCenterX, lngCenterY) Then
                            ' The bounds of the matching screen, scaled by 0.8, replace the stored
                            ' rectangle. For example, a 1920x1080 screen at 0,0 gives
                            ' 0,0,1536,864. If the centre lies on no screen, the stored values
                            ' stay as read. The window state is left at Maximized.
                            cPublicVar.m_ThumbnailLeft = ctRect.Left * 0.8
                            cPublicVar.m_ThumbnailTop = ctRect.Top * 0.8
                            cPublicVar.m_ThumbnailWidth = ctRect.Width * 0.8
                            cPublicVar.m_ThumbnailHeight = ctRect.Height * 0.8
                        End If
                    Next
                End If
            End If

        End If

        ' Exif display in the image view defaults to on for files up to ProVer2.06.17.
        If strMinorVersion.ToLower <= "ProVer2.06.17".ToLower Then
            cPublicVar.m_ImageViewExifShow = True
        Else
            cPublicVar.m_ImageViewExifShow = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If
        ' Older files get the MM_Option move position, five page-view rows and the window from
        ' SetImageViewWindowPos. Newer files hold seven lines: move position, row count, then
        ' state, left, top, width and height.
        If strMinorVersion.ToLower <= "ProVer2.06.26".ToLower Then
            cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option
            cAlbumLayout.m_PicPageViewRow = 5
            SetImageViewWindowPos()
        Else
            ''写真を移動する位置
            cPublicVar.m_PicMovePos = CInt(Val(lines(lngIndex)))
            cAlbumLayout.m_PicPageViewRow = CInt(Val(lines(lngIndex + 1)))

            ''imageview画像枠の位置関連変数
            '' 画面枠の状態
            cPublicVar.m_ImageViewWindowState = CheckWindowState(CInt(Val(lines(lngIndex + 2))))
            '' 画面枠の位置
            cPublicVar.m_ImageViewLeft = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_ImageViewTop = CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_ImageViewWidth = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ImageViewHeight = CInt(Val(lines(lngIndex + 6)))
            ' Seven lines are consumed.
            lngIndex = lngIndex + 7

            ' Only files from ProVer2.06.27 through ProVer2.06.29 reach this point, because the
            ' outer branch needs a version above ProVer2.06.26.
            If strMinorVersion.ToLower <= "ProVer2.06.29".ToLower Then
                ' This is the same centre-point rescale as for the thumbnail window: a maximized
                ' window's rectangle becomes 0.8 times the bounds of the screen that holds its
                ' centre.
                If cPublicVar.m_ImageViewWindowState = FormWindowState.Maximized Then
                    lngCenterX = cPublicVar.m_ImageViewLeft + cPublicVar.m_ImageViewWidth / 2
                    lngCenterY = cPublicVar.m_ImageViewTop + cPublicVar.m_ImageViewHeight / 2

                    ' As above, the last matching screen wins when screens overlap.
                    For Each ctScreen As Screen In System.Windows.Forms.Screen.AllScreens
                        ctRect = ctScreen.Bounds
                        If ctRect.Contains(lngCenterX, lngCenterY) Then
                            cPublicVar.m_ImageViewLeft = ctRect.Left * 0.8
                            cPublicVar.m_ImageViewTop = ctRect.Top * 0.8
                            cPublicVar.m_ImageViewWidth = ctRect.Width * 0.8
                            cPublicVar.m_ImageViewHeight = ctRect.Height * 0.8
                        End If
                    Next
                End If
            End If
        End If
        ' Newer files hold ten lines: the comment info window's state, left, top, width and
        ' height, then the same five for the album window. Both states pass through
        ' CheckWindowState.
        If strMinorVersion.ToLower <= "ProVer2.06.29".ToLower Then
            SetCommentInfo_frmAlbumWindowPos()
        Else
            '' 画面枠の状態：コメント情報窓
            cPublicVar.m_CommentInfoWindowState = CheckWindowState(CInt(Val(lines(lngIndex))))
            '' 画面枠の位置
            cPublicVar.m_CommentInfoLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_CommentInfoTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_CommentInfoWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_CommentInfoHeight = CInt(Val(lines(lngIndex + 4)))

            '' 画面枠の状態：アルバムモードの画面
            cPublicVar.m_frmAlbumWindowState = CheckWindowState(CInt(Val(lines(lngIndex + 5))))
            '' 画面枠の位置
            cPublicVar.m_frmAlbumLeft = CInt(Val(lines(lngIndex + 6)))
            cPublicVar.m_frmAlbumTop = CInt(Val(lines(lngIndex + 7)))
            cPublicVar.m_frmAlbumWidth = CInt(Val(lines(lngIndex + 8)))
            cPublicVar.m_frmAlbumHeight = CInt(Val(lines(lngIndex + 9)))
            lngIndex = lngIndex + 10
        End If

        ' Temporary markers on added thumbnails default to on for files up to ProVer2.07.06.
        If strMinorVersion.ToLower <= "ProVer2.07.06".ToLower Then
            cPublicVar.m_FlagThumbAddedTempMarker = True
        Else
            cPublicVar.m_FlagThumbAddedTempMarker = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If
        If strMinorVersion.ToLower <= "ProVer2.07.16".ToLower Then
            ' This default ends with a separator. A path read from a newer file is stored raw,
            ' with no separator added.
            mFileSave.m_BKBoardStyleInfoFolderPath = cPublicVar.m_strMyDocumentsPath + _
                cPublicVar.m_strPathSeparatorChar
        Else
            mFileSave.m_BKBoardStyleInfoFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If
        ' Files at or below ProVer2.08.22 consume nothing here and leave both paths unchanged.
        ' Their temp folders are made in the last step of this method.
        If strMinorVersion.ToLower <= "ProVer2.08.22".ToLower Then
        Else
            mFileSave.m_ShortCutKeysFolderPath = GetShiftJISWordText(lngIndex, lines)
            ''一時データファイル格納親フォルダーパス
            cPublicVar.m_AlbumTempDataParentFolderPath = GetShiftJISWordText(lngIndex, lines)
        End If

        ' Older files get group titles hidden and sequential page numbering on. Newer files hold
        ' the two flags in that order.
        If strMinorVersion.ToLower <= "ProVer2.08.23".ToLower Then
            cPrinterSetting.m_FlagShowGroupTitle = False
            cPublicVar.m_FlagPageNumSequence = True
        Else
            cPrinterSetting.m_FlagShowGroupTitle = CBool(lines(lngIndex))
            cPublicVar.m_FlagPageNumSequence = CBool(lines(lngIndex + 1))
            lngIndex = lngIndex + 2
        End If
        ' Five window lines for the album thumbnail window. The state comes first and passes
        ' through CheckWindowState.
        If strMinorVersion.ToLower <= "ProVer2.08.33".ToLower Then
            SetfrmAlbumThumbNailWindowPos()
        Else
            '' 画面枠の状態
            cPublicVar.m_frmAlbumThumbNailWindowState = CheckWindowState(CInt(Val(lines(lngIndex))))
            '' 画面枠の位置
            cPublicVar.m_frmAlbumThumbNailLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmAlbumThumbNailTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmAlbumThumbNailWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmAlbumThumbNailHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
        End If

        If strMinorVersion.ToLower >= "ProVer2.09.14".ToLower Then
            '' '' ---リスト幅を保存 '' ''
            For j = 0 To GetUbound(cPublicVar.m_ListColWidth, 0)
                ' One line per element of m_ListColWidth, each with its own advance, so the lines
                ' consumed equal its upper bound plus one.
                cPublicVar.m_ListColWidth(j) = CInt(Val(lines(lngIndex)))
                lngIndex = lngIndex + 1
            Next j

            ' Element 0 is not read. Only entries 1 through the upper bound come from the file,
            ' one line each.
            For j = 1 To GetUbound(cPublicVar.m_CatalogModeColWidth2Def, 0)
                cPublicVar.m_CatalogModeColWidth2Def(j) = CInt(Val(lines(lngIndex)))
                lngIndex = lngIndex + 1
            Next

            ' Picture auto rotation is the last line of this group. Files before ProVer2.09.14
            ' keep all three of these settings as they were.
            cPublicVar.m_FlagPicAutoRotation = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        ' This test uses "<", so a file of exactly ProVer2.09.20 already takes the reading branch.
        ' Many earlier groups instead use "<=" with the last version that lacked the fields. When
        ' editing a threshold, keep its operator with it, or the boundary version reads the wrong
        ' number of lines.
        If strMinorVersion.ToLower < "ProVer2.09.20".ToLower Then
            ' SetDrawStyleInitialPublicVar supplies the values of the 29-line block below: five
            ' styles of five lines each, then the line style's four arrow-head lines.
            SetDrawStyleInitialPublicVar()
        Else

            '' 格納項目:BracketDrawStyle
            cPublicVar.m_BracketDrawStyle.PanelBrushColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_BracketDrawStyle.PicLineColorIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_BracketDrawStyle.PicLineWeightIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_BracketDrawStyle.PicLineStyle = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_BracketDrawStyle.PicFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            ' Each style takes the same five lines: brush colour, line colour, line weight, line
            ' style and font colour. The rectangle, polygon, text box and line styles follow in
            ' that order.
            lngIndex = lngIndex + 5

            '' 格納項目:　m_RectDrawStyle
            cPublicVar.m_RectDrawStyle.PanelBrushColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_RectDrawStyle.PicLineColorIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_RectDrawStyle.PicLineWeightIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_RectDrawStyle.PicLineStyle = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_RectDrawStyle.PicFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5


            '' 格納項目:　PolygonDrawStyle
            cPublicVar.m_PolygonDrawStyle.PanelBrushColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_PolygonDrawStyle.PicLineColorIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_PolygonDrawStyle.PicLineWeightIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_PolygonDrawStyle.PicLineStyle = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_PolygonDrawStyle.PicFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            '' 格納項目:　TextBoxDrawStyle
            cPublicVar.m_TextBoxDrawStyle.PanelBrushColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_TextBoxDrawStyle.PicLineColorIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_TextBoxDrawStyle.PicLineWeightIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_TextBoxDrawStyle.PicLineStyle = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_TextBoxDrawStyle.PicFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            '' 格納項目:LineDrawStyle
            cPublicVar.m_LineDrawStyle.PanelBrushColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_LineDrawStyle.PicLineColorIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_LineDrawStyle.PicLineWeightIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_LineDrawStyle.PicLineStyle = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_LineDrawStyle.PicFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            '' 直線の矢印
            cPublicVar.m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = CInt(Val(lines(lngIndex)))
            cPublicVar.m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = CInt(Val(lines(lngIndex + 3)))
            ' The four arrow-head lines are begin style, begin size, end style and end size.
            lngIndex = lngIndex + 4
        End If

        If strMinorVersion.ToLower < "ProVer2.09.22".ToLower Then
            ' Use of Exif pictures defaults to on for files before ProVer2.09.22.
            cPublicVar.m_FlagUseExifPic = True
        Else
            cPublicVar.m_FlagUseExifPic = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.10.01".ToLower Then
            ' SetInitialShowSelectOrder sets the identity order. Entry 3 shows item 3, both in
            ' column 0 of the per-tab table and in m_ShowSelectOrder.
            SetInitialShowSelectOrder()
        Else
            ' ReDim Preserve can change only the last dimension of an array that already exists.
            ' If the array exists, its first bound must already equal GetMaxEnumShowSelectOrder
            ' for the enum, or this throws. The second dimension becomes one column per album tab.
            ReDim Preserve cAlbumMultiShow.tempAlbumShowSelectOrders _
                (mPicNum.GetMaxEnumShowSelectOrder(GetType(mPicNum.EnumShowSelectOrder)), _
                cAlbumMultiShow.m_AlbumTabNum - 1)
            ' The loop bound is the first dimension just set, so the lines read number
            ' GetMaxEnumShowSelectOrder's result plus one. m_ShowSelectOrder must have at least
            ' that many elements.
            For j = 0 To GetUbound(cAlbumMultiShow.tempAlbumShowSelectOrders, 0)
                ' Each line is used twice: once for column 0 of the per-tab table and once for
                ' mPicNum.m_ShowSelectOrder at the same index. Columns for other tabs are not
                ' filled from the file here. One line is consumed per first-dimension entry.
                cAlbumMultiShow.tempAlbumShowSelectOrders(j, 0) = CInt(Val(lines(lngIndex)))
                mPicNum.m_ShowSelectOrder(j) = _
                    CInt(Val(lines(lngIndex)))
                lngIndex = lngIndex + 1
            Next
        End If

        ' Older files get the rename window and rename defaults from two helpers, and tool bar
        ' size MM_16.
        If strMinorVersion.ToLower < "ProVer2.10.09".ToLower Then
            SetfrmThumbNailReNameWindowPos()
            SetReNameInitialPublicVar()
            cPublicVar.m_ToolBarSize = cPublicVar.EnumToolBarSize.MM_16
        Else

            ' Unlike the window states passed through CheckWindowState, this one is taken as
            ' stored. The same applies to the Exif, panorama, background-board, picture-edit and
            ' preview windows below.
            cPublicVar.m_frmThumbNailReNameWindowState = CInt(Val(lines(lngIndex)))

            ''reNameフォーム幅と高さの保存
            cPublicVar.m_frmThumbNailReNameWidth = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmThumbNailReNameHeight = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmThumbNailReNameLeft = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmThumbNailReNameTop = CInt(Val(lines(lngIndex + 4)))
            ' Five window lines are consumed in the order state, width, height, left, top. This
            ' differs from the state, left, top, width, height order of most windows here.
            lngIndex = lngIndex + 5
            '' Rename プレビューを実行するか否か
            cPublicVar.m_FlagThumbNailReNamePreview = CBool(lines(lngIndex))

            cPublicVar.m_FlagThumbNailReNameResetEnable = CBool(lines(lngIndex + 1))
            ' The two flag lines are consumed, and the rename column widths follow.
            lngIndex = lngIndex + 2


            ' As with the list widths, the array length fixes how many lines are consumed.
            For j = 0 To GetUbound(cPublicVar.m_ReNameColumnWidth, 0)
                cPublicVar.m_ReNameColumnWidth(j) = CInt(Val(lines(lngIndex)))
                lngIndex = lngIndex + 1
            Next


            ''ReNameファイル選択
            cPublicVar.m_ReNameFileSelect = _
                CInt(Val(lines(lngIndex)))
            ' One line for the file-select setting. The tool bar size follows and is the last line
            ' of this group.
            lngIndex = lngIndex + 1


            ''ボタンサイズ
            cPublicVar.m_ToolBarSize = _
                                    CInt(Val(lines(lngIndex)))
            ' The tool bar size is consumed and the group ends.
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.10.11".ToLower Then
            ' SetMouseWheelAndLastModeVar supplies the wheel and last-mode values for older files.
            ' The row check after this group then applies to whatever it set.
            SetMouseWheelAndLastModeVar()
        Else
            ''マウスホイールのスクロール量
            cPublicVar.m_ThumbnailScrollRows = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ' The wheel direction flags for picture scaling and page moving take one line each,
            ' each followed by its own advance.
            cPublicVar.m_FlagPicScaleWheelDirection = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            cPublicVar.m_FlagPageMoveWheelDirection = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            '' 前回終了時にアルバムモードだったら true
            cPublicVar.m_FlagLastAlbumMode = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            ' The last-session thumbnail mode, layout type and thumbnail size flags take one line
            ' each and follow m_FlagLastAlbumMode.
            cPublicVar.m_FlagLastThumbNailMode = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            cPublicVar.m_FlagLastLayoutType = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            cPublicVar.m_FlagLastThumbNailSize = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            '' 前回終了時　フォルダ収納中　true
            TmpFlagFolderMinimized = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            '' 前回終了時　サムネイル収納中　true
            TmpFlagThumbNailMinimized = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            ' Read through Val into a Single, so a blank line gives 0. This is the tenth and last
            ' line of the group.
            m_LastBP0 = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ' The two minimized flags are always read so the position stays in step. They reach
            ' the Thumbnail form only when the last session ended in album mode; otherwise they
            ' are dropped. Accessing My.Forms.Thumbnail creates its default instance if none
            ' exists yet.
            If cPublicVar.m_FlagLastAlbumMode Then
                My.Forms.Thumbnail.FlagFolderMinimized = TmpFlagFolderMinimized
                My.Forms.Thumbnail.FlagThumbNailMinimized = TmpFlagThumbNailMinimized
            End If

        End If

        ' This runs for every version, whether the value came from the file or from
        ' SetMouseWheelAndLastModeVar. Anything outside 1 to 10 becomes 3; for example, a stored 0
        ' or 12 becomes 3.
        If (cPublicVar.m_ThumbnailScrollRows <= 0) Or _
            (cPublicVar.m_ThumbnailScrollRows > 10) Then
            cPublicVar.m_ThumbnailScrollRows = 3
        End If

        If strMinorVersion.ToLower < "ProVer2.10.14".ToLower Then
            ' Newer files hold five lines in the order state, width, height, left, top.
            SetfrmExifShowWindowPos()
        Else
            '' 画面枠の状態：Exif情報ウィンドウ
            cPublicVar.m_frmExifShowWindowState = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            '' 画面枠の位置
            cPublicVar.m_frmExifShowWidth = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmExifShowHeight = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmExifShowLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmExifShowTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.10.15".ToLower Then
            ' Only the GPS window's position is stored, as two lines: left, then top.
            SetfrmGPSAddWindowPos()
        Else
            '' GPS情報ウィンドウ　画面枠の位置
            cPublicVar.m_frmGPSAddLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmGPSAddTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.10.16".ToLower Then
            ' This flag defaults to True for files before ProVer2.10.16.
            cPublicVar.m_FlagTCAlternated = True
        Else
            cPublicVar.m_FlagTCAlternated = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If
        If strMinorVersion.ToLower < "ProVer2.10.20".ToLower Then
            cPublicVar.m_FlagExcludePicReName = True
        Else
            cPublicVar.m_FlagExcludePicReName = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.10.21".ToLower Then
            ' Newer files carry six index lines (size, contents, font name, bold flag, font size,
            ' font colour) followed by five tag lines (font name, bold flag, font size, font
            ' colour, tag size).
            SetIndexData()
        Else
            '' IndexSize
            cPublicVar.m_IndexSize = CInt(Val(lines(lngIndex)))
            '' IndexContents
            cPublicVar.m_IndexContents = CInt(Val(lines(lngIndex + 1)))
            '' IndexFontName
            cPublicVar.m_IndexFontName = CInt(Val(lines(lngIndex + 2)))
            '' IndexFontBold
            cPublicVar.m_IndexFontBold = CBool(lines(lngIndex + 3))
            '' IndexFontSize
            cPublicVar.m_IndexFontSize = CInt(Val(lines(lngIndex + 4)))
            '' IndexFontColorIndex
            cPublicVar.m_IndexFontColorIndex = CInt(Val(lines(lngIndex + 5)))
            ' The six index lines are consumed, and the five tag lines follow.
            lngIndex = lngIndex + 6

            '' Tag関連設定ー字体
            cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontName = CInt(Val(lines(lngIndex)))
            '' Tag関連設定ーフォント太さ
            cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontBold = CBool(lines(lngIndex + 1))
            '' Tag関連設定ーフォントの大きさ
            cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontSize = CInt(Val(lines(lngIndex + 2)))
            '' Tag関連設定ー文字色
            cAlbumTag.m_ReservedTagIndexInfo.tmpTagFontColorIndex = CInt(Val(lines(lngIndex + 3)))
            '' Tagの大きさ
            cAlbumTag.m_ReservedTagIndexInfo.tmpTagSize = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
        End If

        If strMinorVersion.ToLower < "ProVer2.10.26".ToLower Then
            ' SetSorterInfo gives column 0 in ascending order.
            SetSorterInfo()
        Else
            'Column
            cPublicVar.m_SorterInfo.Column = CInt(Val(lines(lngIndex)))
            'SortOrder
            cPublicVar.m_SorterInfo.SortOrder = CInt(Val(lines(lngIndex + 1)))
            ' Both lines are consumed before the checks, so an out-of-range value does not change
            ' the read position.
            lngIndex = lngIndex + 2
            ''格納された設定をチェック-Columnは０から３，SortOrderはAscendingまたはDescending
            '' 値が範囲外ならば初期値　Column=0　SortOrder=Ascending
            If (cPublicVar.m_SorterInfo.Column < 0) Or _
                (cPublicVar.m_SorterInfo.Column > 3) Then
                ' The column must lie in 0 to 3. For example, a stored 5 becomes 0.
                cPublicVar.m_SorterInfo.Column = 0
            End If
            If (cPublicVar.m_SorterInfo.SortOrder <> System.Windows.Forms.SortOrder.Ascending) And _
                (cPublicVar.m_SorterInfo.SortOrder <> System.Windows.Forms.SortOrder.Descending) Then
                ' SortOrder None is 0, Ascending 1 and Descending 2. A stored 0, or a blank line
                ' that Val reads as 0, therefore becomes Ascending.
                cPublicVar.m_SorterInfo.SortOrder = System.Windows.Forms.SortOrder.Ascending
            End If
        End If

        If strMinorVersion.ToLower < "ProVer2.11.07".ToLower Then
            ' Older files get a sub-line angle of 0 and the angle check off. Newer files hold the
            ' angle as a Single, then the flag.
            cPublicVar.m_MeasureSubLineAngle = 0.0!
            cPublicVar.m_MeasureFlagCheckSubLineAngle = False
        Else
            cPublicVar.m_MeasureSubLineAngle = CSng(Val(lines(lngIndex)))
            cPublicVar.m_MeasureFlagCheckSubLineAngle = CBool(lines(lngIndex + 1))
            lngIndex = lngIndex + 2
        End If
        If strMinorVersion.ToLower < "ProVer2.11.18".ToLower Then
            ' Older files get an Excel alpha blend of 50. No range check is applied to a stored
            ' value here.
            cPublicVar.m_ExcelAlphaBlend = 50.0!
        Else
            cPublicVar.m_ExcelAlphaBlend = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.11.25".ToLower Then
            ' Three helpers supply the four values newer files store: group number display, page
            ' number format, backup method and full-backup folder.
            SetFlagGroupTitleShowNum()
            SetPageNumFormat()
            SetBackUpVar()
        Else

            ''グループ表題　グループ番号を表示するか否か
            cPublicVar.m_FlagGroupTitleShowNum = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            '' ページ連番の表記書式
            cPublicVar.m_PageNumFormat = lines(lngIndex)
            lngIndex = lngIndex + 1
            '' バックアップの方法
            cPublicVar.m_BackUpMethod = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            '' 全バックアップの時のバックアップ先フォルダパス
            cPublicVar.m_FullBackUpFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer2.11.32".ToLower Then
            ' Older files get SetLayoutSettingWindowPos. Newer files hold state, left, top, width
            ' and height, each with its own advance, and the state passes through
            ' CheckWindowState.
            SetLayoutSettingWindowPos()
        Else
            '' 画面枠の状態
            cPublicVar.m_LayoutSettingWindowState = CheckWindowState(CInt(Val(lines(lngIndex))))
            lngIndex = lngIndex + 1
            '' 画面枠の位置
            cPublicVar.m_LayoutSettingLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_LayoutSettingTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_LayoutSettingWidth = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_LayoutSettingHeight = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        ' Groups tested only with ">=" and no Else set no default for older files. Their fields
        ' keep whatever value they held before this method ran.
        If strMinorVersion.ToLower >= "ProVer2.11.33".ToLower Then
            'サムネイル画像自動回転機能
            cPublicVar.m_FlagThumbNailAutoRotation = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer2.11.37".ToLower Then
            cPublicVar.m_SlideShowInterval = CSng(Val(lines(lngIndex)))
            ' A zero or negative stored interval, including text that Val reads as 0, becomes
            ' 2000.
            If cPublicVar.m_SlideShowInterval <= 0 Then _
                cPublicVar.m_SlideShowInterval = 2000.0!
            lngIndex = lngIndex + 1
        End If

        ' Newer files hold twenty lines: eight lead-object lines, five arrow and size lines, six
        ' lead-string lines and the ellipse flag. The lead-string angle is assigned straight from
        ' Val's Double, with no CInt or CSng.
        If strMinorVersion.ToLower >= "ProVer2.11.48".ToLower Then
            '' 1.Leadオブジェクト基本情報
            ''     a.塗りつぶしの色
            cPublicVar.m_LeadBackColorIndex = CInt(Val(lines(lngIndex)))
            ''     b.書式
            cPublicVar.m_LeadFontNameIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_LeadFontBoldIndex = CInt(Val(lines(lngIndex + 2)))
            ''     文字サイズ
            cPublicVar.m_LeadFontSizeIndex = CInt(Val(lines(lngIndex + 3)))
            ''     文字色
            cPublicVar.m_LeadFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            ''     Leadライン色
            cPublicVar.m_LeadLineColorIndex = CInt(Val(lines(lngIndex + 5)))
            ''     Leadライン太さ
            cPublicVar.m_LeadLineWeightIndex = CInt(Val(lines(lngIndex + 6)))
            ''    Leadライン破線の種類
            cPublicVar.m_LeadPenStyle = CInt(Val(lines(lngIndex + 7)))
            ' The eight lead-object lines are consumed. The arrow style, the arrow size and the
            ' three Single sizes W1, W2 and T follow.
            lngIndex = lngIndex + 8
            ''    Leadライン始点の矢印タイプ
            cPublicVar.m_LeadBeginArrowHeadStyle = CInt(Val(lines(lngIndex)))
            cPublicVar.m_LeadBeginArrowHeadSize = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_LeadW1 = CSng(Val(lines(lngIndex + 2)))
            cPublicVar.m_LeadW2 = CSng(Val(lines(lngIndex + 3)))
            cPublicVar.m_LeadT = CSng(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
            '' 2.LeadString基本情報
            ''     背景色
            cPublicVar.m_LeadStringBackColorIndex = CInt(Val(lines(lngIndex)))
            ''     書式
            cPublicVar.m_LeadStringFontNameIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_LeadStringFontBoldIndex = CInt(Val(lines(lngIndex + 2)))
            ''     文字サイズ
            cPublicVar.m_LeadStringFontSizeIndex = CInt(Val(lines(lngIndex + 3)))
            ''     文字色
            cPublicVar.m_LeadStringFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            ''     文字の角度
            cPublicVar.m_LeadStringAngle = Val(lines(lngIndex + 5))
            lngIndex = lngIndex + 6
            cPublicVar.m_FlagEllipseSameWidthHeight = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        Else
            ' SetLeadStringPublicVar covers older files. Here the reading branch is the Then part
            ' because the test is ">=".
            SetLeadStringPublicVar()
        End If

        ' Newer files hold eight wheel lines: thumbnail, image view, image view with Ctrl, comment
        ' info, comment info with Ctrl, album, album with Ctrl, and album with Shift.
        If strMinorVersion.ToLower >= "ProVer2.11.54".ToLower Then
            '' '' ホイール操作関連Option設定
            cPublicVar.m_ThumbNailWheel = CInt(Val(lines(lngIndex)))
            cPublicVar.m_ImageViewWheel = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ImageViewCtrlWheel = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_CommentInfoWheel = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_CommentInfoCtrlWheel = CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_AlbumWheel = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_AlbumCtrlWheel = CInt(Val(lines(lngIndex + 6)))
            cPublicVar.m_AlbumShiftWheel = CInt(Val(lines(lngIndex + 7)))
            ' The eight wheel lines are consumed.
            lngIndex = lngIndex + 8
        Else
            ' SetInitialWheel covers older files.
            SetInitialWheel()
        End If

        If strMinorVersion.ToLower >= "ProVer2.11.56".ToLower Then
            ''    アルバムテンプレートパス
            cPublicVar.m_AlbumTemplateFolderPath = lines(lngIndex)
            ''    と 仮想パス
            cPublicVar.m_AlbumTemplateVirtualFolderPath = lines(lngIndex + 1)
            lngIndex = lngIndex + 2
            ' A template folder that no longer exists is replaced by the default from
            ' SetInitialAlbumTemplateFolderPath. Both lines are consumed either way, so the
            ' position does not change.
            If cAlbum1.DirectoryExists(cPublicVar.m_AlbumTemplateFolderPath) = False Then
                SetInitialAlbumTemplateFolderPath()
            End If
        End If

        If strMinorVersion.ToLower >= "ProVer2.11.57".ToLower Then
            cPublicVar.m_PicQualityIndex = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer2.11.58".ToLower Then
            ' The album folder path is stored raw, with no existence check, unlike the template
            ' folder above.
            mFileSave.m_AlbumFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer2.11.59".ToLower Then
            cPublicVar.m_PicSizeUnit = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        ' Newer files hold nine lines: the fill and border window's left and top, then seven fill
        ' and border options. Older files keep these values as they were.
        If strMinorVersion.ToLower >= "ProVer2.11.68".ToLower Then
            ''    塗りつぶし、枠線設定
            ''   表示位置情報
            cPublicVar.m_frmFillBorderOptionLeft = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmFillBorderOptionTop = CInt(Val(lines(lngIndex + 1)))
            ' The window position is consumed. The seven lines that follow are the draw-border
            ' flag, border colour, fill colour, border weight index, fill flag, fill style and
            ' hatch style.
            lngIndex = lngIndex + 2
            ''     枠線を描画する
            cPublicVar.m_FillBoderOption.FlagDrawBorder = CBool(lines(lngIndex))
            ''     枠線の色
            cPublicVar.m_FillBoderOption.BorederLineColor = CInt(Val(lines(lngIndex + 1)))
            ''     塗りつぶしの色
            cPublicVar.m_FillBoderOption.FillColor = CInt(Val(lines(lngIndex + 2)))
            ''     枠線の太さ
            cPublicVar.m_FillBoderOption.BorderLineWeightIndex = CInt(Val(lines(lngIndex + 3)))
            ''     塗りつぶしを有効にする
            cPublicVar.m_FillBoderOption.FlagFill = CBool(lines(lngIndex + 4))
            ''     塗りつぶし種類
            cPublicVar.m_FillBoderOption.FillStyle = CInt(Val(lines(lngIndex + 5)))
            ''     Hatchスタイル
            cPublicVar.m_FillBoderOption.HATCHStyle = CInt(Val(lines(lngIndex + 6)))
            lngIndex = lngIndex + 7
        End If

        ' Newer files hold eighteen lines: three windows of five lines each (state, left, top,
        ' width, height), the panorama thumbnail index, and then the open and save folder paths as
        ' raw text.
        If strMinorVersion.ToLower >= "ProVer2.11.74".ToLower Then
            '' パノラマ合成設定画面の表示位置情報設定
            cPublicVar.m_frmMakePanoramaWindowState = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmMakePanoramaLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmMakePanoramaTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmMakePanoramaWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmMakePanoramaHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            '' パノラマプレビュー画面の表示位置情報設定
            cPublicVar.m_frmPanoramaPreviewWindowState = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmPanoramaPreviewLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmPanoramaPreviewTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmPanoramaPreviewWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmPanoramaPreviewHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            '' パノラマ合成画像保存窓の表示位置情報設定
            cPublicVar.m_frmPanoramaSaveWindowState = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmPanoramaSaveLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmPanoramaSaveTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmPanoramaSaveWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmPanoramaSaveHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5

            cPublicVar.m_PanoramaThumbNailIndex = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            '' パノラマ画像読込フォルダパス
            mFileSave.m_PanoramaOpenFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
            '' パノラマ画像保存フォルダパス
            mFileSave.m_PanoramaSaveFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        Else
            ' Older files get the three panorama windows from helpers. The thumbnail index and the
            ' two folder paths keep their current values.
            SetfrmMakePanoramaWindowPos()
            SetfrmPanoramaPreviewWindowPos()
            SetfrmPanoramaSaveWindowPos()
        End If

        ' Newer files hold two raw folder paths: the album data save parent, then the frame save
        ' parent.
        If strMinorVersion.ToLower >= "ProVer3.00.01".ToLower Then
            ''アルバムデータ保存フォルダパス
            mFileSave.m_AlbumSaveParentFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1

            ''額装データ保存フォルダパス
            mFileSave.m_AlbumFrameSaveParentFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        ' The test is "<=" against ProVer3.00.09, so the 13-line shooting-date block starts with
        ' ProVer3.00.10 files.
        If strMinorVersion.ToLower <= "ProVer3.00.09".ToLower Then
            Set撮影日情報()
        Else
            ' Thirteen lines: two option indexes, the format and prefix indexes, the prefix text,
            ' the arrangement index, the format text, the alpha blend, the font name index, the
            ' bold flag, the font size, and the back and font colour indexes. The two texts are
            ' raw lines.
            cAlbumObjectDraw.m_OptPicInfoIndex = CInt(Val(lines(lngIndex)))
            cAlbumObjectDraw.m_OptInsertTargetIndex = CInt(Val(lines(lngIndex + 1)))
            '' 撮影日情報表示形式
            cAlbumObjectDraw.m_SATUEIBIFormatIndex = CInt(Val(lines(lngIndex + 2)))
            cAlbumObjectDraw.m_CheckPrefixIndex = CInt(Val(lines(lngIndex + 3)))
            '' 撮影日情報の表記ーPrefix
            cAlbumObjectDraw.m_strPrefix = lines(lngIndex + 4)
            '' 撮影日情報の並び順
            cAlbumObjectDraw.m_SATUEIBIArrangeIndex = CInt(Val(lines(lngIndex + 5)))
            '' 撮影日情報の表記ーFormat
            cAlbumObjectDraw.m_strFormat = lines(lngIndex + 6)
            '' 撮影日情報ブレンド率
            cAlbumObjectDraw.m_AlphaBlend = CSng(Val(lines(lngIndex + 7)))
            '' 撮影日情報書式
            cAlbumObjectDraw.m_SATUEIBIFontNameIndex = CInt(Val(lines(lngIndex + 8)))
            '' 撮影日情報書式太さ
            cAlbumObjectDraw.m_SATUEIBIFlagFontBold = CBool(lines(lngIndex + 9))
            '' 撮影日情報文字サイズ
            cAlbumObjectDraw.m_SATUEIBIFontSizeIndex = CInt(Val(lines(lngIndex + 10)))
            '' 撮影日情報背景色
            cAlbumObjectDraw.m_SATUEIBIBackColorIndex = CInt(Val(lines(lngIndex + 11)))
            '' 撮影日情報文字色
            cAlbumObjectDraw.m_SATUEIBIFontColorIndex = CInt(Val(lines(lngIndex + 12)))
            lngIndex = lngIndex + 13
        End If

        If strMinorVersion.ToLower < "ProVer3.00.17".ToLower Then
            ' Older files get SetfrmBKBoardSettingWindowPos. Newer files hold five lines, and the
            ' state is taken as stored.
            SetfrmBKBoardSettingWindowPos()
        Else
            '' 画面枠の状態
            cPublicVar.m_frmBKBoardSettingWindowState = CInt(Val(lines(lngIndex)))
            '' 画面枠の位置
            cPublicVar.m_frmBKBoardSettingLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmBKBoardSettingTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmBKBoardSettingWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmBKBoardSettingHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
        End If

        If strMinorVersion.ToLower < "ProVer3.00.21".ToLower Then
            SetPrinterAlphaBlendAdjust()
        Else
            ''紙への印刷をする場合の透過率を調整するためのオプション
            cVB_ReportObject.m_PaperPrinterAlphaBlendAdjust = CSng(Val(lines(lngIndex)))
            '' PDF
            cVB_ReportObject.m_PDFPrinterAlphaBlendAdjust = CSng(Val(lines(lngIndex + 1)))

            '' エクセルシートの保存
            cVB_ReportObject.m_ExcelSaveAlphaBlendAdjust = CSng(Val(lines(lngIndex + 2)))

            ' Three lines are consumed. For a read value outside 50 to 150 the check below
            ' substitutes its own fallback, so a stored 160 on the paper line becomes 120, not the
            ' 110 that SetPrinterAlphaBlendAdjust uses.
            lngIndex = lngIndex + 3
            ' The check runs only on values read from the file; the older-file branch takes its
            ' values from SetPrinterAlphaBlendAdjust instead.
            CheckPrinerAlphaBlendAdjust()

        End If

        '' 透過率パーセント設定
        If strMinorVersion.ToLower >= "ProVer3.00.26".ToLower Then
            ' One Single line. In the check below, a stored 101 becomes 50, while 0 and 100 are
            ' kept.
            cAlbumObjectDraw.m_AlphaBlendPercent = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ' Only files of ProVer3.00.26 or later pass through CheckAlphaBlendPercent here; older
            ' files keep m_AlphaBlendPercent as it was.
            CheckAlphaBlendPercent()
        End If

        If strMinorVersion.ToLower >= "ProVer3.00.30".ToLower Then
            ' Five lines for the auto shape window in the order state, width, height, left, top.
            ' The state is taken as stored.
            cPublicVar.m_frmBKBoardAutoShapeWindowState = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmBKBoardAutoShapeWidth = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmBKBoardAutoShapeHeight = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmBKBoardAutoShapeLeft = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmBKBoardAutoShapeTop = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
        End If

        ' Newer files hold two flags: one for adding GPS and comment information when pictures are
        ' added on a group change, and one for adding them when an album file is read.
        If strMinorVersion.ToLower >= "ProVer3.01.01".ToLower Then
            '' グループが変わりPicが追加された時にGPS情報・コメント情報を付加する
            cPublicVar.m_FlagCheckPicAddedOnChangeGroup = CBool(lines(lngIndex))
            '' アルバムファイル読み込みの際にGPS情報・コメント情報を付加する
            cPublicVar.m_FlagCheckPicAddedOnReadAlbum = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.03".ToLower Then
            ''オブジェクトの書式設定窓の表示位置
            cPublicVar.m_frmObjectFormatLeft = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmObjectFormatTop = CInt(Val(lines(lngIndex + 1)))
            lngIndex = lngIndex + 2
        End If

        ''オプション設定保存用フォルダパス
        If strMinorVersion.ToLower >= "ProVer3.01.07".ToLower Then
            ' The option-setting folder path is one raw line.
            mFileSave.m_OptionSettingFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1

        End If

        If strMinorVersion.ToLower >= "ProVer3.01.09".ToLower Then

            ' The package setting path is one raw line. The recent album paths that follow are
            ' read through GetShiftJISWordText, so the lines they take depend on how far each call
            ' moves the cursor.
            mFileSave.m_PackageSettingFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1

            ' Column 0 gets one GetShiftJISWordText read per row. Column 1 is set by the
            ' ProVer3.01.37 group below.
            For j = 0 To GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                ' Rows come from the array's first dimension, so its size decides how many entries
                ' are read.
                cPictureShow.strRecentAlbumFolderPath(j, 0) = GetShiftJISWordText(lngIndex, lines)
            Next
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.10".ToLower Then
            '' ロゴの読込元
            mFileSave.m_LogoOpenFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.11".ToLower Then
            ' Six lines: header edit left and top, footer edit left and top, and album preview
            ' left and top.
            cPublicVar.m_frmHeaderEditLeft = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmHeaderEditTop = CInt(Val(lines(lngIndex + 1)))
            '' 'Footerの場合
            cPublicVar.m_frmFooterEditLeft = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmFooterEditTop = CInt(Val(lines(lngIndex + 3)))

            '' ●プレビュー窓関連情報
            cPublicVar.m_frmAlbumPreviewLeft = CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_frmAlbumPreviewTop = CInt(Val(lines(lngIndex + 5)))
            lngIndex = lngIndex + 6
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.13".ToLower Then
            '' ''ロゴの保存先
            mFileSave.m_LogoSaveFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
        End If

        '' '' --Navibarの表示を行うか否か
        If strMinorVersion.ToLower >= "ProVer3.01.23".ToLower Then
            ' The navigation bar display flag takes one line. Files before ProVer3.01.23 keep the
            ' current value.
            cPublicVar.m_FlagNaviShow = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.24".ToLower Then
            cPublicVar.m_FlagCommentInfoShowTopMost = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.25".ToLower Then
            '' モザイク処理を施す四角の大きさ
            cPublicVar.m_MozaicSize = CInt(Val(lines(lngIndex)))
            ' The mosaic size and the blur zone take one integer line each, with no range check
            ' here.
            lngIndex = lngIndex + 1
            '' ボカシを適用する範囲
            cPublicVar.m_BlurZone = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1

        End If

        If strMinorVersion.ToLower >= "ProVer3.01.28".ToLower Then
            ''A
            cPublicVar.m_AlbumResizeStandardSetting.OptionIndex = CInt(Val(lines(lngIndex)))
            ' This group has fifteen lines: four for the standard setting, four for the auto
            ' setting, six for the user setting including width and height, and the auto/user
            ' choice.
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeStandardSetting.SelectFileSizeType = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeStandardSetting.SaveQuality = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeStandardSetting.SaveFileSize = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1

            ''B
            cPublicVar.m_AlbumResizeAutoSetting.OptionIndex = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeAutoSetting.SelectFileSizeType = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeAutoSetting.SaveQuality = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeAutoSetting.SaveFileSize = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ''C
            cPublicVar.m_AlbumResizeUserSetting.OptionIndex = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeUserSetting.bW = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeUserSetting.bH = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeUserSetting.SelectFileSizeType = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeUserSetting.SaveQuality = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_AlbumResizeUserSetting.SaveFileSize = CSng(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1

            cPublicVar.m_AlbumResizeAuto_UserSetting = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ' If either the user width or the user height is not positive, the user setting is
            ' reset to option 0 with zero size.
            If cPublicVar.m_AlbumResizeUserSetting.bW <= 0 Or cPublicVar.m_AlbumResizeUserSetting.bH <= 0 Then
                cPublicVar.m_AlbumResizeUserSetting.OptionIndex = 0
                cPublicVar.m_AlbumResizeUserSetting.bW = 0
                cPublicVar.m_AlbumResizeUserSetting.bH = 0
            End If
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.29".ToLower Then
            ' Two flags: album data number display and Excel save as JPEG. The latter is
            ' overwritten later for files before ProVer3.06.25.
            cPublicVar.m_FlagShowAlbumDataNumOnOff = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
            cPublicVar.m_FlagExcelSaveAsJPEG = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        ''ユーザー自身の書式
        If strMinorVersion.ToLower >= "ProVer3.01.32".ToLower Then
            ' One raw line per element. The array length, not the file, decides how many lines are
            ' taken.
            For j = 0 To GetUbound(cPublicVar.m_PicNumUserFormatArray, 0)
                cPublicVar.m_PicNumUserFormatArray(j) = lines(lngIndex)
                lngIndex = lngIndex + 1
            Next
            cPublicVar.m_PicNumUserFormatArrayRecentIndex = _
                CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            ' An index below 0 or above the array's upper bound falls back to 0. For example, a
            ' stored 7 with an upper bound of 4 becomes 0.
            If cPublicVar.m_PicNumUserFormatArrayRecentIndex < 0 Or cPublicVar.m_PicNumUserFormatArrayRecentIndex > GetUbound(cPublicVar.m_PicNumUserFormatArray, 0) Then
                cPublicVar.m_PicNumUserFormatArrayRecentIndex = 0
            End If

        End If

        If strMinorVersion.ToLower >= "ProVer3.01.33".ToLower Then
            ' The count follows the length of strRecentAlbumVirtualPath, as with the other array
            ' loops. This uses the same ProVer3.01.33 threshold as the recent folder paths read
            ' near the start.
            For j = 0 To UBound(cPictureShow.strRecentAlbumVirtualPath)
                ' One GetShiftJISWordText read per element of strRecentAlbumVirtualPath.
                cPictureShow.strRecentAlbumVirtualPath(j) = GetShiftJISWordText(lngIndex, lines)
            Next
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.34".ToLower Then
            ' The splitter panel height is one integer line with no range check.
            cPublicVar.m_Splitter7Panel2Height = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.35".ToLower Then
            cPublicVar.m_FlagSplit7Panel2Minimized = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.36".ToLower Then
            ' Newer files store the registered-word window's left and top here, as two lines.
            cPublicVar.m_frmRegWordLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmRegWordTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        Else
            ' For files older than ProVer3.01.36, these fixed values replace the list size and
            ' state that were read or defaulted in the ProVer2.04.048 group. m_frmRegWordListLeft
            ' and Top keep what was set there.
            cPublicVar.m_frmRegWordListWidth = 670
            cPublicVar.m_frmRegWordListHeight = 550
            cPublicVar.m_frmRegWordListWindowState = FormWindowState.Normal
        End If

        If strMinorVersion.ToLower >= "ProVer3.01.37".ToLower Then
            ' Column 1 takes one raw line per row with an explicit advance, not a
            ' GetShiftJISWordText read.
            For j = 0 To GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                cPictureShow.strRecentAlbumFolderPath(j, 1) = lines(lngIndex)
                lngIndex = lngIndex + 1
            Next
        Else
            ' Files before ProVer3.01.37 have no column 1 lines and get empty strings.
            For j = 0 To GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                cPictureShow.strRecentAlbumFolderPath(j, 1) = String.Empty
            Next
        End If

        ' For files up to and including ProVer3.01.37, column 1 ends up empty. A file of exactly
        ' ProVer3.01.37 has those lines consumed in the group above and then cleared here. Only
        ' files above that version keep the values.
        If strMinorVersion.ToLower <= "ProVer3.01.37".ToLower Then
            For j = 0 To GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
                cPictureShow.strRecentAlbumFolderPath(j, 1) = String.Empty
            Next
        End If

        If strMinorVersion.ToLower >= "ProVer3.02.03".ToLower Then
            ' Two lines: the panorama original-picture folder name as raw text, then the redo/undo
            ' count as an integer with no range check.
            mFileSave.m_PanoramaOrgPicSaveFolderName = lines(lngIndex)
            lngIndex = lngIndex + 1
            mAlbumReDoUnDoDef.m_MaxReDoUnDoCount = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If
        If strMinorVersion.ToLower >= "ProVer3.03.03".ToLower Then
            ' Two lines: the auto-level condition folder path, then the copy-original-thumbnail
            ' flag.
            mFileSave.m_AutoLevelCorrectConditionFolderPath = lines(lngIndex)
            lngIndex = lngIndex + 1
            mAutoLevel.m_FlagCopyOrgThumbNailPic = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.03.06".ToLower Then
            ' Newer files hold eight lines, a left and a top for each of four windows: cover item
            ' edit, item change, item add or insert, and the cover window.
            cPublicVar.m_frmCoverItemEditLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverItemEditTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverItemChangeLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverItemChangeTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverItemAddOrInsertLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverItemAddOrInsertTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmCoverTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.03.07".ToLower Then
            ' Six lines for the picture edit window in the order left, top, width, height, state,
            ' back colour. The state is taken as stored.
            cPublicVar.m_frmThumbNailPicEditLeft = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmThumbNailPicEditTop = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmThumbNailPicEditWidth = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmThumbNailPicEditHeight = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_frmThumbNailPicEditWindowState = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_ThumbNailPicEditBackColor = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        ' Newer files hold one 102-line block: five thumbnail drawing styles of seven lines each
        ' (the five style lines plus font name index and font size), four arrow lines, 25
        ' measurement lines, eight pole lines, the pole right-angle flag, nine pole-measurement
        ' lines, the measurement decimals, thirteen lead-object lines and six lead-string lines.
        ' Older files keep every one of these values, because SetThumbNailMeasurePublicVar is not
        ' called here.
        If strMinorVersion.ToLower >= "ProVer3.03.08".ToLower Then
            '' a.Bracket塗りつぶしの色
            cPublicVar.m_ThumbNailBracketDrawStyle.PanelBrushColorIndex = _
                        CInt(Val(lines(lngIndex)))
            '' b.線色
            cPublicVar.m_ThumbNailBracketDrawStyle.PicLineColorIndex = _
                        CInt(Val(lines(lngIndex + 1)))
            '' c.太さ
            cPublicVar.m_ThumbNailBracketDrawStyle.PicLineWeightIndex = _
                CInt(Val(lines(lngIndex + 2)))
            '' d.破線の種類
            cPublicVar.m_ThumbNailBracketDrawStyle.PicLineStyle = _
                CInt(Val(lines(lngIndex + 3)))
            '' e.文字色
            cPublicVar.m_ThumbNailBracketDrawStyle.PicFontColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            '' 書式
            cPublicVar.m_ThumbNailBracketDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex + 5)))
            '' 文字サイズ　単位:ポイント
            cPublicVar.m_ThumbNailBracketDrawStyle.FontSize = CSng(Val(lines(lngIndex + 6)))

            ' Seven lines per style. The rectangle style follows with the same layout.
            lngIndex = lngIndex + 7


            '' a.Rect塗りつぶしの色
            cPublicVar.m_ThumbNailRectDrawStyle.PanelBrushColorIndex = _
                        CInt(Val(lines(lngIndex)))
            '' b.線色
            cPublicVar.m_ThumbNailRectDrawStyle.PicLineColorIndex = _
                        CInt(Val(lines(lngIndex + 1)))
            '' c.太さ
            cPublicVar.m_ThumbNailRectDrawStyle.PicLineWeightIndex = _
                CInt(Val(lines(lngIndex + 2)))
            '' d.破線の種類
            cPublicVar.m_ThumbNailRectDrawStyle.PicLineStyle = _
                CInt(Val(lines(lngIndex + 3)))
            '' e.文字色
            cPublicVar.m_ThumbNailRectDrawStyle.PicFontColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            '' 書式
            cPublicVar.m_ThumbNailRectDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex + 5)))
            '' 文字サイズ　単位:ポイント
            cPublicVar.m_ThumbNailRectDrawStyle.FontSize = CSng(Val(lines(lngIndex + 6)))
            lngIndex = lngIndex + 7


            cPublicVar.m_ThumbNailPolygonDrawStyle.PanelBrushColorIndex = _
                        CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailPolygonDrawStyle.PicLineColorIndex = _
                        CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailPolygonDrawStyle.PicLineWeightIndex = _
                CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailPolygonDrawStyle.PicLineStyle = _
                CInt(Val(lines(lngIndex + 3)))

            cPublicVar.m_ThumbNailPolygonDrawStyle.PicFontColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_ThumbNailPolygonDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ThumbNailPolygonDrawStyle.FontSize = CSng(Val(lines(lngIndex + 6)))
            lngIndex = lngIndex + 7

            cPublicVar.m_ThumbNailTextBoxDrawStyle.PanelBrushColorIndex = _
                        CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailTextBoxDrawStyle.PicLineColorIndex = _
                        CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailTextBoxDrawStyle.PicLineWeightIndex = _
                CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailTextBoxDrawStyle.PicLineStyle = _
                CInt(Val(lines(lngIndex + 3)))

            cPublicVar.m_ThumbNailTextBoxDrawStyle.PicFontColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_ThumbNailTextBoxDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ThumbNailTextBoxDrawStyle.FontSize = CSng(Val(lines(lngIndex + 6)))
            lngIndex = lngIndex + 7


            cPublicVar.m_ThumbNailLineDrawStyle.PanelBrushColorIndex = _
                        CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailLineDrawStyle.PicLineColorIndex = _
                        CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLineDrawStyle.PicLineWeightIndex = _
                CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLineDrawStyle.PicLineStyle = _
                CInt(Val(lines(lngIndex + 3)))

            cPublicVar.m_ThumbNailLineDrawStyle.PicFontColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_ThumbNailLineDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ThumbNailLineDrawStyle.FontSize = CSng(Val(lines(lngIndex + 6)))
            ' The line style ends the seven-line styles. Its arrow heads follow as four lines, as
            ' in the main-window line style.
            lngIndex = lngIndex + 7


            cPublicVar.m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = _
                CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = _
                CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = _
                CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = _
                CInt(Val(lines(lngIndex + 3)))
            lngIndex = lngIndex + 4


            ''寸法線設定 thumbnail用
            cPublicVar.m_ThumbNailMeasureType = _
                CInt(Val(lines(lngIndex)))

            ' The 25 thumbnail measurement lines use the same offsets as the main measurement
            ' block: integer indexes at 0 to 13, lengths at 14 and 15, flags at 16 to 20 and raw
            ' text at 21 to 24.
            cPublicVar.m_ThumbNailMeasureRow = _
             CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailMeasureCol = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailMeasureBackColorIndex = _
                CInt(Val(lines(lngIndex + 3)))
            '' 線色
            cPublicVar.m_ThumbNailMeasureLineColorIndex = _
                CInt(Val(lines(lngIndex + 4)))
            '' 太さ
            cPublicVar.m_ThumbNailMeasureLineWeightIndex = _
                CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ThumbNailMeasurePenStyle = _
                CInt(Val(lines(lngIndex + 6)))
            cPublicVar.m_ThumbNailMeasureBeginArrowHeadStyle = _
                CInt(Val(lines(lngIndex + 7)))
            cPublicVar.m_ThumbNailMeasureArrowHeadSize = _
                CInt(Val(lines(lngIndex + 8)))

            cPublicVar.m_ThumbNailMeasureEndArrowHeadStyle = _
                CInt(Val(lines(lngIndex + 9)))
            '' 寸法線関連テキスト設定
            cPublicVar.m_ThumbNailMeasureFontColorIndex = CInt(Val(lines(lngIndex + 10)))
            cPublicVar.m_ThumbNailMeasureFontNameIndex = CInt(Val(lines(lngIndex + 11)))
            cPublicVar.m_ThumbNailMeasureFontSizeIndex = CInt(Val(lines(lngIndex + 12)))
            cPublicVar.m_ThumbNailMeasureFontBoldIndex = CInt(Val(lines(lngIndex + 13)))
            cPublicVar.m_ThumbNailMeasureRowLength = CSng(Val(lines(lngIndex + 14)))
            ''(4)補助線の延長長さ
            cPublicVar.m_ThumbNailMeasureExtendLength = CSng(Val(lines(lngIndex + 15)))
            cPublicVar.m_ThumbNailMeasureFlagDrawMeasure = CBool(lines(lngIndex + 16))
            cPublicVar.m_ThumbNailMeasureFlagAttachPreFirstLineText = CBool(lines(lngIndex + 17))
            cPublicVar.m_ThumbNailMeasureFlagAttachPostFirstLineText = CBool(lines(lngIndex + 18))
            cPublicVar.m_ThumbNailMeasureFlagAttachPreSecondLineText = CBool(lines(lngIndex + 19))
            cPublicVar.m_ThumbNailMeasureFlagAttachPostSecondLineText = CBool(lines(lngIndex + 20))
            cPublicVar.m_ThumbNailMeasurePreFirstLineText = lines(lngIndex + 21)
            cPublicVar.m_ThumbNailMeasurePreSecondLineText = lines(lngIndex + 22)
            cPublicVar.m_ThumbNailMeasurePostFirstLineText = lines(lngIndex + 23)
            cPublicVar.m_ThumbNailMeasurePostSecondLineText = lines(lngIndex + 24)
            ' Twenty-five lines are consumed. The thumbnail pole lines follow in the same
            ' eight-line order as the main pole block.
            lngIndex = lngIndex + 25

            ''電柱オブジェクト関連
            '' 背景色
            cPublicVar.m_ThumbNailPoleBackColorIndex = CInt(Val(lines(lngIndex)))
            '' 前景色
            cPublicVar.m_ThumbNailPoleForeColorIndex = CInt(Val(lines(lngIndex + 1)))
            '' 線色
            cPublicVar.m_ThumbNailPoleLineColorIndex = CInt(Val(lines(lngIndex + 2)))
            ''  太さ
            cPublicVar.m_ThumbNailPoleLineWeightIndex = CInt(Val(lines(lngIndex + 3)))
            '' 幅(mm)
            cPublicVar.m_ThumbNailPoleWidth = CSng(Val(lines(lngIndex + 4)))
            '' 間隔(mm)
            cPublicVar.m_ThumbNailPoleInterval = CSng(Val(lines(lngIndex + 5)))
            '' 破線の種類
            cPublicVar.m_ThumbNailPolePenStyle = CInt(Val(lines(lngIndex + 6)))
            ''  開始色

            cPublicVar.m_ThumbNailStartColorIndex = CInt(Val(lines(lngIndex + 7)))
            lngIndex = lngIndex + 8

            '' 終端を直角にする
            cPublicVar.m_ThumbNailFlagEndRightAngle = CBool(lines(lngIndex))
            ' The right-angle flag is consumed. The nine pole-measurement lines follow, in the
            ' same order as the main pole-measurement block.
            lngIndex = lngIndex + 1

            '' 寸法線付き電柱設定オプション
            '' 背景色
            cPublicVar.m_ThumbNailPoleMeasureBackColorIndex = CInt(Val(lines(lngIndex)))
            '' 前景色
            cPublicVar.m_ThumbNailPoleMeasureForeColorIndex = CInt(Val(lines(lngIndex + 1)))
            '' 線色
            cPublicVar.m_ThumbNailPoleMeasureLineColorIndex = CInt(Val(lines(lngIndex + 2)))
            ''  太さ
            cPublicVar.m_ThumbNailPoleMeasureLineWeightIndex = CInt(Val(lines(lngIndex + 3)))
            '' 幅(mm)
            cPublicVar.m_ThumbNailPoleMeasureWidth = CSng(Val(lines(lngIndex + 4)))
            '' 間隔(mm)
            cPublicVar.m_ThumbNailPoleMeasureInterval = CSng(Val(lines(lngIndex + 5)))
            '' 破線の種類
            cPublicVar.m_ThumbNailPoleMeasurePenStyle = CInt(Val(lines(lngIndex + 6)))
            ''  開始色
            cPublicVar.m_ThumbNailMeasureStartColorIndex = CInt(Val(lines(lngIndex + 7)))

            '' 終端を直角にする
            cPublicVar.m_ThumbNailMeasureFlagEndRightAngle = CBool(lines(lngIndex + 8))

            lngIndex = lngIndex + 9
            ''寸法線の数値表示
            cPublicVar.m_ThumbNailMeasureDecimal = CInt(Val(lines(lngIndex)))

            lngIndex = lngIndex + 1

            ''Leadオブジェクト基本情報
            cPublicVar.m_ThumbNailLeadBackColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailLeadFontNameIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLeadFontBoldIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLeadFontSizeIndex = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_ThumbNailLeadFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            cPublicVar.m_ThumbNailLeadLineColorIndex = CInt(Val(lines(lngIndex + 5)))
            cPublicVar.m_ThumbNailLeadLineWeightIndex = CInt(Val(lines(lngIndex + 6)))
            cPublicVar.m_ThumbNailLeadPenStyle = CInt(Val(lines(lngIndex + 7)))
            lngIndex = lngIndex + 8
            cPublicVar.m_ThumbNailLeadBeginArrowHeadStyle = CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailLeadBeginArrowHeadSize = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLeadW1 = CSng(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLeadW2 = CSng(Val(lines(lngIndex + 3)))
            cPublicVar.m_ThumbNailLeadT = CSng(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
            ''LeadString基本情報
            cPublicVar.m_ThumbNailLeadStringBackColorIndex = CInt(Val(lines(lngIndex)))
            cPublicVar.m_ThumbNailLeadStringFontNameIndex = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLeadStringFontBoldIndex = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLeadStringFontSizeIndex = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_ThumbNailLeadStringFontColorIndex = CInt(Val(lines(lngIndex + 4)))
            ' Like the main lead-string angle, this one is assigned straight from Val's Double.
            cPublicVar.m_ThumbNailLeadStringAngle = Val(lines(lngIndex + 5))
            lngIndex = lngIndex + 6
        End If

        ' Newer files hold thirty-six lines. Font name, size, and horizontal and vertical
        ' alignment come first, four lines each for the text box, bracket and rectangle, then for
        ' the thumbnail text box, bracket and rectangle. Bold and underline follow, two lines
        ' each, in the same order. This text box-first order differs from the bracket-first order
        ' of the ProVer3.03.08 block.
        If strMinorVersion.ToLower >= "ProVer3.03.09".ToLower Then
            '' 書式
            cPublicVar.m_TextBoxDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_TextBoxDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_TextBoxDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_TextBoxDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4

            '' 書式
            cPublicVar.m_BracketDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_BracketDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_BracketDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_BracketDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4


            '' 書式
            cPublicVar.m_RectDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_RectDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_RectDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_RectDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4


            '' 書式
            cPublicVar.m_ThumbNailTextBoxDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_ThumbNailTextBoxDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_ThumbNailTextBoxDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_ThumbNailTextBoxDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4


            '' 書式
            cPublicVar.m_ThumbNailBracketDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_ThumbNailBracketDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_ThumbNailBracketDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_ThumbNailBracketDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4


            '' 書式
            cPublicVar.m_ThumbNailRectDrawStyle.FontNameIndex = CInt(Val(lines(lngIndex)))
            '' 文字サイズ
            cPublicVar.m_ThumbNailRectDrawStyle.FontSize = CSng(Val(lines(lngIndex + 1)))
            '' 横の文字位置
            cPublicVar.m_ThumbNailRectDrawStyle.AlignH = CInt(Val(lines(lngIndex + 2)))
            '' 縦の文字位置
            cPublicVar.m_ThumbNailRectDrawStyle.AlignV = CInt(Val(lines(lngIndex + 3)))

            lngIndex = lngIndex + 4


            '' 太字
            cPublicVar.m_TextBoxDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_TextBoxDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            ' Bold and underline are CBool reads, so a blank line in this stretch throws, unlike
            ' the Val-based lines before it.
            lngIndex = lngIndex + 2

            '' 太字
            cPublicVar.m_BracketDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_BracketDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2

            '' 太字
            cPublicVar.m_RectDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_RectDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2

            '' 太字
            cPublicVar.m_ThumbNailTextBoxDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_ThumbNailTextBoxDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2

            '' 太字
            cPublicVar.m_ThumbNailBracketDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_ThumbNailBracketDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2

            '' 太字
            cPublicVar.m_ThumbNailRectDrawStyle.FontBold = CBool(lines(lngIndex))
            '' 下線をひく
            cPublicVar.m_ThumbNailRectDrawStyle.ULIne = CBool(lines(lngIndex + 1))

            lngIndex = lngIndex + 2

        End If

        If strMinorVersion.ToLower >= "ProVer3.04.02".ToLower Then
            ''SortString  ソート基準
            cPublicVar.OrgSortString = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If
        ' Four Single lines: the balloon width and height for the main window, then for
        ' thumbnails.
        If strMinorVersion.ToLower >= "ProVer3.04.06".ToLower Then
            cPublicVar.m_LineBalloonSize.Width = CSng(Val(lines(lngIndex)))
            cPublicVar.m_LineBalloonSize.Height = CSng(Val(lines(lngIndex + 1)))
            cPublicVar.m_ThumbNailLineBalloonSize.Width = CSng(Val(lines(lngIndex + 2)))
            cPublicVar.m_ThumbNailLineBalloonSize.Height = CSng(Val(lines(lngIndex + 3)))
            lngIndex = lngIndex + 4
        End If

        If strMinorVersion.ToLower >= "ProVer3.04.07".ToLower Then
            ' The group target as an integer, then the m_FlagGasituChangeNoticeShow flag.
            cPublicVar.m_GroupTarget = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
            cPublicVar.m_FlagGasituChangeNoticeShow = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.04.09".ToLower Then
            cPublicVar.m_FlagOneDriveNoticeNotShow = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower >= "ProVer3.04.34".ToLower Then
            cPublicVar.m_FlagDeviceChange = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        ' The Excel comment type defaults to MM_Unite for files before ProVer3.05.09.
        If strMinorVersion.ToLower < "ProVer3.05.09".ToLower Then
            cPublicVar.m_ExcelSaveCommentType = _
                (cPublicVar.EnumExcelSaveCommentType.MM_Unite)
        Else
            cPublicVar.m_ExcelSaveCommentType = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer3.05.10".ToLower Then
            cPublicVar.m_FlagExcelSaveCommentMargine = False
        Else
            cPublicVar.m_FlagExcelSaveCommentMargine = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer3.05.13".ToLower Then
            ' JPEG progression defaults to 0.
            cPublicVar.m_JPEGProgression = 0
        Else
            cPublicVar.m_JPEGProgression = CInt(Val(lines(lngIndex)))
            lngIndex = lngIndex + 1
        End If

        If strMinorVersion.ToLower < "ProVer3.06.12".ToLower Then
            ' Older files get a width and height of 0 and a left and top of -100000. Newer files
            ' hold five lines in the order state, left, top, width, height.
            cPublicVar.m_frmPreviewWindowState = FormWindowState.Normal
            cPublicVar.m_frmPreviewWidth = 0
            cPublicVar.m_frmPreviewHeight = 0
            cPublicVar.m_frmPreviewLeft = -100000
            cPublicVar.m_frmPreviewTop = -100000
        Else
            cPublicVar.m_frmPreviewWindowState = CInt(Val(lines(lngIndex)))
            cPublicVar.m_frmPreviewLeft = CInt(Val(lines(lngIndex + 1)))
            cPublicVar.m_frmPreviewTop = CInt(Val(lines(lngIndex + 2)))
            cPublicVar.m_frmPreviewWidth = CInt(Val(lines(lngIndex + 3)))
            cPublicVar.m_frmPreviewHeight = CInt(Val(lines(lngIndex + 4)))
            lngIndex = lngIndex + 5
        End If

        If strMinorVersion.ToLower < "ProVer3.06.25".ToLower Then
            ' Line duplication in Excel output defaults to on for files before ProVer3.06.25.
            cPublicVar.m_FlagExcelLineDuplicate = True
        Else
            cPublicVar.m_FlagExcelLineDuplicate = CBool(lines(lngIndex))
            lngIndex = lngIndex + 1
        End If
        ' This runs after the ProVer3.01.29 group. Files from ProVer3.01.29 up to, but not
        ' including, ProVer3.06.25 therefore have the m_FlagExcelSaveAsJPEG value read there
        ' replaced by False.
        If strMinorVersion.ToLower < "ProVer3.06.25".ToLower Then
            cPublicVar.m_FlagExcelSaveAsJPEG = False
        End If

        If strMinorVersion.ToLower < "ProVer3.06.27".ToLower Then
            cPublicVar.m_FlagEnlargeText = True
        Else
            ' Any failure here, including a read past the end of lines, keeps the default and does
            ' not advance lngIndex, so a file that ends early still loads. If this line is
            ' missing, the next read fails the same way and also falls back to its default.
            Try
                cPublicVar.m_FlagEnlargeText = CBool(lines(lngIndex))
                lngIndex = lngIndex + 1
            Catch
                cPublicVar.m_FlagEnlargeText = True
            End Try
        End If
        If strMinorVersion.ToLower < "ProVer3.06.27".ToLower Then
            cPublicVar.m_FlagFileNameWithExtention = False
        Else
            ' This is guarded the same way as the enlarge-text read above, but falls back to
            ' False.
            Try
                cPublicVar.m_FlagFileNameWithExtention = CBool(lines(lngIndex))
                lngIndex = lngIndex + 1
            Catch
                cPublicVar.m_FlagFileNameWithExtention = False
            End Try
        End If

        ' This uses the same threshold as the group that reads m_AlbumTempDataParentFolderPath.
        ' Files at or below that version never set the path from the file, so the default folders
        ' are made instead. The two thresholds must stay equal.
        If strMinorVersion.ToLower <= "ProVer2.08.22".ToLower Then
            ''一時データファイル格納親フォルダーパス
            MakeDefaultMultiAlbumTempDataFolder()
        Else
            ' The parent path must end in the separator before the per-tab folder names are
            ' appended below. An empty path makes Substring throw here. For example, with a
            ' backslash separator, "D:\Temp" becomes "D:\Temp\", and tab 0 gets "D:\Temp\"
            ' followed by GetDefaultGroupFolderName(0) and another separator.
            If cPublicVar.m_AlbumTempDataParentFolderPath.Substring _
                (cPublicVar.m_AlbumTempDataParentFolderPath.Length - 1, 1) <> _
                cPublicVar.m_strPathSeparatorChar Then
                cPublicVar.m_AlbumTempDataParentFolderPath = _
                    cPublicVar.m_AlbumTempDataParentFolderPath & _
                    cPublicVar.m_strPathSeparatorChar
            End If

            ' Both arrays are sized to one entry per album tab, and existing entries are kept.
            ' m_AlbumTabNum must be at least 1 for the tab 0 read below.
            ReDim Preserve cAlbumMultiShow.tempAlbumTempDataFolderPath(cAlbumMultiShow.m_AlbumTabNum - 1)
            ' Only this branch resizes the arrays. The older-file branch relies on
            ' tempAlbumTempDataFolderPath already holding m_AlbumTabNum entries when
            ' MakeGroupFolder writes into it.
            ReDim Preserve cAlbumMultiShow.mP(cAlbumMultiShow.m_AlbumTabNum - 1)
            ' ResetmP runs right after mP is resized and before the folder paths are built.
            cAlbumMultiShow.ResetmP()
            ' Each tab's folder is the parent path plus the tab's default group folder name plus a
            ' separator. No folder is created here; CheckAlbumTempDataFolder does that below.
            For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                cAlbumMultiShow.tempAlbumTempDataFolderPath(j) = _
                    cPublicVar.m_AlbumTempDataParentFolderPath & _
                    cAlbumMultiShow.GetDefaultGroupFolderName(j) & _
                    cPublicVar.m_strPathSeparatorChar
            Next
            ' Tab 0's folder becomes the active temp data folder.
            cPublicVar.m_AlbumTempDataFolderPath = cAlbumMultiShow.tempAlbumTempDataFolderPath(0)
            ' If the temp folder from the previous session cannot be confirmed, the user is told,
            ' and the default multi-album temp folders are made instead. DoEvents processes
            ' pending window messages after the dialog closes and before those folders are made.
            If CheckAlbumTempDataFolder() = False Then
                ' Shown only after CheckAlbumTempDataFolder has tried to create the missing tab
                ' folders and failed on one. It stops at the first failure.
                MessageBox.Show("前回使用した一時フォルダが存在しないので" & _
                                "作成を試みましたが、作成できないので、既定の一時フォルダを作成します。", _
                                "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Application.DoEvents()
                ' Replaces the parent path from the file with
                ' m_DefaultAlbumTempDataParentFolderPath, rebuilds every tab folder path, points
                ' the active folder at tab 0, and removes the clip, mamezu, copy-rename and work
                ' folders under the default parent.
                MakeDefaultMultiAlbumTempDataFolder()
            End If
        End If
    End Sub

End Module
End Namespace
