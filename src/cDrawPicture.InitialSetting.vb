' Startup routine that fills the shared settings in cPublicVar and this module with fixed
' defaults, then overrides them from the setting files in the setting folder. After the defaults
' it runs helper routines for layout, shortcut keys, board styles, REG words, cover data and level
' correction. It then reads FavoriteFolderFile.ini and Option.ini, picking a reader by the version
' string on each file's first line and falling back to defaults when a file is missing,
' unrecognised or fails to read. Stored folder paths are checked against the disk, and the
' folder-tree start folder is chosen, allowing for a file the program was launched with. It ends
' with the recent-folder list, home-folder checks, a leftover folder-tree error log, an album
' backup file, printer settings and a OneDrive notice check. Defaults must come before the reads
' that override them, and FileFullPath holds the setting folder for every read until it is
' replaced with the error log path.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.DrawPictureEX
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports FreePhotomasterPro.NET.FreePhotomastPro.NET
Imports Microsoft
Imports FreePhotomasterPro.NET.FreePhotomastPro.NET.DrawPictureEX
Imports FreePhotomasterPro.NET.MemoryDC
Imports FreePhotomasterPro.NET.FreePhotomastPro.NET.MemoryDC
Imports FreePhotomasterPro.NET.XMLModule

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    Sub InitialSetting()

        ' Set to False only once a file's contents are about to be parsed, and back to True when
        ' parsing finishes, so each Catch below can tell whether defaults must be restored.
        Dim ReadSuccessFlag As Boolean
        Dim i As Integer
        Dim strArray() As String
        Dim OptionSettingFilePath As String


        Dim strOptionSettingFileVersion As String = String.Empty
        Dim intKen As Integer
        Dim ikensuu As Integer
        Dim sr As System.IO.StreamReader = Nothing
        Dim tstr As String = Nothing

        ' Setting folder path with a trailing separator; every ini file name below is appended to
        ' it, until it is reassigned to the error log path near the end.
        Dim FileFullPath As String
        Dim Ret As EnumShortCutKeysFileRead
        Dim iIndex As Integer


        ' Defaults are written first; any of them may be overwritten later when Option.ini or
        ' another setting file is read.
        cPublicVar.m_ToolBarSize = EnumToolBarSize.MM_16

        'リスト項目列幅（共用の配列で初期化）　2.28.15
        For i = 0 To GetUbound(m_ListColWidth, 0)    ' 列幅 
            cPublicVar.m_ListColWidth(i) = -1       ' 初期化し、-1のときは列幅の設定はない。
        Next i
        ' Catalog-mode default column widths get the same -1 marker as the list column widths
        ' above.
        For i = 0 To GetUbound(m_CatalogModeColWidth2Def, 0)
            cPublicVar.m_CatalogModeColWidth2Def(i) = -1
        Next i

        'Ver2.15ｆ以降から追加
        'ＥＸＩＦ情報の自動回転（ＯＮ）　5.16.23
        'Ver3.1.18 動的に処理変更　ＥＸＩＦ情報の自動回転（ＯＮ）　2.8.10
        cPublicVar.m_FlagPicAutoRotation = True
        'サムネール読み込み時に、回転して読み込む　ＯＦＦ　5.16.23
        'Ver3.1.18 動的に処理変更　サムネール読み込み時に、回転して読み込む　ON　2.8.10
        cPublicVar.m_FlagThumbNailAutoRotation = True

        cPublicVar.m_FlagUseExifPic = True

        cPublicVar.m_SlideShowInterval = 2000.0


        cPublicVar.m_PicQualityIndex = 1

        SetInitialAlbumTemplateFolderPath()

        cPublicVar.m_PicSizeUnit = EnumPicSizeUnit.MM_mm

        'Ver2.0.11g 追加 位置の初期化　9.17.2010
        cPublicVar.m_frmFillBorderOptionLeft = -100000
        ' Every form position set up in this routine starts at -100000 for both coordinates; these
        ' values stay in place unless a setting file supplies others.
        cPublicVar.m_frmFillBorderOptionTop = -100000
        cPublicVar.m_frmObjectFormatLeft = -100000
        cPublicVar.m_frmObjectFormatTop = -100000

        SetInitialFillBorderOption()
        'End追加

        cPublicVar.m_PanoramaThumbNailIndex = 1

        ' Every default folder path here is My Documents plus one separator, and after Option.ini
        ' is read any stored folder that no longer exists is put back to this same value.
        m_PanoramaOpenFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        m_PanoramaSaveFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        'アルバム保存
        m_AlbumSaveParentFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        m_AlbumFrameSaveParentFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        'End アルバム保存

        'Ver2.5.1 追加 
        cAlbumObjectDraw.m_AlphaBlendPercent = 50.0

        ' The auto-shape size on the board form starts at -1 for width and height, the same unset
        ' marker used for column widths.
        cPublicVar.m_frmBKBoardAutoShapeWidth = -1
        cPublicVar.m_frmBKBoardAutoShapeHeight = -1
        cPublicVar.m_FlagCheckPicAddedOnChangeGroup = False
        cPublicVar.m_FlagCheckPicAddedOnReadAlbum = False

        'Ver2.5.3 追加　9.4.17
        m_OptionSettingFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        m_PackageSettingFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
        m_LogoOpenFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

        'Ver2.5.4 追加　9.11.15
        cPublicVar.m_frmHeaderEditLeft = -100000
        cPublicVar.m_frmHeaderEditTop = -100000
        cPublicVar.m_frmFooterEditLeft = -100000
        cPublicVar.m_frmFooterEditTop = -100000
        'Ver2.5.4 追加　9.11.15
        cPublicVar.m_frmAlbumPreviewLeft = -100000
        cPublicVar.m_frmAlbumPreviewTop = -100000


        m_LogoSaveFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

        'Ver2.9.2 追加　3.8.15
        cPublicVar.m_FlagCommentInfoShowTopMost = False

        cPublicVar.m_MozaicSize = 10
        cPublicVar.m_BlurZone = 10

        'Ver2.12g　初期設定
        With cPublicVar.m_AlbumResizeStandardSetting
            ' Standard and automatic resize presets share the same start values: option index 1,
            ' no target file size type, quality 80 and a 500 KB size.
            .OptionIndex = 1 '7.9.16
            .SelectFileSizeType = EnumResizedFileSizeType.MM_None
            .SaveQuality = 80.0
            .SaveFileSize = 500 'KB
        End With
        With cPublicVar.m_AlbumResizeAutoSetting
            .OptionIndex = 1 '7.9.16
            .SelectFileSizeType = EnumResizedFileSizeType.MM_None
            .SaveQuality = 80.0
            .SaveFileSize = 500 'KB
        End With
        With cPublicVar.m_AlbumResizeUserSetting
            ' The user preset differs by starting at option index 0 with width and height both 0,
            ' so no user size is set until one is read or entered.
            .OptionIndex = 0 '7.9.16
            .bW = 0 '7.9.16
            .bH = 0 '7.9.16
            .SelectFileSizeType = EnumResizedFileSizeType.MM_None
            .SaveQuality = 80.0
            .SaveFileSize = 500 'KB
        End With
        'End Ver2.12g
        cPublicVar.m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_Standard

        'Ver2.14d　カタログモードのデータ番号表示（ON,OFF)
        cPublicVar.m_FlagShowAlbumDataNumOnOff = False

        'Ver2.14b Excelモードで作成された帳票をPDFで出力する（外部Excelファイルでセットされる）　ON,OFF
        cPublicVar.m_FlagExcelSaveAsJPEG = False

        'グループリストの高さ
        cPublicVar.m_Splitter7Panel2Height = 150  ' 横分割の場合の枠１の高さ（第7）
        cPublicVar.m_FlagSplit7Panel2Minimized = False   '7-Member Panel2が最小化されているかどうか（第7の上をしゅくしょうしているとき）

        'Ver2.16a　ＲＥＧ　ワード初期設定
        'Ver2.21f 修正　10.8.25
        SetInitialRegWordGroupNameAndKind() 'Ver2.21f　追加　10.8.25

        'Ver2.18d スライドショーウィンドウポジション保存　1.25.13
        cPublicVar.m_frmRegWordLeft = -100000
        cPublicVar.m_frmRegWordTop = -100000

        'Ver2.18d パノラマ合成時の元写真保存フォルダ名　1.28.13
        m_PanoramaOrgPicSaveFolderName = "合成前写真"

        'Ver2.20a  Redo/Undoダイアログ変更履歴保持数の設定　10.9.27
        m_MaxReDoUnDoCount = 30
        'Ver2.19d  Redo/Undoダイアログ 追加　10.7.24
        m_FlagReDoUnDoSetted = True

        'Ver2.22a　保存パス設定　12.4.23
        m_AutoLevelCorrectConditionFolderPath = cPublicVar.m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar '補正条件ファイル

        'Ver2.22a 追加　12.4.25
        mAutoLevel.m_FlagCopyOrgThumbNailPic = False

        '付録記事の選択コンボ設定　Ver2.21e　追加　10.7.14
        'Ver2.22a 移動 12.8.21
        SetfrmCoverItemEditPos()

        '付録記事設定ウィンドウポジション初期化 Ver2.20a　追加　10.8.21
        'Ver2.22e 移動 12.8.21
        SetfrmThumbNailPicEditWindowPos()

        'Ver2.6.2 追加 Ver2.26b-2　背景色決定（黒が×となる）14.8.18
        cPublicVar.m_ThumbNailPicEditBackColor = RGB(255, 255, 255)

        'Ver2.6.2 追加　描画の初期化　8.3.15
        SetDrawStyleInitialPublicVar()

        'Ver2.6.4 追加　14.8.20
        SetThumbNailDrawStyleInitialPublicVar()

        'Ver2.6.2 追加　計測線の初期化　8.4.8
        SetThumbNailMeasurePublicVar()

        'Ver2.6.2 追加　注記線の初期化　8.4.8
        SetThumbNailPolePublicVar()
        'End Ver2.6.2 注記線の初期化　8.4.8

        'Ver3.2.14a 移動　9.12.21
        cPublicVar.m_ThumbNailFlagEndRightAngle = True

        '計測の初期化　Ver3.0.22 追加　9.10.19
        SetThumbNailMeasurePolePublicVar()

        'Ver2.6.2 追加　計測小数点以下桁数　8.8.15　
        cPublicVar.m_ThumbNailMeasureDecimal = 2
        'End Ver2.6.2

        'Ver2.6.2 追加　注記引き出し線の設定及び角度スナップ　8.8.16
        SetThumbNailLeadStringPublicVar()
        'End Ver2.6.2　注記引き出し線の設定及び角度スナップ　8.8.16

        'Ver2.8.12 追加　４．ＦＰＰリストの並べ順　4.16.17
        cPublicVar.OrgSortString = EnumSortString.MM_LogicalString  '元々の並べ順(1:論理, 2:数字、3:英語大文字、4:英語小文字）

        'Ver2.9.0 追加　2.21.18
        cPublicVar.m_LineBalloonSize.Width = -1    '吹き出し直径(mm)
        cPublicVar.m_LineBalloonSize.Height = -1
        cPublicVar.m_ThumbNailLineBalloonSize.Width = -1  '吹き出し直径(mm)
        cPublicVar.m_ThumbNailLineBalloonSize.Height = -1
        'End Ver2.9.0


        cPublicVar.m_GroupTarget = EnumGroupTarget.MM_SelectGroup

        'Ver2.11.1ｈ追加　Option設定の終了時に毎回メッセージを表示　1.20.20
        cPublicVar.m_FlagGasituChangeNoticeShow = True
        cPublicVar.m_FlagOneDriveNoticeNotShow = False  'Ver3.2.11  追加　2020/02/28

        'Ver2.14e　デイスク･カメラメディア挿入時にポップアップしたメッセージを表示するかどうか
        cPublicVar.m_FlagDeviceChange = True

        cPublicVar.m_ExcelSaveCommentType = EnumExcelSaveCommentType.MM_Unite  '5.15.23　追加　Ver2.2e
        cPublicVar.m_FlagExcelSaveCommentMargine = False '5.15.23　追加　Ver2.2e

        'Ver2.26b-1 移動 14.8.4
        'cPublicVar.m_PrintDefName と cPublicVar.m_FlagPrintQualitySaveはsub PrinterStatusInitialSetting ()で初期化している。

        'Ver2.7.7k 追加　8.24.15
        cPublicVar.m_JPEGProgression = EnumJpegProgression.MM_notProgress      ' プログレッション設定 (True:素からプログレッシブ False:ベースライン)

        'Ver2.8.15c 追加 4.7.17
        SetfrmPreviewWindowPos()

        ' Backgrounds of the report pages are not treated as uniform until a setting says so.
        m_FlagAllBKSame = False   ' 帳票背景統一
        cPublicVar.m_FlagExcelLineDuplicate = True    '帳票罫線に重なりありか　Ver2.6.4b 追加　8.5.10

        'Ver2.9.3a 追加 フラグ初期化 Ver2.17f 変更　3.23.12
        cPublicVar.m_FlagPageRollBackCoverPrint = False

        cPublicVar.m_FlagEnlargeText = True

        cPublicVar.m_FlagFileNameWithExtention = False  'パス及びサムネール下のファイル名に拡張子を表示するかどうか

        'マイピクチャの「ModelHouseMap」フォルダのコピー及び追加・削除処理
        CopyRayoutSettingFileAndDenshiMapFile()

        '設定ファイルの移動　　Ver2.12f 追加　11.1.5
        'Option.ini,Layout.ini,ShortCutKeys.ini,FavoriteFolderFile.ini,CommentModel.ini
        'BKBoardStyle.ini,RecentOpenFolder.ini
        MoveSettingFile()

        'ReadLayoutSettingInitialFile　枠レイアウトの初期読込ファイル設定 Ver2.18g 追加　2.28.13
        ReadLayoutSettingInitialFile()

        'ヘルプ・ファイル・パスの設定
        Dim StartupPath As String
        ' The help file sits next to the executable; a separator is appended when the folder path
        ' lacks one, so "C:\App" becomes "C:\App\Photomas2.chm".
        StartupPath = My.Application.Info.DirectoryPath
        If StartupPath.Substring(StartupPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            StartupPath = StartupPath & cPublicVar.m_strPathSeparatorChar
        End If
        m_HelpFilePath = StartupPath & "Photomas2.chm"

        'ショートカットキーの読込 Ver2.5.11 追加　10.8.7

        FileFullPath = GetSettingFileFolderPath() + cPublicVar.m_strPathSeparatorChar
        ' The shortcut array is filled from the menus first, so entries the file does not override
        ' keep their menu values.
        SetMenuArray(m_ShortCutKeysArray)
        Ret = ReadShortCutKeysFile(FileFullPath & "ShortCutKeys.ini", m_ShortCutKeysArray)

        ' The array is applied to the commands whatever ReadShortCutKeysFile returned.
        SetShortCutKeysToCommand(m_ShortCutKeysArray)

        'BKBoard.ini読み     Ver2.6.4a 追加　8.4.15
        SetBKBoardStyleInfo(FileFullPath & "BKBoardStyle.ini")

        ' ＲＥＧ　ワード設定 

        RegWordInitialSetting(RegWordArray, cPublicVar.m_RegWordGroupName, m_FlagGroupListShow)

        'Covest関係の初期化 Ver2.21e 追加　10.7.3

        CoverFormatInitialSetting()

        'Ver2.11.1 追加　編集（グループタイトル書式) 1.17.20
        If ReadGroupTitleFormatSetting(cPublicVar.m_GroupTitleFormatSetting) = False Then
            GroupTitleDataSetting(cPublicVar.m_GroupTitleFormatSetting)
        End If


        'Ver2.8.21a  追加　4.14.17
        AutoLevelCorrectInitialSetting(mAutoLevel.m_LevelCorrectConditionA, mAutoLevel.m_LevelCorrectConditionB)

        'Ver3.2.11a - 3　起動時にフォルダtreeから始める情報　4.15.20
        'お気に入りフォルダのデータ
        Try
            ' While the flag is True a Catch leaves the favourites untouched; it becomes False
            ' only after the file is found to exist.
            ReadSuccessFlag = True

            If System.IO.File.Exists(FileFullPath & "FavoriteFolderFile.ini") Then
                ReadSuccessFlag = False

                strArray = System.IO.File.ReadAllLines(FileFullPath & "FavoriteFolderFile.ini", cAlbum1.GetPhotomasEncoding(FileFullPath & "FavoriteFolderFile.ini", EnumFileReadOrSave.MM_FileRead))  'Ver3.3.13　Ｕｎｉｃｏｄｅ対応

                ' The first branch whose version range contains this string decides how the rest
                ' of the lines are parsed.
                strOptionSettingFileVersion = strArray(0)    'Ver2.4.32a 追加　フォルダファイルのバージョンを変数に入れる　9.24.11

                If IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.08.21", "ProVer100.00.00") Then
                    '最新版
                    'Ver2.26b-2 修正　14.8.29
                    ikensuu = CInt(Val(strArray(1)))
                    cPublicVar.m_FavoriteintKen = ikensuu
                    cPublicVar.m_FlagFavoriteOnOff = strArray(2)
                    cPublicVar.m_FlagAlbumFavoriteOnOff = strArray(3)

                    If ikensuu > 0 Then
                        ' Arrays are sized to the entry count; when the count is 0 or the line is
                        ' not numeric, Val gives 0 and the arrays keep whatever they held before.
                        ReDim cPublicVar.m_FavoriteRealPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteVirtualPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteRegName(ikensuu - 1)
                        iIndex = 4 'Ver2.21e 追加　10.7.2
                        For intKen = 0 To ikensuu - 1
                            'Ver2.26a 修正　14.8.4
                            cPublicVar.m_FavoriteRealPath(intKen) = RemoveEndPathSeparator(GetShiftJISWordText(iIndex, strArray))  '正規パス(先頭が\\ならパスはネットワークパス）　末尾のパス日区切り文字を削除する。
                            'Ver3.0.0.9 追加　4.26.22 ①～⑥
                            If cPublicVar.m_FavoriteRealPath(intKen) = "###############" Then
                                ' When any field of an entry reads back as this exact string of
                                ' hash signs, the whole favourites set is discarded at the 異常終了あり
                                ' label.
                                GoTo 異常終了あり
                            End If
                            '③～⑥
                            cPublicVar.m_FavoriteVirtualPath(intKen) = RemoveEndTVPathSeparator(GetShiftJISWordText(iIndex, strArray)) '表示パス　末尾のパス日区切り文字を削除する。
                            If cPublicVar.m_FavoriteVirtualPath(intKen) = "###############" Then
                                GoTo 異常終了あり
                            End If
                            cPublicVar.m_FavoriteRegName(intKen) = (GetShiftJISWordText(iIndex, strArray)) '登録名
                            If cPublicVar.m_FavoriteRegName(intKen) = "###############" Then
                                GoTo 異常終了あり
                            End If
                            'End ③～⑥
                        Next
                    End If 'Ver2.26a, Ver2.26b-2 Modified 14.8.4, 14.8.22, 14.8.29
                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer1.01", "ProVer2.08.20") Then
                    ' This older layout puts each entry on three plain lines starting at index 4,
                    ' so with two entries the fields sit at 4, 5, 6 and at 7, 8, 9.
                    ikensuu = CInt(Val(strArray(1)))
                    cPublicVar.m_FavoriteintKen = ikensuu
                    cPublicVar.m_FlagFavoriteOnOff = strArray(2)
                    cPublicVar.m_FlagAlbumFavoriteOnOff = strArray(3)

                    If ikensuu > 0 Then
                        ReDim cPublicVar.m_FavoriteRealPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteVirtualPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteRegName(ikensuu - 1)
                        For intKen = 0 To ikensuu - 1
                            cPublicVar.m_FavoriteRealPath(intKen) = RemoveEndPathSeparator(strArray(4 + intKen * 3))  '正規パス(先頭が\\ならパスはネットワークパス）　末尾のパス日区切り文字を削除する。
                            cPublicVar.m_FavoriteVirtualPath(intKen) = RemoveEndTVPathSeparator(strArray(5 + intKen * 3)) '表示パス　末尾のパス日区切り文字を削除する。
                            cPublicVar.m_FavoriteRegName(intKen) = strArray(6 + intKen * 3) '登録名
                        Next
                    End If 'Ver2.26b-2
                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "Ver2.01", "Ver2.10") Then

                    ' The oldest recognised layout has no album flag line, so entries start at
                    ' index 3 (fields at 3, 4, 5 then 6, 7, 8) and the album flag is forced to
                    ' True.
                    ikensuu = CInt(Val(strArray(1)))
                    cPublicVar.m_FavoriteintKen = ikensuu
                    cPublicVar.m_FlagFavoriteOnOff = strArray(2)
                    cPublicVar.m_FlagAlbumFavoriteOnOff = True  'Ver.2.0.8-1.2以降で追加

                    If ikensuu > 0 Then
                        ReDim cPublicVar.m_FavoriteRealPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteVirtualPath(ikensuu - 1)
                        ReDim cPublicVar.m_FavoriteRegName(ikensuu - 1)
                        For intKen = 0 To ikensuu - 1
                            cPublicVar.m_FavoriteRealPath(intKen) = RemoveEndPathSeparator(strArray(3 + intKen * 3))  '正規パス(先頭が\\ならパスはネットワークパス）　末尾のパス日区切り文字を削除する。
                            cPublicVar.m_FavoriteVirtualPath(intKen) = RemoveEndTVPathSeparator(strArray(4 + intKen * 3)) '表示パス　末尾のパス日区切り文字を削除する。
                            cPublicVar.m_FavoriteRegName(intKen) = strArray(5 + intKen * 3) '登録名
                        Next
                    End If 'Ver2.26b-2
                Else
                    ' An unrecognised version gives no favourites and both flags True; the file is
                    ' left on disk.
                    cPublicVar.m_FavoriteintKen = 0
                    cPublicVar.m_FlagFavoriteOnOff = True
                    cPublicVar.m_FlagAlbumFavoriteOnOff = True
                End If

                ReadSuccessFlag = True
                ' Jumps past the 異常終了あり block, so a file read without errors is never deleted.
                GoTo 読み込み完了
            Else
                ' With no favourites file, the defaults match the unrecognised-version case.
                cPublicVar.m_FavoriteintKen = 0
                cPublicVar.m_FlagFavoriteOnOff = True
                cPublicVar.m_FlagAlbumFavoriteOnOff = True
            End If

        Catch
            ' ReadSuccessFlag is still False only when the exception came while the file was being
            ' parsed; those defaults are then restored.
            If ReadSuccessFlag = False Then
                cPublicVar.m_FavoriteintKen = 0
                cPublicVar.m_FlagFavoriteOnOff = True
                cPublicVar.m_FlagAlbumFavoriteOnOff = True
            End If
        End Try
        ' Normal flow also skips the discard block; that block is reached only through the GoTo
        ' statements in the newest-layout loop.
        GoTo 読み込み完了

異常終了あり:
        '途中エラーのとき２．１．１　以前に戻す。
        cPublicVar.m_FavoriteintKen = 0
        ' Count and arrays are cleared together, so code that reads m_FavoriteintKen never indexes
        ' arrays of the wrong size; the two on/off flags keep the values just read.
        cPublicVar.m_FavoriteRealPath = Nothing
        cPublicVar.m_FavoriteVirtualPath = Nothing
        cPublicVar.m_FavoriteRegName = Nothing
        ' Deleting the file means the next start takes the no-file branch and uses the defaults
        ' instead of meeting the same bad entry again.
        My.Computer.FileSystem.DeleteFile(FileFullPath & "FavoriteFolderFile.ini")

読み込み完了:
        'End Ver3.2.11a

        'プリンタ設定ファイル読込　　Ver2.6.3 　追加　7.9.20
        '①　初期化　Ver2.8.16a 追加　昇順(ポジション位置)　7.9.20
        PrinterStatusInitialSetting()

        'Option設定ファイル読込　初期設定 Ver2.0.4
        OptionSettingFilePath = FileFullPath & "Option.ini"
        ' Option.ini exists: any exception before ReadSuccessFlag is set back to True falls to the
        ' Catch, which calls RegularOptionalData.
        If System.IO.File.Exists(OptionSettingFilePath) Then
            ReadSuccessFlag = False
            Try
                strArray = System.IO.File.ReadAllLines(OptionSettingFilePath, cAlbum1.GetPhotomasEncoding(OptionSettingFilePath, EnumFileReadOrSave.MM_FileRead))  'Ver3.3.13　Ｕｎｉｃｏｄｅ対応
                'ファイルバージョンチェック
                strOptionSettingFileVersion = strArray(0)

                'Ver2.16d　変更 10.2.三
                'Ver2.21a 拡張　10.5.12
                If IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.01.01", "ProVer2.01.08") Then
                    'Ver2.16c Ver2.16b

                    OptionFileReadVersionFirst(strArray)

                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.01.09", "ProVer2.01.11") Then
                    '最新版 Ver2.1.11 か Ver2.16a
                    OptionFileReadVersionSecond(strArray)
                    'End Ver2.16b    10.2.27
                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.01.12", "ProVer2.01.13") Then
                    '前のバージョン Ver2.1.10

                    OptionFileReadVersionThird(strArray)

                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.01.14", "ProVer2.02.12") Then
                    '最新版（Ver2.2.12）
                    OptionFileReadVersionFifth(strArray)
                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.03.01", "ProVer2.08.21") Then
                    '最新版（Ver2.21a)
                    OptionFileReadVersionSixth(strArray)

                ElseIf IsVersionNameOver(strOptionSettingFileVersion, "ProVer2.08.22", String.Empty) Then '9.26.22 Ver3.0.19

                    OptionFileReadVersionSeventh(strArray)

                Else
                    'ファイルバージョンがないか、不明なバージョン名
                    RegularOptionalData()
                    '読み込み完了
                    GoTo OptionEnd
                End If

                'アルバム番号フォルダパスの存在チェック　Ver2.5.11 追加　10.8.7
                If m_Tree1NodePath <> String.Empty Then
                    Dim Ret1 As Boolean = mWPD.IsWPD(cPublicVar.m_Tree1NodePath)  '3.3.17
                    If Ret1 = True Then
                        'ＷＰＤならば何もしない

                    Else

                        If cAlbum1.DirectoryExists(m_Tree1NodePath) = False Then
                            m_Tree1LastVirtualPath = m_InitialVirtualPath
                            m_Tree1NodePath = String.Empty
                        End If

                    End If


                End If
                ' Tree 2 gets the same existence check, without the WPD test.
                If m_Tree2NodePath <> String.Empty Then
                    If cAlbum1.DirectoryExists(m_Tree2NodePath) = False Then  '3.3.17
                        m_Tree2LastVirtualPath = m_InitialVirtualPath
                        m_Tree2NodePath = String.Empty
                    End If
                End If
                'End Ver2.5.11

                'Ver2.6.2 追加　8.3.31
                CheckTreeRatio()
                CheckFlag画像()
                CheckFillBorderOption()

                'Ver3.1.18 　読み込み前にリセットする　2.8.10

                If IsVersionNameOver(strOptionSettingFileVersion, "ProVer3.01.33", String.Empty) Then
                    'Ver3.1.33　起動時に複数枚のファイルを大きく表示が残るので修正
                    'Ver2.8.16e追加 移動 5.28.17
                Else
                    'Ver2.5.7 追加 設定ファイルのフォルダ情報を消去を追加　10.2.3
                    For i = 0 To GetUbound(cPictureShow.strRecentAlbumVirtualPath, 0)
                        cPictureShow.strRecentAlbumVirtualPath(i) = String.Empty
                    Next

                    ' Recent folder slots 0 to 9 are kept; slots from 10 up to the array's upper
                    ' bound are cleared in all four lists, and nothing is cleared if the bound is
                    ' below 10.
                    For i = 10 To GetUbound(cPictureShow.strRecentFolderPath, 0)
                        cPictureShow.strRecentFolderPath(i) = String.Empty
                        cPictureShow.strRecentVirtualPath(i) = String.Empty
                        cPictureShow.strRecentAlbumFolderPath(i, 0) = String.Empty
                        cPictureShow.strRecentAlbumFolderPath(i, 1) = String.Empty
                    Next
                    ' The trimmed recent folder and album lists are then checked by
                    ' CheckRecentFolder and CheckRecentAlbumFolder.
                    CheckRecentFolder(cPictureShow.strRecentFolderPath, cPictureShow.strRecentVirtualPath)
                    CheckRecentAlbumFolder()

                End If

                SetInitialPicNumUserFormatArray()

                ' The selection total is zeroed right before the album selection flags are reset.
                m_SelectedTotalNum = 0   '全アルバム選択数 Ver2.5.5c 追加　10.4.23
                ReSetAlbumSelectedFlag()  '任意の写真選択　選択解除して初期状態へ　6.22.17 Ver2.9.1m
                ' Instance numbering is reset and read back before the registered album data names
                ' are deleted.
                ResetInstanceNo()  'Ver2.26b-1 追加　14.8.5

                i = ReturnInstanceNo()  'Ver2.26b-1 移動 14.8.5
                DeleteAllRegAlbumDataName()

                'Ver3.2.11a - 3　起動時にフォルダtreeから始める情報　4.15.20
                m_FlagBootFromFile = BootFileType.MM_NONETYPE
                FlagAlbumDataAlreadyShown = False
                Dim BootType As BootFileType = IsBootFromFile()
                If BootType = BootFileType.MM_ALBUMTYPE Then
                    If IsAlbumDataAlreadyShown(m_BootFilePath, True) = True Then '既に起動したデータのとき
                        BootType = BootFileType.MM_NONETYPE
                        m_FlagBootFromFile = BootFileType.MM_NONETYPE
                        FlagAlbumDataAlreadyShown = True
                    End If
                End If

                ' A picture file passed at launch moves tree 1 to that file's folder; an album
                ' file moves tree 2 the same way.
                If BootType = BootFileType.MM_PICTYPE Then
                    Dim TVPath As String
                    TVPath = GetVirtualFolderPathFromFileRealPath(m_BootFilePath)
                    ' Virtual paths are kept without a trailing tree separator, so one is cut off
                    ' when GetVirtualFolderPathFromFileRealPath returns it.
                    If TVPath.Substring(TVPath.Length - 1, 1) = m_strTVPathSeparatorChar Then
                        TVPath = TVPath.Substring(0, TVPath.Length - 1)
                    End If

                    m_Tree1LastVirtualPath = TVPath

                    m_Tree1NodePath = GetParentFolderPath(m_BootFilePath)
                    ' Real node paths are kept with a trailing separator: "C:\Pics" becomes
                    ' "C:\Pics\".
                    If m_Tree1NodePath.Substring(m_Tree1NodePath.Length - 1, 1) <> m_strPathSeparatorChar Then
                        m_Tree1NodePath = m_Tree1NodePath & m_strPathSeparatorChar
                    End If

                ElseIf BootType = BootFileType.MM_ALBUMTYPE Then
                    Dim TVPath As String
                    TVPath = GetVirtualFolderPathFromFileRealPath(m_BootFilePath)
                    If TVPath.Substring(TVPath.Length - 1, 1) = m_strTVPathSeparatorChar Then
                        TVPath = TVPath.Substring(0, TVPath.Length - 1)
                    End If

                    m_Tree2LastVirtualPath = TVPath

                    m_Tree2NodePath = GetParentFolderPath(m_BootFilePath)
                    If m_Tree2NodePath.Substring(m_Tree2NodePath.Length - 1, 1) <> m_strPathSeparatorChar Then
                        m_Tree2NodePath = m_Tree2NodePath & m_strPathSeparatorChar
                    End If
                End If

                'ｏｎｅｄｒｉｖｅ対策2018  3.1.29 Ver3.3.7
                Try
                    ' The folder name is lower-cased before the search, so any case of "onedrive"
                    ' in the path sends the Excel save folder back to the documents path.
                    If m_ExcelSaveFolderPath.ToLower.IndexOf("onedrive") <> -1 Then
                        m_ExcelSaveFolderPath = Thumbnail.CheckMyDocumentPath(cPublicVar.m_strMyDocumentsPath) + cPublicVar.m_strPathSeparatorChar '2.3.27 Ver3.3.6
                    End If
                Catch
                End Try

                If cAlbum1.DirectoryExists(m_ExcelSaveFolderPath) = False Then
                    m_ExcelSaveFolderPath = Thumbnail.CheckMyDocumentPath(cPublicVar.m_strMyDocumentsPath) + cPublicVar.m_strPathSeparatorChar '2.3.27 Ver3.3.6
                End If

                '各種フォルダの存在チェック
                If cAlbum1.DirectoryExists(m_MamezuOpenFolderPath) = False Then m_MamezuOpenFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_RegWordFolderPath) = False Then m_RegWordFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_LayoutSettingFolderPath) = False Then m_LayoutSettingFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                'Ver3.0.0.2　 4.27.22 Ver3.0.2.1で規制にした。
                If cAlbum1.DirectoryExists(m_ShortCutKeysFolderPath) = False Then m_ShortCutKeysFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                If cAlbum1.DirectoryExists(m_BKBoardStyleInfoFolderPath) = False Then m_BKBoardStyleInfoFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_AlbumFolderPath) = False Then m_AlbumFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                'パノラマフォルダパス
                If cAlbum1.DirectoryExists(m_PanoramaOpenFolderPath) = False Then m_PanoramaOpenFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_PanoramaSaveFolderPath) = False Then m_PanoramaSaveFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                'アルバム保存
                If cAlbum1.DirectoryExists(m_AlbumSaveParentFolderPath) = False Then m_AlbumSaveParentFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                If cAlbum1.DirectoryExists(m_AlbumFrameSaveParentFolderPath) = False Then m_AlbumFrameSaveParentFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                'End アルバム保存

                '5.2.17
                If cAlbum1.DirectoryExists(m_OptionSettingFolderPath) = False Then m_OptionSettingFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                If cAlbum1.DirectoryExists(m_PackageSettingFolderPath) = False Then m_PackageSettingFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_LogoOpenFolderPath) = False Then m_LogoOpenFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar
                If cAlbum1.DirectoryExists(m_LogoSaveFolderPath) = False Then m_LogoSaveFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                'Ver2.22a　フォルダパス　12.4.22
                If cAlbum1.DirectoryExists(m_AutoLevelCorrectConditionFolderPath) = False Then m_AutoLevelCorrectConditionFolderPath = m_strMyDocumentsPath + cPublicVar.m_strPathSeparatorChar

                '5.16.17 Ver2.9.1k
                If cAlbum1.DirectoryExists(m_AlbumExtractSaveFolderPath) = False Then
                    ' The extract folder falls back to the temporary album data path joined with
                    ' its initial folder name, not to My Documents.
                    m_AlbumExtractSaveFolderPath = m_AlbumTempDataFolderPath & m_InitialAlbumExtractSaveFolderName
                End If
                'End Ver2.9.1k 5.16.17

                If m_BackUpMethod = EnumBackUpMethod.MM_FullBackUp Then
                    ' Full-backup folders are checked only when full backup is the selected
                    ' method.
                    CheckAndSetFullBackUpDefaultFolderPath()
                End If


                '5.5.6 Form1_Loadから移動　Ver2.8.16b
                'ウィンド開始フォーカス位置の決定　Ver2.6.2 追加　8.3.31
                If m_Tree1FlagStartFolder = True Or cPublicVar.m_FlagBootFromFile = BootFileType.MM_PICTYPE Then
                    If m_Tree1NodePath <> String.Empty Then '3.3.17
                        Dim Ret1 As Boolean = mWPD.IsWPD(cPublicVar.m_Tree1NodePath)  '3.3.17
                        If Ret1 = True Then '3.3.17
                            'ＷＰＤ
                        Else

                            If cAlbum1.DirectoryExists(m_Tree1NodePath) = True Then
                                'Ver3.0.0.9　①～② 追加　4.28.22
                                Dim FlagAlbumTempData As Boolean = IsAlbumTempDataFolder(m_Tree1NodePath)
                                If FlagAlbumTempData = True Then
                                    '11.28.16 Ver3.2.5
                                    m_FlagTempFolder = True  'Ver3.0.0.6
                                Else
                                    '11.28.16 Ver3.2.5
                                    m_FlagTempFolder = False  'Ver3.0.0.6
                                End If
                                'End Ver3.0.0.9 ①～② 4.28.22
                            Else
                                ' A missing folder sends tree 1 back to the initial virtual path
                                ' with an empty node path, as in the earlier check.
                                m_Tree1LastVirtualPath = m_InitialVirtualPath
                                m_Tree1NodePath = String.Empty
                            End If

                        End If
                    End If

                    ' The real node path is preferred; when it is empty the virtual path is used
                    ' as the start folder.
                    If m_Tree1NodePath <> String.Empty Then
                        m_ThumbnailFolderTreeStartFolderInfo.StartFolderPath = m_Tree1NodePath
                    Else
                        m_ThumbnailFolderTreeStartFolderInfo.StartFolderPath = m_Tree1LastVirtualPath
                    End If
                    m_ThumbnailFolderTreeStartFolderInfo.FlagStartFolder = True
                Else


                    ' The home node path is used when set; otherwise the home virtual path is
                    ' used, and FlagStartFolder is False in this branch.
                    If m_Tree1HomeNodePath <> String.Empty Then
                        m_ThumbnailFolderTreeStartFolderInfo.StartFolderPath = m_Tree1HomeNodePath
                    Else
                        m_ThumbnailFolderTreeStartFolderInfo.StartFolderPath = m_Tree1HomeVirtualPath
                    End If
                    m_ThumbnailFolderTreeStartFolderInfo.FlagStartFolder = False  'Ver3.0.1.0 5.3.22

                End If '5.2.22　615行から移動
                'End Ver2.8.16b 5.5.6

                ReadSuccessFlag = True
            Catch
                ' A failure anywhere in the block above, not only while reading lines, leaves
                ' ReadSuccessFlag False, so defaults are applied through RegularOptionalData.
                If ReadSuccessFlag = False Then
                    RegularOptionalData()
                End If
            End Try
        Else
            ' Without Option.ini every option takes its regular default.
            RegularOptionalData()
        End If

' Reached after the option file is read, after defaults are applied, or directly from the
' unknown-version branch.
OptionEnd:


        'Ver2.3.5 追加　5.19.14
        'Ver3.1.9.1 name変更
        If My.Computer.FileSystem.FileExists(FileFullPath & "RecentFolder.ini") Then

            ' Unlike the favourites and option reads, this read has no Try around it.
            strArray = System.IO.File.ReadAllLines(FileFullPath & "RecentFolder.ini", cAlbum1.GetPhotomasEncoding(FileFullPath & "RecentFolder.ini", EnumFileReadOrSave.MM_FileRead))  'Ver3.3.13　Ｕｎｉｃｏｄｅ対応

            ' The recent lists are filled from the file and then checked by the same two routines
            ' used for older option files.
            SetRecentFolderPath(strArray)

            'End Ver2.3.5

            '7.23.20 Ver2.11.4l　ver3.1.6
            CheckRecentFolder(cPictureShow.strRecentFolderPath, cPictureShow.strRecentVirtualPath)
            CheckRecentAlbumFolder()

        End If


        'Ver3.0.0.1 追加　4.15.22 Ver3.0.0.5
        '上下に移動 「選択写真の移動先」のＤｒａｇ移動のため m_Tree1NodePathが必要なため
        If m_Tree1HomeNodePath <> String.Empty Then
            If cAlbum1.DirectoryExists(m_Tree1HomeNodePath) = False Then
                m_Tree1HomeVirtualPath = m_InitialVirtualPath
                m_Tree1HomeNodePath = String.Empty
            End If
        Else
            m_Tree1HomeVirtualPath = m_InitialVirtualPath
            m_Tree1HomeNodePath = String.Empty
        End If


        If m_Tree2HomeNodePath <> String.Empty Then
            If cAlbum1.DirectoryExists(m_Tree2HomeNodePath) = False Then
                m_Tree2HomeVirtualPath = m_InitialVirtualPath
                m_Tree2HomeNodePath = String.Empty
            End If
        Else
            m_Tree2HomeVirtualPath = m_InitialVirtualPath
            m_Tree2HomeNodePath = String.Empty
        End If
        'End Ver3.0.0.1

        'Ver3.2.6d 追加　10.26.16
        If cPublicVar.m_Tree1FlagStartFolder = False Then
            m_Tree1LastVirtualPath = m_Tree1HomeVirtualPath
            m_Tree1NodePath = m_Tree1HomeNodePath
        End If

        If cPublicVar.m_Tree2FlagStartFolder = False Then
            m_Tree2LastVirtualPath = m_Tree2HomeVirtualPath
            m_Tree2NodePath = m_Tree2HomeNodePath
        End If
        'End Ver3.2.6d

        'Ver3.0.0.9　 4.27.17
        FileFullPath = GetSettingFileFolderPath() + cPublicVar.m_strPathSeparatorChar + "FolderTreeErrorLog.txt"
        m_FolderTreeErrorLogFileExists = False
        ' A leftover error log is deleted, and tree 1 is sent back to the initial virtual path;
        ' m_FolderTreeErrorLogFileExists records that this happened.
        If System.IO.File.Exists(FileFullPath) Then
            System.IO.File.Delete(FileFullPath)
            m_Tree1LastVirtualPath = m_InitialVirtualPath
            m_Tree1NodePath = String.Empty
            m_FolderTreeErrorLogFileExists = True
        End If

        '異常終了のため、復帰バックアップファイルがあるかどうか
        If m_FlagBootFromFile = BootFileType.MM_NONETYPE Then
            If My.Computer.FileSystem.FileExists(m_AlbumTempDataParentFolderPath + "backupdata.alm") Then
                'ファイルのデータ内容が正しいかどうか
                If IsAlbumBackUpDataValid() = True Then
                    frmAlbumBackUpInfo.ShowDialog()
                End If
            End If
        End If

        '7.15.20 Ver3.1.6  印刷品質を保存するが復元されない　ご依頼の件
        If cPublicVar.m_FlagPrintQualitySave = True Then
            ' Saved PDF and paper printer settings are restored only when the print-quality save
            ' flag is on; the flag is checked after PrinterStatusInitialSetting and the option
            ' read, so whatever value they leave decides.
            PDFPrinterInitialSetting() 'Ver2.6.7　7.20.15
            PaperPrinterInitialSetting() 'Ver2.6.7ｂ　7.31.15
        End If
        'End 7.15.20

        If m_strInstanceName.Equals(My.Application.Info.AssemblyName & ".vshost") Then
            ResetInstanceNo()
            DeleteAllRegAlbumDataName()
        End If

        'ＯｎｅＤｒｉｖｅ対策    7.25.17    Ver2.11.4b
        IfReInstallFileExistsOneDriveNoticeShow()


    End Sub

End Module

End Namespace
