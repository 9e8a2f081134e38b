' Restores the program's saved options from a settings file that has already been split into an
' array of text lines, with one value per line at a fixed position. A single routine maps each
' line index to a module field or to a field of cPrinterSetting or cPublicVar. It converts flags
' with CBool and numbers or enum choices with Val and CType, so the order of the lines is the file
' format itself. After the stored values it sets a long series of other options to fixed defaults,
' either directly or through the Set... initializer routines, and ends by calling
' AddInitialSetting.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture



    '設定データの読み込み
    Private Sub OptionFileReadVersionSecond(ByVal lines() As String)
        ' Loop index for the ten recent-folder entries.
        Dim n As Integer

        m_FlagBMP = CBool(lines(1))
        m_FlagJPEG = CBool(lines(2))
        m_FlagGIF = CBool(lines(3))
        m_FlagPNG = CBool(lines(4))

        m_Tree1FlagStartFolder = CBool(lines(5))        'StartFolder
        m_Tree1NodePath = lines(6)
        m_Tree1LastVirtualPath = lines(7)
        m_Tree1HomeVirtualPath = lines(8)
        m_Tree1HomeNodePath = lines(9)
        m_Tree2FlagStartFolder = CBool(lines(10))       'StartFolder
        m_Tree2NodePath = lines(11)
        m_Tree2LastVirtualPath = lines(12)
        m_Tree2HomeVirtualPath = lines(13)
        m_Tree2HomeNodePath = lines(14)

        ' Val returns a Double, which is cast straight to the enum; a stored "2" becomes
        ' AlbumModeSelection value 2, and a blank or non-numeric line becomes value 0.
        OrgFlagMode = CType(Val(lines(15)), AlbumModeSelection)         'Mode
        ' Four screen layouts follow in blocks of four lines (sBP0, sTree1, sTree2, sOptWH), at
        ' indexes 16–19, 20–23, 24–27 and 28–31; the array subscript 0–3 picks the layout.
        sBP0(0) = Val(lines(16))       '最初の画面
        sTree1(0) = Val(lines(17))
        sTree2(0) = Val(lines(18))
        sOptWH(0) = CBool(lines(19))       'Horizon
        sBP0(1) = Val(lines(20))     '画像ファイル加工
        sTree1(1) = Val(lines(21))
        sTree2(1) = Val(lines(22))
        sOptWH(1) = CBool(lines(23))     'Horizon
        sBP0(2) = Val(lines(24))            '画像の閲覧　検索
        sTree1(2) = Val(lines(25))
        sTree2(2) = Val(lines(26))
        ' The third layout's orientation comes from the current m_TYFlag, not from the file, so
        ' lines(27) is skipped. A flag of 0 gives False, and any other value gives True.
        If m_TYFlag = 0 Then            'Y
            sOptWH(2) = False
        Else            'X
            sOptWH(2) = True
        End If
        sBP0(3) = Val(lines(28))           '　印刷
        sTree1(3) = Val(lines(29))
        sTree2(3) = Val(lines(30))
        sOptWH(3) = CBool(lines(31))       'Horizon


        m_PictValue = Val(lines(32))                    'ピクチャはファイルサイズかどうかのフラグ

        cPrinterSetting.m_FileSizeValue = Val(lines(33))

        Dim strCreaterName As String

        strCreaterName = lines(34)

        sTree1(4) = lines(35)       'EXIFの縦の幅
        sTree2(4) = lines(36)       'EXIFの横の幅

        ' Assigned as raw text, so the conversion depends on the declared type of m_FlagExcelOpen,
        ' which Option Strict Off allows.
        m_FlagExcelOpen = lines(37)     'エクセルファイルを開くときのフラグ

        ' Two parallel blocks of ten: folder paths at 38–47 and virtual paths at 48–57. For
        ' example, n = 3 reads lines(41) and lines(51) into slot 3 of each array.
        For n = 0 To 9                  '最近の変更したフォルダデータ

            strRecentFolderPath(n) = lines(38 + n)
            strRecentVirtualPath(n) = lines(48 + n)

        Next n

        ' An empty line here counts as a file saved before this setting existed, so catalog use
        ' defaults to True. Passing "" to CBool would throw.
        If lines(58) = "" Then  'データの無いのは初期化前なのでカタログ使用
            m_FlagUseCatalog = True
        Else
            m_FlagUseCatalog = CBool(lines(58))         'フォルダ閲覧にExif検索可　0:しない　-1:する
        End If

        m_CatalogFileValidTimeIndex = Val(lines(59))    'ファイルの有効期限

        cPrinterSetting.m_FlagPageFolder = CBool(lines(60))     '頁をフォルダ名

        cPrinterSetting.m_FlagPageRoll = CBool(lines(61))       '頁を巻物扱い　0:巻物　-1:製本

        cPrinterSetting.m_FlagShowCover = CBool(lines(62))      'フルカバーへのアルバム表示

        OrgLayoutType = CType(Val(lines(63)), LayoutPage)               '表紙＿目次のタイプ

        m_FlagSaveCover = CBool(lines(64))      '表紙＿目次の　あり　なし

        m_FlagTIFF = CBool(lines(65))           'TIFF印刷　-1:未使用です。

        cPrinterSetting.m_PrintLayoutType = CType(Val(lines(66)), cPrinterSetting.PrintType)    '印刷　－　タイプ　初期値

        sFavorite(0) = Val(lines(67))    'Favorite
        sFavorite(1) = Val(lines(68))
        sAlbumFavorite = Val(lines(69))     'アルバム表示の時のお気に入り


        m_FlagShowFolder = CBool(lines(70))     'サムネイル表示　－　フォルダ

        m_FlagExifDataShow = CBool(lines(71))       'ExifData

        m_FlagPrintQualitySave = CBool(lines(72))       '印刷モード　1)スピードUPモード　2)クオリティモード　を記憶する

        m_FlagStepByStepInput = CBool(lines(73))        'アルバム印刷時のステップsバイステップ

        cPrinterSetting.m_FlagAdobeNoticeShow = CBool(lines(74))        'アドビ岡八A4用紙についての注意　表示

        OrgSortMethodType = CType(Val(lines(75)), EnumSortMethod)       '画像一覧時の並び順の初期値設定　1)撮影年月日　2)並び替え＿追加された順番

        OrgFlagSortOrder = CBool(lines(76))     'ソート方法の初期値設定　並び替え

        m_FlagDPINoticeShow = CBool(lines(77))      'DPIの注意

        m_FlagShowPicNumOnOff = CBool(lines(78))        '拡大表示の時の選択画像番号を表示する

        m_RegWordFolderPath = lines(79)         'フォルダとファイル＿ワードのフォルダバス

        m_ExcelSaveFolderPath = lines(80)           'フォルダとファイル＿エクセルのフォルダパス

        m_MamezuOpenFolderPath = lines(81)          'フォルダとファイル＿マメ図のフォルダパス

        m_LayoutSettingFolderPath = lines(82)           'フォルダとファイル　アルバムレイアウトズーミングデータのフォルダパス

        ' The thumbnail resize options start at index 83 and continue to 112; some sub-settings
        ' are forced to fixed values instead of being read.
        cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = CType(Val(lines(83)), TargetSelect)       'サムネイルズから　それとも　画像一覧から

        ' Always forced to False, whatever the file holds, so each session starts limited to the
        ' currently open folder.
        cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = False     '（削除　すべて選択の場合はサブフォルダも含まれるので）'現在開いているフォルダーのみ

        cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = CBool(lines(84))        '（選択）パノラマ写真／一般の写真

        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = Val(lines(85))     '（選択）変換後画像サイズ
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = Val(lines(86))          'ユーザ設定の場合の横幅値
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = Val(lines(87))      'ユーザ設定の場合の高さ値
        ' Aspect-ratio lock is always restored as True; no file line feeds it.
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True       'ユーザ設定の場合の縦横比固定（元画像と同じ縦横比）
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = CType(Val(lines(88)), EnumResizedFileSizeType)     '／(選択)　画質　とサイズ
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = Val(lines(89))         '／(選択)　画質　の場合の設定値
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = Val(lines(90))        '／(選択)　サイズ　の場合の設定値
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = Val(lines(91))       '／固定サイズ選択の場合の変換後のサイズ番号

        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = Val(lines(92))        '（選択）変換後画像サイズ
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = Val(lines(93))         'ユーザ設定の場合の横幅値
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = Val(lines(94))         'ユーザ設定の場合の高さ値
        ' Same forced aspect-ratio lock for the panorama resize settings.
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True      'ユーザ設定の場合の縦横比固定（元画像と同じ縦横比）
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = CType(Val(lines(95)), EnumResizedFileSizeType)      '／(選択)　画質　とサイズ
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = Val(lines(96))        '／(選択)　画質　の場合の設定値
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = Val(lines(97))       '／(選択)　サイズ　の場合の設定値
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = Val(lines(98))      '／固定サイズ選択の場合の変換後のサイズ番号

        cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = CType(Val(lines(99)), EnumSaveFolder)       '／（選択）保存モード
        cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = CType(Val(lines(100)), EnumSaveName)        '／（選択）保存ファイル名　の付加＿付加する　の選択
        cPublicVar.m_ThumbNailResizeSetting.FixIndex = CType(Val(lines(101)), EnumFix)        '／（選択）前のキーワードOR後ろのキーワード
        cPublicVar.m_ThumbNailResizeSetting.strFix = lines(102)       'キーワード

        Dim strTempOut As String

        ' The saved output folder is kept only if it still exists on disk; otherwise the user's
        ' Documents path stands in.
        strTempOut = lines(103)
        If DirectoryExists(strTempOut) = True Then
        Else
            strTempOut = m_strMyDocumentsPath
        End If

        ' A trailing separator is removed so that AnotherFolderPath is stored without one;
        ' "C:\Out\" becomes "C:\Out", and "C:\Out" is left as is.
        If strTempOut.Substring(strTempOut.Length - 1, 1) = m_strPathSeparatorChar Then         '（選択）別フォルダ

            cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = strTempOut.Substring(0, strTempOut.Length - 1)
        Else
            cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = strTempOut
        End If

        cPublicVar.m_ThumbNailResizeSetting.FlagJPG = CBool(lines(104))       '／（選択）ファイルタイプを変換する　＿するのか　しないのか（チェックボックス別）
        cPublicVar.m_ThumbNailResizeSetting.FlagBMP = CBool(lines(105))       '／（選択）ファイルタイプを変換する　＿するのか　しないのか（チェックボックス別）
        cPublicVar.m_ThumbNailResizeSetting.FlagTIF = CBool(lines(106))       '／（選択）ファイルタイプを変換する　＿するのか　しないのか（チェックボックス別）
        cPublicVar.m_ThumbNailResizeSetting.FlagPNG = CBool(lines(107))       '／（選択）ファイルタイプを変換する　＿するのか　しないのか（チェックボックス別）

        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(108))        'オリジナルよりも大きくしない　（通常写真）
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(109))       'オリジナルよりも大きくしない　（パノラマ写真）

        ' Indexes 110 and 111 are assigned to the same two FlagResizeOverDisable fields as 108 and
        ' 109, so the later lines are the values that remain.
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(110))        '余白を付加（通常写真）
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(111))       '余白を付加（パノラマ写真）

        cPublicVar.m_ThumbNailResizeSetting.FlagTimeStampOn = CBool(lines(112))       'タイムスタンプチェックON

        ' From here on no further lines are read. Each of the following options is set to a
        ' built-in value or initialized by its Set... routine, so settings that this file layout
        ' does not store still start in a defined state.
        m_FlagDoAlbumBackUp = True
        ' The backup interval is looked up from the value 10 through GetBackUpIntervalIndex
        ' instead of being stored as a raw index.
        m_BackUpIntervalIndex = GetBackUpIntervalIndex(10)
        OrgThumbNailMode = EnumThumbNailMode.MM_ThumbNailMode
        m_FlagBootCheckUpDate = True                    'ソフト起動時　アップデートチェック
        m_FlagThumbViewOnOff = True                            'サムネイルズのプレビュー表示
        m_FlagSaveExif = True                   'Excifデータを保存
        m_FlagSaveExifThumbnail = True          'Exifデータにサムネールが追加されている時、それを画像ファイルに残す
        SetNewFunctionPublicVar()                'Initial
        m_FlagDoExploreLikeSort = True      '再帰的フォルダー画像検索にExplore風並び閲覧を使用する＿使用する
        SetMeasurePublicVar()                    'Initial
        SetPolePublicVar()                    'Initial
        SetAddLinePublicVar()                    'Initial
        SetMeasurePolePublicVar()
        ' The measurement decimal setting is fixed at 2 here.
        cPublicVar.m_MeasureDecimal = 2     '小数点位置　単位とともに使用　0、１∕100? 1、 1 　１の位 2、１０の位　10
        SetAlbumExtractSavePublicVar()
        SetJPEGSavePublicVar()              '2008.06.29
        SetThumbnailWindowPos()             '2008.06.29
        m_ImageViewExifShow = True          'ImageView拡大表示でのExif表示

        m_PicMovePos = EnumPicMovePos.MM_Option                 '画像一覧でページ移動軸を図示（ピクチャーサイズのとき）
        m_PicPageViewRow = 5                          'アルバムの縦一覧の数
        SetImageViewWindowPos()             'Initial
        m_FlagThumbAddedTempMarker = True
        ' The folder is built from the Documents path with a separator appended, unlike
        ' AnotherFolderPath above, which is kept without one.
        m_BKBoardStyleInfoFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        MakeDefaultMultiAlbumTempDataFolder()
        cPrinterSetting.m_FlagShowGroupTitle = False          'マルチロールアルバムテンプレート　使用＿しない　＿初期設定
        cPublicVar.m_FlagPageNumSequence = True                   '連結アルバム	頁番号通し番号/頁の印刷		Y	N	Y	Y
        SetfrmAlbumThumbNailWindowPos()
        SetDrawStyleInitialPublicVar()
        SetInitialShowSelectOrder()
        SetfrmThumbNailReNameWindowPos()
        SetReNameInitialPublicVar()
        m_ToolBarSize = EnumToolBarSize.MM_16
        SetMouseWheelAndLastModeVar()
        SetfrmExifShowWindowPos()
        SetfrmGPSAddWindowPos()
        m_FlagTCAlternated = True                               '“PhotoMediaStudio”の表示　使用する　＿初期設定
        m_FlagExcludePicReName = True
        SetIndexData()                     'インデックス　初期値設定 
        SetSorterInfo()                     'ソーター初期値設定 
        m_MeasureSubLineAngle = 0           '暫定計測　垂線角度
        m_MeasureFlagCheckSubLineAngle = False              '暫定計測　四辺形
        m_ExcelAlphaBlend = 50
        SetFlagGroupTitleShowNum()          'ワード　アルバム作成　アルバム番号表示
        SetPageNumFormat()
        SetBackUpVar()
        SetLayoutSettingWindowPos()
        SetLeadStringPublicVar()
        SetInitialWheel()
        SetfrmMakePanoramaWindowPos()
        SetfrmPanoramaPreviewWindowPos()
        SetfrmPanoramaSaveWindowPos()
        Set撮影日情報()
        SetfrmBKBoardSettingWindowPos()


        ' Called last, after every stored and default value above has been assigned.
        AddInitialSetting()

    End Sub




End Module
End Namespace
