' Program-wide shared state. Enumerations fix the numbers that settings and album files store and
' that combo boxes, menus and tab controls use as positions. Structures describe layouts,
' pictures, resize and GPS data, and Win32 bitmap records for interop. A long list of module-level
' fields is read and written directly by forms and modules. Fields without initializers start at
' language defaults: enums at value 0 (for a few enums not a named member), numbers at 0, and
' arrays and strings at Nothing. The computed members are GetWindowLong, the lazily drawn
' DragCopyCursor and BITMAPINFO.Initialize.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
''' <summary>
''' プログラム全体で共有する変数・定数・列挙型・構造体。
''' Option.ini・Layout.ini・アルバムファイルに数値で保存される列挙型は、保存値と同じ並びにしてある。
''' </summary>
Public Module cPublicVar

#Region "画面モード・表示"
    '画面モード。0〜3 は psBP0/sBP0 等の添字、4 は psTree1(4)/psTree2(4) の添字としても使う。
    Public Enum AlbumModeSelection
        ''' <summary>
        ''' OnlyAlbumMode (5) and AlbumSplitMode (6) fall outside both index ranges, psBP0(3)
        ''' covering 0–3 and psTree1(4) covering 0–4, so these two modes cannot serve as such
        ''' indexes.
        ''' </summary>
        StandardMode = 0
        ThumbnailMode = 1
        AlbumMode = 2
        FolderThumbnailUpDownMode = 3
        ViewerMode = 4
        OnlyAlbumMode = 5
        AlbumSplitMode = 6
    End Enum

    'レイアウトの種類（片面・見開き・片面＋見開き）
    Public Enum LayoutPage
        SinglePage = 0
        DoublePage = 1
        Single_DoublePage = 2
        Multi_Page = 3
    End Enum

    Public Enum EnumThumbNailMode
        MM_ThumbNailMode = 0
        MM_ListMode = 1
        MM_CatalogMode1 = 2
        MM_CatalogMode2 = 3
    End Enum

    'アルバム欄のどこが選択されているか（写真・ヘッダー・フッター・タイトル・コメント・豆図）
    ' 写真・タイトル・コメント・ヘッダー・フッターは書式設定(frmFormat)のタブの順番 0-4 と同じ値
    ' （frmFormat は選択をそのままタブの番号として使う）。何も選ばれていないときは負。
    Public Enum EnumPHFTC
        ''' <summary>
        ''' The tab numbers line up with EnumSSTab: mm_ExComment (2) matches CommentStyle (2) and
        ''' mm_TextFooter (4) matches FooterStyle (4). mm_ExMamezu (5) has no matching tab, and
        ''' mm_None (-1) is the only negative member.
        ''' </summary>
        mm_None = -1
        mm_ExPic = 0
        mm_ExTitle = 1
        mm_ExComment = 2
        mm_TextHeader = 3
        mm_TextFooter = 4
        mm_ExMamezu = 5
    End Enum

    'アルバムのテキスト欄の種類
    Public Enum TextBoxType
        TitleType = 0
        CommentType = 1
        HeaderType = 2
        FooterType = 3
    End Enum

    '写真をどこから表示・編集しているか
    Public Enum PicFromWhere
        mm_Thumbnail = 0
        mm_Album = 1
        mm_CommentInfo = 2
        mm_frmThumbNailPicEdit = 3
    End Enum

    Public Enum DisplayPic
        MM_Thumbnail = 0
        MM_Album = 1
    End Enum

    'ドラッグ中のマウスの状態（VB6 の vbEnter/vbLeave/vbOver と同じ値）
    Public Enum DragOverState
        mm_vbEnter = 0
        mm_vbLeave = 1
        mm_vbOver = 2
    End Enum

    '起動時に渡されたファイルの種類
    Public Enum BootFileType
        ''' <summary>
        ''' MM_NONETYPE is 0, so fields of this type read as "no file" until they are assigned.
        ''' </summary>
        MM_NONETYPE = 0
        MM_PICTYPE = 1
        MM_ALBUMTYPE = 2
        MM_ALBUMBACKUP = 3
    End Enum

    Public Enum EnumAlbumDataKind
        MM_AlbumData = 0
        MM_AlbumTemplate = 1
    End Enum

    Public Enum EnumBackUpMethod
        MM_EasyBackUp = 0
        MM_FullBackUp = 1
    End Enum

    Public Enum EnumCloseDialogReason
        MM_OK = 0
        MM_Cancel = 1
    End Enum

    'オブジェクトの書式のどの項目を変えるか
    Public Enum EnumDrawStyle
        MM_LineColor = 0
        MM_LineWeight = 1
        MM_LineStyle = 2
        MM_BrushColor = 3
        MM_FontColor = 4
        MM_FontName = 5
        MM_FontSize = 6
        MM_FontBold = 7
        MM_ULine = 8
        MM_AlignH = 9
        MM_AlignV = 10
        MM_BeginArrowHeadStyle = 11
        MM_BeginArrowHeadSize = 12
        MM_EndArrowHeadStyle = 13
        MM_EndArrowHeadSize = 14
    End Enum

    'リサイズ後ファイル名の付け方（ComboFix の並び：先頭）
    Public Enum EnumFix
        MM_Prefix = 0
    End Enum

    Public Enum EnumGroupTarget
        MM_SelectGroup = 0
        MM_AllGroup = 1
    End Enum

    '目次の内容
    Public Enum EnumIndexContents
        MM_Page = 0
        MM_String = 1
    End Enum

    Public Enum EnumIndexSize
        MM_Standard = 0
        MM_Large = 1
    End Enum

    '印刷・Excel 出力の種類（片面・見開き・袋とじ）
    Public Enum EnumOutPutType
        ''' <summary>
        ''' The numbers match cPrinterSetting.PrintType member for member (single 0, double 1,
        ''' folder 2), so a value converted through Integer keeps its meaning.
        ''' </summary>
        mm_Single = 0
        mm_Double = 1
        mm_Folder = 2
    End Enum

    Public Enum EnumPageMoveWhere
        MM_MoveForward = 0
        MM_MoveBackward = 1
    End Enum

    Public Enum EnumPicMovePos
        MM_Option = 0
        MM_MoveForward = 1
    End Enum

    '写真サイズの単位（ComboPicSizeUnit の並び：mm, pixel）
    Public Enum EnumPicSizeUnit
        MM_mm = 0
        MM_pixel = 1
    End Enum

    'リサイズ後のファイルサイズの決め方
    Public Enum EnumResizedFileSizeType
        MM_None = 0
        MM_SaveQuality = 1
        MM_SaveFileSize = 2
    End Enum

    'リサイズ後の保存先
    Public Enum EnumSaveFolder
        MM_SameFolder = 0
        MM_SameNewFolder = 1
        MM_AnotherFolder = 2
    End Enum

    'リサイズ後のファイル名
    Public Enum EnumSaveName
        MM_SameName = 0
        MM_Alias = 1
    End Enum

    'フォルダ内の写真の並べ方
    ' In the order of the sort menu (mnuSortItem0名前順 … mnuSortItem5ソートなし) and of
    ' ComboSortItem, which the value indexes (Thumbnail.CheckMenuSortBy).
    Public Enum EnumSortMethod
        ''' <summary>
        ''' Example: mm_SortbyFileSize (3) corresponds to mnuSortItem3 and ComboSortItem position 3,
        ''' and mm_SortNone (5) is the last item. Inserting a member would shift every later value
        ''' and break that correspondence.
        ''' </summary>
        mm_SortbyFileName = 0
        mm_SortbyPictureDate = 1
        mm_SortbyFileDate = 2
        mm_SortbyFileSize = 3
        mm_SortbyFileExt = 4
        mm_SortNone = 5
    End Enum

    'JPEG の色差サンプリング
    Public Enum EnumSubSampling
        MM_444 = 0
        MM_422 = 1
    End Enum

    'マウスホイールに割り当てる動作
    Public Enum EnumWheelKind
        MM_None = 0
        MM_TateScroll = 1
        MM_PicPageMove = 2
        MM_PicScale = 3
    End Enum

    Public Enum TargetSelect
        MM_AllPics = 0
        MM_SelectedPics = 1
    End Enum

    'コンボリューション（ぼかし・シャープ）の形状
    Public Enum CONVOLUTION_TYPE
        CONV_SOFT04 = 0
        CONV_SOFT06 = 1
        CONV_SHARP04 = 2
        CONVO_SHARPEx = 3
    End Enum

    'Excel のバージョン（EnumExcelVersion と同じ値の並び）
    Public Enum ExcelVersionSelection
        ''' <summary>
        ''' mmMSOffice2007 = 1 equals EnumExcelVersion.mm_Excel2007, so converting through Integer
        ''' maps one to the other. Value 0 has no member in this enum.
        ''' </summary>
        mmMSOffice2007 = 1
    End Enum

    Public Enum EnumExcelVersion
        ''' <summary>
        ''' mm_Excel97 is 0, which is the value m_ExcelVersion holds until a setting is assigned.
        ''' </summary>
        mm_Excel97 = 0
        mm_Excel2007 = 1
        mm_Excel2016Over = 2
    End Enum

    'frmFormat のタブ（TabControl のタブの並び）
    Public Enum EnumSSTab
        ''' <summary>
        ''' Same numbers as the first five members of EnumPHFTC, with PageStyle (0) where that enum
        ''' has mm_ExPic (0).
        ''' </summary>
        PageStyle = 0
        TitleStyle = 1
        CommentStyle = 2
        HeaderStyle = 3
        FooterStyle = 4
    End Enum

    'PicNumCount の範囲
    Public Enum EnumZone
        m_InfoTC = 0
    End Enum

    'LayoutEdit のレイアウト番号（タブ番号）
    Public Enum enumLayoutNumber
        ''' <summary>
        ''' layout_1 to layout_4 span 0–3, exactly the first dimension of tmStyle(3, 5, 9) and
        ''' tmLayoutName(3, 5, 9).
        ''' </summary>
        layout_1 = 0
        layout_2 = 1
        layout_3 = 2
        layout_4 = 3
    End Enum

    Public Enum GWL_nIndex
        GWL_STYLE = -16
    End Enum

    ''' <summary>
    ''' Typed wrapper over User32.GetWindowLongA. The enum argument is passed as its Integer value
    ''' (e.g. GWL_STYLE as -16), and the 32-bit result is returned unchanged.
    ''' </summary>
    Public Function GetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As GWL_nIndex) As Integer
        Return User32.GetWindowLongA(hwnd, CInt(nIndex))
    End Function

    Public Const ERR_SUCCESS As Integer = 0
    ''' <summary>
    ''' Windows message number &amp;H219 (537 decimal), which Windows sends to top-level windows
    ''' when the device configuration changes.
    ''' </summary>
    Public Const WM_DEVICECHANGE As Integer = &H219
#End Region

#Region "列挙型"
    Public Enum EnumAlbumAdd
        MM_Forward = 0
        MM_Backward = 1
    End Enum

    'アルバムへ追加する写真のリサイズ方法
    Public Enum EnumAlbumResizeMethod
        MM_Standard = 0
        MM_Auto = 1
        MM_User = 2
    End Enum

    'アルバムデータ一覧の列数（値は列数）
    Public Enum EnumColStyle
        ''' <summary>
        ''' Each value equals its column count, so CInt(MM_5Col) is 5 with no lookup needed.
        ''' </summary>
        MM_1Col = 1
        MM_3Col = 3
        MM_5Col = 5
    End Enum

    Public Enum EnumColorSelect
        mm_FontColor = 0
        mm_BorderColor = 1
    End Enum

    Public Enum EnumDisplayStyle
        MM_PictureStyle = 0
        MM_PageStyle = 1
    End Enum

    Public Enum EnumExcelSaveCommentType
        MM_Unite = 0
    End Enum

    Public Enum EnumFillStyle
        MM_SOLID = 0
        MM_HATCH = 1
    End Enum

    'レイアウト変更の対象
    Public Enum EnumLayoutChangeKind
        MM_SelectedOnePic = 0
        MM_SelectedOnePage = 1
        MM_SelectedMultiPage = 2
        MM_AllPicBeforeSelectedPic = 3
        MM_AllPicAfterSelectedPic = 4
    End Enum

    Public Enum EnumLayoutSettingChangeFromWhere
        MM_ChangeFromButton = 0
        MM_ChangeFromMenu = 1
        MM_ChangeFromAddPic = 2
    End Enum

    Public Enum EnumLogoSettingKind
        MM_None = 0
        MM_Logo = 1
    End Enum

    Public Enum EnumOutPut
        MM_Print = 0
        MM_Excel = 1
    End Enum

    Public Enum EnumPageRollPageFolder
        MM_PageRoll = 0
        MM_PageFolder = 1
    End Enum

    Public Enum EnumPhotomasterInfoKind
        MM_Running = 0
        MM_Boot = 1
    End Enum

    Public Enum EnumPoleKind
        MM_LinkPole = 0
        MM_MeasurePole = 1
    End Enum

    Public Enum EnumPoleLinkSelect
        MM_SingleLinkPole = 0
        MM_MultipleLinkPole = 1
    End Enum

    Public Enum EnumReNameFileSelect
        mm_ThumbNailSelect = 0
        mm_AllSelect = 1
    End Enum

    Public Enum EnumRecentAlbumFolderDeleteKind
        MM_None = 0
        MM_ALLRecentAlbumFolder = 1
        MM_NotExistRecentAlbumFolder = 2
    End Enum

    Public Enum EnumRegLogoKind
        MM_OwnRegLogo = 0
        MM_AlbumSavedLogo = 1
    End Enum

    Public Enum EnumResizeSettingFrom
        MM_PicResizeSetting = 0
        MM_PanoramaResizeSetting = 1
    End Enum

    Public Enum EnumSettingDialogFrom
        mm_FromAlbumForm = 0
        mm_FromLayoutEdit = 1
        mm_FromPicReg = 2
    End Enum

    Public Enum EnumSheet
        mm_OneSheet = 0
        mm_GroupEveryFile = 1
        mm_EverySheet = 2
    End Enum

    Public Enum EnumSlideShowKind
        MM_Halt = 0
        MM_Forward = 1
        MM_Backward = 2
    End Enum

    Public Enum EnumSortKind
        MM_title = 0
        MM_PicName = 1
        MM_SATUEIBI = 2
        MM_LastWriteTime = 3
    End Enum

    Public Enum EnumSortOrder
        MM_AscendingOrder = 0
        MM_DescendingOrder = 1
    End Enum

    Public Enum EnumSortString
        MM_Dictionary = 0
        MM_LogicalString = 1
    End Enum

    Public Enum EnumTagColor
        MM_Yellow = 0
        MM_Red = 1
    End Enum

    Public Enum EnumTagSize
        MM_Standard = 0
        MM_Small = 1
    End Enum

    Public Enum EnumThumbNailPrintYOHAKU
        MM_ZEROYOHAKU = 0
        MM_STANDARDYOHAKU = 1
    End Enum

    'ツールバーのボタンの大きさ（値はピクセル数）
    Public Enum EnumToolBarSize
        MM_16 = 16
    End Enum

    Public Enum EnumWhatPicToFit
        MM_ThisPic = 0
        MM_AllAlbumPic = 1
    End Enum

    '名前の変更・新しいフォルダの作成をどこから始めたか
    Public Enum MessageFrom
        mm_ThumbNailFileRename = 0
        mm_ListThumbNailFileRename = 1
        mm_ThumbnailFolderRename = 2
        mm_ListThumbNailFolderReName = 3
        mm_TV1FolderReName = 4
        mm_TV2FolderRename = 5
        mm_ThumbnailMakeNewFolder = 6
        mm_ListThumbNailNewFolder = 7
        mm_TV1MakeNewFolder = 8
        mm_TV2MakeNewFolder = 9
        mm_TV2ButtonMakeNewFolder = 10
        mm_GroupRename = 11
        mm_AlbumDataRename = 12
    End Enum

    '写真のコピー・移動・貼り付けの元
    Public Enum picStatusFrom
        MM_FileCopy = 0
        MM_FileSave = 1
        MM_ThumbnailPicCopy = 2
        MM_ThumbnailPicMove = 3
        MM_MultiPicCopy = 4
        MM_MultiPicPaste = 5
    End Enum

    'アルバムの写真を削除するか、サムネイル欄の写真を削除するか
    Public Enum EnumDeleteSelect
        MM_ThumbNailPicture = 0
        MM_AlbumPicture = 1
    End Enum

    '位置情報を表示するツール（MM_GoogleEarth は指定なし）
    Public Enum DisplayTool
        MM_GoogleEarth = 0
        MM_Google_Earth = 1
        MM_Google_Map = 2
    End Enum

    '付箋設定画面に渡す種類（新規・変更）
    Public Enum EnumTagKind
        MM_NewAdd = 0
        MM_Change = 1
    End Enum

    'アルバムグループのコピー・移動
    Public Enum EnumGroupOperation
        MM_Copy = 0
        MM_Move = 1
    End Enum

    '写真を枠に合わせる方法（左右を切り取る／引き伸ばす）
    Public Enum EnumHowPicToFit
        MM_SideCut = 0
        MM_Stretch = 1
    End Enum

    '設定ファイルの書き出し・読み込み
    Public Enum EnumSettingFileReadWrite
        MM_Write = 0
        MM_Read = 1
    End Enum
#End Region

#Region "構造体"
    'レイアウトの文字の書式
    Public Structure LayoutFont
        ''' <summary>
        ''' A structure, so assigning it copies every field. Changing tmTitleFont on a local
        ''' StyleInfo copy leaves tmStyle untouched until the copy is written back.
        ''' </summary>
        Public tmFontName As Integer
        Public tmFontBold As Boolean
        Public tmFontSize As Integer
        Public tmFontColor As Integer
        Friend tmAlignH As mObjectCommon.nAlignH
        Friend tmAlignV As mObjectCommon.nAlignV
        Public tmULine As Boolean
        Public tmStyle1 As Integer
        Public tmStyle2 As Integer
        Public tmStyleColor As Integer
    End Structure

    'ヘッダー・フッターのロゴの表示
    Public Structure LogoInfo
        Public LogoHeight As Single
        Public FlagShow As Boolean
        Friend AlignH As mObjectCommon.nAlignH
        Friend AlignV As mObjectCommon.nAlignV
    End Structure

    '1 つのレイアウト（tmStyle(レイアウト番号, 写真枚数, 用紙)）
    Public Structure StyleInfo
        ''' <summary>
        ''' A value type holding six LayoutFont and two LogoInfo values inline. Reading tmStyle(i,
        ''' j, k) into a variable copies all of them, so edits must be assigned back to the array
        ''' element. Its String fields are Nothing, not empty, until assigned.
        ''' </summary>
        Public tmTatenum As Integer
        Public tmYokonum As Integer
        Public tmHeadH As Integer
        Public tmFootH As Integer
        Public tmTitleH As Integer
        Public tmCommentH As Integer
        Public tmHPV As Integer
        Public tmFPV As Integer
        Public tmPPV As Integer
        Public tmPPH As Integer
        Public tmPCV As Integer
        Public tmPCH As Integer
        Public tmPTV As Integer
        Public tmTCV As Integer
        Public tmnRatio As Single
        Public tmPhotoMin As Integer
        Public tmCommentMinW As Integer
        Public tmCommentMaxW As Integer
        Public tmFlagTitle As Boolean
        Public tmFlagComment As Boolean
        Public tmFlagHeader As Boolean
        Public tmFlagFooter As Boolean
        Public tmYohakuShow As Boolean
        Public tmKeisenShow As Boolean
        Public tmKeisenStyle2 As Integer
        Public tmMamezuShow As Boolean
        Public tmTitleAutoSize As Boolean
        Public tmHeaderAutoSize As Boolean
        Public tmFooterAutoSize As Boolean
        Public tmPicFont As LayoutFont
        Public tmMamezuFont As LayoutFont
        Public tmTitleFont As LayoutFont
        Public tmCommentFont As LayoutFont
        Public tmHeaderFont As LayoutFont
        Public tmFooterFont As LayoutFont
        Public tmHeaderLogoinfo As LogoInfo
        Public tmFooterLogoinfo As LogoInfo
        Public tmTitleShowSelect As Integer
        Public tmCommentShowSelect As Integer
        Public tmFileExtention As Integer
        Public tmPictureDateFormat As Integer
        Public tmFlagDatePrefix As Boolean
        Public tmstrDatePrefix As String
        Public tmstrPicNumFormatLeft As String
        Public tmstrPicNumFormatRight As String
        Public tmPicStartNum As Integer
        Public tmPicNumFormat As Integer
    End Structure

    'InitialInfo.ini の 1 レイアウト分（写真情報の表示の初期値）
    Public Structure InitialInfo
        ''' <summary>
        ''' Repeats the last ten fields of StyleInfo, from tmTitleShowSelect to tmPicNumFormat, with
        ''' identical names and types, so values can be copied field by field in either direction.
        ''' tmFlagSettingDone is the only extra field.
        ''' </summary>
        Public tmTitleShowSelect As Integer
        Public tmCommentShowSelect As Integer
        Public tmFileExtention As Integer
        Public tmPictureDateFormat As Integer
        Public tmFlagDatePrefix As Boolean
        Public tmstrDatePrefix As String
        Public tmstrPicNumFormatLeft As String
        Public tmstrPicNumFormatRight As String
        Public tmPicStartNum As Integer
        Public tmPicNumFormat As Integer
        Public tmFlagSettingDone As Boolean
    End Structure

    '1 ページのレイアウト（tmStyle の添字）
    Public Structure PageInfo
        Public tmLayoutStyle As Integer
        Public tmSelectedPicSheetNum As Integer
        Public tmFlagSelectedPaper As Integer
    End Structure

    '用紙ごとの写真番号の表示
    Public Structure NumberInformation
        ''' <summary>
        ''' tmNumberInfomation(9) holds ten of these, the same 0–9 range as the paper index of
        ''' tmStyle.
        ''' </summary>
        Public tmFlagShowNumber As Boolean
        Public tmFlagTBSelect As Boolean
        Public tmFlagPosition As Integer
        Public tmTBSpace As Single
        Public tmLRSpace As Single
        Public tmNumFontName As Integer
        Public tmNumFontSize As Integer
    End Structure

    'グループ名（表紙・グループ見出し）の書式。ダイアログでは値のコピーを編集して書き戻す。
    Public Structure GroupTitle
        Public GroupTitleOuterLineIndex As Integer
        Public GroupTitleOuterLineBoldIndex As Integer
        Public GroupTitleFontNameIndex As Integer
        Public GroupTitleFontSizeIndex As Integer
        Public GroupTitleFontBoldIndex As Integer
        Public GroupTitleUnderLineIndex As Integer
        Friend GroupTitleAlignHIndex As mObjectCommon.nAlignH
        Public GroupTitleAlignVIndex As Integer
        Public FlagGroupTilePrintOrientation As Integer
    End Structure

    '付箋・見出し
    Public Structure TagIndexInfo
        ''' <summary>
        ''' Zero defaults make a new value MM_Yellow and MM_Standard, with all Booleans False, all
        ''' Integers 0 and both strings Nothing.
        ''' </summary>
        Public tmpFlagIndexShow As Boolean
        Public tmpIndexString As String
        Public tmpFlagTagShow As Boolean
        Public tmpTagMessage As String
        Public tmpTagColor As EnumTagColor
        Public tmpTagSize As EnumTagSize
        Public tmpTagFontName As Integer
        Public tmpTagFontSize As Integer
        Public tmpTagFontBold As Boolean
        Public tmpTagFontColorIndex As Integer
    End Structure

    'アルバムの写真 1 枚の情報
    Public Structure AlbumPicInfo
        ''' <summary>
        ''' Holds TagIndexInfo by value, so assigning one AlbumPicInfo to another copies the tag
        ''' settings as well.
        ''' </summary>
        Public PicName As String
        Public PicOrgFilePath As String
        Public FlagExcludePicNum As Boolean
        Public FlagPicStretch As Boolean
        Public tmpTagIndexInfo As TagIndexInfo
    End Structure

    'アルバムの写真のサムネイル
    Public Structure AlbumThumbBitmap
        Public hBitmap As Integer
        Public strFileName As String
    End Structure

    Public Structure HeaderFooterLogoInfo
        Public HeaderLogoInfo As AlbumThumbBitmap
        Public FooterLogoInfo As AlbumThumbBitmap
    End Structure

    '切り取った写真 1 枚分
    Public Structure CutPictureInfo
        ''' <summary>
        ''' Title and comment are each kept twice, as plain and as RTF strings. The two SizeF fields
        ''' stay 0 by 0 until assigned.
        ''' </summary>
        Public PicNum As Integer
        Public PicName As String
        Public TitleString As String
        Public CommentString As String
        Public RTFTitleString As String
        Public RTFCommentString As String
        Public MamezuPicName As String
        Public MamezuSize As Integer
        Public FlagMamezuShow As Boolean
        Public PicRectSize As SizeF
        Public MamezuRectSize As SizeF
        Public tmpAlbumTempDataFolderPath As String
    End Structure

    Public Structure PageMoveInfo
        Public PageSrcFrom As Integer
        Public PageSrcTo As Integer
        Public PageDest As Integer
        Public PageDestGroupIndex As Integer
        Public PageMoveWhere As EnumPageMoveWhere
    End Structure

    'アルバム欄の写真の並べ替え
    Public Structure SortInfo
        ''' <summary>
        ''' A default SortInfo is MM_title, MM_AscendingOrder and MM_Dictionary, the 0 member of
        ''' each enum.
        ''' </summary>
        Public SortKind As EnumSortKind
        Public SortOrder As EnumSortOrder
        Public SortString As EnumSortString
    End Structure

    '一覧表示の並べ替え列
    Public Structure SorterInfo
        ''' <summary>
        ''' SortOrder here names a different type from the EnumSortOrder used by SortInfo.
        ''' </summary>
        Public Column As Integer
        Public SortOrder As SortOrder
    End Structure

    Public Structure Sky_eyeInstallInfo
        Public Sky_eyeInstallKind As EnumSky_eyeInstallKind
        Public OldSky_eyeVersionName As String
        Public NewSky_eyeVersionName As String
    End Structure

    Public Structure LogicalStringSortInfo
        Public PicNum As Integer
        Public strFileName As String
    End Structure

    '塗りつぶしと枠線
    Public Structure FillBorderOption
        ''' <summary>
        ''' Defaults: no fill, MM_SOLID style, no border, and every colour and index field 0.
        ''' </summary>
        Public FlagFill As Boolean
        Public FillStyle As EnumFillStyle
        Public FillColor As Integer
        Public HATCHStyle As Integer
        Public FlagDrawBorder As Boolean
        Public BorederLineColor As Integer
        Public BorderLineWeightIndex As Integer
    End Structure

    '写真 1 種類分のリサイズ条件
    Public Structure ResizeSetting
        Public OptionIndex As Integer
        Public bW As Integer
        Public bH As Integer
        Public IntRatioIndex As Integer
        Public FlagLockAspectRatio As Boolean
        Public FlagResizeOverDisable As Boolean
        ''' <summary>
        ''' A new ResizeSetting starts with MM_None (0) here and with 0 in both SaveQuality and
        ''' SaveFileSize.
        ''' </summary>
        Public SelectFileSizeType As EnumResizedFileSizeType
        Public SaveQuality As Single
        Public SaveFileSize As Single
    End Structure

    '通常写真とパノラマ写真のリサイズ条件と保存先
    Public Structure UnitedResizeSetting
        ''' <summary>
        ''' Carries two independent ResizeSetting values inline, plus target, destination and
        ''' file-type choices. OptionTargetIndex, OptionSaveIndex and OptionSaveNameIndex default to
        ''' MM_AllPics, MM_SameFolder and MM_SameName, and the path strings default to Nothing.
        ''' </summary>
        Public PicResizeSetting As ResizeSetting
        Public PanoramaResizeSetting As ResizeSetting
        Public FlagPanoramaSetting As Boolean
        Public FlagDisplayPic As DisplayPic
        Public OptionTargetIndex As TargetSelect
        Public FlagIncludeSubFolder As Boolean
        Public OptionSaveIndex As EnumSaveFolder
        Public OptionSaveNameIndex As EnumSaveName
        Public FixIndex As EnumFix
        Public strFix As String
        Public AnotherFolderPath As String
        Public VirtualSavePath As String
        Public FlagJPG As Boolean
        Public FlagBMP As Boolean
        Public FlagTIF As Boolean
        Public FlagPNG As Boolean
        Public FlagTimeStampOn As Boolean
    End Structure

    'EXIF に書き込む GPS 情報（有理数は分子・分母）
    Public Structure GPSDATA
        ''' <summary>
        ''' Worked example of the numerator/denominator pairs: 35° 30' 12.5" is stored as LatDegnum
        ''' 35 / LatDegdenom 1, LatMinnum 30 / LatMindenom 1, and LatSecnum 125 / LatSecdenom 10.
        ''' </summary>
        Public version1 As Byte
        Public version2 As Byte
        Public version3 As Byte
        Public version4 As Byte
        Public piLatRef As Integer
        Public LatDegnum As Integer
        Public LatDegdenom As Integer
        Public LatMinnum As Integer
        Public LatMindenom As Integer
        Public LatSecnum As Integer
        Public LatSecdenom As Integer
        Public piLonRef As Integer
        Public LonDegnum As Integer
        Public LonDegdenom As Integer
        Public LonMinnum As Integer
        Public LonMindenom As Integer
        Public LonSecnum As Integer
        Public LonSecdenom As Integer
        Public Altitudenum As Integer
        Public Altitudedenom As Integer
        Public piImageDirectionRef As Integer
        Public ImageDirectionnum As Integer
        Public ImageDirectiondenom As Integer
    End Structure

    'Win32 の BITMAP（GetObject で受け取る）
    <StructLayout(LayoutKind.Sequential)>
    Public Structure BitmapEx
        ''' <summary>
        ''' Sequential layout keeps the fields in declaration order, so GetObject can fill them as a
        ''' Win32 BITMAP. bmWidthBytes is the byte length of one scan line.
        ''' </summary>
        Public bmType As Integer
        Public bmWidth As Integer
        Public bmHeight As Integer
        Public bmWidthBytes As Integer
        Public bmPlanes As Short
        Public bmBitsPixel As Short
        Public bmBits As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BITMAPINFOHEADER
        ''' <summary>
        ''' Nine Integers and two Shorts make 40 bytes, the value biSize must carry before GDI reads
        ''' the header. biCompression takes BI_RGB for uncompressed pixels, and a negative biHeight
        ''' means rows run top-down.
        ''' </summary>
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RGBQUAD
        ''' <summary>
        ''' Blue comes first, as in the Win32 colour-table entry; each entry is 4 bytes.
        ''' </summary>
        Public rgbBlue As Byte
        Public rgbGreen As Byte
        Public rgbRed As Byte
        Public rgbReserved As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BITMAPINFO
        Public bmiHeader As BITMAPINFOHEADER
        ''' <summary>
        ''' The marshaler copies a fixed 256 entries, so the array must hold 256 elements. A new
        ''' BITMAPINFO has bmiColors = Nothing and needs Initialize first. The whole structure
        ''' marshals as 40 + 256 × 4 = 1064 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)>
        Public bmiColors() As RGBQUAD

        'カラーテーブル（256 色分）を確保する
        Public Sub Initialize()
            ' Bound 255 gives indexes 0 to 255. Calling this again discards any colours already
            ' set, because ReDim without Preserve reallocates the array.
            ReDim bmiColors(255)
        End Sub
    End Structure
#End Region

#Region "変数"
    ''' <summary>
    ''' The element type is Object, so member calls on elements of these arrays bind at run time,
    ''' which Option Strict Off permits. Each array is Nothing until its first ReDim.
    ''' </summary>
    Public AlbumAddLineObject() As Object
    Public AlbumArrowObject() As Object
    Public AlbumBracketsObject() As Object
    Public AlbumClipPicObject() As Object
    Public AlbumCurlyBraceObject() As Object
    Public AlbumEllipseObject() As Object
    Public AlbumGroupObject() As Object
    Public AlbumLeadObject() As Object
    Public AlbumLeftBracketObject() As Object
    Public AlbumLineBalloonObject() As Object
    Public AlbumLineObject() As Object
    Public AlbumMeasureObject() As Object
    Public AlbumPoleObject() As Object
    Public AlbumPolygonObject() As Object
    Public AlbumRectObject() As Object
    Public AlbumTateTextBoxObject() As Object
    Public AlbumYokoTextBoxObject() As Object
    ''' <summary>
    ''' These conversion factors start at 0, so any conversion made before they are assigned
    ''' produces 0.
    ''' </summary>
    Public CMillToPixelX As Single
    Public CMillToPixelY As Single
    Public CPixelToMillX As Single
    Public CPixelToMillY As Single
    Public CPixelToTwipY As Single
    Public CPointToPixelX As Single
    Public CPointToPixelY As Single
    Public CPointToTwip As Single
    ''' <summary>
    ''' CommentArray, TitleArray, HeaderArray, FooterArray, PicArray and their RTF counterparts are
    ''' dynamic arrays and stay Nothing until ReDim. UBound on a Nothing array throws.
    ''' </summary>
    Public CommentArray() As String
    ''' <summary>
    ''' Ten slots, indexes 0–9, the same bounds as CoverItemIndex(9) and FlagCoverShowCheck(9).
    ''' </summary>
    Public CoverContents(9) As String
    Public CoverContentsAlignIndex As Integer
    Public CoverContentsFontBoldIndex As Integer
    Public CoverContentsFontNameIndex As Integer
    Public CoverContentsFontSizeIndex As Integer
    Public CoverContentsUnderLineIndex As Integer
    Public CoverContentsWidthIndex As Integer
    Public CoverItemAlignIndex As Integer
    Public CoverItemCandidates() As String
    Public CoverItemFontBoldIndex As Integer
    Public CoverItemFontNameIndex As Integer
    Public CoverItemFontSizeIndex As Integer
    Public CoverItemIndex(9) As Integer
    Public CoverItemUnderLineIndex As Integer
    Public CoverItemWidthIndex As Integer
    Public CoverOuterLineBoldIndex As Integer
    Public CoverOuterLineIndex As Integer
    Public CoverTitleCandidates() As String
    Public CoverTitleFontBoldIndex As Integer
    Public CoverTitleFontNameIndex As Integer
    Public CoverTitleFontSizeIndex As Integer
    Public CoverTitleIndex As Integer
    Public CoverTitleUnderLineIndex As Integer
    Public CutAlbumPicInfo As AlbumPicInfo
    Public CutAlbumThumbBitmap As Integer
    Friend CutPicAlignH As mObjectCommon.nAlignH
    Friend CutPicAlignV As mObjectCommon.nAlignV
    Friend CutPicSizeRate As cPicSizeRate.EnumPicSizeRate
    ''' <summary>
    ''' Dmargin, Lmargin, Rmargin and Umargin are each ten Singles with indexes 0–9, matching the
    ''' tmNumberInfomation(9) bound.
    ''' </summary>
    Public Dmargin(9) As Single
    'ドラッグでコピーするときのカーソル（矢印に＋の箱）。最初に使うときに作る。
    Private m_DragCopyCursor As Cursor
    ''' <summary>
    ''' Built once and cached in m_DragCopyCursor. If any drawing step throws, Cursors.Default is
    ''' cached instead, so later reads return the plain cursor without retrying.
    ''' </summary>
    Public ReadOnly Property DragCopyCursor As Cursor
        Get
            If m_DragCopyCursor Is Nothing Then
                Try
                    ' 32 by 32 pixels, the standard cursor size.
                    Dim bmp As New Bitmap(32, 32)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        ' A transparent background leaves only the arrow and the box visible.
                        g.Clear(Color.Transparent)
                        ' A seven-point arrow outline with its tip at the top-left corner (0, 0),
                        ' filled white and then outlined in black.
                        Dim arrow() As Point = {New Point(0, 0), New Point(0, 16), New Point(4, 12), New Point(7, 18), New Point(9, 17), New Point(6, 11), New Point(11, 11)}
                        g.FillPolygon(Brushes.White, arrow)
                        g.DrawPolygon(Pens.Black, arrow)
                        ' A 10 by 10 box covering x 12–22 and y 18–28, below and right of the
                        ' arrow. The two lines that follow cross at (17, 23), the box centre, to
                        ' form the plus sign.
                        g.FillRectangle(Brushes.White, 12, 18, 10, 10)
                        g.DrawRectangle(Pens.Black, 12, 18, 10, 10)
                        g.DrawLine(Pens.Black, 15, 23, 19, 23)
                        g.DrawLine(Pens.Black, 17, 21, 17, 25)
                    End Using
                    ' GetHicon turns the finished bitmap into an icon handle, which the Cursor
                    ' wraps.
                    m_DragCopyCursor = New Cursor(bmp.GetHicon())
                Catch
                    m_DragCopyCursor = Cursors.Default
                End Try
            End If
            Return m_DragCopyCursor
        End Get
    End Property
    Public FlagCoverPrintOrientation As Integer
    Public FlagCoverShowCheck(9) As Boolean
    Public FlagPrintPreviewFormShown As Boolean
    Public FooterArray() As String
    Public FooterLogoFolder As String
    Public HeaderArray() As String
    Public HeaderLogoFolder As String
    '最後の写真番号（cAlbum1.PictureRenewal では LastPicNum() と書かれているのでプロパティにしてある）
    Public Property LastPicNum As Integer
    Public LayoutSettingChangeFromWhere As EnumLayoutSettingChangeFromWhere
    Public LayoutStyle As Integer
    ''' <summary>
    ''' Starts at SinglePage (0), as do OrgLayoutType and m_FormerLayoutType.
    ''' </summary>
    Public LayoutType As LayoutPage
    Public Lmargin(9) As Single
    Public OptWH As Boolean
    Public OrgFlagMode As AlbumModeSelection
    Public OrgFlagSortOrder As Boolean
    Public OrgLayoutType As LayoutPage
    Public OrgSortMethodType As EnumSortMethod
    Public OrgSortString As EnumSortString
    Public OrgThumbNailMode As EnumThumbNailMode
    Public PhotomasterInfoKind As EnumPhotomasterInfoKind
    Public PicArray() As String
    Public PicNumStorage() As Integer
    Public RGBGrayColor As Integer
    Public RTFCommentArray() As String
    Public RTFFooterArray() As String
    Public RTFHeaderArray() As String
    Public RTFTitleArray() As String
    Public RegFooterLogoFolder As String
    Public RegHeaderLogoFolder As String
    ''' <summary>
    ''' 21 rows by 6 columns of strings; the column bound 5 matches m_RegWordGroupName(5).
    ''' </summary>
    Public RegWordArray(20, 5) As String
    Public ResizeSettingFrom As EnumResizeSettingFrom
    Public Rmargin(9) As Single
    Public TitleArray() As String
    Public Umargin(9) As Single
    Public UserPaperPrinterDeviceName As String
    Public emDisplayPic As DisplayPic
    Public empicStatusFrom As picStatusFrom
    Public mUserTate As Single
    Public mUserYoko As Single
    Public m_AddLineColorIndex As Integer
    Friend m_AddLinePenStyle As cPenStyle
    Public m_AddLineWeightIndex As Integer
    ''' <summary>
    ''' Starts at MM_Forward (0) until assigned.
    ''' </summary>
    Public m_AlbumAddWhere As EnumAlbumAdd
    Public m_AlbumCtrlWheel As EnumWheelKind
    Public m_AlbumDataKind As EnumAlbumDataKind
    Public m_AlbumFontColorIndex As Integer
    Public m_AlbumFrameSaveAs As Boolean
    Public m_AlbumPicInfo() As AlbumPicInfo
    Public m_AlbumResizeAutoSetting As ResizeSetting
    Public m_AlbumResizeAuto_UserSetting As EnumAlbumResizeMethod
    Public m_AlbumResizeStandardSetting As ResizeSetting
    Public m_AlbumResizeUserSetting As ResizeSetting
    Public m_AlbumSaveAs As Boolean
    Public m_AlbumShiftWheel As EnumWheelKind
    Public m_AlbumTempDataFolderPath As String
    Public m_AlbumTempDataParentFolderPath As String
    Public m_AlbumTemplateFolderPath As String
    Public m_AlbumTemplateVirtualFolderPath As String
    Public m_AlbumThumbBitmap() As AlbumThumbBitmap
    Public m_AlbumThumbNailSize As EnumAlbumThumbNailSize
    Public m_AlbumWheel As EnumWheelKind
    Public m_AutoLevelCorrectTargetFilePath As String
    Public m_BackUpIntervalIndex As Integer
    Public m_BackUpMethod As EnumBackUpMethod
    Public m_BlurZone As Integer
    Friend m_BracketDrawStyle As mObjectCommon.DrawStyle
    ''' <summary>
    ''' Starts at mm_OneSheet (0) until assigned.
    ''' </summary>
    Public m_CPSelection As EnumSheet
    Public m_CatalogModeColWidth2Def(5) As Integer
    Public m_Col1CommentWidth As Integer
    Public m_Col1TitleWidth As Integer
    Public m_Col3CommentWidth As Integer
    Public m_Col3TitleWidth As Integer
    Public m_Col5CommentWidth As Integer
    Public m_Col5TitleWidth As Integer
    Public m_ColPageLayoutNameWidth As Integer
    Public m_ColorSelect As EnumColorSelect
    Public m_CommentInfoCtrlWheel As EnumWheelKind
    Public m_CommentInfoHeight As Integer
    Public m_CommentInfoLeft As Integer
    Public m_CommentInfoTop As Integer
    Public m_CommentInfoWheel As EnumWheelKind
    Public m_CommentInfoWidth As Integer
    ''' <summary>
    ''' Fields of type FormWindowState start at Normal, the enum's 0 value, until a saved state is
    ''' assigned.
    ''' </summary>
    Public m_CommentInfoWindowState As FormWindowState
    Public m_CommentShowSelect As Integer
    Public m_CommonUnitedResizeSetting As UnitedResizeSetting
    Public m_DPIX As Single
    Public m_DefaultAlbumTempDataParentFolderPath As String
    Public m_DefaultUserPaperName As String
    Public m_ExcelAlphaBlend As Single
    Public m_ExcelManualCorrect As Single
    ''' <summary>
    ''' Friend rather than Public because the cPrinterSetting module has no access modifier and is
    ''' therefore Friend, and a Public field cannot expose a type declared inside it.
    ''' </summary>
    Friend m_ExcelPageSelect As cPrinterSetting.PageSelect
    Public m_ExcelSaveCommentType As EnumExcelSaveCommentType
    Public m_ExcelVersion As EnumExcelVersion
    Public m_ExifFileName As String
    Public m_FavoriteRealPath() As String
    Public m_FavoriteRegName() As String
    Public m_FavoriteVirtualPath() As String
    Public m_FavoriteintKen As Integer
    Public m_FillBoderOption As FillBorderOption
    Public m_FlagAddLineShow As Boolean
    Public m_FlagAlbumFavoriteOnOff As Boolean
    Public m_FlagAlbumFolderSearch As Boolean = True    ' False only while the program expands the album-data tree (TV2Refresh)
    Public m_FlagAlbumSaveOrOpenBusy As Boolean
    Public m_FlagAllBKSame As Boolean
    Public m_FlagAllCtrlFormatChange As Boolean
    Public m_FlagAngleWise As Boolean
    Public m_FlagBMP As Boolean
    Public m_FlagBootCheckUpDate As Boolean
    ''' <summary>
    ''' Starts at MM_NONETYPE (0), as does m_FlagBootFromNextInstance.
    ''' </summary>
    Public m_FlagBootFromFile As BootFileType
    Public m_FlagBootFromNextInstance As BootFileType
    Public m_FlagBreak As Boolean
    Public m_FlagCheckPicAddedOnChangeGroup As Boolean
    Public m_FlagCheckPicAddedOnReadAlbum As Boolean
    ''' <summary>
    ''' Starts at 0, which is none of MM_1Col, MM_3Col or MM_5Col, until a value is assigned.
    ''' </summary>
    Public m_FlagColStyle As EnumColStyle
    Public m_FlagCommentAlign As Boolean
    Public m_FlagCommentInfoShowTopMost As Boolean
    Public m_FlagCommentKeisenDraw As Boolean
    Public m_FlagDPINoticeShow As Boolean
    Public m_FlagDeviceChange As Boolean
    Public m_FlagDisasterAssessment As Boolean
    Public m_FlagDisplayAllPic As Boolean
    Public m_FlagDisplayStyle As EnumDisplayStyle
    Public m_FlagDoAlbumBackUp As Boolean
    Public m_FlagDoExploreLikeSort As Boolean
    Public m_FlagDragDropPos As Boolean
    Public m_FlagEllipseSameWidthHeight As Boolean
    Public m_FlagEndRightAngle As Boolean
    Public m_FlagEnlargeText As Boolean
    Public m_FlagExcelLineDuplicate As Boolean
    Public m_FlagExcelOpen As Boolean
    Public m_FlagExcelSaveAsJPEG As Boolean
    Public m_FlagExcelSaveCommentMargine As Boolean
    Public m_FlagExcludeFromResize As Boolean
    Public m_FlagExcludePicNum As Boolean
    Public m_FlagExcludePicReName As Boolean
    Public m_FlagExifDataShow As Boolean
    Public m_FlagFavoriteOnOff As Boolean
    Public m_FlagFileNameWithExtention As Boolean
    Public m_FlagFirstTimePrint As Boolean
    Public m_FlagFooterSelectedIndex As Integer
    Public m_FlagGIF As Boolean
    Public m_FlagGasituChange As Boolean
    Public m_FlagGasituChangeNoticeShow As Boolean
    Public m_FlagGroupListShow(5) As Boolean
    Public m_FlagGroupNameOrderInitialize As Boolean
    Public m_FlagGroupTitleShowNum As Boolean
    Public m_FlagHEIC As Boolean
    Public m_FlagHeaderSelectedIndex As Integer
    Public m_FlagJPEG As Boolean
    Public m_FlagKeisenShow As Boolean
    Public m_FlagLastAlbumMode As Boolean
    Public m_FlagLastLayoutType As Boolean
    Public m_FlagLastThumbNailMode As Boolean
    Public m_FlagLastThumbNailSize As Boolean
    Public m_FlagLogoApply As Boolean
    ''' <summary>
    ''' Thirteen possible values, 0–12. The field starts at mm_ThumbNailFileRename (0).
    ''' </summary>
    Public m_FlagMessagefrm As MessageFrom
    Public m_FlagMode As AlbumModeSelection
    Public m_FlagNaviShow As Boolean
    Public m_FlagNewFolderMake As Boolean
    Public m_FlagNextInstance As Boolean
    Public m_FlagNoticeAfter As Boolean
    Public m_FlagOneDriveNoticeNotShow As Boolean
    Public m_FlagOpt As Boolean
    Public m_FlagOtherAppDragDrop As Boolean
    Public m_FlagPNG As Boolean
    Public m_FlagPageFolderExcelSave As Boolean
    Public m_FlagPageMoveWheelDirection As Boolean
    Public m_FlagPageNumSequence As Boolean
    Public m_FlagPageRollBackCoverPrint As Boolean
    Public m_FlagPageRollExcelSave As Boolean
    Public m_FlagPageSelected As Boolean
    Public m_FlagPageSlideBarShow As Boolean
    Public m_FlagPageViewShow As Boolean
    ''' <summary>
    ''' cPrinterSetting.IsA3Paper treats 1 here as A3 and any other value as A4 when it picks
    ''' per-printer quality columns.
    ''' </summary>
    Public m_FlagPaperSize As Integer
    Public m_FlagPassWord As Boolean
    Public m_FlagPicAdd As Boolean
    Public m_FlagPicAutoRotation As Boolean
    Public m_FlagPicDragDrop As Boolean
    Public m_FlagPicScaleWheelDirection As Boolean
    Public m_FlagPicSelected As Boolean
    Public m_FlagPosition As Integer
    Public m_FlagPrintQualitySave As Boolean
    Public m_FlagRecycleBin As Boolean
    Public m_FlagSaveCover As Boolean
    Public m_FlagSaveExif As Boolean
    Public m_FlagSaveExifThumbnail As Boolean
    Public m_FlagSelectedPaper As Integer
    Public m_FlagSettingDialog As EnumSettingDialogFrom
    Public m_FlagShowAlbumDataNumOnOff As Boolean
    Public m_FlagShowFolder As Boolean
    Public m_FlagShowNumber As Boolean
    Public m_FlagShowPicNumOnOff As Boolean
    Public m_FlagSortOrder As Boolean
    Public m_FlagSplit7Panel2Minimized As Boolean
    Public m_FlagStepByStepInput As Boolean
    Public m_FlagTBSelect As Boolean
    Public m_FlagTCAlternated As Boolean
    Public m_FlagTIFF As Boolean
    Public m_FlagTVSelected As Boolean
    Public m_FlagTYArray As Boolean
    Public m_FlagTempFolder As Boolean
    Public m_FlagThumbAddedTempMarker As Boolean
    Public m_FlagThumbNailAutoRotation As Boolean
    Public m_FlagThumbNailPicDragDrop As Boolean
    Public m_FlagThumbNailReNamePreview As Boolean
    Public m_FlagThumbNailReNameResetEnable As Boolean
    Public m_FlagThumbNailShowStepByStep As Boolean
    Public m_FlagThumbViewOnOff As Boolean
    Public m_FlagUseCatalog As Boolean
    Public m_FlagUseExifPic As Boolean
    Public m_FlagWordWrap As Boolean
    Public m_FlagYohakuShow As Boolean
    Public m_Flag_Thumb_Or_Album As PicFromWhere
    Public m_Flag_now_nc_activing As Boolean
    Public m_FlagfrmSplashShow As Boolean
    Public m_FormerLayoutType As LayoutPage
    Public m_FullBackUpFolderPath As String
    Public m_GetFocusPTCIndex As Integer
    Public m_GroupTabOutPut() As Boolean
    Public m_GroupTarget As EnumGroupTarget
    Public m_GroupTitleFormatSetting As GroupTitle
    Public m_HFTCSelLength As Integer
    Public m_HeaderFooterLogoInfo As HeaderFooterLogoInfo
    Public m_ImageViewCtrlWheel As EnumWheelKind
    Public m_ImageViewExifShow As Boolean
    Public m_ImageViewHeight As Integer
    Public m_ImageViewLeft As Integer
    Public m_ImageViewTop As Integer
    Public m_ImageViewWheel As EnumWheelKind
    Public m_ImageViewWidth As Integer
    Public m_ImageViewWindowState As FormWindowState
    Public m_IndexContents As EnumIndexContents
    Public m_IndexFontBold As Boolean
    Public m_IndexFontColorIndex As Integer
    Public m_IndexFontName As Integer
    Public m_IndexFontSize As Integer
    Public m_IndexSize As EnumIndexSize
    Public m_InitialVirtualPath As String
    Public m_JPEGProgression As EnumJpegProgression
    ''' <summary>
    ''' Keys.None (0) until assigned.
    ''' </summary>
    Public m_KeyValues As Keys
    Public m_LRSpace As Single
    Public m_LayoutChangeKind As EnumLayoutChangeKind
    Public m_LayoutSettingHeight As Integer
    Public m_LayoutSettingLeft As Integer
    Public m_LayoutSettingTop As Integer
    Public m_LayoutSettingWidth As Integer
    Public m_LayoutSettingWindowState As FormWindowState
    Public m_LeadBackColorIndex As Integer
    Friend m_LeadBeginArrowHeadSize As EnumArrowHeadSize
    Friend m_LeadBeginArrowHeadStyle As EnumArrowHeadStyle
    Public m_LeadFontBoldIndex As Integer
    Public m_LeadFontColorIndex As Integer
    Public m_LeadFontNameIndex As Integer
    Public m_LeadFontSizeIndex As Integer
    Public m_LeadLineColorIndex As Integer
    Public m_LeadLineWeightIndex As Integer
    Friend m_LeadPenStyle As cPenStyle
    Public m_LeadStringAngle As Double
    Public m_LeadStringBackColorIndex As Integer
    Public m_LeadStringFontBoldIndex As Integer
    Public m_LeadStringFontColorIndex As Integer
    Public m_LeadStringFontNameIndex As Integer
    Public m_LeadStringFontSizeIndex As Integer
    Public m_LeadT As Single
    Public m_LeadW1 As Single
    Public m_LeadW2 As Single
    Public m_LineBalloonSize As SizeF
    Friend m_LineDrawStyle As mObjectCommon.DrawStyle
    Public m_ListColWidth(3) As Integer
    Public m_LogoSettingKind As EnumLogoSettingKind
    Public m_MaxPicNum As Integer
    Friend m_MeasureArrowHeadSize As EnumArrowHeadSize
    Public m_MeasureBackColorIndex As Integer
    Friend m_MeasureBeginArrowHeadStyle As EnumArrowHeadStyle
    Public m_MeasureCol As Integer
    Public m_MeasureDecimal As Integer
    Friend m_MeasureEndArrowHeadStyle As EnumArrowHeadStyle
    Public m_MeasureExtendLength As Single
    Public m_MeasureFlagAttachPostFirstLineText As Boolean
    Public m_MeasureFlagAttachPostSecondLineText As Boolean
    Public m_MeasureFlagAttachPreFirstLineText As Boolean
    Public m_MeasureFlagAttachPreSecondLineText As Boolean
    Public m_MeasureFlagCheckSubLineAngle As Boolean
    Public m_MeasureFlagDrawMeasure As Boolean
    Public m_MeasureFlagEndRightAngle As Boolean
    Public m_MeasureFontBoldIndex As Integer
    Public m_MeasureFontColorIndex As Integer
    Public m_MeasureFontNameIndex As Integer
    Public m_MeasureFontSizeIndex As Integer
    Public m_MeasureLineColorIndex As Integer
    Public m_MeasureLineWeightIndex As Integer
    Friend m_MeasurePenStyle As cPenStyle
    Public m_MeasurePostFirstLineText As String
    Public m_MeasurePostSecondLineText As String
    Public m_MeasurePreFirstLineText As String
    Public m_MeasurePreSecondLineText As String
    Friend m_MeasureRow As mMeasureObject.EnumMeasureRow
    Public m_MeasureRowLength As Single
    Public m_MeasureStartColorIndex As Integer
    Public m_MeasureSubLineAngle As Single
    Friend m_MeasureType As mMeasureObject.EnumMeasureType
    Public m_MozaicSize As Integer
    Public m_NumFontName As Integer
    Public m_NumFontSize As Integer
    Friend m_OldMeasureRow As mMeasureObject.EnumMeasureRow
    ''' <summary>
    ''' Starts at mm_ExPic (0), not mm_None (-1), so the no-selection state has to be assigned
    ''' explicitly.
    ''' </summary>
    Public m_PHFTCSelect As EnumPHFTC
    Public m_PageMoveInfo As PageMoveInfo
    Public m_PageNumFormat As String
    Public m_PageNumL As Integer
    ''' <summary>
    ''' Initialized to 1, unlike the neighbouring Integer fields, which start at 0.
    ''' </summary>
    Public m_PageStartNum As Integer = 1
    Public m_PanoramaThumbNailIndex As Integer
    Public m_PicAddIndex As Integer
    Public m_PicAddPageNum As Integer
    Public m_PicMovePos As EnumPicMovePos
    Public m_PicNumUserFormatArray(9) As String
    Public m_PicNumUserFormatArrayRecentIndex As Integer
    Public m_PicQualityIndex As Integer
    Public m_PicRect As cAPIFunctions.RECTEx
    Public m_PicSizeUnit As EnumPicSizeUnit
    Public m_PictValue As Integer
    Public m_PoleBackColorIndex As Integer
    Public m_PoleForeColorIndex As Integer
    Public m_PoleInterval As Single
    Public m_PoleKind As EnumPoleKind
    Public m_PoleLineColorIndex As Integer
    Public m_PoleLineWeightIndex As Integer
    Public m_PoleLinkSelect As EnumPoleLinkSelect
    Public m_PoleMeasureBackColorIndex As Integer
    Public m_PoleMeasureForeColorIndex As Integer
    Public m_PoleMeasureInterval As Single
    Public m_PoleMeasureLineColorIndex As Integer
    Public m_PoleMeasureLineWeightIndex As Integer
    Friend m_PoleMeasurePenStyle As cPenStyle
    Public m_PoleMeasureWidth As Single
    Friend m_PolePenStyle As cPenStyle
    Public m_PoleWidth As Single
    Friend m_PolygonDrawStyle As mObjectCommon.DrawStyle
    Public m_PreviewAlbumFolderPath As String
    Public m_ReNameColumnWidth(5) As Integer
    Public m_ReNameFileSelect As EnumReNameFileSelect
    ''' <summary>
    ''' Nothing until an ArrayList is created; its elements are untyped Objects.
    ''' </summary>
    Public m_ReNamedFileName As ArrayList
    Public m_RecentAlbumFolderDeleteKind As EnumRecentAlbumFolderDeleteKind
    Friend m_RectDrawStyle As mObjectCommon.DrawStyle
    Public m_RecycleBinVirtualPath As String
    Public m_RegFooterLogoKind As EnumRegLogoKind
    Public m_RegHeaderLogoKind As EnumRegLogoKind
    Public m_RegWordGroupName(5) As String
    Public m_RegWordTabHF As Integer
    Public m_RegWordTabTC As Integer
    Public m_ReserveFooterArray() As String
    Public m_ReserveHeaderArray() As String
    Public m_ReserveRTFFooterArray() As String
    Public m_ReserveRTFHeaderArray() As String
    Public m_ResizeFiles() As String
    Public m_SCX As Single
    Public m_SCY As Single
    Public m_SaveQuality As Integer
    Public m_SavedDPI As Single
    Public m_SelectedPageNum As Integer
    Public m_SelectedPicNum As Integer
    Public m_SelectedPicSheetNum As Integer
    Public m_SelectedTabNum As Integer
    Public m_SelectedTotalNum As Integer
    ''' <summary>
    ''' A Color field starts as Color.Empty, not Black, until assigned.
    ''' </summary>
    Public m_SeparatorColor As Color
    Public m_Sky_eyeInstallInfo As Sky_eyeInstallInfo
    Public m_SlideShowInterval As Single
    Public m_SlideShowKind As EnumSlideShowKind
    Public m_SortInfo As SortInfo
    Public m_SortMethodType As EnumSortMethod
    Public m_SorterInfo As SorterInfo
    Public m_Splitter7Panel2Height As Integer
    Public m_StartColorIndex As Integer
    Public m_SubSampling As EnumSubSampling
    Public m_TBSpace As Single
    Public m_TYFlag As Integer
    Friend m_TextBoxDrawStyle As mObjectCommon.DrawStyle
    Friend m_ThumbNailBracketDrawStyle As mObjectCommon.DrawStyle
    Public m_ThumbNailFlagEndRightAngle As Boolean
    Public m_ThumbNailLeadBackColorIndex As Integer
    Friend m_ThumbNailLeadBeginArrowHeadSize As EnumArrowHeadSize
    Friend m_ThumbNailLeadBeginArrowHeadStyle As EnumArrowHeadStyle
    Public m_ThumbNailLeadFontBoldIndex As Integer
    Public m_ThumbNailLeadFontColorIndex As Integer
    Public m_ThumbNailLeadFontNameIndex As Integer
    Public m_ThumbNailLeadFontSizeIndex As Integer
    Public m_ThumbNailLeadLineColorIndex As Integer
    Public m_ThumbNailLeadLineWeightIndex As Integer
    Friend m_ThumbNailLeadPenStyle As cPenStyle
    Public m_ThumbNailLeadStringAngle As Double
    Public m_ThumbNailLeadStringBackColorIndex As Integer
    Public m_ThumbNailLeadStringFontBoldIndex As Integer
    Public m_ThumbNailLeadStringFontColorIndex As Integer
    Public m_ThumbNailLeadStringFontNameIndex As Integer
    Public m_ThumbNailLeadStringFontSizeIndex As Integer
    Public m_ThumbNailLeadT As Single
    Public m_ThumbNailLeadW1 As Single
    Public m_ThumbNailLeadW2 As Single
    Public m_ThumbNailLineBalloonSize As SizeF
    Friend m_ThumbNailLineDrawStyle As mObjectCommon.DrawStyle
    Friend m_ThumbNailMeasureArrowHeadSize As EnumArrowHeadSize
    Public m_ThumbNailMeasureBackColorIndex As Integer
    Friend m_ThumbNailMeasureBeginArrowHeadStyle As EnumArrowHeadStyle
    Public m_ThumbNailMeasureCol As Integer
    Public m_ThumbNailMeasureDecimal As Integer
    Friend m_ThumbNailMeasureEndArrowHeadStyle As EnumArrowHeadStyle
    Public m_ThumbNailMeasureExtendLength As Single
    Public m_ThumbNailMeasureFlagAttachPostFirstLineText As Boolean
    Public m_ThumbNailMeasureFlagAttachPostSecondLineText As Boolean
    Public m_ThumbNailMeasureFlagAttachPreFirstLineText As Boolean
    Public m_ThumbNailMeasureFlagAttachPreSecondLineText As Boolean
    Public m_ThumbNailMeasureFlagDrawMeasure As Boolean
    Public m_ThumbNailMeasureFlagEndRightAngle As Boolean
    Public m_ThumbNailMeasureFontBoldIndex As Integer
    Public m_ThumbNailMeasureFontColorIndex As Integer
    Public m_ThumbNailMeasureFontNameIndex As Integer
    Public m_ThumbNailMeasureFontSizeIndex As Integer
    Public m_ThumbNailMeasureLineColorIndex As Integer
    Public m_ThumbNailMeasureLineWeightIndex As Integer
    Friend m_ThumbNailMeasurePenStyle As cPenStyle
    Public m_ThumbNailMeasurePostFirstLineText As String
    Public m_ThumbNailMeasurePostSecondLineText As String
    Public m_ThumbNailMeasurePreFirstLineText As String
    Public m_ThumbNailMeasurePreSecondLineText As String
    Friend m_ThumbNailMeasureRow As mMeasureObject.EnumMeasureRow
    Public m_ThumbNailMeasureRowLength As Single
    Public m_ThumbNailMeasureStartColorIndex As Integer
    Friend m_ThumbNailMeasureType As mMeasureObject.EnumMeasureType
    Public m_ThumbNailMode As EnumThumbNailMode
    Public m_ThumbNailPicEditBackColor As Integer
    Public m_ThumbNailPoleBackColorIndex As Integer
    Public m_ThumbNailPoleForeColorIndex As Integer
    Public m_ThumbNailPoleInterval As Single
    Public m_ThumbNailPoleLineColorIndex As Integer
    Public m_ThumbNailPoleLineWeightIndex As Integer
    Public m_ThumbNailPoleMeasureBackColorIndex As Integer
    Public m_ThumbNailPoleMeasureForeColorIndex As Integer
    Public m_ThumbNailPoleMeasureInterval As Single
    Public m_ThumbNailPoleMeasureLineColorIndex As Integer
    Public m_ThumbNailPoleMeasureLineWeightIndex As Integer
    Friend m_ThumbNailPoleMeasurePenStyle As cPenStyle
    Public m_ThumbNailPoleMeasureWidth As Single
    Friend m_ThumbNailPolePenStyle As cPenStyle
    Public m_ThumbNailPoleWidth As Single
    Friend m_ThumbNailPolygonDrawStyle As mObjectCommon.DrawStyle
    Friend m_ThumbNailRectDrawStyle As mObjectCommon.DrawStyle
    Public m_ThumbNailResizeSetting As UnitedResizeSetting
    Public m_ThumbNailStartColorIndex As Integer
    Friend m_ThumbNailTextBoxDrawStyle As mObjectCommon.DrawStyle
    Public m_ThumbNailWheel As EnumWheelKind
    Public m_ThumbnailHeight As Integer
    Public m_ThumbnailLeft As Integer
    Public m_ThumbnailScrollRows As Integer
    Public m_ThumbnailTop As Integer
    Public m_ThumbnailWidth As Integer
    Public m_ThumbnailWindowState As FormWindowState
    Public m_TitleShowSelect As Integer
    ''' <summary>
    ''' Starts at 0, which is not MM_16, until a value is assigned.
    ''' </summary>
    Public m_ToolBarSize As EnumToolBarSize
    Public m_TotalpageNum As Integer
    Public m_Tree1FlagStartFolder As Boolean
    Public m_Tree1HomeNodePath As String
    Public m_Tree1HomeVirtualPath As String
    Public m_Tree1LastVirtualPath As String
    Public m_Tree1NodePath As String
    Public m_Tree2FlagStartFolder As Boolean
    Public m_Tree2HomeNodePath As String
    Public m_Tree2HomeVirtualPath As String
    Public m_Tree2LastVirtualPath As String
    Public m_Tree2NodePath As String
    Friend m_TrimLasso As cPolygon
    Friend m_TrimPolygon As cPolygon
    Public m_TrimRect As cAPIFunctions.RECTEx
    ''' <summary>
    ''' Starts at Date.MinValue until assigned.
    ''' </summary>
    Public m_UpDateCheckTime As Date
    Public m_UserPaperName As String
    Public m_frmAlbumHeight As Integer
    Public m_frmAlbumLeft As Integer
    Public m_frmAlbumPreviewLeft As Integer
    Public m_frmAlbumPreviewTop As Integer
    Public m_frmAlbumThumbNailHeight As Integer
    Public m_frmAlbumThumbNailLeft As Integer
    Public m_frmAlbumThumbNailTop As Integer
    Public m_frmAlbumThumbNailWidth As Integer
    Public m_frmAlbumThumbNailWindowState As FormWindowState
    Public m_frmAlbumTop As Integer
    Public m_frmAlbumWidth As Integer
    Public m_frmAlbumWindowState As FormWindowState
    Public m_frmAngleLoad As Boolean
    Public m_frmBKBoardAutoShapeHeight As Integer
    Public m_frmBKBoardAutoShapeLeft As Integer
    Public m_frmBKBoardAutoShapeTop As Integer
    Public m_frmBKBoardAutoShapeWidth As Integer
    Public m_frmBKBoardAutoShapeWindowState As FormWindowState
    Public m_frmBKBoardSettingHeight As Integer
    Public m_frmBKBoardSettingLeft As Integer
    Public m_frmBKBoardSettingTop As Integer
    Public m_frmBKBoardSettingWidth As Integer
    Public m_frmBKBoardSettingWindowState As FormWindowState
    Public m_frmCoverItemAddOrInsertLeft As Integer
    Public m_frmCoverItemAddOrInsertTop As Integer
    Public m_frmCoverItemChangeLeft As Integer
    Public m_frmCoverItemChangeTop As Integer
    Public m_frmCoverItemEditLeft As Integer
    Public m_frmCoverItemEditTop As Integer
    Public m_frmCoverLeft As Integer
    Public m_frmCoverTop As Integer
    Public m_frmExifShowHeight As Integer
    Public m_frmExifShowLeft As Integer
    Public m_frmExifShowTop As Integer
    Public m_frmExifShowWidth As Integer
    Public m_frmExifShowWindowState As FormWindowState
    Public m_frmFillBorderOptionLeft As Integer
    Public m_frmFillBorderOptionTop As Integer
    Public m_frmFooterEditLeft As Integer
    Public m_frmFooterEditTop As Integer
    Public m_frmGPSAddLeft As Integer
    Public m_frmGPSAddTop As Integer
    Public m_frmHeaderEditLeft As Integer
    Public m_frmHeaderEditTop As Integer
    Public m_frmLeadStringSettingLoad As Boolean
    Public m_frmMakePanoramaHeight As Integer
    Public m_frmMakePanoramaLeft As Integer
    Public m_frmMakePanoramaTop As Integer
    Public m_frmMakePanoramaWidth As Integer
    Public m_frmMakePanoramaWindowState As FormWindowState
    Public m_frmMeasureDrawLoad As Boolean
    Public m_frmObjectFormatLeft As Integer
    Public m_frmObjectFormatTop As Integer
    Public m_frmPanoramaPreviewHeight As Integer
    Public m_frmPanoramaPreviewLeft As Integer
    Public m_frmPanoramaPreviewTop As Integer
    Public m_frmPanoramaPreviewWidth As Integer
    Public m_frmPanoramaPreviewWindowState As FormWindowState
    Public m_frmPanoramaSaveHeight As Integer
    Public m_frmPanoramaSaveLeft As Integer
    Public m_frmPanoramaSaveTop As Integer
    Public m_frmPanoramaSaveWidth As Integer
    Public m_frmPanoramaSaveWindowState As FormWindowState
    Public m_frmPreviewHeight As Integer
    Public m_frmPreviewLeft As Integer
    Public m_frmPreviewTop As Integer
    Public m_frmPreviewWidth As Integer
    Public m_frmPreviewWindowState As FormWindowState
    Public m_frmRegWordLeft As Integer
    Public m_frmRegWordListHeight As Integer
    Public m_frmRegWordListLeft As Integer
    Public m_frmRegWordListTop As Integer
    Public m_frmRegWordListWidth As Integer
    Public m_frmRegWordListWindowState As FormWindowState
    Public m_frmRegWordTop As Integer
    Public m_frmThumbNailPicEditHeight As Integer
    Public m_frmThumbNailPicEditLeft As Integer
    Public m_frmThumbNailPicEditTop As Integer
    Public m_frmThumbNailPicEditWidth As Integer
    Public m_frmThumbNailPicEditWindowState As FormWindowState
    Public m_frmThumbNailReNameHeight As Integer
    Public m_frmThumbNailReNameLeft As Integer
    Public m_frmThumbNailReNameTop As Integer
    Public m_frmThumbNailReNameWidth As Integer
    Public m_frmThumbNailReNameWindowState As FormWindowState
    Public m_sngRotateAngle As Single
    Public m_strExcelPageRange As String
    Public m_strExcludePrefix As String
    Public m_strMyDocumentsPath As String
    ''' <summary>
    ''' Set once at module initialization from Path.DirectorySeparatorChar, a backslash on Windows.
    ''' m_strTVPathSeparatorChar below is a separate field with no initializer, so it stays Nothing
    ''' until assigned.
    ''' </summary>
    Public ReadOnly m_strPathSeparatorChar As String = System.IO.Path.DirectorySeparatorChar.ToString()
    Public m_strTVPathSeparatorChar As String
    ''' <summary>
    ''' psBP0, psOptWH, sBP0 and sOptWH have four entries, indexed by the AlbumModeSelection values
    ''' 0–3. psTree1, psTree2, sTree1 and sTree2 have five entries, so ViewerMode (4) also fits.
    ''' </summary>
    Public psBP0(3) As Single
    Public psOptWH(3) As Boolean
    Public psTree1(4) As Single
    Public psTree2(4) As Single
    Public sAlbumFavorite As Single
    Public sBP0(3) As Single
    ''' <summary>
    ''' Two entries, indexes 0 and 1.
    ''' </summary>
    Public sFavorite(1) As Single
    Public sOptWH(3) As Boolean
    Public sTree1(4) As Single
    Public sTree2(4) As Single
    Public tmCutPicInfo As CutPictureInfo
    ''' <summary>
    ''' Same 4 × 6 × 10 shape as tmStyle, 240 entries, so a name and its StyleInfo share the same
    ''' three indexes.
    ''' </summary>
    Public tmLayoutName(3, 5, 9) As String
    Public tmNumberInfomation(9) As NumberInformation
    Public tmPageInfo() As PageInfo
    ''' <summary>
    ''' Example: tmStyle(enumLayoutNumber.layout_2, 3, 0) is the StyleInfo for layout number 1,
    ''' picture-count index 3 and paper index 0.
    ''' </summary>
    Public tmStyle(3, 5, 9) As StyleInfo
    Public m_AlbumResizeSetting As UnitedResizeSetting
    Public m_PrintDefName As String
    Public m_AlbumLineColorIndex As Integer
    Public m_FlagDoFullBackUp As Boolean
    Public m_FlagPicResize As Boolean
    Public m_GroupCopyDestIndex As Integer
    Public m_GroupOperation As EnumGroupOperation
    Public m_HowPicToFit As EnumHowPicToFit
    Public m_WhatPicToFit As EnumWhatPicToFit
    ''' <summary>
    ''' Starts at MM_Write (0) until assigned.
    ''' </summary>
    Public m_SettingFileReadWrite As EnumSettingFileReadWrite
    'レイアウトごとの写真欄のシート数（1〜4）
    Public PicSheetNum(4) As Integer
    Public LayoutFileName As String
    'ページ全体を描いたビットマップのハンドル（0 はなし）
    Public hPagePictBitmap As Integer
#End Region

End Module
End Namespace
