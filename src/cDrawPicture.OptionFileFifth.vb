' Restores the program's saved options from an option file that has already been split into a
' string array with one value per element, reading each setting from a fixed index. It fills
' shared module fields in one pass: file-type flags, the state of two folder trees, layout arrays,
' recent folders, catalog and save-folder paths, thumbnail resize settings and backup options.
' Once the file values are read, many newer options are set to fixed defaults and a chain of Set
' routines runs. The position of each value in the array is its only key, so the reading order
' must match the order used when the file was written.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Reads indices 1 to 115 and never reads lines(0). The caller must pass at least 116 elements,
    ''' or an IndexOutOfRangeException stops the load partway, leaving the fields assigned so far
    ''' already changed.
    ''' </summary>
    Private Sub OptionFileReadVersionFifth(ByVal lines() As String)
        ' CBool on a string accepts "True" or "False" (case-insensitive) or numeric text, where
        ' any nonzero number gives True. Any other text throws InvalidCastException.
        m_FlagBMP = CBool(lines(1))                                          'チェックボックスの状態を表す変数にファイルから読みだされた値を代入します True or False
        m_FlagJPEG = CBool(lines(2))
        m_FlagGIF = CBool(lines(3))
        m_FlagPNG = CBool(lines(4))

        m_Tree1FlagStartFolder = CBool(lines(5))                                        'フォルダツリー１でどのフォルダを起点とするかのFLAG Follder Directory Root
        m_Tree1NodePath = lines(6)                                                         'フォルダツリー１でカレントのアルバムのパスに合致するフォルダのノードパス String
        m_Tree1LastVirtualPath = lines(7)                                                  'フォルダツリー１でPDSCのVirtualPath
        m_Tree1HomeVirtualPath = lines(8)                                                  'フォルダツリー１でホームのVirtualPath
        m_Tree1HomeNodePath = lines(9)                                                     'フォルダツリー１でホームのNodePath

        m_Tree2FlagStartFolder = CBool(lines(10))                                       'フォルダツリー２でどのフォルダを起点とするかのFLAG Follder Directory Root
        m_Tree2NodePath = lines(11)                                                        'フォルダツリー２でカレントのアルバムのパスに合致するフォルダのノードパス String
        m_Tree2LastVirtualPath = lines(12)                                                 'フォルダツリー２でPDSCのVirtualPath
        m_Tree2HomeVirtualPath = lines(13)                                                 'フォルダツリー２でホームのVirtualPath
        m_Tree2HomeNodePath = lines(14)                                                    'フォルダツリー２でホームのNodePath

        ' Val takes the leading numeric part of the text and returns 0 for empty or non-numeric
        ' text, so these reads never throw. For example, Val("3abc") is 3 and Val("") is 0. CInt
        ' then rounds the result.
        OrgFlagMode = CInt(Val(lines(15)))
        ' Four groups of four lines (16–19, 20–23, 24–27 and 28–31) fill elements 0 to 3 of sBP0,
        ' sTree1, sTree2 and sOptWH in that order.
        sBP0(0) = Val(lines(16))
        sTree1(0) = Val(lines(17))
        sTree2(0) = Val(lines(18))
        sOptWH(0) = CBool(lines(19))

        sBP0(1) = Val(lines(20))
        sTree1(1) = Val(lines(21))
        sTree2(1) = Val(lines(22))
        sOptWH(1) = CBool(lines(23))

        sBP0(2) = Val(lines(24))
        sTree1(2) = Val(lines(25))
        sTree2(2) = Val(lines(26))
        ' In the third group, sOptWH(2) comes from m_TYFlag instead of the file, so lines(27) is
        ' skipped. m_TYFlag must hold its value before this routine runs.
        If m_TYFlag = 0 Then
            sOptWH(2) = False
        Else
            sOptWH(2) = True
        End If

        sBP0(3) = Val(lines(28))
        sTree1(3) = Val(lines(29))
        sTree2(3) = Val(lines(30))
        sOptWH(3) = CBool(lines(31))

        'ステータスバーに表示する内容を変えるのに使う変数
        m_PictValue = Val(lines(32))
        m_FileSizeValue = Val(lines(33))

        Dim viewstr1, viewstr2 As String
        viewstr1 = lines(34)

        '振り分けのキー入力で使うdouble型の変数にファイルから読み出されたdouble型の値を代入
        sTree1(4) = CSng(lines(35))
        sTree2(4) = CSng(lines(36))

        'エクセルを起動するかどうか。
        m_FlagExcelOpen = CBool(lines(37))

        '最近使ったフォルダのパスの配列
        Dim K As Integer
        ' Ten recent-folder entries: real paths are at 38–47 and virtual paths at 48–57. For
        ' example, K = 3 reads lines(41) and lines(51).
        For K = 0 To 9
            strRecentFolderPath(K) = lines(38 + K)
            strRecentVirtualPath(K) = lines(48 + K) 'v2.2.6マニフェストパスの導入
        Next

        If lines(58) = "" Then  'v2.2.8目録仮保存への対応
            m_FlagUseCatalog = True
        Else
            m_FlagUseCatalog = CBool(lines(58))  '目録利用の可否
        End If

        m_CatalogFileValidTimeIndex = Val(lines(59))

        m_FlagPageFolder = CBool(lines(60)) 'v3.0.0　アルバムの総ページをまとめてフォルダに入れるかどうか
        m_FlagPageRoll = CBool(lines(61)) 'v3.0.0 アルバムの総ページ数を使って、複数のアルバムをまとめるかどうか
        m_FlagShowCover = CBool(lines(62)) 'v3.0.0　アルバムの上の段にカバーページを表示するかどうかフラグ
        OrgLayoutType = CInt(Val(lines(63))) 'v3.0.0　起動時のレイアウトタイプ。最後に終了時のレイアウトタイプ
        m_FlagSaveCover = CBool(lines(64)) 'v3.0.0　カバーページをアルバム保存時に保存するかどうかフラグ

        m_FlagTIFF = CBool(lines(65)) 'v3.0.0 保存出力形式の追加に伴い、Optionファイルに項目追加

        m_PrintLayoutType = CInt(Val(lines(66))) 'v3.0.0 プリントレイアウトタイプ.アルバム表示の時、最後に選択されていたタイプを記録。
        sFavorite(0) = Val(lines(67)) 'v3.0.0 Favorite情報の追加に伴う、変数の追加。0はアルバムファイル、1はテンポラリーに対応
        sFavorite(1) = Val(lines(68)) 'v3.0.4
        sAlbumFavorite = Val(lines(69)) 'v3.0.4

        '画像表示に戻る際に、表示モードを最後に選択されていたFolderモードに戻すかどうか。
        m_FlagShowFolder = CBool(lines(70)) 'v3.0.4

        m_FlagExifDataShow = CBool(lines(71)) 'v3.0.5 Exifデータを常に表示するかどうか。
        m_FlagPrintQualitySave = CBool(lines(72)) 'v3.0.5 印刷画質設定を保存するかどうか
        m_FlagStepByStepInput = CBool(lines(73)) 'v3.0.5 セットアップウィザード的に入力
        m_FlagAdobeNoticeShow = CBool(lines(74)) 'v3.0.5 Adobeへの対応おすすめを表示するかどうか
        OrgSortMethodType = CInt(Val(lines(75))) 'v3.0.5 11種類の順番並べ
        OrgFlagSortOrder = CBool(lines(76)) 'v3.0.5 降順（大きい方が先）か、昇順（小さい方が先）を示すフラグ

        m_FlagDPINoticeShow = CBool(lines(77)) 'v3.0.5 DPIについての情報を提示するかどうか
        m_FlagShowPicNumOnOff = CBool(lines(78)) 'v3.0.5

        m_RegWordFolderPath = lines(79) 'v3.0.6.14 Wordでの登録フォルダ。カレントパスは最後に使用したパスの保持。
        m_ExcelSaveFolderPath = lines(80) 'v3.0.6.14 Excel出力先フォルダパス
        m_MamezuOpenFolderPath = lines(81) 'v3.0.6.14 マメズ（整理くん）の開くフォルダパス
        m_LayoutSettingFolderPath = lines(82) 'v3.0.6.14 レイアウト設定ファイルの保存先

        m_ThumbNailResizeSetting.OptionTargetIndex = CInt(Val(lines(83))) 'v3.0.6.16
        m_ThumbNailResizeSetting.FlagPanoramaSetting = CBool(lines(84)) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = CInt(Val(lines(85))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.bW = CInt(Val(lines(86))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.bH = CInt(Val(lines(87))) 'v3.0.6.16
        ' Lock aspect ratio is not stored in the file and is forced to True, so it takes no index.
        m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True 'v3.0.6.32 常にLock
        m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = CInt(Val(lines(88))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = CSng(Val(lines(89))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = CSng(Val(lines(90))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = CInt(Val(lines(91))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = CInt(Val(lines(92))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = CInt(Val(lines(93))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = CInt(Val(lines(94))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True 'v3.0.6.32 常にLock
        m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = CInt(Val(lines(95))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = CSng(Val(lines(96))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = CSng(Val(lines(97))) 'v3.0.6.16
        m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = CInt(Val(lines(98))) 'v3.0.6.16
        m_ThumbNailResizeSetting.OptionSaveIndex = CInt(Val(lines(99))) 'v3.0.6.16
        m_ThumbNailResizeSetting.OptionSaveNameIndex = CInt(Val(lines(100))) 'v3.0.6.16
        m_ThumbNailResizeSetting.FixIndex = CInt(Val(lines(101))) 'v3.0.6.16
        m_ThumbNailResizeSetting.strFix = lines(102) 'v3.0.6.16
        Dim temp1 As String
        temp1 = lines(103)
        ' Including subfolders is always reset to False on load and is never read from the file.
        m_ThumbNailResizeSetting.FlagIncludeSubFolder = False 'v3.0.6.16
        ' If the saved folder no longer exists, the documents path is used in its place.
        If cAlbum1.DirectoryExists(temp1) = True Then 'v3.0.5.08 同じ名前のフォルダがあると止まるので、パスの存在を確認してから行う。
            temp1 = temp1
        Else
            temp1 = m_strMyDocumentsPath
        End If
        ' One trailing separator is removed, so a path like "D:\Pics\" is stored as "D:\Pics",
        ' while "D:\Pics" is kept as it is.
        If temp1.Substring(temp1.Length - 1, 1) = m_strPathSeparatorChar Then 'v3.0.5.08
            m_ThumbNailResizeSetting.AnotherFolderPath = temp1.Substring(0, temp1.Length - 1)
        Else
            m_ThumbNailResizeSetting.AnotherFolderPath = temp1
        End If
        m_ThumbNailResizeSetting.FlagJPG = CBool(lines(104)) 'v3.0.6.16
        m_ThumbNailResizeSetting.FlagBMP = CBool(lines(105)) 'v3.0.6.16
        m_ThumbNailResizeSetting.FlagTIF = CBool(lines(106)) 'v3.0.6.16
        m_ThumbNailResizeSetting.FlagPNG = CBool(lines(107)) 'v3.0.6.16
        m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(108)) 'v3.0.6.28
        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(109)) 'v3.0.6.28
        m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CBool(lines(110)) 'v3.0.6.28
        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CBool(lines(111)) 'v3.0.6.28
        m_ThumbNailResizeSetting.FlagTimeStampOn = CBool(lines(112)) 'v3.0.6.29

        ' Backup on/off and interval index, then the thumbnail display mode at index 115, which is
        ' the last value read from the file.
        m_FlagDoAlbumBackUp = CBool(lines(113)) 'v3.0.6.33
        m_BackUpIntervalIndex = CInt(Val(lines(114))) 'v3.0.6.33
        OrgThumbNailMode = CInt(Val(lines(115))) 'v3.0.6.35 サムネイル表示モードの記録


        ' From here on nothing comes from the file. Each of these options is reset to the same
        ' fixed value on every load.
        m_FlagBootCheckUpDate = True 'v3.0.6.29
        m_FlagThumbViewOnOff = True 'v3.0.5.07
        m_FlagSaveExif = True 'v3.0.5.07
        m_FlagSaveExifThumbnail = True 'v3.0.6.29
        m_FlagPageSlideBarShow = True '（実際にスライドバーを表示するかどうかのフラグという意味です。）
        m_FlagPageViewShow = True '（実際にページビューを表示するかどうかのフラグという意味です。）
        ' Display style and column style always start as picture style with one column, whatever
        ' was shown last.
        m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle 'v3.0.6.19
        m_FlagColStyle = EnumColStyle.MM_1Col 'v3.0.6.19
        m_FlagDoExploreLikeSort = True 'v3.0.6.21
        '測定線ツール用の設定 v3.0.0
        SetMeasurePublicVar()
        'ポール線ツール用の設定
        SetPolePublicVar()
        ' Each of these Set routines is called with no arguments and takes no values from the file
        ' read above.
        SetAddLinePublicVar()
        SetMeasurePolePublicVar() 'v3.0.6.17


        ' Measurement results always use two decimal places after loading.
        m_MeasureDecimal = 2 'v3.0.5.04
        SetAlbumExtractSavePublicVar() 'v3.0.6.02
        SetJPEGSavePublicVar()
        SetThumbnailWindowPos() 'v3.0.6.18
        m_ImageViewExifShow = True 'v3.0.6.18

        ' The position used when moving pictures individually is reset to the option position, and
        ' the page view always starts at 5 rows.
        m_PicMovePos = EnumPicMovePos.MM_Option 'v3.0.6.18 個別移動時に元に戻す位置指定
        m_PicPageViewRow = 5 'v3.0.6.18
        ''v3.0.6.18 ThumbnailViewWindowと同じ位置にImageViewWindowを設定する。
        SetImageViewWindowPos()
        m_FlagThumbAddedTempMarker = True 'v3.0.6.18

        ' This folder path keeps a trailing separator, unlike AnotherFolderPath, which has it
        ' removed above.
        m_BKBoardStyleInfoFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar 'v3.0.6.20
        '複数枚選択状態の時に利用するTempDataFolderを実体の無いものに設定する v3.0.6.22
        MakeDefaultMultiAlbumTempDataFolder() 'v3.0.6.22
        ' Group titles start hidden and page numbers start sequential on every load.
        m_FlagShowGroupTitle = False 'v3.0.6.22
        m_FlagPageNumSequence = True  'v3.0.6.21

        Call SetfrmAlbumThumbNailWindowPos() 'v3.0.6.23
        Call SetDrawStyleInitialPublicVar() 'v3.0.6.23
        Call SetInitialShowSelectOrder() 'v3.0.6.24
        Call SetfrmThumbNailReNameWindowPos() 'v3.0.6.25
        Call SetReNameInitialPublicVar() 'v3.0.6.25
        ' The toolbar size always starts at the 16 size.
        m_ToolBarSize = cPublicVar.EnumToolBarSize.MM_16  'v3.0.6.26
        Call SetMouseWheelAndLastModeVar() 'v3.0.6.26

        Call SetfrmExifShowWindowPos() 'v3.0.6.28
        Call SetfrmGPSAddWindowPos() 'v3.0.6.29

        ' Both flags are set to True on every load.
        m_FlagTCAlternated = True 'v3.0.6.30
        m_FlagExcludePicReName = True 'v3.0.6.30
        Call SetIndexData() 'v3.0.6.32
        Call SetSorterInfo() 'v3.0.6.32

        ' The sub-line angle starts at 0 with its check turned off.
        m_MeasureSubLineAngle = 0 'v3.0.6.33
        m_MeasureFlagCheckSubLineAngle = False 'v3.0.6.33

        ' The Excel alpha blend value starts at 50 on each load.
        m_ExcelAlphaBlend = 50 'v3.0.6.34
        SetFlagGroupTitleShowNum() 'v3.0.6.34
        SetPageNumFormat() 'v3.0.6.34
        SetBackUpVar() 'v3.0.6.34
        SetLayoutSettingWindowPos() 'v3.0.6.34
        SetLeadStringPublicVar() 'v3.0.6.34　新しい書式設定

        SetInitialWheel() 'v3.0.6.35
        SetfrmMakePanoramaWindowPos() 'v3.0.6.35
        SetfrmPanoramaPreviewWindowPos() 'v3.0.6.35
        SetfrmPanoramaSaveWindowPos() 'v3.0.6.35

        Set撮影日情報() 'v3.0.6.35
        SetfrmBKBoardSettingWindowPos() 'v3.0.6.35
        ' AddInitialSetting runs last, after all fixed defaults above have been assigned.
        AddInitialSetting()
    End Sub

End Module
End Namespace
