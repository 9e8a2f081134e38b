' Fills the module's shared settings fields with default values and repairs a few values that may
' be out of range. RegularOptionalData runs a long fixed sequence of direct assignments and calls
' to per-feature Set routines, including the helpers here for wheel behaviour, lead-line text,
' shot-date text and the tree values, and ends with AddInitialSetting. CheckFillBorderOption and
' CheckAndSetFullBackUpDefaultFolderPath check state that is already set, falling back to the same
' defaults or to a folder under the documents path. CheckJPEGOrientation, with Swap, returns a
' bitmap handle adjusted for an orientation code, and deletes the source handle whenever a
' rotation produces a new one.
Option Strict Off
Option Explicit On
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture


    '■引き出し線設定のデフォルト値をセットする
    Private Sub SetThumbNailLeadStringPublicVar()

        ' The lead-line and lead-string groups are set in parallel: both get font name index 2,
        ' bold index 0, color index 16 and a font size found through retFontListIndex(50) rather
        ' than a fixed index, so the size follows whatever list that function maps into.
        ' RegularOptionalData calls this routine, so these values are overwritten each time the
        ' defaults are reset.
        m_ThumbNailLeadBackColorIndex = -1
        m_ThumbNailLeadFontNameIndex = 2
        m_ThumbNailLeadFontBoldIndex = 0
        m_ThumbNailLeadFontSizeIndex = retFontListIndex(50)
        m_ThumbNailLeadFontColorIndex = 16
        m_ThumbNailLeadLineColorIndex = 16
        m_ThumbNailLeadLineWeightIndex = 3
        ' Pen, arrow head and the W1, W2 and T values are set only for the line group; the string
        ' group gets an angle of 0 instead.
        m_ThumbNailLeadPenStyle = cPenStyle.mm_PS_SOLID
        m_ThumbNailLeadBeginArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine
        m_ThumbNailLeadBeginArrowHeadSize = EnumArrowHeadSize.mm_Small
        m_ThumbNailLeadW1 = 2
        m_ThumbNailLeadW2 = 2
        m_ThumbNailLeadT = 0
        m_ThumbNailLeadStringBackColorIndex = -1
        m_ThumbNailLeadStringFontNameIndex = 2
        m_ThumbNailLeadStringFontBoldIndex = 0
        m_ThumbNailLeadStringFontSizeIndex = retFontListIndex(50)
        m_ThumbNailLeadStringFontColorIndex = 16
        m_ThumbNailLeadStringAngle = 0


    End Sub

    '■フルバックアップフォルダの存在チェックと不存在の場合のデフォルト値設定
    Public Function CheckAndSetFullBackUpDefaultFolderPath() As Boolean

        ' Returns True at once when the configured backup folder already exists. Otherwise the
        ' value from GetParentFolderPath decides the next step. If that parent is missing too, the
        ' field is replaced by an AlbumBackUpData folder under the documents path, which is then
        ' created. If the parent exists, only the final folder is created. An exception from
        ' CreateDirectory yields False, and in the first branch m_FullBackUpFolderPath has already
        ' been changed by then, so callers see the new path even on failure.
        If DirectoryExists(m_FullBackUpFolderPath) = False Then

            Dim strTemp As String
            strTemp = GetParentFolderPath(m_FullBackUpFolderPath)

            If DirectoryExists(strTemp) = False Then
                ' Example: with a backslash separator and a documents path ending in Documents,
                ' the result ends in Documents\AlbumBackUpData\ with a trailing separator, the
                ' same form as the other folder fields built in this file.
                m_FullBackUpFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar & "AlbumBackUpData" & m_strPathSeparatorChar
                Try
                    My.Computer.FileSystem.CreateDirectory(m_FullBackUpFolderPath)
                Catch
                    Return False
                End Try
            Else
                If DirectoryExists(m_FullBackUpFolderPath) = False Then
                    Try
                        My.Computer.FileSystem.CreateDirectory(m_FullBackUpFolderPath)
                    Catch
                        Return False
                    End Try
                End If
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Assigns one wheel action per view field. The plain fields for the image view, comment view
    ''' and album get MM_PicPageMove, and their fields with Ctrl in the name get MM_PicScale. The
    ''' thumbnail field and the album Shift field get MM_TateScroll. Called near the end of
    ''' RegularOptionalData.
    ''' </summary>
    Private Sub SetInitialWheel()
        m_ThumbNailWheel = EnumWheelKind.MM_TateScroll
        m_ImageViewWheel = EnumWheelKind.MM_PicPageMove
        m_ImageViewCtrlWheel = EnumWheelKind.MM_PicScale
        m_CommentInfoWheel = EnumWheelKind.MM_PicPageMove
        m_CommentInfoCtrlWheel = EnumWheelKind.MM_PicScale
        m_AlbumWheel = EnumWheelKind.MM_PicPageMove
        m_AlbumCtrlWheel = EnumWheelKind.MM_PicScale

        m_AlbumShiftWheel = EnumWheelKind.MM_TateScroll
    End Sub

    '■塗りつぶし枠線の設定の初期値をセット
    Private Sub SetInitialFillBorderOption()
        ' The fallbacks in CheckFillBorderOption (weight index 3, solid fill, forward-diagonal
        ' hatch) equal these defaults, so a repaired value matches a freshly reset one. The hatch
        ' style is given a value even though the fill style starts as solid.
        m_FillBoderOption.FlagDrawBorder = False
        m_FillBoderOption.BorederLineColor = FromColor(Color.Red)
        m_FillBoderOption.FillColor = FromColor(Color.White)
        m_FillBoderOption.BorderLineWeightIndex = 3
        m_FillBoderOption.FlagFill = True
        m_FillBoderOption.FillStyle = EnumFillStyle.MM_SOLID

        m_FillBoderOption.HATCHStyle = EnumHATCHStyle.MM_HS_FDIAGONAL
    End Sub


    ''' <summary>
    ''' Repairs m_FillBoderOption in place and leaves its flags and colors alone. Example: a stored
    ''' BorderLineWeightIndex of 12 or -1 lies outside 0 to 9 and becomes 3, while 0 and 9 are kept.
    ''' Any fill style other than solid or hatch becomes solid, and any hatch style outside the six
    ''' listed becomes forward diagonal.
    ''' </summary>
    Private Sub CheckFillBorderOption()

        If m_FillBoderOption.BorderLineWeightIndex < 0 Or m_FillBoderOption.BorderLineWeightIndex > 9 Then
            m_FillBoderOption.BorderLineWeightIndex = 3
        End If

        If m_FillBoderOption.FillStyle <> EnumFillStyle.MM_SOLID And _
            m_FillBoderOption.FillStyle <> EnumFillStyle.MM_HATCH Then
            m_FillBoderOption.FillStyle = EnumFillStyle.MM_SOLID
        End If

        If m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_HORIZONTAL And _
            m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_VERTICAL And _
            m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_FDIAGONAL And _
            m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_BDIAGONAL And _
            m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_CROSS And _
            m_FillBoderOption.HATCHStyle <> EnumHATCHStyle.MM_HS_DIAGCROSS Then
            m_FillBoderOption.HATCHStyle = EnumHATCHStyle.MM_HS_FDIAGONAL
        End If


    End Sub


    '----------------------------------------------------------------
    '　Proc　：	Public
    '　Name　：	cDrawPicture.Set撮影日情報
    '　　◎ 写真に書く文字情報のデフォルト値をセットする
    '----------------------------------------------------------------
    Private Sub Set撮影日情報()

        ' Prefix flag index 1 is paired with a fixed prefix string and an empty format string. The
        ' font size comes from retFontListIndex(8) instead of a fixed index, while the back and
        ' font colors are given directly as list indexes 31 and 39.
        m_OptPicInfoIndex = 0
        m_OptInsertTargetIndex = 0
        m_SATUEIBIFormatIndex = 0
        m_CheckPrefixIndex = 1
        m_strPrefix = "撮影日"
        m_SATUEIBIArrangeIndex = SATUEIBIArrange.MM_LeftDown
        m_strFormat = ""
        m_AlphaBlend = 0
        m_SATUEIBIFontNameIndex = 2
        m_SATUEIBIFlagFontBold = False
        m_SATUEIBIFontSizeIndex = retFontListIndex(8)
        m_SATUEIBIBackColorIndex = 31
        m_SATUEIBIFontColorIndex = 39

    End Sub

    ''' <summary>
    ''' Writes fractional single-precision defaults into the parallel arrays sBP0, sTree1, sTree2
    ''' and sOptWH, slot by slot. Slot 4 receives only sTree1 and sTree2 values, and its sBP0 and
    ''' sOptWH entries keep whatever they held. sTree1 and sTree2 must already be dimensioned to at
    ''' least index 4, or these assignments throw.
    ''' </summary>
    Public Sub ResetTreeRatio()
        'i = 0:BookShelf1
        'i = 1:BookShelf2
        'i = 2:アルバム
        'i = 3:コメント
        sBP0(0) = 0.5073438!

        sTree1(0) = 0.184375!
        sTree2(0) = 0.15!
        sOptWH(0) = True

        sBP0(1) = 0.605!

        sTree1(1) = 0.1703125!
        sTree2(1) = 0.2!
        sOptWH(1) = True

        sBP0(2) = 0.376875!
        sTree1(2) = 0.15!
        sTree2(2) = 0.15!

        sTree1(4) = 0.2445312!
        sTree2(4) = 0.2!

        ' Slot 2 is the only slot whose sOptWH depends on other state: an m_TYFlag of 0 gives
        ' False, and any other value, negatives included, gives True.
        If m_TYFlag = 0 Then
            sOptWH(2) = False
        Else
            sOptWH(2) = True
        End If

        sBP0(3) = 0.501875!
        sTree1(3) = 0.3120367!
        sTree2(3) = 0.15!
        sOptWH(3) = True

        ' sFavorite is filled for slots 0 and 1 only, and sAlbumFavorite is a single value equal
        ' to slot 0's 0.13.
        sFavorite(0) = 0.13!
        sFavorite(1) = 0.274553!


        sAlbumFavorite = 0.13!

    End Sub

    '■ユーザー設定以外の任意設定値のデフォルトを設定する
    Private Sub RegularOptionalData()
        ' Resets the whole shared option state in a fixed order. Album arrays, the mP data and the
        ' album temp folder are prepared first. Then come flags, paths, the tree values through
        ' ResetTreeRatio and the resize settings. A chain of feature-specific Set routines
        ' follows, and the routine ends with the registered-album reset, the wheel and shot-date
        ' defaults and AddInitialSetting. A later assignment to a field set earlier wins.
        Dim i As Integer
        Dim k As Integer

        Call SetAlbumMultiArrays(0, m_AlbumTabNum - 1)

        Call ResetmP()

        Call MakeDefaultMultiAlbumTempDataFolder()

        Call CheckTempFolderPath(m_AlbumTempDataParentFolderPath)

        '■フラグに関するもの
        'デフォルトでは上の設定を検索するかどうかのフラグを真に
        m_FlagBMP = True
        m_FlagJPEG = True
        m_FlagGIF = True

        m_FlagPNG = True
        m_FlagTIFF = True

        m_Tree1FlagStartFolder = True
        m_Tree2FlagStartFolder = True

        '最後に選択されていたフォルダがない場合のデフォルト値
        m_Tree1LastVirtualPath = m_InitialVirtualPath
        ' Tree 1 starts from m_InitialVirtualPath with an empty node path, while tree 2 and both
        ' home node paths point at the documents folder with a trailing separator. The value from
        ' GetMyDocumentVirtualFolderPath is fetched once and reused for tree 2 and both home
        ' virtual paths.
        m_Tree1NodePath = ""

        m_Tree1HomeNodePath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_Tree2HomeNodePath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_Tree2NodePath = m_strMyDocumentsPath & m_strPathSeparatorChar


        '2017/08/22
        Dim strMyDocumentVirtualFolderPath As String
        strMyDocumentVirtualFolderPath = GetMyDocumentVirtualFolderPath()

        m_Tree2LastVirtualPath = strMyDocumentVirtualFolderPath


        m_Tree1HomeVirtualPath = strMyDocumentVirtualFolderPath

        m_Tree2HomeVirtualPath = strMyDocumentVirtualFolderPath


        Call ResetTreeRatio()


        'ファイル関係の設定値初期化
        OrgFlagMode = AlbumModeSelection.ThumbnailMode

        m_FlagFavoriteOnOff = True
        m_FlagAlbumFavoriteOnOff = True

        'Excel保存をjpegとするか否か
        m_PictValue = 0

        '印刷品質関係の設定
        m_FileSizeValue = 85

        m_FlagExcelOpen = True

        '起動時の開くファイルダイアログのフォルダ
        For i = 0 To UBound(strRecentFolderPath)
            strRecentFolderPath(i) = ""

        Next

        For i = 0 To UBound(strRecentFolderPath)
            strRecentVirtualPath(i) = ""
        Next

        'アルバムを開くときの最後に開いていたフォルダ
        For i = 0 To UBound(strRecentAlbumFolderPath)
            ' strRecentAlbumFolderPath is two-dimensional. UBound with no dimension argument
            ' returns the bound of the first dimension, and columns 0 and 1 of each row are
            ' cleared together with the matching strRecentAlbumVirtualPath entry.
            strRecentAlbumFolderPath(i, 0) = ""
            strRecentAlbumFolderPath(i, 1) = ""

            strRecentAlbumVirtualPath(i) = ""

        Next


        '2012/05.05
        '■Catalogを使用するデフォルト値
        m_FlagUseCatalog = True

        '2012/09/02
        m_CatalogFileValidTimeIndex = 2

        '■エクセル関係の設定のデフォルト値 設定値RegValueは正規値
        m_FlagPageFolder = False
        m_FlagPageRoll = False
        m_FlagShowCover = False

        m_FlagExifDataShow = True

        OrgLayoutType = LayoutPage.Single_DoublePage

        m_FlagSaveCover = False

        m_PrintLayoutType = PrintType.SinglePrint

        m_FlagShowFolder = True

        m_FlagAllPrintMethodsValid = False

        m_FlagPrinterManualSetting = False

        m_FlagPrintQualitySave = True

        m_FlagStepByStepInput = True

        'Version1.12で追加 2010.07.01
        m_FlagAdobeNoticeShow = True

        'バージョン1.27で追加
        'ソート順と写真を名前の大小関係に従って並べ替えるか否か(正順・逆順)
        OrgSortMethodType = EnumSortMethod.mm_SortbyFileName
        OrgFlagSortOrder = True

        m_FlagDPINoticeShow = True
        '1.67'
        m_FlagShowPicNumOnOff = True

        Dim strMyDocumentPath As String

        ' Only this save-folder path goes through Thumbnail.CheckMyDocumentPath; the folder
        ' defaults that follow append the separator to m_strMyDocumentsPath directly.
        strMyDocumentPath = Thumbnail.CheckMyDocumentPath(m_strMyDocumentsPath)
        m_ExcelSaveFolderPath = strMyDocumentPath & m_strPathSeparatorChar
        m_MamezuOpenFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        m_RegWordFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        m_LayoutSettingFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_BKBoardStyleInfoFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        'バージョン1.65で追加
        'アルバムの添付ファイル保存用のデフォルト値
        m_AlbumTempDataParentFolderPath = m_DefaultAlbumTempDataParentFolderPath

        '■サムネイルの一括リサイズ処理のデフォルト値 1.45で追加
        m_ThumbNailResizeSetting.OptionTargetIndex = TargetSelect.MM_AllPics
        m_ThumbNailResizeSetting.FlagIncludeSubFolder = False
        m_ThumbNailResizeSetting.FlagPanoramaSetting = False

        '通常サイズの設定
        m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 0

        m_ThumbNailResizeSetting.PicResizeSetting.bW = 0
        m_ThumbNailResizeSetting.PicResizeSetting.bH = 0
        m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True

        m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None
        m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = 60
        m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = 500

        m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = 8 '1/10

        m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = True

        'パノラマ写真のリサイズのデフォルト値 Ver1.49で追加
        m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 0

        ' The panorama group gets exactly the same defaults as the normal group above: option 0,
        ' zero size, locked aspect ratio, file-size type MM_None, quality 60, size 500 and ratio
        ' index 8.
        m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 0
        m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 0
        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True

        m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None
        m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = 60
        m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = 500

        m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = 8 '1/10

        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = True


        m_ThumbNailResizeSetting.OptionSaveIndex = EnumSaveFolder.MM_SameNewFolder
        m_ThumbNailResizeSetting.OptionSaveNameIndex = EnumSaveName.MM_Alias

        m_ThumbNailResizeSetting.FixIndex = EnumFix.MM_Prefix
        m_ThumbNailResizeSetting.strFix = "R"

        ' Stores the documents path without a trailing separator. For example, a path ending in
        ' Documents plus the separator loses that last character, and a path already ending in
        ' Documents is kept as it is. This field differs from most folder fields here, which get a
        ' separator appended.
        If m_strMyDocumentsPath.Substring(m_strMyDocumentsPath.Length - 1, 1) = m_strPathSeparatorChar Then
            m_ThumbNailResizeSetting.AnotherFolderPath = m_strMyDocumentsPath.Substring(0, m_strMyDocumentsPath.Length - 1)

        Else
            m_ThumbNailResizeSetting.AnotherFolderPath = m_strMyDocumentsPath

        End If


        'ver1.99 Initial Value is disable because of reducing image by resize function
        m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = True
        'Ver 1.99 Yahoo Limitation
        m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = True

        'ver1.65
        m_ThumbNailResizeSetting.FlagTimeStampOn = True

        m_ThumbNailResizeSetting.FlagJPG = True
        m_ThumbNailResizeSetting.FlagBMP = True
        m_ThumbNailResizeSetting.FlagTIF = True
        m_ThumbNailResizeSetting.FlagPNG = True

        m_FlagDoAlbumBackUp = True

        'Ver1.60
        '参照 Private Sub do_backup()
        '１０日おきにする
        m_BackUpIntervalIndex = cAlbumBackUp.GetBackUpIntervalIndex(10)

        'Version1.12で追加 2010.06.25
        OrgThumbNailMode = EnumThumbNailMode.MM_ThumbNailMode
        m_FlagBootCheckUpDate = True

        m_FlagNoticeAfter = False

        'VER1.31での追加部分
        '初期設定のフラグはSＥＴとする
        m_FlagThumbViewOnOff = True
        m_FlagSaveExif = True

        m_FlagSaveExifThumbnail = True

        '三脚の計測関連の設定値のデフォルト値
        Call SetNewFunctionPublicVar()

        m_FlagDoExploreLikeSort = True

        '計測の設定のデフォルト値
        Call SetMeasurePublicVar()
        Call SetPolePublicVar()
        Call SetAddLinePublicVar()

        Call SetMeasurePolePublicVar()

        m_MeasureDecimal = 2

        Call SetAlbumExtractSavePublicVar()

        Call SetJPEGSavePublicVar()

        'バージョン1.48で追加
        Call SetThumbnailWindowPos()

        m_ImageViewExifShow = True

        'バージョン1.82
        m_PicMovePos = EnumPicMovePos.MM_Option

        'バージョン1.89
        m_PicPageViewRow = 5

        Call SetImageViewWindowPos()


        'バージョン1.69
        '新たに追加した写真かどうかを示すマークの表示に関するデフォルト値
        m_FlagThumbAddedTempMarker = True

        'Ver 1.70
        m_FlagShowGroupTitle = False

        'Ver 1.92
        m_FlagPageNumSequence = True

        Call SetfrmAlbumThumbNailWindowPos()

        ' Every entry in both column-width arrays, up to each array's own bound, is filled with
        ' -1.
        For i = 0 To UBound(m_ListColWidth)
            m_ListColWidth(i) = -1
        Next


        For i = 0 To UBound(m_CatalogModeColWidth2Def)
            m_CatalogModeColWidth2Def(i) = -1
        Next

        'ver1.77
        m_FlagPicAutoRotation = True

        m_FlagThumbNailAutoRotation = True

        Call SetDrawStyleInitialPublicVar()

        'Ver1.85
        m_FlagUseExifPic = True

        Call SetInitialShowSelectOrder()

        Call SetfrmThumbNailReNameWindowPos()

        Call SetReNameInitialPublicVar()

        'Ver 1.92
        '縮小ボタンを隠さない
        m_ToolBarSize = EnumToolBarSize.MM_16

        Call SetMouseWheelAndLastModeVar()

        Call SetfrmExifShowWindowPos()

        Call SetfrmGPSAddWindowPos()

        'Ver 1.99
        m_FlagTCAlternated = True

        'Ver1.99
        m_FlagExcludePicReName = True

        Call SetIndexData()

        'ver 3.00
        m_AlbumTabNum = 10
        SetSorterInfo()
        'ver 3.05
        m_MeasureSubLineAngle = 0
        m_MeasureFlagCheckSubLineAngle = False

        m_ExcelAlphaBlend = 50

        SetFlagGroupTitleShowNum()

        SetPageNumFormat()

        'ver 3.05
        SetBackUpVar()

        'Ver3.15
        SetLayoutSettingWindowPos()

        'ver 3.30
        SetLeadStringPublicVar()

        'ver 3.50
        SetfrmMakePanoramaWindowPos()
        SetfrmPanoramaPreviewWindowPos()
        SetfrmPanoramaSaveWindowPos()

        m_PanoramaOpenFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        m_PanoramaSaveFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_AlbumSaveParentFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        m_AlbumFrameSaveParentFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar


        '暮制作環境情報 ver3.30a
        m_OptionSettingFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_PackageSettingFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        m_LogoOpenFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar

        'ver3.3A
        m_FlagCommentInfoShowTopMost = False


        'ver3.30c
        m_MozaicSize = 10

        'ver3.60
        m_BlurZone = 10

        'ver3.50a
        'アルバムの写真の縮小設定
        'アルバム追加時(自動)は等倍
        m_AlbumResizeStandardSetting.OptionIndex = 1
        ' The standard and automatic album resize groups share option index 1, quality 80 and size
        ' 500. The user group starts at option index 0 with zero width and height, and the
        ' selector below is set to MM_Standard.
        m_AlbumResizeStandardSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None  'ファイルサイズ指定
        m_AlbumResizeStandardSetting.SaveQuality = 80
        m_AlbumResizeStandardSetting.SaveFileSize = 500

        m_AlbumResizeAutoSetting.OptionIndex = 1
        m_AlbumResizeAutoSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None  'ファイルサイズ指定
        m_AlbumResizeAutoSetting.SaveQuality = 80
        m_AlbumResizeAutoSetting.SaveFileSize = 500

        m_AlbumResizeUserSetting.OptionIndex = 0
        m_AlbumResizeUserSetting.bW = 0
        m_AlbumResizeUserSetting.bH = 0
        m_AlbumResizeUserSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None
        m_AlbumResizeUserSetting.SaveQuality = 80
        m_AlbumResizeUserSetting.SaveFileSize = 500

        m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_Standard

        m_FlagShowAlbumDataNumOnOff = False

        'ver3.50b
        m_FlagExcelSaveAsJPEG = False

        SetInitialPicNumUserFormatArray()

        'Ver3.51
        m_Splitter7Panel2Height = 150
        m_FlagSplit7Panel2Minimized = False

        'ver 3.60
        m_PanoramaOrgPicSaveFolderName = "合成前写真"

        'ver3.72
        m_MaxReDoUnDoCount = 30 '初期値

        'ver3.77
        m_AutoLevelCorrectConditionFolderPath = m_strMyDocumentsPath & m_strPathSeparatorChar
        '全写真選択でも、コピー写真は、コピー前として作成
        m_FlagCopyOrgThumbNailPic = False

        'ver3.80
        SetfrmCoverItemEditPos()
        SetfrmThumbNailPicEditWindowPos()
        m_ThumbNailPicEditBackColor = RGB(255, 255, 255)

        '3.81
        SetThumbNailDrawStyleInitialPublicVar()

        '3.83
        SetThumbNailMeasurePublicVar()
        SetThumbNailPolePublicVar()
        m_ThumbNailFlagEndRightAngle = True '直角終端
        SetThumbNailMeasurePolePublicVar()
        m_ThumbNailMeasureDecimal = 2

        SetThumbNailLeadStringPublicVar()

        OrgSortString = EnumSortString.MM_LogicalString

        m_GroupTarget = EnumGroupTarget.MM_SelectGroup

        'Ver3.95
        m_FlagOneDriveNoticeNotShow = False
        m_FlagDeviceChange = True

        m_ExcelSaveCommentType = EnumExcelSaveCommentType.MM_Unite
        m_FlagExcelSaveCommentMargine = False

        m_JPEGProgression = 0

        SetfrmPreviewWindowPos()

        m_FlagExcelLineDuplicate = True

        m_FlagPageRollBackCoverPrint = False

        m_FlagEnlargeText = True

        m_FlagFileNameWithExtention = False

        ' The registered-album instance counter is reset and read back before
        ' DeleteAllRegAlbumDataName is called, so this reset happens together with the rest of the
        ' defaults.
        cRegisterAlbum.ResetInstanceNo()
        k = cRegisterAlbum.ReturnInstanceNo()

        cRegisterAlbum.DeleteAllRegAlbumDataName()

        Call SetInitialWheel()
        '1.63
        m_PicSizeUnit = EnumPicSizeUnit.MM_mm

        'Ver1.66
        Call Set撮影日情報()

        'Ver1.66
        Call SetfrmBKBoardSettingWindowPos()


        ' AddInitialSetting runs last, so anything it assigns overrides an earlier assignment of
        ' the same field in this routine.
        Call AddInitialSetting()

    End Sub


    ''' <summary>
    ''' Runs after everything else in RegularOptionalData and only calls SetPrinterAlphaBlendAdjust.
    ''' </summary>
    Private Sub AddInitialSetting()
        SetPrinterAlphaBlendAdjust()
    End Sub

    '（注意）Viewerからの読み込みには使用してない
    Public Sub Swap(ByRef bW As Integer, ByRef bH As Integer)
        ' Exchanges the two ByRef integers through a temporary. CheckJPEGOrientation calls it
        ' after a successful quarter-turn so that the caller's width and height describe the
        ' rotated bitmap.
        Dim iDummy As Integer

        iDummy = bW

        bW = bH
        bH = iDummy

    End Sub

    ''' <summary>
    ''' Returns a bitmap handle adjusted for the orientation code. A zero handle comes straight
    ''' back. Codes 0 and 1, and any code below 0 or above 8, return the input. Codes 2 and 4 call a
    ''' flip and return the same handle, so nothing is freed. Codes 3 and 5 to 8 use the handle
    ''' returned by a rotation. When it is nonzero, the original is released with DeleteObject, and
    ''' for 5 to 8 bW and bH are swapped. When it is zero, the original handle and sizes are kept.
    ''' Callers must stop using the passed handle whenever a different one comes back.
    ''' </summary>
    Private Function CheckJPEGOrientation(ByVal PicFile As String, ByVal hBitmap As Integer, ByVal Orientation As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
        'Ver 1.10 用途　手動回転、BMP作成後のリサイズ後に実行

        Dim FX As Integer
        Dim FY As Integer
        Dim lResult As Integer

        If hBitmap = 0 Then
            Return hBitmap
        End If

        Select Case Orientation
            Case 1, 0
                'Bitmapは読んだままでよい
                CheckJPEGOrientation = hBitmap

            Case 2
                'Y軸鏡像
                lResult = FlipHorizontal(hBitmap, FX, FY)

                CheckJPEGOrientation = hBitmap

            Case 3
                '180度回転
                CheckJPEGOrientation = Rotate180(hBitmap, FX, FY)
                ' Example: code 3 with a successful rotation returns the new handle and deletes
                ' the old one, and the width and height stay unchanged because a half turn keeps
                ' the dimensions.
                If CheckJPEGOrientation <> 0 Then
                    DeleteObject(hBitmap)

                Else
                    CheckJPEGOrientation = hBitmap

                End If

            Case 4
                '縦反転
                lResult = FlipVertical(hBitmap, FX, FY)
                CheckJPEGOrientation = hBitmap

            Case 5
                'Y軸鏡像

                lResult = FlipHorizontal(hBitmap, FX, FY)
                '上に90度回転する
                CheckJPEGOrientation = RotateAnyAngleEx(hBitmap, 270, FX, FY)
                ' For code 5 the flip runs before the rotation, so if the rotation returns zero,
                ' the original handle that comes back has still been flipped.
                If CheckJPEGOrientation <> 0 Then
                    DeleteObject(hBitmap)
                    ' Example: bW 4000 and bH 3000 on entry become bW 3000 and bH 4000 for the
                    ' caller once the rotation succeeds.
                    Call Swap(bW, bH)
                Else
                    CheckJPEGOrientation = hBitmap
                End If
            Case 6
                '上に90度回転する
                CheckJPEGOrientation = Rotate90(hBitmap, FX, FY)
                If CheckJPEGOrientation <> 0 Then
                    DeleteObject(hBitmap)
                    Call Swap(bW, bH)
                Else
                    CheckJPEGOrientation = hBitmap
                End If

            Case 7
                'Y軸鏡像
                lResult = FlipHorizontal(hBitmap, FX, FY)
                '上に90度回転する
                CheckJPEGOrientation = Rotate90(hBitmap, FX, FY)
                ' As with code 5, the flip has already run, so a failed rotation returns the
                ' flipped original handle with the sizes unchanged.
                If CheckJPEGOrientation <> 0 Then
                    DeleteObject(hBitmap)
                    Call Swap(bW, bH)
                Else
                    CheckJPEGOrientation = hBitmap
                End If

            Case 8
                '上に270度度回転する
                CheckJPEGOrientation = RotateAnyAngleEx(hBitmap, 270, FX, FY)
                If CheckJPEGOrientation <> 0 Then
                    DeleteObject(hBitmap)
                    Call Swap(bW, bH)
                Else
                    CheckJPEGOrientation = hBitmap
                End If
            Case Else
                CheckJPEGOrientation = hBitmap

        End Select

    End Function


End Module
End Namespace
