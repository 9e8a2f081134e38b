Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

    ''' <summary>
    ''' The main window's layout: the menu bar and its menus, the tool bars, the folder and album-data
    ''' tabs (TabControl1), the thumbnail pane (PicPanel) and the album pane (BackPanel3). The page
    ''' panels, the group tabs (TabControl2) and the menu arrays are made at run time (ControlSetting,
    ''' CreateTabControl2, AlbumPageInitialSetting).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuPageInsertBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageEdit1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLayoutChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedLayoutChange0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedLayoutChange1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectedLayoutChange3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedLayoutChange4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageBackPanel = New System.Windows.Forms.Panel()
        Me.LabelAlbumData = New System.Windows.Forms.Label()
        Me.ToolStripMenuItem44 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptionSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTempFolderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPhotomasterHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ホームページにＧＯToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllCTSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllHFSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.アルバム欄詳細表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackUpTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.バックアップ設定アルバムToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMove2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCut2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagePaste2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteForward2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteBackward2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPageMove = New System.Windows.Forms.Button()
        Me.PanelThumbNailMode = New System.Windows.Forms.Panel()
        Me.CheckThumbNailMode4 = New System.Windows.Forms.CheckBox()
        Me.CheckThumbNailMode3 = New System.Windows.Forms.CheckBox()
        Me.CheckThumbNailMode2 = New System.Windows.Forms.CheckBox()
        Me.mnuAlbumDeleteThisTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumAllTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumTagCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumAddTagIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumYellowTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumRedTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPicTagEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPcTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteThisPicTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllPicTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagStandardSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicTagSmallSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumPicTagCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumTagCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllTagStandard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllTagSmall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMaxGroupNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu15Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelGroupName = New System.Windows.Forms.Label()
        Me.ToolStripMenuItem51 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFusen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddTagIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYellowTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTagCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTagCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTagPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteThisTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem58 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureEdit9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureEdit10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.サポートSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPCInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumDataCompress = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFlagReset = New System.Windows.Forms.Button()
        Me.btnPageIndicate = New System.Windows.Forms.Button()
        Me.PanelButton3 = New System.Windows.Forms.Panel()
        Me.btnLastPage = New System.Windows.Forms.Button()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.btnBackWard = New System.Windows.Forms.Button()
        Me.btnFirstPage = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPhotomasterViewerDownLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem55 = New System.Windows.Forms.ToolStripSeparator()
        Me.パノラマ写真の作成2点指示法ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMakePanorama = New System.Windows.Forms.Button()
        Me.パノラマ写真の作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ページToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSubAlbum20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMove3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCut3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagePaste3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteForward3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteBackward3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem56 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSubAlbum21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem57 = New System.Windows.Forms.ToolStripSeparator()
        Me.撮影位置図の自動作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.アルバム撮影位置図の自動作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMakeGPSThumbNail = New System.Windows.Forms.Button()
        Me.問い合わせメールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFromCamera = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem59 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSettingFileReadWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettingFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettingFileRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHeaderFooterEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem61 = New System.Windows.Forms.ToolStripSeparator()
        Me.ロゴマークToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.ロゴマークToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuPicInfoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem64 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem65 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoShowChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.使い方ナビ動画解説ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.豆図削除ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.使い方ナビToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.mnu画面構成比を既定登録 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.現在の画面構成比を既定登録するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckShowAlbumDataNum = New System.Windows.Forms.CheckBox()
        Me.lblAlbumDataTV2Busy = New System.Windows.Forms.Label()
        Me.PanelAlbumDataNumSearch = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAlbumDataSearchTV2Busy = New System.Windows.Forms.Label()
        Me.ComboAddress = New System.Windows.Forms.ComboBox()
        Me.btnAddressPaste = New System.Windows.Forms.Button()
        Me.btnAddressCopy = New System.Windows.Forms.Button()
        Me.btnAddressMove = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTipComboAddress = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Split7 = New System.Windows.Forms.SplitContainer()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuRecentAlbumData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.履歴全消去ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelMessage2 = New System.Windows.Forms.Panel()
        Me.lblMessage2 = New System.Windows.Forms.Label()
        Me.PicIcon = New System.Windows.Forms.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.OptAlbumTemplate = New System.Windows.Forms.RadioButton()
        Me.OptAlbumData = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnAlbumAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.btnRecentAlbumDataVisibleChange = New System.Windows.Forms.Button()
        Me.LVRecentAlbumData = New System.Windows.Forms.ListView()
        Me.btnRecentAlbumFoderMove = New System.Windows.Forms.Button()
        Me.btnRecentAlbumFileOpen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.写真の自動回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.無効にする自動回転しないToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInputGroupName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.アンドゥToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.リドゥToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMoveTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageMove0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageMove1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageMove2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageMove3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumPageMove4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.アンドゥToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.リドゥToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAutoLevel = New System.Windows.Forms.Button()
        Me.戻るButton1 = New System.Windows.Forms.Button()
        Me.進むButton1 = New System.Windows.Forms.Button()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel9 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel10 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel11 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuAutoLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnThumbNailAutoLevel = New System.Windows.Forms.Button()
        Me.枠線の色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuNewAlbum0新規アルバムを作成 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewAlbum1アルバムを開く = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewAlbum2アルバムを上書き保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewAlbum3アルバムを名前を付けて保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewAlbum5アルバムを印刷プレビュー = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewAlbum6アルバムを印刷 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewAlbum7アルバムをExcel保存 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitAlbum0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitAlbum1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnThumbNailMinimize = New System.Windows.Forms.Button()
        Me.mnuAllSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSorting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem0名前順 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem1撮影日順 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem2更新日順 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem3サイズ順 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem4拡張子順 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortItem5ソートなし = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortMethod = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByInc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByDec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBigger = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSmaller = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuThumbnailPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me.mnuFolderEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFolderSetting0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFolderSetting2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSetting3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSetting4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolderSetting5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckShowPicNum = New System.Windows.Forms.CheckBox()
        Me.mnuFavoriteList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFavoriteEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFavoriteEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFavoriteEdit3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.VScroll2 = New System.Windows.Forms.VScrollBar()
        Me.レイアウト変更ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuPage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPageEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageEdit1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckMamezu = New System.Windows.Forms.CheckBox()
        Me.ImageListOuterLine = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuSubAlbum25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewChange0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewChange1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewChange2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewChange3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureViewChange4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicMoveForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicMoveBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTextSetting10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextSetting11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextSetting13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextSetting21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextSetting22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextSetting23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextSetting24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextSetting26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextSetting28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCommentStep0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegWordChangeGroupe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentStep1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuEdit03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuEdit06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHeaderFooter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuHFContentsEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHFContentsEdit8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFContentsEdit9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHFRegWordChangeGroupe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFGroupe2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.doubleClickTimer = New System.Windows.Forms.Timer(Me.components)
        Me.撮影日等の挿入削除ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMamezuEdit20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.豆図切り取りToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.豆図コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripSeparator()
        Me.豆図貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuEdit210 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit211 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuEdit213 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit214 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuArrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuAlignH0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuAlignH1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuAlignH2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMamezuEdit31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripSeparator()
        Me.Tv2 = New TV()
        Me.mnuThumbNailPopUp5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumDataEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAlbumDataRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumDataSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumDataDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumDataNameChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicture = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPictureEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureEdit5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureEdit6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureEdit7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureChange0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureChange1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureChange2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureChange4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureChange5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureAttribute0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureAttribute1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureAttribute2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureAttribute3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureAttribute4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTurnPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageInsertForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckThumbNailMode1 = New System.Windows.Forms.CheckBox()
        Me.btnPicResize = New System.Windows.Forms.Button()
        Me.アルバム欄詳細表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.TimerSplit2 = New System.Windows.Forms.Timer(Me.components)
        Me.最新バージョンをチェックするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Split6 = New System.Windows.Forms.SplitContainer()
        Me.Tv1 = New TV()
        Me.PicThumbView = New System.Windows.Forms.PictureBox()
        Me.PanelThumbView = New System.Windows.Forms.Panel()
        Me.btnThumbView = New System.Windows.Forms.Button()
        Me.PicPanel = New PictureBoxInPutKey()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuThumbnailResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCommentAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像を写真欄一杯に拡大するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicReSetSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerPageSlideView = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTextSetting210 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextSetting211 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextSetting212 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPictureSort = New System.Windows.Forms.Button()
        Me.btnSearchAndReplace = New System.Windows.Forms.Button()
        Me.mnuPageCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCopy2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchAndReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListFolderIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.btnAlbumDataRefresh = New System.Windows.Forms.Button()
        Me.mnuPicturePLusObjectSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegWordListToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.撮影位置の表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegWordListToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.画面ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScreenMode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.画面モード1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画面モード7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォルダ欄表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サムネイル欄表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム欄表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォルダToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.お気に入りフォルダ欄表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.お気に入りフォルダに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.登録フォルダの表示移動削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.フォルダ内画像枚数表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォルダの名前変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新規フォルダの作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.フォルダの表示更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォルダの削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripSeparator()
        Me.サムネイル画像の表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サムネイルExif撮影情報表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サムネイルクリップボードにコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripSeparator()
        Me.サムネイル撮影位置の表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サムネイルフォルダ内画像の一括リサイズToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayMode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.単ページ表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.複ページ表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.見開き表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示モードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム欄一覧表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripSeparator()
        Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム撮影日等の挿入削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem48 = New System.Windows.Forms.ToolStripSeparator()
        Me.アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム撮影位置を表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アルバム写真の並び替えToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ショートカットキーの設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サムネイル表示モードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailMode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.サムネイル表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.カタログ表示1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.カタログ表示2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.リスト表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ページビュー表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ページビュー表示段数ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.三段表示TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.五段表示FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSync = New System.Windows.Forms.Button()
        Me.btnThumbAdded = New System.Windows.Forms.Button()
        Me.アルバム追加済チェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前写真の豆図を貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント欄の行間隔ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント欄の配置を左右逆にするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.名前の変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.一行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.二行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.拡大ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.縮小ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.全体表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.拡大ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.縮小ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.全体表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuAlbumGroup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuGroupName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem49 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGroupDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupReName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGroupShowOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumThumbNail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ファイル名の一括リネームMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReName = New System.Windows.Forms.Button()
        Me.mnuThumbNailReName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureEdit4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMultiPicCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicMoveForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicMoveBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMultiPictureView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicRotateLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicRotateRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMultiPicInvertHorz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicInvertVert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultiPicDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultiPic撮影日等の挿入削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultiPic撮影位置を表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcludePicNumSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIncludePicNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcludePicNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAlbumFolderSearch = New System.Windows.Forms.Button()
        Me.btnAlbumResize = New System.Windows.Forms.Button()
        Me.mnuAlbumResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumResizeShortCut2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumResizeShortCut1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTagRed = New System.Windows.Forms.Button()
        Me.btnTagYellow = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumTagPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumTagDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListFavorite = New System.Windows.Forms.ListView()
        Me.BackPanel5 = New System.Windows.Forms.Panel()
        Me.btnWindow = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Excel保存 = New System.Windows.Forms.Button()
        Me.コメント入力 = New System.Windows.Forms.Button()
        Me.表紙設定 = New System.Windows.Forms.Button()
        Me.レイアウト設定 = New System.Windows.Forms.Button()
        Me.新規作成 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LabelLayoutName = New System.Windows.Forms.Label()
        Me.LabelPaper = New System.Windows.Forms.Label()
        Me.PanelColor = New System.Windows.Forms.Panel()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CheckCommentKeisen = New System.Windows.Forms.CheckBox()
        Me.CheckHeader = New System.Windows.Forms.CheckBox()
        Me.CheckPageNumber = New System.Windows.Forms.CheckBox()
        Me.CheckYohaku = New System.Windows.Forms.CheckBox()
        Me.レイアウト既定登録 = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptGyokan1 = New System.Windows.Forms.RadioButton()
        Me.OptGyokan0 = New System.Windows.Forms.RadioButton()
        Me.CheckTitle = New System.Windows.Forms.CheckBox()
        Me.CheckFooter = New System.Windows.Forms.CheckBox()
        Me.CheckComment = New System.Windows.Forms.CheckBox()
        Me.PanelButton = New System.Windows.Forms.Panel()
        Me.PanelButton2 = New System.Windows.Forms.Panel()
        Me.btnTurnPage = New System.Windows.Forms.Button()
        Me.btnAddPasteLastPage = New System.Windows.Forms.Button()
        Me.btnPageAdd = New System.Windows.Forms.Button()
        Me.btnPageInsert = New System.Windows.Forms.Button()
        Me.btnPageDelete = New System.Windows.Forms.Button()
        Me.PanelButton1 = New System.Windows.Forms.Panel()
        Me.HScroll2 = New System.Windows.Forms.HScrollBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.mnuSubAlbum11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォントの色ToolStripSplitButton3 = New System.Windows.Forms.ToolStripSplitButton()
        Me.枠線の色ToolStripSplitButton3 = New System.Windows.Forms.ToolStripSplitButton()
        Me.フォントの色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Split2 = New System.Windows.Forms.SplitContainer()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelThumbNail = New System.Windows.Forms.Panel()
        Me.btnGPSSelect = New System.Windows.Forms.Button()
        Me.btnAllSelect = New System.Windows.Forms.Button()
        Me.btnBigger = New System.Windows.Forms.Button()
        Me.btnSmaller = New System.Windows.Forms.Button()
        Me.btnThumbNailRefresh = New System.Windows.Forms.Button()
        Me.btnAllReset = New System.Windows.Forms.Button()
        Me.mnuThumbNailEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuThumbNailPopUp0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPopUp2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPopUp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPopUp4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPopUp6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPopUp7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.終了ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.新規作成ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.開くToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.上書き保存ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.印刷プレビューToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.印刷ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.サムネイル一覧印刷ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.サムネイル主体モードToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.標準モードToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.アルバム主体モードToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.アルバム欄全表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.アルバム欄分割表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.動作設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ヘルプToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.左寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.左右中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.右寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.上詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.上下中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.下詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboFontName2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ComboFontSize2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.下線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.文字太さToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboOuterLine2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.単ページ表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.複ページ表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.見開き表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackPanel4 = New System.Windows.Forms.Panel()
        Me.写真追加 = New System.Windows.Forms.Button()
        Me.btnFolderThumbnailMinimize = New System.Windows.Forms.Button()
        Me.btnMaximize = New System.Windows.Forms.Button()
        Me.BackPanel6 = New System.Windows.Forms.Panel()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByPageWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByPageHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.オプションToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ウィンドウToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.下線ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.文字太さToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboOuterLine3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.単ページ表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.複ページ表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.見開き表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PicFontButton2 = New System.Windows.Forms.PictureBox()
        Me.PicLineButton3 = New System.Windows.Forms.PictureBox()
        Me.PicFontButton3 = New System.Windows.Forms.PictureBox()
        Me.PicLineButton2 = New System.Windows.Forms.PictureBox()
        Me.btnAlbumWindowMinimize = New System.Windows.Forms.Button()
        Me.BackPanel3 = New System.Windows.Forms.Panel()
        Me.btnRefresh1 = New System.Windows.Forms.Button()
        Me.Split3 = New System.Windows.Forms.SplitContainer()
        Me.PanelFolder = New System.Windows.Forms.Panel()
        Me.Split4 = New System.Windows.Forms.SplitContainer()
        Me.Split5 = New System.Windows.Forms.SplitContainer()
        Me.AlbumFavorite = New System.Windows.Forms.ListView()
        Me.PanelMessage4 = New System.Windows.Forms.Panel()
        Me.lblMessage4 = New System.Windows.Forms.Label()
        Me.PanelMessage3 = New System.Windows.Forms.Panel()
        Me.CheckFavorite = New System.Windows.Forms.CheckBox()
        Me.CheckAlbumFavorite = New System.Windows.Forms.CheckBox()
        Me.btnBreak = New System.Windows.Forms.Button()
        Me.btnFolderMinimize = New System.Windows.Forms.Button()
        Me.PanelComboSort = New System.Windows.Forms.Panel()
        Me.ComboSortItem = New System.Windows.Forms.ComboBox()
        Me.ComboSortOrder = New System.Windows.Forms.ComboBox()
        Me.PanelMessage1 = New System.Windows.Forms.Panel()
        Me.lblMessage1 = New System.Windows.Forms.Label()
        Me.btnRefresh2 = New System.Windows.Forms.Button()
        Me.btnNewFolder = New System.Windows.Forms.Button()
        Me.lblMessage3 = New System.Windows.Forms.Label()
        Me.mnuThumbNailAutolevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeft90RotateSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRight90RotateSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailLeft90RotateSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailRight90RotateSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.一つ上の階層へButton1 = New System.Windows.Forms.Button()
        Me.フリー版PhotomasterProに関するお知らせToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnThumbNailPicEdit = New System.Windows.Forms.Button()
        Me.mnuThumbNailPicEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailPicEditShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnRecentAlbumFolderClean = New System.Windows.Forms.Button()
        Me.mnuThumbnailOpenAlbumData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.アルバムデータを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPicAlignV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicAlignH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllTextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerfectRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem62 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteCatalogFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicturePLusObjectSave2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuThumbNailRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuThumbNailPaste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileFolderCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileFolderPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileFolderCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileFolderCut2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileFolderCopy2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileFolderPaste2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptimizeHF = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tv4 = New TV()
        Me.Tv3 = New TV()
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMakeCatalogFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.Split7.Panel1.SuspendLayout()
        Me.Split7.Panel2.SuspendLayout()
        Me.Split7.SuspendLayout()
        Me.Split6.Panel1.SuspendLayout()
        Me.Split6.Panel2.SuspendLayout()
        Me.Split6.SuspendLayout()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        Me.Split2.Panel1.SuspendLayout()
        Me.Split2.Panel2.SuspendLayout()
        Me.Split2.SuspendLayout()
        Me.Split3.Panel1.SuspendLayout()
        Me.Split3.Panel2.SuspendLayout()
        Me.Split3.SuspendLayout()
        Me.Split4.Panel1.SuspendLayout()
        Me.Split4.Panel2.SuspendLayout()
        Me.Split4.SuspendLayout()
        Me.Split5.Panel1.SuspendLayout()
        Me.Split5.Panel2.SuspendLayout()
        Me.Split5.SuspendLayout()
        Me.PageBackPanel.SuspendLayout()
        Me.PanelThumbNailMode.SuspendLayout()
        Me.mnuPicTag.SuspendLayout()
        Me.PanelButton3.SuspendLayout()
        Me.mnu画面構成比を既定登録.SuspendLayout()
        Me.PanelAlbumDataNumSearch.SuspendLayout()
        Me.mnuRecentAlbumData.SuspendLayout()
        Me.PanelMessage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.mnuFolderEdit.SuspendLayout()
        Me.mnuFavoriteList.SuspendLayout()
        Me.mnuPage.SuspendLayout()
        Me.mnuTextEdit.SuspendLayout()
        Me.mnuHeaderFooter.SuspendLayout()
        Me.mnuMamezu2.SuspendLayout()
        Me.mnuAlbumDataEdit.SuspendLayout()
        Me.mnuPicture.SuspendLayout()
        Me.PanelThumbView.SuspendLayout()
        Me.mnuScreenMode.SuspendLayout()
        Me.mnuDisplayMode.SuspendLayout()
        Me.mnuThumbnailMode.SuspendLayout()
        Me.mnuAlbumGroup.SuspendLayout()
        Me.mnuMultiPicSelect.SuspendLayout()
        Me.BackPanel5.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.PanelColor.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.PanelButton.SuspendLayout()
        Me.PanelButton2.SuspendLayout()
        Me.PanelButton1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PanelThumbNail.SuspendLayout()
        Me.mnuThumbNailEdit.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.BackPanel4.SuspendLayout()
        Me.BackPanel6.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.BackPanel3.SuspendLayout()
        Me.PanelFolder.SuspendLayout()
        Me.PanelMessage4.SuspendLayout()
        Me.PanelMessage3.SuspendLayout()
        Me.PanelComboSort.SuspendLayout()
        Me.PanelMessage1.SuspendLayout()
        Me.mnuThumbnailOpenAlbumData.SuspendLayout()
        Me.mnuThumbNailPaste.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.画面ToolStripMenuItem, Me.フォルダToolStripMenuItem, Me.mnuThumbnail, Me.mnuAlbum, Me.オプションToolStripMenuItem, Me.ウィンドウToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "ファイル(&F)"
        Me.画面ToolStripMenuItem.Name = "画面ToolStripMenuItem"
        Me.画面ToolStripMenuItem.Text = "画面(&V)"
        Me.フォルダToolStripMenuItem.Name = "フォルダToolStripMenuItem"
        Me.フォルダToolStripMenuItem.Text = "フォルダ(&D)"
        Me.mnuThumbnail.Name = "mnuThumbnail"
        Me.mnuThumbnail.Text = "サムネイル(&T)"
        Me.mnuAlbum.Name = "mnuAlbum"
        Me.mnuAlbum.Text = "アルバム(&A)"
        Me.オプションToolStripMenuItem.Name = "オプションToolStripMenuItem"
        Me.オプションToolStripMenuItem.Text = "オプション(&O)"
        Me.ウィンドウToolStripMenuItem.Name = "ウィンドウToolStripMenuItem"
        Me.ウィンドウToolStripMenuItem.Text = "ウィンドウ(&W)"
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewAlbum0新規アルバムを作成, Me.mnuNewAlbum1アルバムを開く, Me.mnuNewAlbum2アルバムを上書き保存, Me.mnuNewAlbum3アルバムを名前を付けて保存, Me.ToolStripMenuItem4, Me.mnuNewAlbum5アルバムを印刷プレビュー, Me.mnuNewAlbum6アルバムを印刷, Me.mnuNewAlbum7アルバムをExcel保存, Me.ToolStripMenuItem44, Me.mnuAlbumDataCompress, Me.mnuSettingFileReadWrite, Me.ToolStripMenuItem59, Me.mnuThumbNailFolder, Me.mnuAlbumFolder})
        Me.mnuNewAlbum0新規アルバムを作成.Name = "mnuNewAlbum0新規アルバムを作成"
        Me.mnuNewAlbum0新規アルバムを作成.Text = "新規アルバムを作成(&N)"
        Me.mnuNewAlbum1アルバムを開く.Name = "mnuNewAlbum1アルバムを開く"
        Me.mnuNewAlbum1アルバムを開く.Text = "アルバムを開く(&O)"
        Me.mnuNewAlbum2アルバムを上書き保存.Name = "mnuNewAlbum2アルバムを上書き保存"
        Me.mnuNewAlbum2アルバムを上書き保存.Text = "アルバムを上書き保存(&S)"
        Me.mnuNewAlbum3アルバムを名前を付けて保存.Name = "mnuNewAlbum3アルバムを名前を付けて保存"
        Me.mnuNewAlbum3アルバムを名前を付けて保存.Text = "アルバムを名前を付けて保存(&A)"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.mnuNewAlbum5アルバムを印刷プレビュー.Name = "mnuNewAlbum5アルバムを印刷プレビュー"
        Me.mnuNewAlbum5アルバムを印刷プレビュー.Text = "アルバムを印刷プレビュー(&V)"
        Me.mnuNewAlbum6アルバムを印刷.Name = "mnuNewAlbum6アルバムを印刷"
        Me.mnuNewAlbum6アルバムを印刷.Text = "アルバムを印刷(&P)"
        Me.mnuNewAlbum7アルバムをExcel保存.Name = "mnuNewAlbum7アルバムをExcel保存"
        Me.mnuNewAlbum7アルバムをExcel保存.Text = "アルバムをExcel保存(&E)"
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.mnuAlbumDataCompress.Name = "mnuAlbumDataCompress"
        Me.mnuAlbumDataCompress.Text = "アルバムデータの圧縮(&Z)"
        Me.mnuSettingFileReadWrite.Name = "mnuSettingFileReadWrite"
        Me.mnuSettingFileReadWrite.Text = "各種設定値の一括読込/保存(&R)"
        Me.ToolStripMenuItem59.Name = "ToolStripMenuItem59"
        Me.mnuThumbNailFolder.Name = "mnuThumbNailFolder"
        Me.mnuThumbNailFolder.Text = "最近使ったフォルダ(&F)"
        Me.mnuAlbumFolder.Name = "mnuAlbumFolder"
        Me.mnuAlbumFolder.Text = "最近使ったアルバム(&L)"
        '
        'mnuSettingFileReadWrite
        '
        Me.mnuSettingFileReadWrite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettingFileSave, Me.mnuSettingFileRead})
        Me.mnuSettingFileSave.Name = "mnuSettingFileSave"
        Me.mnuSettingFileSave.Text = "各種設定値の一括保存(&S)"
        Me.mnuSettingFileRead.Name = "mnuSettingFileRead"
        Me.mnuSettingFileRead.Text = "各種設定値の一括読込(&R)"
        '
        '画面ToolStripMenuItem
        '
        Me.画面ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.画面モードToolStripMenuItem, Me.ToolStripMenuItem6, Me.フォルダ欄表示非表示ToolStripMenuItem, Me.サムネイル欄表示非表示ToolStripMenuItem, Me.アルバム欄表示非表示ToolStripMenuItem, Me.ToolStripMenuItem18, Me.現在の画面構成比を既定登録するToolStripMenuItem})
        Me.画面モードToolStripMenuItem.Name = "画面モードToolStripMenuItem"
        Me.画面モードToolStripMenuItem.Text = "画面モード(&M)"
        Me.画面モードToolStripMenuItem.DropDown = Me.mnuScreenMode
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.フォルダ欄表示非表示ToolStripMenuItem.Name = "フォルダ欄表示非表示ToolStripMenuItem"
        Me.フォルダ欄表示非表示ToolStripMenuItem.Text = "フォルダ欄の表示/非表示(&F)"
        Me.サムネイル欄表示非表示ToolStripMenuItem.Name = "サムネイル欄表示非表示ToolStripMenuItem"
        Me.サムネイル欄表示非表示ToolStripMenuItem.Text = "サムネイル欄の表示/非表示(&T)"
        Me.アルバム欄表示非表示ToolStripMenuItem.Name = "アルバム欄表示非表示ToolStripMenuItem"
        Me.アルバム欄表示非表示ToolStripMenuItem.Text = "アルバム欄の表示/非表示(&A)"
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.現在の画面構成比を既定登録するToolStripMenuItem.Name = "現在の画面構成比を既定登録するToolStripMenuItem"
        Me.現在の画面構成比を既定登録するToolStripMenuItem.Text = "現在の画面構成比を既定登録する(&D)"
        '
        'フォルダToolStripMenuItem
        '
        Me.フォルダToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.お気に入りフォルダ欄表示非表示ToolStripMenuItem, Me.お気に入りフォルダに登録ToolStripMenuItem, Me.登録フォルダの表示移動削除ToolStripMenuItem, Me.ToolStripMenuItem43, Me.フォルダ内画像枚数表示非表示ToolStripMenuItem, Me.ToolStripMenuItem45, Me.新規フォルダの作成ToolStripMenuItem, Me.フォルダの名前変更ToolStripMenuItem, Me.フォルダの削除ToolStripMenuItem, Me.ToolStripMenuItem46, Me.フォルダの表示更新ToolStripMenuItem})
        Me.お気に入りフォルダ欄表示非表示ToolStripMenuItem.Name = "お気に入りフォルダ欄表示非表示ToolStripMenuItem"
        Me.お気に入りフォルダ欄表示非表示ToolStripMenuItem.Text = "お気に入りフォルダ欄の表示/非表示(&V)"
        Me.お気に入りフォルダに登録ToolStripMenuItem.Name = "お気に入りフォルダに登録ToolStripMenuItem"
        Me.お気に入りフォルダに登録ToolStripMenuItem.Text = "お気に入りフォルダに登録(&R)"
        Me.登録フォルダの表示移動削除ToolStripMenuItem.Name = "登録フォルダの表示移動削除ToolStripMenuItem"
        Me.登録フォルダの表示移動削除ToolStripMenuItem.Text = "登録フォルダの表示移動/削除(&E)"
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.フォルダ内画像枚数表示非表示ToolStripMenuItem.Name = "フォルダ内画像枚数表示非表示ToolStripMenuItem"
        Me.フォルダ内画像枚数表示非表示ToolStripMenuItem.Text = "フォルダ内画像枚数の表示/非表示(&N)"
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.新規フォルダの作成ToolStripMenuItem.Name = "新規フォルダの作成ToolStripMenuItem"
        Me.新規フォルダの作成ToolStripMenuItem.Text = "新規フォルダの作成(&M)"
        Me.フォルダの名前変更ToolStripMenuItem.Name = "フォルダの名前変更ToolStripMenuItem"
        Me.フォルダの名前変更ToolStripMenuItem.Text = "フォルダの名前変更(&C)"
        Me.フォルダの削除ToolStripMenuItem.Name = "フォルダの削除ToolStripMenuItem"
        Me.フォルダの削除ToolStripMenuItem.Text = "フォルダの削除(&D)"
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.フォルダの表示更新ToolStripMenuItem.Name = "フォルダの表示更新ToolStripMenuItem"
        Me.フォルダの表示更新ToolStripMenuItem.Text = "フォルダの表示更新(&U)"
        '
        'mnuThumbnail
        '
        Me.mnuThumbnail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サムネイル表示モードToolStripMenuItem, Me.ToolStripMenuItem7, Me.mnuAllSelect, Me.アルバム追加済チェックToolStripMenuItem, Me.ToolStripMenuItem8, Me.サムネイル画像の表示ToolStripMenuItem, Me.サムネイルExif撮影情報表示ToolStripMenuItem, Me.サムネイルクリップボードにコピーToolStripMenuItem, Me.名前の変更ToolStripMenuItem, Me.ファイル名の一括リネームMToolStripMenuItem, Me.サムネイルフォルダ内画像の一括リサイズToolStripMenuItem, Me.mnuThumbNailPicEdit, Me.mnuThumbNailAutolevel, Me.mnuLeft90RotateSave, Me.mnuRight90RotateSave, Me.ToolStripMenuItem9, Me.サムネイル撮影位置の表示ToolStripMenuItem, Me.撮影位置図の自動作成ToolStripMenuItem, Me.パノラマ写真の作成2点指示法ToolStripMenuItem, Me.ToolStripSeparator19, Me.mnuSorting, Me.mnuSortMethod, Me.mnuDate, Me.mnuBigger, Me.mnuSmaller, Me.ToolStripMenuItem25, Me.写真の自動回転ToolStripMenuItem, Me.ToolStripSeparator25, Me.mnuThumbnailPrint, Me.ToolStripSeparator38, Me.mnuRefresh, Me.mnuPerfectRefresh, Me.ToolStripMenuItem62, Me.mnuMakeCatalogFile, Me.mnuDeleteCatalogFile})
        Me.サムネイル表示モードToolStripMenuItem.Name = "サムネイル表示モードToolStripMenuItem"
        Me.サムネイル表示モードToolStripMenuItem.Text = "サムネイル表示モード(&M)"
        Me.サムネイル表示モードToolStripMenuItem.DropDown = Me.mnuThumbnailMode
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.mnuAllSelect.Name = "mnuAllSelect"
        Me.mnuAllSelect.Text = "全選択(&A)"
        Me.アルバム追加済チェックToolStripMenuItem.Name = "アルバム追加済チェックToolStripMenuItem"
        Me.アルバム追加済チェックToolStripMenuItem.Text = "アルバム追加済チェック(&K)"
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.サムネイル画像の表示ToolStripMenuItem.Name = "サムネイル画像の表示ToolStripMenuItem"
        Me.サムネイル画像の表示ToolStripMenuItem.Text = "画像の表示(&V)"
        Me.サムネイルExif撮影情報表示ToolStripMenuItem.Name = "サムネイルExif撮影情報表示ToolStripMenuItem"
        Me.サムネイルExif撮影情報表示ToolStripMenuItem.Text = "Exif撮影情報表示(&I)"
        Me.サムネイルクリップボードにコピーToolStripMenuItem.Name = "サムネイルクリップボードにコピーToolStripMenuItem"
        Me.サムネイルクリップボードにコピーToolStripMenuItem.Text = "クリップボードにコピー(&C)"
        Me.名前の変更ToolStripMenuItem.Name = "名前の変更ToolStripMenuItem"
        Me.名前の変更ToolStripMenuItem.Text = "名前の変更(&R)"
        Me.ファイル名の一括リネームMToolStripMenuItem.Name = "ファイル名の一括リネームMToolStripMenuItem"
        Me.ファイル名の一括リネームMToolStripMenuItem.Text = "ファイル名の一括リネーム(&M)"
        Me.サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Name = "サムネイルフォルダ内画像の一括リサイズToolStripMenuItem"
        Me.サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Text = "フォルダ内画像の一括リサイズ(&Z)"
        Me.mnuThumbNailPicEdit.Name = "mnuThumbNailPicEdit"
        Me.mnuThumbNailPicEdit.Text = "画質調整/編集(&E)"
        Me.mnuThumbNailAutolevel.Name = "mnuThumbNailAutolevel"
        Me.mnuThumbNailAutolevel.Text = "自動レベル補正(&L)"
        Me.mnuLeft90RotateSave.Name = "mnuLeft90RotateSave"
        Me.mnuLeft90RotateSave.Text = "左90°回転して保存(&1)"
        Me.mnuRight90RotateSave.Name = "mnuRight90RotateSave"
        Me.mnuRight90RotateSave.Text = "右90°回転して保存(&2)"
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.サムネイル撮影位置の表示ToolStripMenuItem.Name = "サムネイル撮影位置の表示ToolStripMenuItem"
        Me.サムネイル撮影位置の表示ToolStripMenuItem.Text = "撮影位置の表示(&G)"
        Me.撮影位置図の自動作成ToolStripMenuItem.Name = "撮影位置図の自動作成ToolStripMenuItem"
        Me.撮影位置図の自動作成ToolStripMenuItem.Text = "撮影位置図の自動作成(&H)"
        Me.パノラマ写真の作成2点指示法ToolStripMenuItem.Name = "パノラマ写真の作成2点指示法ToolStripMenuItem"
        Me.パノラマ写真の作成2点指示法ToolStripMenuItem.Text = "パノラマ写真の作成(2点指示法)(&P)"
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.mnuSorting.Name = "mnuSorting"
        Me.mnuSorting.Text = "並べ替え(&S)"
        Me.mnuSortMethod.Name = "mnuSortMethod"
        Me.mnuSortMethod.Text = "並べ替えの順序(&O)"
        Me.mnuDate.Name = "mnuDate"
        Me.mnuDate.Text = "撮影日の表示(&T)"
        Me.mnuBigger.Name = "mnuBigger"
        Me.mnuBigger.Text = "サムネイル拡大(&B)"
        Me.mnuSmaller.Name = "mnuSmaller"
        Me.mnuSmaller.Text = "サムネイル縮小(&S)"
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.写真の自動回転ToolStripMenuItem.Name = "写真の自動回転ToolStripMenuItem"
        Me.写真の自動回転ToolStripMenuItem.Text = "写真の自動回転(&U)"
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.mnuThumbnailPrint.Name = "mnuThumbnailPrint"
        Me.mnuThumbnailPrint.Text = "サムネイル一覧印刷(&P)"
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Text = "表示更新(&R)"
        Me.mnuPerfectRefresh.Name = "mnuPerfectRefresh"
        Me.mnuPerfectRefresh.Text = "完全な表示更新(&F)"
        Me.ToolStripMenuItem62.Name = "ToolStripMenuItem62"
        Me.mnuMakeCatalogFile.Name = "mnuMakeCatalogFile"
        Me.mnuMakeCatalogFile.Text = "サムネイル一時ファイルの作成(&C)"
        Me.mnuDeleteCatalogFile.Name = "mnuDeleteCatalogFile"
        Me.mnuDeleteCatalogFile.Text = "サムネイル一時ファイルの削除(&D)"
        '
        'mnuSorting
        '
        Me.mnuSorting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSortItem0名前順, Me.mnuSortItem1撮影日順, Me.mnuSortItem2更新日順, Me.mnuSortItem3サイズ順, Me.mnuSortItem4拡張子順, Me.mnuSortItem5ソートなし})
        Me.mnuSortItem0名前順.Name = "mnuSortItem0名前順"
        Me.mnuSortItem0名前順.Text = "名前順"
        Me.mnuSortItem1撮影日順.Name = "mnuSortItem1撮影日順"
        Me.mnuSortItem1撮影日順.Text = "撮影日順"
        Me.mnuSortItem2更新日順.Name = "mnuSortItem2更新日順"
        Me.mnuSortItem2更新日順.Text = "更新日順"
        Me.mnuSortItem3サイズ順.Name = "mnuSortItem3サイズ順"
        Me.mnuSortItem3サイズ順.Text = "サイズ順"
        Me.mnuSortItem4拡張子順.Name = "mnuSortItem4拡張子順"
        Me.mnuSortItem4拡張子順.Text = "拡張子順"
        Me.mnuSortItem5ソートなし.Name = "mnuSortItem5ソートなし"
        Me.mnuSortItem5ソートなし.Text = "ソートなし"
        '
        'mnuSortMethod
        '
        Me.mnuSortMethod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuByInc, Me.mnuByDec})
        Me.mnuByInc.Name = "mnuByInc"
        Me.mnuByInc.Text = "昇順(&I)"
        Me.mnuByDec.Name = "mnuByDec"
        Me.mnuByDec.Text = "降順(&D)"
        '
        '写真の自動回転ToolStripMenuItem
        '
        Me.写真の自動回転ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem, Me.無効にする自動回転しないToolStripMenuItem})
        Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Name = "有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem"
        Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Text = "有効にする(撮影時の向きに合わせて自動回転)"
        Me.無効にする自動回転しないToolStripMenuItem.Name = "無効にする自動回転しないToolStripMenuItem"
        Me.無効にする自動回転しないToolStripMenuItem.Text = "無効にする(自動回転しない)"
        '
        'mnuAlbum
        '
        Me.mnuAlbum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubAlbum10, Me.mnuSubAlbum11, Me.mnuSubAlbum12, Me.mnuSubAlbum13, Me.ToolStripMenuItem2, Me.ページToolStripMenuItem, Me.mnuSubAlbum25, Me.mnuSubAlbum26, Me.mnuSubAlbum27, Me.mnuViewChange, Me.mnuPicMove, Me.mnuPictureSort, Me.アルバム写真の並び替えToolStripMenuItem, Me.mnuAlbumResize, Me.mnuAutoLevel, Me.ToolStripSeparator20, Me.mnuSearchAndReplace, Me.mnuAllCTSelect, Me.mnuAllTextDelete, Me.コメント欄の配置を左右逆にするToolStripMenuItem, Me.コメント欄の行間隔ToolStripMenuItem, Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem, Me.前写真の豆図を貼り付けToolStripMenuItem, Me.ToolStripSeparator21, Me.mnuHeaderFooterEdit, Me.ToolStripMenuItem61, Me.mnuAllHFSelect, Me.mnuOptimizeHF, Me.ToolStripMenuItem64, Me.mnuPicInfoFormat, Me.ToolStripMenuItem65, Me.ToolStripMenuItem63, Me.ToolStripSeparator22, Me.mnuFusen, Me.mnuMaxGroupNum, Me.ToolStripSeparator23, Me.表示モードToolStripMenuItem, Me.mnuPageShow, Me.ページビュー表示非表示ToolStripMenuItem, Me.ページビュー表示段数ToolStripMenuItem, Me.アルバム欄一覧表示ToolStripMenuItem, Me.mnuAlbumThumbNail, Me.ToolStripSeparator26, Me.mnuFromCamera, Me.アルバム撮影位置図の自動作成ToolStripMenuItem, Me.mnuSplitAlbum0, Me.mnuSplitAlbum1, Me.ToolStripSeparator27, Me.アンドゥToolStripMenuItem, Me.リドゥToolStripMenuItem})
        Me.mnuSubAlbum10.Name = "mnuSubAlbum10"
        Me.mnuSubAlbum10.Text = "写真追加(&P)"
        Me.mnuSubAlbum11.Name = "mnuSubAlbum11"
        Me.mnuSubAlbum11.Text = "レイアウト設定(&L)"
        Me.mnuSubAlbum12.Name = "mnuSubAlbum12"
        Me.mnuSubAlbum12.Text = "コメント入力(&C)"
        Me.mnuSubAlbum13.Name = "mnuSubAlbum13"
        Me.mnuSubAlbum13.Text = "レイアウト既定のサイズで登録(&K)"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ページToolStripMenuItem.Name = "ページToolStripMenuItem"
        Me.ページToolStripMenuItem.Text = "ページ(&G)"
        Me.mnuSubAlbum25.Name = "mnuSubAlbum25"
        Me.mnuSubAlbum25.Text = "空白欄の追加(&N)"
        Me.mnuSubAlbum26.Name = "mnuSubAlbum26"
        Me.mnuSubAlbum26.Text = "写真/空白欄の削除(&Q)"
        Me.mnuSubAlbum27.Name = "mnuSubAlbum27"
        Me.mnuSubAlbum27.Text = "Exif撮影情報表示(&V)"
        Me.mnuViewChange.Name = "mnuViewChange"
        Me.mnuViewChange.Text = "写真の回転/反転(&H)"
        Me.mnuPicMove.Name = "mnuPicMove"
        Me.mnuPicMove.Text = "写真の移動(&U)"
        Me.mnuPictureSort.Name = "mnuPictureSort"
        Me.mnuPictureSort.Text = "写真の並び替え(&O)"
        Me.アルバム写真の並び替えToolStripMenuItem.Name = "アルバム写真の並び替えToolStripMenuItem"
        Me.アルバム写真の並び替えToolStripMenuItem.Text = "アルバム写真の並び替え(&J)"
        Me.mnuAlbumResize.Name = "mnuAlbumResize"
        Me.mnuAlbumResize.Text = "アルバム写真のリサイズ(&Z)"
        Me.mnuAutoLevel.Name = "mnuAutoLevel"
        Me.mnuAutoLevel.Text = "自動レベル補正(&W)"
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.mnuSearchAndReplace.Name = "mnuSearchAndReplace"
        Me.mnuSearchAndReplace.Text = "検索と置換(アルバム情報)(&S)"
        Me.mnuAllCTSelect.Name = "mnuAllCTSelect"
        Me.mnuAllCTSelect.Text = "すべて選択(全タイトル・コメント欄)(&A)"
        Me.mnuAllTextDelete.Name = "mnuAllTextDelete"
        Me.mnuAllTextDelete.Text = "全タイトル・コメントの消去(&D)"
        Me.コメント欄の配置を左右逆にするToolStripMenuItem.Name = "コメント欄の配置を左右逆にするToolStripMenuItem"
        Me.コメント欄の配置を左右逆にするToolStripMenuItem.Text = "コメント欄の配置を左右逆にする"
        Me.コメント欄の行間隔ToolStripMenuItem.Name = "コメント欄の行間隔ToolStripMenuItem"
        Me.コメント欄の行間隔ToolStripMenuItem.Text = "コメント欄の行間隔(&G)"
        Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Name = "前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem"
        Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Text = "前写真のタイトル/コメント/ヘッダ/フッタ情報を入力"
        Me.前写真の豆図を貼り付けToolStripMenuItem.Name = "前写真の豆図を貼り付けToolStripMenuItem"
        Me.前写真の豆図を貼り付けToolStripMenuItem.Text = "前写真の豆図を貼り付け"
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.mnuHeaderFooterEdit.Name = "mnuHeaderFooterEdit"
        Me.mnuHeaderFooterEdit.Text = "ヘッダ情報の入力/編集画面(&H)"
        Me.ToolStripMenuItem61.Name = "ToolStripMenuItem61"
        Me.mnuAllHFSelect.Name = "mnuAllHFSelect"
        Me.mnuAllHFSelect.Text = "すべて選択(全ヘッダ欄)"
        Me.mnuOptimizeHF.Name = "mnuOptimizeHF"
        Me.mnuOptimizeHF.Text = "ヘッダ高を自動調整する"
        Me.ToolStripMenuItem64.Name = "ToolStripMenuItem64"
        Me.mnuPicInfoFormat.Name = "mnuPicInfoFormat"
        Me.mnuPicInfoFormat.Text = "ページ番号の書式設定(&N)"
        Me.ToolStripMenuItem65.Name = "ToolStripMenuItem65"
        Me.ToolStripMenuItem63.Name = "ToolStripMenuItem63"
        Me.ToolStripMenuItem63.Text = "ロゴマーク(&L)"
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.mnuFusen.Name = "mnuFusen"
        Me.mnuFusen.Text = "付箋(&T)"
        Me.mnuMaxGroupNum.Name = "mnuMaxGroupNum"
        Me.mnuMaxGroupNum.Text = "最大グループ数(&M)"
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.表示モードToolStripMenuItem.Name = "表示モードToolStripMenuItem"
        Me.表示モードToolStripMenuItem.Text = "表示モード(&D)"
        Me.表示モードToolStripMenuItem.DropDown = Me.mnuDisplayMode
        Me.mnuPageShow.Name = "mnuPageShow"
        Me.mnuPageShow.Text = "ページの表示(&W)"
        Me.ページビュー表示非表示ToolStripMenuItem.Name = "ページビュー表示非表示ToolStripMenuItem"
        Me.ページビュー表示非表示ToolStripMenuItem.Text = "ページビューの表示/非表示(&V)"
        Me.ページビュー表示段数ToolStripMenuItem.Name = "ページビュー表示段数ToolStripMenuItem"
        Me.ページビュー表示段数ToolStripMenuItem.Text = "ページビューの表示段数(&R)"
        Me.アルバム欄一覧表示ToolStripMenuItem.Name = "アルバム欄一覧表示ToolStripMenuItem"
        Me.アルバム欄一覧表示ToolStripMenuItem.Text = "アルバム欄一覧表示(&L)"
        Me.mnuAlbumThumbNail.Name = "mnuAlbumThumbNail"
        Me.mnuAlbumThumbNail.Text = "アルバム一覧表示(詳細表示)(&K)"
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.mnuFromCamera.Name = "mnuFromCamera"
        Me.mnuFromCamera.Text = "アルバム欄に写真取り込み(&I)"
        Me.アルバム撮影位置図の自動作成ToolStripMenuItem.Name = "アルバム撮影位置図の自動作成ToolStripMenuItem"
        Me.アルバム撮影位置図の自動作成ToolStripMenuItem.Text = "撮影位置図の自動作成(&G)"
        Me.mnuSplitAlbum0.Name = "mnuSplitAlbum0"
        Me.mnuSplitAlbum0.Text = "アルバム欄分割表示"
        Me.mnuSplitAlbum1.Name = "mnuSplitAlbum1"
        Me.mnuSplitAlbum1.Text = "アルバム欄分割表示の解除"
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.アンドゥToolStripMenuItem.Name = "アンドゥToolStripMenuItem"
        Me.アンドゥToolStripMenuItem.Text = "元に戻す(&Z)"
        Me.リドゥToolStripMenuItem.Name = "リドゥToolStripMenuItem"
        Me.リドゥToolStripMenuItem.Text = "やり直し(&Y)"
        '
        'ページToolStripMenuItem
        '
        Me.ページToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubAlbum20, Me.mnuPageMove3, Me.mnuPageCut3, Me.mnuPagePaste3, Me.ToolStripMenuItem56, Me.mnuSubAlbum21, Me.mnuSubAlbum22, Me.mnuSubAlbum23, Me.ToolStripMenuItem57, Me.mnuPageMoveTitle})
        Me.mnuSubAlbum20.Name = "mnuSubAlbum20"
        Me.mnuSubAlbum20.Text = "改ページ(&T)"
        Me.mnuPageMove3.Name = "mnuPageMove3"
        Me.mnuPageMove3.Text = "ページの入れ替え(&X)"
        Me.mnuPageCut3.Name = "mnuPageCut3"
        Me.mnuPageCut3.Text = "ページの切り取り(&C)"
        Me.mnuPagePaste3.Name = "mnuPagePaste3"
        Me.mnuPagePaste3.Text = "ページの貼り付け(&P)"
        Me.ToolStripMenuItem56.Name = "ToolStripMenuItem56"
        Me.mnuSubAlbum21.Name = "mnuSubAlbum21"
        Me.mnuSubAlbum21.Text = "ページの挿入(&I)"
        Me.mnuSubAlbum22.Name = "mnuSubAlbum22"
        Me.mnuSubAlbum22.Text = "ページの削除(&E)"
        Me.mnuSubAlbum23.Name = "mnuSubAlbum23"
        Me.mnuSubAlbum23.Text = "ページの追加(&Y)"
        Me.ToolStripMenuItem57.Name = "ToolStripMenuItem57"
        Me.mnuPageMoveTitle.Name = "mnuPageMoveTitle"
        Me.mnuPageMoveTitle.Text = "ページ移動(&M)"
        '
        'mnuPagePaste3
        '
        Me.mnuPagePaste3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPasteForward3, Me.mnuPasteBackward3})
        Me.mnuPasteForward3.Name = "mnuPasteForward3"
        Me.mnuPasteForward3.Text = "前方挿入(&F)"
        Me.mnuPasteBackward3.Name = "mnuPasteBackward3"
        Me.mnuPasteBackward3.Text = "後方挿入(&B)"
        '
        'mnuPageMoveTitle
        '
        Me.mnuPageMoveTitle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumPageMove0, Me.mnuAlbumPageMove1, Me.mnuAlbumPageMove2, Me.mnuAlbumPageMove3, Me.mnuAlbumPageMove4})
        Me.mnuAlbumPageMove0.Name = "mnuAlbumPageMove0"
        Me.mnuAlbumPageMove0.Text = "前のページ(&F)"
        Me.mnuAlbumPageMove1.Name = "mnuAlbumPageMove1"
        Me.mnuAlbumPageMove1.Text = "次のページ(&B)"
        Me.mnuAlbumPageMove2.Name = "mnuAlbumPageMove2"
        Me.mnuAlbumPageMove2.Text = "最初のページ(&S)"
        Me.mnuAlbumPageMove3.Name = "mnuAlbumPageMove3"
        Me.mnuAlbumPageMove3.Text = "最後のページ(&E)"
        Me.mnuAlbumPageMove4.Name = "mnuAlbumPageMove4"
        Me.mnuAlbumPageMove4.Text = "ページ指定(&I)"
        '
        'mnuViewChange
        '
        Me.mnuViewChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureViewChange0, Me.mnuPictureViewChange1, Me.mnuPictureViewChange2, Me.mnuPictureViewChange3, Me.mnuPictureViewChange4})
        Me.mnuPictureViewChange0.Name = "mnuPictureViewChange0"
        Me.mnuPictureViewChange0.Text = "左90°回転(&L)"
        Me.mnuPictureViewChange1.Name = "mnuPictureViewChange1"
        Me.mnuPictureViewChange1.Text = "右90°回転(&R)"
        Me.mnuPictureViewChange2.Name = "mnuPictureViewChange2"
        Me.mnuPictureViewChange2.Text = "180°回転(&U)"
        Me.mnuPictureViewChange3.Name = "mnuPictureViewChange3"
        Me.mnuPictureViewChange3.Text = "左右反転(&H)"
        Me.mnuPictureViewChange4.Name = "mnuPictureViewChange4"
        Me.mnuPictureViewChange4.Text = "上下反転(&V)"
        '
        'mnuPicMove
        '
        Me.mnuPicMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicMoveForward, Me.mnuPicMoveBackward})
        Me.mnuPicMoveForward.Name = "mnuPicMoveForward"
        Me.mnuPicMoveForward.Text = "前方に移動(&F)"
        Me.mnuPicMoveBackward.Name = "mnuPicMoveBackward"
        Me.mnuPicMoveBackward.Text = "後方に移動(&B)"
        '
        'コメント欄の行間隔ToolStripMenuItem
        '
        Me.コメント欄の行間隔ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.一行ToolStripMenuItem, Me.二行ToolStripMenuItem})
        Me.一行ToolStripMenuItem.Name = "一行ToolStripMenuItem"
        Me.一行ToolStripMenuItem.Text = "一行"
        Me.二行ToolStripMenuItem.Name = "二行ToolStripMenuItem"
        Me.二行ToolStripMenuItem.Text = "二行"
        '
        'ToolStripMenuItem63
        '
        Me.ToolStripMenuItem63.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogoShowChange, Me.mnuLogoFormat, Me.mnuLogoSave})
        Me.mnuLogoShowChange.Name = "mnuLogoShowChange"
        Me.mnuLogoShowChange.Text = "ロゴマークの表示"
        Me.mnuLogoFormat.Name = "mnuLogoFormat"
        Me.mnuLogoFormat.Text = "ロゴマークの書式設定"
        Me.mnuLogoSave.Name = "mnuLogoSave"
        Me.mnuLogoSave.Text = "ロゴマークの登録"
        '
        'mnuFusen
        '
        Me.mnuFusen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumAddTagIndex, Me.mnuAlbumTagCut, Me.mnuAlbumTagCopy, Me.mnuAlbumTagPaste, Me.mnuAlbumTagDelete, Me.ToolStripSeparator37, Me.mnuAllTagStandard, Me.mnuAllTagSmall})
        Me.mnuAlbumAddTagIndex.Name = "mnuAlbumAddTagIndex"
        Me.mnuAlbumAddTagIndex.Text = "付箋の追加"
        Me.mnuAlbumTagCut.Name = "mnuAlbumTagCut"
        Me.mnuAlbumTagCut.Text = "付箋の切り取り"
        Me.mnuAlbumTagCopy.Name = "mnuAlbumTagCopy"
        Me.mnuAlbumTagCopy.Text = "付箋のコピー"
        Me.mnuAlbumTagPaste.Name = "mnuAlbumTagPaste"
        Me.mnuAlbumTagPaste.Text = "付箋の貼り付け"
        Me.mnuAlbumTagDelete.Name = "mnuAlbumTagDelete"
        Me.mnuAlbumTagDelete.Text = "付箋の削除"
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.mnuAllTagStandard.Name = "mnuAllTagStandard"
        Me.mnuAllTagStandard.Text = "すべての付箋を標準サイズにする"
        Me.mnuAllTagSmall.Name = "mnuAllTagSmall"
        Me.mnuAllTagSmall.Text = "すべての付箋を小サイズにする"
        '
        'mnuAlbumAddTagIndex
        '
        Me.mnuAlbumAddTagIndex.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumYellowTag, Me.mnuAlbumRedTag})
        Me.mnuAlbumYellowTag.Name = "mnuAlbumYellowTag"
        Me.mnuAlbumYellowTag.Text = "黄色の付箋"
        Me.mnuAlbumRedTag.Name = "mnuAlbumRedTag"
        Me.mnuAlbumRedTag.Text = "赤色の付箋"
        '
        'mnuAlbumTagDelete
        '
        Me.mnuAlbumTagDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumDeleteThisTag, Me.mnuAlbumAllTagDelete})
        Me.mnuAlbumDeleteThisTag.Name = "mnuAlbumDeleteThisTag"
        Me.mnuAlbumDeleteThisTag.Text = "この付箋を削除"
        Me.mnuAlbumAllTagDelete.Name = "mnuAlbumAllTagDelete"
        Me.mnuAlbumAllTagDelete.Text = "すべての付箋を削除"
        '
        'mnuMaxGroupNum
        '
        Me.mnuMaxGroupNum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu10Group, Me.mnu15Group})
        Me.mnu10Group.Name = "mnu10Group"
        Me.mnu10Group.Text = "10グループ"
        Me.mnu15Group.Name = "mnu15Group"
        Me.mnu15Group.Text = "15グループ"
        '
        'mnuPageShow
        '
        Me.mnuPageShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuByPageWidth, Me.mnuByPageHeight})
        Me.mnuByPageWidth.Name = "mnuByPageWidth"
        Me.mnuByPageWidth.Text = "幅で見る(左右にスクロール)(&W)"
        Me.mnuByPageHeight.Name = "mnuByPageHeight"
        Me.mnuByPageHeight.Text = "高さで見る(上下にスクロール)(&H)"
        '
        'ページビュー表示段数ToolStripMenuItem
        '
        Me.ページビュー表示段数ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.三段表示TToolStripMenuItem, Me.五段表示FToolStripMenuItem})
        Me.三段表示TToolStripMenuItem.Name = "三段表示TToolStripMenuItem"
        Me.三段表示TToolStripMenuItem.Text = "三段表示(&T)"
        Me.五段表示FToolStripMenuItem.Name = "五段表示FToolStripMenuItem"
        Me.五段表示FToolStripMenuItem.Text = "五段表示(&F)"
        '
        'オプションToolStripMenuItem
        '
        Me.オプションToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionSetting, Me.ショートカットキーの設定ToolStripMenuItem, Me.mnuTempFolderSetting, Me.バックアップ設定アルバムToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripSeparator28, Me.パノラマ写真の作成ToolStripMenuItem})
        Me.mnuOptionSetting.Name = "mnuOptionSetting"
        Me.mnuOptionSetting.Text = "動作設定(&O)"
        Me.ショートカットキーの設定ToolStripMenuItem.Name = "ショートカットキーの設定ToolStripMenuItem"
        Me.ショートカットキーの設定ToolStripMenuItem.Text = "ショートカットキーの設定(&K)"
        Me.mnuTempFolderSetting.Name = "mnuTempFolderSetting"
        Me.mnuTempFolderSetting.Text = "一時作業フォルダの設定(&T)"
        Me.バックアップ設定アルバムToolStripMenuItem.Name = "バックアップ設定アルバムToolStripMenuItem"
        Me.バックアップ設定アルバムToolStripMenuItem.Text = "バックアップ設定(アルバムデータ)(&B)"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.パノラマ写真の作成ToolStripMenuItem.Name = "パノラマ写真の作成ToolStripMenuItem"
        Me.パノラマ写真の作成ToolStripMenuItem.Text = "パノラマ写真の作成(&P)"
        '
        'ウィンドウToolStripMenuItem
        '
        Me.ウィンドウToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbNailDisplay, Me.mnuAlbumDisplay})
        Me.mnuThumbNailDisplay.Name = "mnuThumbNailDisplay"
        Me.mnuThumbNailDisplay.Text = "サムネイル・フォルダ欄の表示(&T)"
        Me.mnuAlbumDisplay.Name = "mnuAlbumDisplay"
        Me.mnuAlbumDisplay.Text = "撮影位置を表示(&M)"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPhotomasterHelp, Me.使い方ナビ動画解説ToolStripMenuItem, Me.ToolStripMenuItem53, Me.サポートSToolStripMenuItem, Me.ToolStripMenuItem55, Me.ホームページにＧＯToolStripMenuItem, Me.最新バージョンをチェックするToolStripMenuItem, Me.フリー版PhotomasterProに関するお知らせToolStripMenuItem, Me.ToolStripMenuItem60, Me.バージョン情報ToolStripMenuItem})
        Me.mnuPhotomasterHelp.Name = "mnuPhotomasterHelp"
        Me.mnuPhotomasterHelp.Text = "フォトマスターII Pro ヘルプ(&H)"
        Me.使い方ナビ動画解説ToolStripMenuItem.Name = "使い方ナビ動画解説ToolStripMenuItem"
        Me.使い方ナビ動画解説ToolStripMenuItem.Text = "使い方ナビ(動画解説)(&N)"
        Me.ToolStripMenuItem53.Name = "ToolStripMenuItem53"
        Me.サポートSToolStripMenuItem.Name = "サポートSToolStripMenuItem"
        Me.サポートSToolStripMenuItem.Text = "サポート(&S)"
        Me.ToolStripMenuItem55.Name = "ToolStripMenuItem55"
        Me.ホームページにＧＯToolStripMenuItem.Name = "ホームページにＧＯToolStripMenuItem"
        Me.ホームページにＧＯToolStripMenuItem.Text = "ホームページにＧＯ(&G)"
        Me.最新バージョンをチェックするToolStripMenuItem.Name = "最新バージョンをチェックするToolStripMenuItem"
        Me.最新バージョンをチェックするToolStripMenuItem.Text = "最新バージョンをチェックする(&U)"
        Me.フリー版PhotomasterProに関するお知らせToolStripMenuItem.Name = "フリー版PhotomasterProに関するお知らせToolStripMenuItem"
        Me.フリー版PhotomasterProに関するお知らせToolStripMenuItem.Text = "フリー版PhotomasterProに関するお知らせ(&I)"
        Me.ToolStripMenuItem60.Name = "ToolStripMenuItem60"
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報(&A)"
        '
        'サポートSToolStripMenuItem
        '
        Me.サポートSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.問い合わせメールToolStripMenuItem, Me.mnuPCInfo, Me.mnuPhotomasterViewerDownLoad})
        Me.問い合わせメールToolStripMenuItem.Name = "問い合わせメールToolStripMenuItem"
        Me.問い合わせメールToolStripMenuItem.Text = "問い合わせメール(&M)"
        Me.mnuPCInfo.Name = "mnuPCInfo"
        Me.mnuPCInfo.Text = "PC情報(&I)"
        Me.mnuPhotomasterViewerDownLoad.Name = "mnuPhotomasterViewerDownLoad"
        Me.mnuPhotomasterViewerDownLoad.Text = "画像ビューアのダウンロード(&D)"
        '
        'mnuScreenMode
        '
        Me.mnuScreenMode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.画面モード1ToolStripMenuItem, Me.画面モード2ToolStripMenuItem, Me.画面モード3ToolStripMenuItem, Me.画面モード4ToolStripMenuItem, Me.画面モード5ToolStripMenuItem, Me.画面モード6ToolStripMenuItem, Me.画面モード7ToolStripMenuItem})
        Me.mnuScreenMode.Name = "mnuScreenMode"
        Me.画面モード1ToolStripMenuItem.Name = "画面モード1ToolStripMenuItem"
        Me.画面モード1ToolStripMenuItem.Text = "画面モード1 (サムネイル主体)"
        Me.画面モード2ToolStripMenuItem.Name = "画面モード2ToolStripMenuItem"
        Me.画面モード2ToolStripMenuItem.Text = "画面モード2 (標準)"
        Me.画面モード3ToolStripMenuItem.Name = "画面モード3ToolStripMenuItem"
        Me.画面モード3ToolStripMenuItem.Text = "画面モード3 (アルバム主体)"
        Me.画面モード4ToolStripMenuItem.Name = "画面モード4ToolStripMenuItem"
        Me.画面モード4ToolStripMenuItem.Text = "画面モード4 (フォルダ欄とサムネイル欄を上下に表示)"
        Me.画面モード5ToolStripMenuItem.Name = "画面モード5ToolStripMenuItem"
        Me.画面モード5ToolStripMenuItem.Text = "画面モード5 (フォルダ欄とサムネイル欄のみ表示)"
        Me.画面モード6ToolStripMenuItem.Name = "画面モード6ToolStripMenuItem"
        Me.画面モード6ToolStripMenuItem.Text = "画面モード6 (アルバム欄全表示)"
        Me.画面モード7ToolStripMenuItem.Name = "画面モード7ToolStripMenuItem"
        Me.画面モード7ToolStripMenuItem.Text = "画面モード7 (アルバム欄分割表示)"
        '
        'mnuDisplayMode
        '
        Me.mnuDisplayMode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.単ページ表示ToolStripMenuItem, Me.複ページ表示ToolStripMenuItem, Me.見開き表示ToolStripMenuItem})
        Me.mnuDisplayMode.Name = "mnuDisplayMode"
        Me.単ページ表示ToolStripMenuItem.Name = "単ページ表示ToolStripMenuItem"
        Me.単ページ表示ToolStripMenuItem.Text = "単ページ表示"
        Me.複ページ表示ToolStripMenuItem.Name = "複ページ表示ToolStripMenuItem"
        Me.複ページ表示ToolStripMenuItem.Text = "複ページ表示"
        Me.見開き表示ToolStripMenuItem.Name = "見開き表示ToolStripMenuItem"
        Me.見開き表示ToolStripMenuItem.Text = "見開き表示"
        '
        'mnuThumbnailMode
        '
        Me.mnuThumbnailMode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サムネイル表示ToolStripMenuItem, Me.カタログ表示1ToolStripMenuItem, Me.カタログ表示2ToolStripMenuItem, Me.リスト表示ToolStripMenuItem, Me.ToolStripSeparator24})
        Me.mnuThumbnailMode.Name = "mnuThumbnailMode"
        Me.サムネイル表示ToolStripMenuItem.Name = "サムネイル表示ToolStripMenuItem"
        Me.サムネイル表示ToolStripMenuItem.Text = "サムネイル表示"
        Me.カタログ表示1ToolStripMenuItem.Name = "カタログ表示1ToolStripMenuItem"
        Me.カタログ表示1ToolStripMenuItem.Text = "カタログ表示1"
        Me.カタログ表示2ToolStripMenuItem.Name = "カタログ表示2ToolStripMenuItem"
        Me.カタログ表示2ToolStripMenuItem.Text = "カタログ表示2"
        Me.リスト表示ToolStripMenuItem.Name = "リスト表示ToolStripMenuItem"
        Me.リスト表示ToolStripMenuItem.Text = "リスト表示"
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        '
        'mnu画面構成比を既定登録
        '
        Me.mnu画面構成比を既定登録.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator18})
        Me.mnu画面構成比を既定登録.Name = "mnu画面構成比を既定登録"
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        '
        'mnuThumbNailEdit
        '
        Me.mnuThumbNailEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbNailPopUp0, Me.ToolStripMenuItem1, Me.mnuThumbNailPopUp2, Me.mnuThumbNailPopUp3, Me.mnuThumbNailPopUp4, Me.mnuThumbNailPopUp5, Me.mnuThumbNailPopUp6, Me.mnuThumbNailPopUp7, Me.ToolStripSeparator45, Me.mnuFileFolderCut, Me.mnuFileFolderCopy, Me.ToolStripSeparator46, Me.mnuThumbNailPicEditShortCut, Me.mnuThumbNailLeft90RotateSave, Me.mnuThumbNailRight90RotateSave, Me.mnuThumbnailResize, Me.mnuThumbNailReName, Me.ToolStripSeparator44, Me.mnuThumbNailRefresh})
        Me.mnuThumbNailEdit.Name = "mnuThumbNailEdit"
        Me.mnuThumbNailPopUp0.Name = "mnuThumbNailPopUp0"
        Me.mnuThumbNailPopUp0.Text = "アルバムに写真追加(&A)"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuThumbNailPopUp2.Name = "mnuThumbNailPopUp2"
        Me.mnuThumbNailPopUp2.Text = "拡大表示(&V)"
        Me.mnuThumbNailPopUp3.Name = "mnuThumbNailPopUp3"
        Me.mnuThumbNailPopUp3.Text = "ファイル名の変更(&R)"
        Me.mnuThumbNailPopUp4.Name = "mnuThumbNailPopUp4"
        Me.mnuThumbNailPopUp4.Text = "Exif撮影情報表示(&I)"
        Me.mnuThumbNailPopUp5.Name = "mnuThumbNailPopUp5"
        Me.mnuThumbNailPopUp5.Text = "クリップボードにコピー(&C)"
        Me.mnuThumbNailPopUp6.Name = "mnuThumbNailPopUp6"
        Me.mnuThumbNailPopUp6.Text = "削除(&D)"
        Me.mnuThumbNailPopUp7.Name = "mnuThumbNailPopUp7"
        Me.mnuThumbNailPopUp7.Text = "印刷(&P)"
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.mnuFileFolderCut.Name = "mnuFileFolderCut"
        Me.mnuFileFolderCut.Text = "切り取り(&T)"
        Me.mnuFileFolderCopy.Name = "mnuFileFolderCopy"
        Me.mnuFileFolderCopy.Text = "コピー(&O)"
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.mnuThumbNailPicEditShortCut.Name = "mnuThumbNailPicEditShortCut"
        Me.mnuThumbNailPicEditShortCut.Text = "画質調整/編集(&E)"
        Me.mnuThumbNailLeft90RotateSave.Name = "mnuThumbNailLeft90RotateSave"
        Me.mnuThumbNailLeft90RotateSave.Text = "左90°回転して保存(&L)"
        Me.mnuThumbNailRight90RotateSave.Name = "mnuThumbNailRight90RotateSave"
        Me.mnuThumbNailRight90RotateSave.Text = "右90°回転して保存(&G)"
        Me.mnuThumbnailResize.Name = "mnuThumbnailResize"
        Me.mnuThumbnailResize.Text = "フォルダ内画像の一括リサイズ(&Z)"
        Me.mnuThumbNailReName.Name = "mnuThumbNailReName"
        Me.mnuThumbNailReName.Text = "ファイル名の一括リネーム(&M)"
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.mnuThumbNailRefresh.Name = "mnuThumbNailRefresh"
        Me.mnuThumbNailRefresh.Text = "表示更新(&F)"
        '
        'mnuThumbNailPaste
        '
        Me.mnuThumbNailPaste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPaste, Me.ToolStripSeparator47, Me.mnuFileFolderPaste})
        Me.mnuThumbNailPaste.Name = "mnuThumbNailPaste"
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Text = "貼り付け(&P)"
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.mnuFileFolderPaste.Name = "mnuFileFolderPaste"
        Me.mnuFileFolderPaste.Text = "ファイルの貼り付け(&F)"
        '
        'mnuThumbnailOpenAlbumData
        '
        Me.mnuThumbnailOpenAlbumData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アルバムデータを開くToolStripMenuItem, Me.ToolStripMenuItem5})
        Me.mnuThumbnailOpenAlbumData.Name = "mnuThumbnailOpenAlbumData"
        Me.アルバムデータを開くToolStripMenuItem.Name = "アルバムデータを開くToolStripMenuItem"
        Me.アルバムデータを開くToolStripMenuItem.Text = "アルバムデータを開く(&O)"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'mnuFolderEdit
        '
        Me.mnuFolderEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFolderSetting0, Me.ToolStripMenuItem10, Me.mnuFolderSetting2, Me.mnuFolderSetting3, Me.mnuFolderSetting4, Me.mnuFolderSetting5, Me.ToolStripSeparator48, Me.mnuFileFolderCut2, Me.mnuFileFolderCopy2, Me.mnuFileFolderPaste2})
        Me.mnuFolderEdit.Name = "mnuFolderEdit"
        Me.mnuFolderSetting0.Name = "mnuFolderSetting0"
        Me.mnuFolderSetting0.Text = "開く(&O)"
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.mnuFolderSetting2.Name = "mnuFolderSetting2"
        Me.mnuFolderSetting2.Text = "お気に入りフォルダに登録(&R)"
        Me.mnuFolderSetting3.Name = "mnuFolderSetting3"
        Me.mnuFolderSetting3.Text = "新しいフォルダーの作成(&N)"
        Me.mnuFolderSetting4.Name = "mnuFolderSetting4"
        Me.mnuFolderSetting4.Text = "フォルダ名の変更(&M)"
        Me.mnuFolderSetting5.Name = "mnuFolderSetting5"
        Me.mnuFolderSetting5.Text = "フォルダを削除(&D)"
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.mnuFileFolderCut2.Name = "mnuFileFolderCut2"
        Me.mnuFileFolderCut2.Text = "切り取り(&T)"
        Me.mnuFileFolderCopy2.Name = "mnuFileFolderCopy2"
        Me.mnuFileFolderCopy2.Text = "コピー(&C)"
        Me.mnuFileFolderPaste2.Name = "mnuFileFolderPaste2"
        Me.mnuFileFolderPaste2.Text = "貼り付け(&P)"
        '
        'mnuFavoriteList
        '
        Me.mnuFavoriteList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFavoriteEdit0, Me.ToolStripMenuItem11, Me.mnuFavoriteEdit2, Me.mnuFavoriteEdit3, Me.ToolStripMenuItem13})
        Me.mnuFavoriteList.Name = "mnuFavoriteList"
        Me.mnuFavoriteEdit0.Name = "mnuFavoriteEdit0"
        Me.mnuFavoriteEdit0.Text = "登録解除(&D)"
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.mnuFavoriteEdit2.Name = "mnuFavoriteEdit2"
        Me.mnuFavoriteEdit2.Text = "上位に移動(&U)"
        Me.mnuFavoriteEdit3.Name = "mnuFavoriteEdit3"
        Me.mnuFavoriteEdit3.Text = "登録フォルダの表示移動/削除(&E)"
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Text = "表示(&V)"
        '
        'mnuPage
        '
        Me.mnuPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageEdit0, Me.mnuPageEdit1, Me.mnuPageEdit2, Me.ToolStripSeparator29, Me.mnuPageMove, Me.mnuPageCut, Me.mnuPageCopy, Me.mnuPagePaste, Me.ToolStripSeparator30, Me.mnuSelectedLayout, Me.mnuPicReSetSelect})
        Me.mnuPage.Name = "mnuPage"
        Me.mnuPageEdit0.Name = "mnuPageEdit0"
        Me.mnuPageEdit0.Text = "ページの挿入(&I)"
        Me.mnuPageEdit1.Name = "mnuPageEdit1"
        Me.mnuPageEdit1.Text = "ページの削除(&D)"
        Me.mnuPageEdit2.Name = "mnuPageEdit2"
        Me.mnuPageEdit2.Text = "ページの追加(&A)"
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.mnuPageMove.Name = "mnuPageMove"
        Me.mnuPageMove.Text = "ページの入れ替え(&X)"
        Me.mnuPageCut.Name = "mnuPageCut"
        Me.mnuPageCut.Text = "ページの切り取り(&T)"
        Me.mnuPageCopy.Name = "mnuPageCopy"
        Me.mnuPageCopy.Text = "ページのコピー(&C)"
        Me.mnuPagePaste.Name = "mnuPagePaste"
        Me.mnuPagePaste.Text = "ページの貼り付け(&P)"
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.mnuSelectedLayout.Name = "mnuSelectedLayout"
        Me.mnuSelectedLayout.Text = "レイアウト変更(&L)"
        Me.mnuPicReSetSelect.Name = "mnuPicReSetSelect"
        Me.mnuPicReSetSelect.Text = "写真の選択解除(&R)"
        '
        'mnuPagePaste
        '
        Me.mnuPagePaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPasteForward, Me.mnuPasteBackward})
        Me.mnuPasteForward.Name = "mnuPasteForward"
        Me.mnuPasteForward.Text = "前方挿入(&F)"
        Me.mnuPasteBackward.Name = "mnuPasteBackward"
        Me.mnuPasteBackward.Text = "後方挿入(&B)"
        '
        'mnuTextEdit
        '
        Me.mnuTextEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTextSetting10, Me.mnuTextSetting11, Me.ToolStripMenuItem12, Me.mnuTextSetting13, Me.mnuCommentAlign, Me.mnuComment, Me.ToolStripMenuItem14, Me.mnuTextSetting21, Me.mnuTextSetting22, Me.mnuTextSetting23, Me.mnuTextSetting24, Me.ToolStripMenuItem15, Me.mnuTextSetting26, Me.mnuExcludePicNumSetting, Me.ToolStripMenuItem16, Me.mnuTextSetting28, Me.ToolStripMenuItem17, Me.mnuRegWordChangeGroupe, Me.mnuTextSetting210, Me.mnuTextSetting211, Me.mnuTextSetting212, Me.ToolStripMenuItem19, Me.mnuMamezu})
        Me.mnuTextEdit.Name = "mnuTextEdit"
        Me.mnuTextSetting10.Name = "mnuTextSetting10"
        Me.mnuTextSetting10.Text = "前写真の内容を入力(&F)"
        Me.mnuTextSetting11.Name = "mnuTextSetting11"
        Me.mnuTextSetting11.Text = "現在の内容を全写真に入力(&A)"
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.mnuTextSetting13.Name = "mnuTextSetting13"
        Me.mnuTextSetting13.Text = "部分書式設定(&M)"
        Me.mnuCommentAlign.Name = "mnuCommentAlign"
        Me.mnuCommentAlign.Text = "コメント欄の配置を左右逆にする(&R)"
        Me.mnuComment.Name = "mnuComment"
        Me.mnuComment.Text = "コメント入力の方法(&G)"
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.mnuTextSetting21.Name = "mnuTextSetting21"
        Me.mnuTextSetting21.Text = "切り取り(&T)"
        Me.mnuTextSetting22.Name = "mnuTextSetting22"
        Me.mnuTextSetting22.Text = "コピー(&C)"
        Me.mnuTextSetting23.Name = "mnuTextSetting23"
        Me.mnuTextSetting23.Text = "貼り付け(&P)"
        Me.mnuTextSetting24.Name = "mnuTextSetting24"
        Me.mnuTextSetting24.Text = "削除(&D)"
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.mnuTextSetting26.Name = "mnuTextSetting26"
        Me.mnuTextSetting26.Text = "写真番号の更新(&N)"
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.mnuTextSetting28.Name = "mnuTextSetting28"
        Me.mnuTextSetting28.Text = "すべて選択(&A)"
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.mnuRegWordChangeGroupe.Name = "mnuRegWordChangeGroupe"
        Me.mnuRegWordChangeGroupe.Text = "登録単語(&W)"
        Me.mnuTextSetting210.Name = "mnuTextSetting210"
        Me.mnuTextSetting210.Text = "選択した文字列をグループに登録(&R)"
        Me.mnuTextSetting211.Name = "mnuTextSetting211"
        Me.mnuTextSetting211.Text = "グループの編集(&E)"
        Me.mnuTextSetting212.Name = "mnuTextSetting212"
        Me.mnuTextSetting212.Text = "登録単語一覧の表示(&L)"
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.mnuMamezu.Name = "mnuMamezu"
        Me.mnuMamezu.Text = "豆図(&Z)"
        '
        'mnuComment
        '
        Me.mnuComment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommentStep0, Me.mnuCommentStep1})
        Me.mnuCommentStep0.Name = "mnuCommentStep0"
        Me.mnuCommentStep0.Text = "1行ずつ入力"
        Me.mnuCommentStep1.Name = "mnuCommentStep1"
        Me.mnuCommentStep1.Text = "2行ずつ入力"
        '
        'mnuRegWordChangeGroupe
        '
        Me.mnuRegWordChangeGroupe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupe0, Me.mnuGroupe1, Me.mnuGroupe2, Me.mnuGroupe3, Me.mnuGroupe4, Me.mnuGroupe5})
        Me.mnuGroupe0.Name = "mnuGroupe0"
        Me.mnuGroupe0.Text = "グループ1"
        Me.mnuGroupe1.Name = "mnuGroupe1"
        Me.mnuGroupe1.Text = "グループ2"
        Me.mnuGroupe2.Name = "mnuGroupe2"
        Me.mnuGroupe2.Text = "グループ3"
        Me.mnuGroupe3.Name = "mnuGroupe3"
        Me.mnuGroupe3.Text = "グループ4"
        Me.mnuGroupe4.Name = "mnuGroupe4"
        Me.mnuGroupe4.Text = "グループ5"
        Me.mnuGroupe5.Name = "mnuGroupe5"
        Me.mnuGroupe5.Text = "グループ6"
        '
        'mnuMamezu
        '
        Me.mnuMamezu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuEdit00, Me.mnuMamezuEdit01, Me.ToolStripMenuItem20, Me.mnuMamezuEdit03, Me.mnuMamezuEdit04, Me.ToolStripMenuItem23, Me.mnuMamezuEdit06, Me.mnuMamezuEdit07, Me.mnuMamezuEdit08})
        Me.mnuMamezuEdit00.Name = "mnuMamezuEdit00"
        Me.mnuMamezuEdit00.Text = "図柄を貼り付け"
        Me.mnuMamezuEdit01.Name = "mnuMamezuEdit01"
        Me.mnuMamezuEdit01.Text = "オブジェクトファイルを貼り付け"
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.mnuMamezuEdit03.Name = "mnuMamezuEdit03"
        Me.mnuMamezuEdit03.Text = "一つ前の写真の豆図を貼り付け"
        Me.mnuMamezuEdit04.Name = "mnuMamezuEdit04"
        Me.mnuMamezuEdit04.Text = "ファイルを開く"
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.mnuMamezuEdit06.Name = "mnuMamezuEdit06"
        Me.mnuMamezuEdit06.Text = "この豆図を削除"
        Me.mnuMamezuEdit07.Name = "mnuMamezuEdit07"
        Me.mnuMamezuEdit07.Text = "この写真以降の豆図を削除"
        Me.mnuMamezuEdit08.Name = "mnuMamezuEdit08"
        Me.mnuMamezuEdit08.Text = "すべての豆図を削除"
        '
        'mnuHeaderFooter
        '
        Me.mnuHeaderFooter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHFContentsEdit0, Me.mnuHFContentsEdit1, Me.mnuHFContentsEdit2, Me.ToolStripMenuItem21, Me.mnuHFContentsEdit3, Me.mnuHFContentsEdit4, Me.mnuHFContentsEdit5, Me.mnuHFContentsEdit6, Me.ToolStripMenuItem22, Me.mnuHFContentsEdit8, Me.mnuHFContentsEdit9, Me.mnuHFRegWordChangeGroupe, Me.ToolStripSeparator32, Me.mnuInputGroupName})
        Me.mnuHeaderFooter.Name = "mnuHeaderFooter"
        Me.mnuHFContentsEdit0.Name = "mnuHFContentsEdit0"
        Me.mnuHFContentsEdit0.Text = "前頁のヘッダ情報を入力"
        Me.mnuHFContentsEdit1.Name = "mnuHFContentsEdit1"
        Me.mnuHFContentsEdit1.Text = "現頁のヘッダ情報を全頁に入力"
        Me.mnuHFContentsEdit2.Name = "mnuHFContentsEdit2"
        Me.mnuHFContentsEdit2.Text = "部分書式設定"
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.mnuHFContentsEdit3.Name = "mnuHFContentsEdit3"
        Me.mnuHFContentsEdit3.Text = "切り取り(&T)"
        Me.mnuHFContentsEdit4.Name = "mnuHFContentsEdit4"
        Me.mnuHFContentsEdit4.Text = "コピー(&C)"
        Me.mnuHFContentsEdit5.Name = "mnuHFContentsEdit5"
        Me.mnuHFContentsEdit5.Text = "貼り付け(&P)"
        Me.mnuHFContentsEdit6.Name = "mnuHFContentsEdit6"
        Me.mnuHFContentsEdit6.Text = "削除(&D)"
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.mnuHFContentsEdit8.Name = "mnuHFContentsEdit8"
        Me.mnuHFContentsEdit8.Text = "選択した文字列をグループに登録(&R)"
        Me.mnuHFContentsEdit9.Name = "mnuHFContentsEdit9"
        Me.mnuHFContentsEdit9.Text = "登録単語一覧の表示(&L)"
        Me.mnuHFRegWordChangeGroupe.Name = "mnuHFRegWordChangeGroupe"
        Me.mnuHFRegWordChangeGroupe.Text = "登録単語(&W)"
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.mnuInputGroupName.Name = "mnuInputGroupName"
        Me.mnuInputGroupName.Text = "グループ名をヘッダ欄に入力"
        '
        'mnuHFRegWordChangeGroupe
        '
        Me.mnuHFRegWordChangeGroupe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHFGroupe0, Me.mnuHFGroupe1, Me.mnuHFGroupe2, Me.mnuHFGroupe3, Me.mnuHFGroupe4, Me.mnuHFGroupe5})
        Me.mnuHFGroupe0.Name = "mnuHFGroupe0"
        Me.mnuHFGroupe0.Text = "グループ1"
        Me.mnuHFGroupe1.Name = "mnuHFGroupe1"
        Me.mnuHFGroupe1.Text = "グループ2"
        Me.mnuHFGroupe2.Name = "mnuHFGroupe2"
        Me.mnuHFGroupe2.Text = "グループ3"
        Me.mnuHFGroupe3.Name = "mnuHFGroupe3"
        Me.mnuHFGroupe3.Text = "グループ4"
        Me.mnuHFGroupe4.Name = "mnuHFGroupe4"
        Me.mnuHFGroupe4.Text = "グループ5"
        Me.mnuHFGroupe5.Name = "mnuHFGroupe5"
        Me.mnuHFGroupe5.Text = "グループ6"
        '
        'mnuMamezu2
        '
        Me.mnuMamezu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuEdit20, Me.ToolStripMenuItem24, Me.豆図切り取りToolStripMenuItem, Me.豆図コピーToolStripMenuItem, Me.画像コピーToolStripMenuItem, Me.ToolStripMenuItem26, Me.豆図貼り付けToolStripMenuItem, Me.画像貼り付けToolStripMenuItem, Me.ToolStripMenuItem27, Me.mnuMamezuEdit210, Me.mnuMamezuEdit211, Me.ToolStripMenuItem28, Me.mnuMamezuEdit213, Me.mnuMamezuEdit214, Me.ToolStripMenuItem29, Me.mnuMamezuArrange, Me.ToolStripMenuItem30, Me.mnuMamezuEdit31, Me.mnuMamezuEdit32, Me.ToolStripMenuItem31, Me.豆図削除ToolStripMenuItem26})
        Me.mnuMamezu2.Name = "mnuMamezu2"
        Me.mnuMamezuEdit20.Name = "mnuMamezuEdit20"
        Me.mnuMamezuEdit20.Text = "豆図(&Z)"
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.豆図切り取りToolStripMenuItem.Name = "豆図切り取りToolStripMenuItem"
        Me.豆図切り取りToolStripMenuItem.Text = "豆図の切り取り(&T)"
        Me.豆図コピーToolStripMenuItem.Name = "豆図コピーToolStripMenuItem"
        Me.豆図コピーToolStripMenuItem.Text = "豆図のコピー(&C)"
        Me.画像コピーToolStripMenuItem.Name = "画像コピーToolStripMenuItem"
        Me.画像コピーToolStripMenuItem.Text = "図柄をクリップボードにコピー"
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.豆図貼り付けToolStripMenuItem.Name = "豆図貼り付けToolStripMenuItem"
        Me.豆図貼り付けToolStripMenuItem.Text = "豆図の貼り付け(&P)"
        Me.画像貼り付けToolStripMenuItem.Name = "画像貼り付けToolStripMenuItem"
        Me.画像貼り付けToolStripMenuItem.Text = "図柄を貼り付け(&V)"
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.mnuMamezuEdit210.Name = "mnuMamezuEdit210"
        Me.mnuMamezuEdit210.Text = "一つ前の写真の豆図を貼り付け"
        Me.mnuMamezuEdit211.Name = "mnuMamezuEdit211"
        Me.mnuMamezuEdit211.Text = "ファイルを開く(&O)"
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.mnuMamezuEdit213.Name = "mnuMamezuEdit213"
        Me.mnuMamezuEdit213.Text = "豆図の作成/編集(&E)"
        Me.mnuMamezuEdit214.Name = "mnuMamezuEdit214"
        Me.mnuMamezuEdit214.Text = "書式設定(&F)"
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.mnuMamezuArrange.Name = "mnuMamezuArrange"
        Me.mnuMamezuArrange.Text = "豆図の配置(&A)"
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.mnuMamezuEdit31.Name = "mnuMamezuEdit31"
        Me.mnuMamezuEdit31.Text = "1段階大きくする(&L)"
        Me.mnuMamezuEdit32.Name = "mnuMamezuEdit32"
        Me.mnuMamezuEdit32.Text = "1段階小さくする(&S)"
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.豆図削除ToolStripMenuItem26.Name = "豆図削除ToolStripMenuItem26"
        Me.豆図削除ToolStripMenuItem26.Text = "豆図の削除(&D)"
        '
        'mnuMamezuArrange
        '
        Me.mnuMamezuArrange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuAlignH0, Me.mnuMamezuAlignH1, Me.mnuMamezuAlignH2})
        Me.mnuMamezuAlignH0.Name = "mnuMamezuAlignH0"
        Me.mnuMamezuAlignH0.Text = "左"
        Me.mnuMamezuAlignH1.Name = "mnuMamezuAlignH1"
        Me.mnuMamezuAlignH1.Text = "右"
        Me.mnuMamezuAlignH2.Name = "mnuMamezuAlignH2"
        Me.mnuMamezuAlignH2.Text = "中央"
        '
        '豆図削除ToolStripMenuItem26
        '
        Me.豆図削除ToolStripMenuItem26.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuEdit34, Me.mnuMamezuEdit35, Me.mnuMamezuEdit36})
        Me.mnuMamezuEdit34.Name = "mnuMamezuEdit34"
        Me.mnuMamezuEdit34.Text = "この窓枠を削除する"
        Me.mnuMamezuEdit35.Name = "mnuMamezuEdit35"
        Me.mnuMamezuEdit35.Text = "この写真より後ろをすべて削除する"
        Me.mnuMamezuEdit36.Name = "mnuMamezuEdit36"
        Me.mnuMamezuEdit36.Text = "すべて削除する"
        '
        'mnuAlbumDataEdit
        '
        Me.mnuAlbumDataEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumDataRead, Me.mnuAlbumDataSave, Me.mnuAlbumDataDelete, Me.ToolStripMenuItem32, Me.mnuAlbumDataNameChange})
        Me.mnuAlbumDataEdit.Name = "mnuAlbumDataEdit"
        Me.mnuAlbumDataRead.Name = "mnuAlbumDataRead"
        Me.mnuAlbumDataRead.Text = "読込(&R)"
        Me.mnuAlbumDataSave.Name = "mnuAlbumDataSave"
        Me.mnuAlbumDataSave.Text = "上書き保存(&S)"
        Me.mnuAlbumDataDelete.Name = "mnuAlbumDataDelete"
        Me.mnuAlbumDataDelete.Text = "削除(&D)"
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.mnuAlbumDataNameChange.Name = "mnuAlbumDataNameChange"
        Me.mnuAlbumDataNameChange.Text = "名前の変更(&M)"
        '
        'mnuPicture
        '
        Me.mnuPicture.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureEdit0, Me.ToolStripMenuItem33, Me.mnuPictureEdit2, Me.ToolStripMenuItem34, Me.mnuPictureEdit4, Me.mnuPicCopy, Me.mnuPictureEdit5, Me.mnuPictureEdit6, Me.mnuPictureEdit7, Me.ToolStripMenuItem35, Me.mnuPictureEdit9, Me.mnuPictureEdit10, Me.ToolStripMenuItem36, Me.mnuPictureView, Me.mnuPicAlignV, Me.mnuPicAlignH, Me.画像を写真欄一杯に拡大するToolStripMenuItem, Me.ToolStripMenuItem38, Me.mnuPictureAttribute0, Me.mnuPictureAttribute1, Me.mnuPictureAttribute2, Me.mnuPictureAttribute3, Me.mnuAlbumResizeShortCut2, Me.mnuPictureAttribute4, Me.mnuPicturePLusObjectSave, Me.ToolStripMenuItem39, Me.mnuTurnPage, Me.mnuPageMove2, Me.mnuPageCut2, Me.mnuPageCopy2, Me.mnuPagePaste2, Me.ToolStripSeparator31, Me.mnuPageInsert, Me.mnuAlbumPageEdit0, Me.mnuAlbumPageEdit1, Me.mnuAlbumPageEdit2, Me.ToolStripMenuItem40, Me.mnuLayoutChange, Me.ToolStripMenuItem41, Me.アルバム撮影位置を表示ToolStripMenuItem, Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem, Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem, Me.アルバム撮影日等の挿入削除ToolStripMenuItem, Me.アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem, Me.ToolStripMenuItem48, Me.mnuPicturePLusObjectSave2, Me.ToolStripMenuItem47, Me.ToolStripMenuItem58})
        Me.mnuPicture.Name = "mnuPicture"
        Me.mnuPictureEdit0.Name = "mnuPictureEdit0"
        Me.mnuPictureEdit0.Text = "写真情報(コメント等)入力/編集(&E)"
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.mnuPictureEdit2.Name = "mnuPictureEdit2"
        Me.mnuPictureEdit2.Text = "部分書式設定(&F)"
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        Me.mnuPictureEdit4.Name = "mnuPictureEdit4"
        Me.mnuPictureEdit4.Text = "写真切り取り(&T)"
        Me.mnuPicCopy.Name = "mnuPicCopy"
        Me.mnuPicCopy.Text = "写真のコピー(&C)"
        Me.mnuPictureEdit5.Name = "mnuPictureEdit5"
        Me.mnuPictureEdit5.Text = "写真貼り付け(&P)"
        Me.mnuPictureEdit6.Name = "mnuPictureEdit6"
        Me.mnuPictureEdit6.Text = "クリップボードから画像貼り付け(&V)"
        Me.mnuPictureEdit7.Name = "mnuPictureEdit7"
        Me.mnuPictureEdit7.Text = "前頁のページ情報貼り付け(&S)"
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.mnuPictureEdit9.Name = "mnuPictureEdit9"
        Me.mnuPictureEdit9.Text = "前に移動(&F)"
        Me.mnuPictureEdit10.Name = "mnuPictureEdit10"
        Me.mnuPictureEdit10.Text = "後に移動(&B)"
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.mnuPictureView.Name = "mnuPictureView"
        Me.mnuPictureView.Text = "写真の回転・反転(&I)"
        Me.mnuPicAlignV.Name = "mnuPicAlignV"
        Me.mnuPicAlignV.Text = "写真の上下位置(&Y)"
        Me.mnuPicAlignH.Name = "mnuPicAlignH"
        Me.mnuPicAlignH.Text = "写真の左右位置(&X)"
        Me.画像を写真欄一杯に拡大するToolStripMenuItem.Name = "画像を写真欄一杯に拡大するToolStripMenuItem"
        Me.画像を写真欄一杯に拡大するToolStripMenuItem.Text = "画像を写真欄一杯に拡大する(&G)"
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.mnuPictureAttribute0.Name = "mnuPictureAttribute0"
        Me.mnuPictureAttribute0.Text = "空白欄を挿入(&N)"
        Me.mnuPictureAttribute1.Name = "mnuPictureAttribute1"
        Me.mnuPictureAttribute1.Text = "写真/空白欄の削除(&D)"
        Me.mnuPictureAttribute2.Name = "mnuPictureAttribute2"
        Me.mnuPictureAttribute2.Text = "写真欄の形状(縦横比)変更(&K)"
        Me.mnuPictureAttribute3.Name = "mnuPictureAttribute3"
        Me.mnuPictureAttribute3.Text = "撮影日等の挿入/削除(&J)"
        Me.mnuAlbumResizeShortCut2.Name = "mnuAlbumResizeShortCut2"
        Me.mnuAlbumResizeShortCut2.Text = "アルバム写真のリサイズ(&Z)"
        Me.mnuPictureAttribute4.Name = "mnuPictureAttribute4"
        Me.mnuPictureAttribute4.Text = "Exif撮影情報表示(&M)"
        Me.mnuPicturePLusObjectSave.Name = "mnuPicturePLusObjectSave"
        Me.mnuPicturePLusObjectSave.Text = "画像を別名で保存(オブジェクトを含む)(&O)"
        Me.mnuExcludePicNumSetting.Name = "mnuExcludePicNumSetting"
        Me.mnuExcludePicNumSetting.Text = "写真番号(&U)"
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.mnuTurnPage.Name = "mnuTurnPage"
        Me.mnuTurnPage.Text = "改ページ(&Q)"
        Me.mnuPageMove2.Name = "mnuPageMove2"
        Me.mnuPageMove2.Text = "ページの入れ替え(&X)"
        Me.mnuPageCut2.Name = "mnuPageCut2"
        Me.mnuPageCut2.Text = "ページの切り取り"
        Me.mnuPageCopy2.Name = "mnuPageCopy2"
        Me.mnuPageCopy2.Text = "ページのコピー"
        Me.mnuPagePaste2.Name = "mnuPagePaste2"
        Me.mnuPagePaste2.Text = "ページの貼り付け"
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.mnuPageInsert.Name = "mnuPageInsert"
        Me.mnuPageInsert.Text = "ページの挿入(空白ページ)"
        Me.mnuAlbumPageEdit0.Name = "mnuAlbumPageEdit0"
        Me.mnuAlbumPageEdit0.Text = "ページの削除"
        Me.mnuAlbumPageEdit1.Name = "mnuAlbumPageEdit1"
        Me.mnuAlbumPageEdit1.Text = "ページの追加"
        Me.mnuAlbumPageEdit2.Name = "mnuAlbumPageEdit2"
        Me.mnuAlbumPageEdit2.Text = "ページの追加(最終ページ情報複写)"
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.mnuLayoutChange.Name = "mnuLayoutChange"
        Me.mnuLayoutChange.Text = "レイアウト変更"
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.アルバム撮影位置を表示ToolStripMenuItem.Name = "アルバム撮影位置を表示ToolStripMenuItem"
        Me.アルバム撮影位置を表示ToolStripMenuItem.Text = "撮影位置を表示"
        Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Name = "アルバム写真欄の形状縦横比変更ToolStripMenuItem"
        Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Text = "写真欄の形状(縦横比)変更"
        Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Name = "アルバム画像を写真欄一杯に拡大するToolStripMenuItem"
        Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Text = "画像を写真欄一杯に拡大する"
        Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Name = "アルバム撮影日等の挿入削除ToolStripMenuItem"
        Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Text = "撮影日等の挿入/削除"
        Me.アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.Name = "アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem"
        Me.アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.Text = "単語登録リスト表示"
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        Me.mnuPicturePLusObjectSave2.Name = "mnuPicturePLusObjectSave2"
        Me.mnuPicturePLusObjectSave2.Text = "画像を別名で保存(オブジェクトを含む)"
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        Me.ToolStripMenuItem58.Name = "ToolStripMenuItem58"
        Me.ToolStripMenuItem58.Text = "付箋(&T)"
        '
        'mnuPictureView
        '
        Me.mnuPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureChange0, Me.mnuPictureChange1, Me.mnuPictureChange2, Me.ToolStripMenuItem37, Me.mnuPictureChange4, Me.mnuPictureChange5})
        Me.mnuPictureChange0.Name = "mnuPictureChange0"
        Me.mnuPictureChange0.Text = "左90°回転(&L)"
        Me.mnuPictureChange1.Name = "mnuPictureChange1"
        Me.mnuPictureChange1.Text = "右90°回転(&R)"
        Me.mnuPictureChange2.Name = "mnuPictureChange2"
        Me.mnuPictureChange2.Text = "180°回転(&I)"
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.mnuPictureChange4.Name = "mnuPictureChange4"
        Me.mnuPictureChange4.Text = "左右反転(&H)"
        Me.mnuPictureChange5.Name = "mnuPictureChange5"
        Me.mnuPictureChange5.Text = "上下反転(&V)"
        '
        'mnuPicAlignV
        '
        Me.mnuPicAlignV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopV, Me.mnuMiddleV, Me.mnuBottomV})
        Me.mnuTopV.Name = "mnuTopV"
        Me.mnuTopV.Text = "上詰め"
        Me.mnuMiddleV.Name = "mnuMiddleV"
        Me.mnuMiddleV.Text = "上下中央"
        Me.mnuBottomV.Name = "mnuBottomV"
        Me.mnuBottomV.Text = "下詰め"
        '
        'mnuTopV
        '
        Me.mnuTopV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopVSelectedPic, Me.mnuTopVAllPic})
        Me.mnuTopVSelectedPic.Name = "mnuTopVSelectedPic"
        Me.mnuTopVSelectedPic.Text = "選択写真"
        Me.mnuTopVAllPic.Name = "mnuTopVAllPic"
        Me.mnuTopVAllPic.Text = "全写真"
        '
        'mnuMiddleV
        '
        Me.mnuMiddleV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMiddleVSelectedPic, Me.mnuMiddleVAllPic})
        Me.mnuMiddleVSelectedPic.Name = "mnuMiddleVSelectedPic"
        Me.mnuMiddleVSelectedPic.Text = "選択写真"
        Me.mnuMiddleVAllPic.Name = "mnuMiddleVAllPic"
        Me.mnuMiddleVAllPic.Text = "全写真"
        '
        'mnuBottomV
        '
        Me.mnuBottomV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBottomVSelectedPic, Me.mnuBottomVAllPic})
        Me.mnuBottomVSelectedPic.Name = "mnuBottomVSelectedPic"
        Me.mnuBottomVSelectedPic.Text = "選択写真"
        Me.mnuBottomVAllPic.Name = "mnuBottomVAllPic"
        Me.mnuBottomVAllPic.Text = "全写真"
        '
        'mnuPicAlignH
        '
        Me.mnuPicAlignH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeftH, Me.mnuCenterH, Me.mnuRightH})
        Me.mnuLeftH.Name = "mnuLeftH"
        Me.mnuLeftH.Text = "左寄せ"
        Me.mnuCenterH.Name = "mnuCenterH"
        Me.mnuCenterH.Text = "左右中央"
        Me.mnuRightH.Name = "mnuRightH"
        Me.mnuRightH.Text = "右寄せ"
        '
        'mnuLeftH
        '
        Me.mnuLeftH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeftHSelectedPic, Me.mnuLeftHAllPic})
        Me.mnuLeftHSelectedPic.Name = "mnuLeftHSelectedPic"
        Me.mnuLeftHSelectedPic.Text = "選択写真"
        Me.mnuLeftHAllPic.Name = "mnuLeftHAllPic"
        Me.mnuLeftHAllPic.Text = "全写真"
        '
        'mnuCenterH
        '
        Me.mnuCenterH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCenterHSelectedPic, Me.mnuCenterHAllPic})
        Me.mnuCenterHSelectedPic.Name = "mnuCenterHSelectedPic"
        Me.mnuCenterHSelectedPic.Text = "選択写真"
        Me.mnuCenterHAllPic.Name = "mnuCenterHAllPic"
        Me.mnuCenterHAllPic.Text = "全写真"
        '
        'mnuRightH
        '
        Me.mnuRightH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRightHSelectedPic, Me.mnuRightHAllPic})
        Me.mnuRightHSelectedPic.Name = "mnuRightHSelectedPic"
        Me.mnuRightHSelectedPic.Text = "選択写真"
        Me.mnuRightHAllPic.Name = "mnuRightHAllPic"
        Me.mnuRightHAllPic.Text = "全写真"
        '
        'mnuExcludePicNumSetting
        '
        Me.mnuExcludePicNumSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIncludePicNum, Me.mnuExcludePicNum})
        Me.mnuIncludePicNum.Name = "mnuIncludePicNum"
        Me.mnuIncludePicNum.Text = "写真番号を付ける"
        Me.mnuExcludePicNum.Name = "mnuExcludePicNum"
        Me.mnuExcludePicNum.Text = "写真番号を付けない"
        '
        'mnuPagePaste2
        '
        Me.mnuPagePaste2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPasteForward2, Me.mnuPasteBackward2})
        Me.mnuPasteForward2.Name = "mnuPasteForward2"
        Me.mnuPasteForward2.Text = "前方挿入"
        Me.mnuPasteBackward2.Name = "mnuPasteBackward2"
        Me.mnuPasteBackward2.Text = "後方挿入"
        '
        'mnuPageInsert
        '
        Me.mnuPageInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageInsertForward, Me.mnuPageInsertBackward})
        Me.mnuPageInsertForward.Name = "mnuPageInsertForward"
        Me.mnuPageInsertForward.Text = "前方挿入"
        Me.mnuPageInsertBackward.Name = "mnuPageInsertBackward"
        Me.mnuPageInsertBackward.Text = "後方挿入"
        '
        'mnuLayoutChange
        '
        Me.mnuLayoutChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedLayoutChange0, Me.mnuSelectedLayoutChange1, Me.ToolStripMenuItem42, Me.mnuSelectedLayoutChange3, Me.mnuSelectedLayoutChange4})
        Me.mnuSelectedLayoutChange0.Name = "mnuSelectedLayoutChange0"
        Me.mnuSelectedLayoutChange0.Text = "選択した写真のみ(１枚変更)"
        Me.mnuSelectedLayoutChange1.Name = "mnuSelectedLayoutChange1"
        Me.mnuSelectedLayoutChange1.Text = "選択ページのみ(１頁変更)"
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.mnuSelectedLayoutChange3.Name = "mnuSelectedLayoutChange3"
        Me.mnuSelectedLayoutChange3.Text = "選択写真以前の全写真を変更"
        Me.mnuSelectedLayoutChange4.Name = "mnuSelectedLayoutChange4"
        Me.mnuSelectedLayoutChange4.Text = "選択写真以降の全写真を変更"
        '
        'ToolStripMenuItem58
        '
        Me.ToolStripMenuItem58.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddTagIndex, Me.mnuTagCut, Me.mnuTagCopy, Me.mnuTagPaste, Me.mnuTagDelete})
        Me.mnuAddTagIndex.Name = "mnuAddTagIndex"
        Me.mnuAddTagIndex.Text = "付箋の追加"
        Me.mnuTagCut.Name = "mnuTagCut"
        Me.mnuTagCut.Text = "付箋の切り取り"
        Me.mnuTagCopy.Name = "mnuTagCopy"
        Me.mnuTagCopy.Text = "付箋のコピー"
        Me.mnuTagPaste.Name = "mnuTagPaste"
        Me.mnuTagPaste.Text = "付箋の貼り付け"
        Me.mnuTagDelete.Name = "mnuTagDelete"
        Me.mnuTagDelete.Text = "付箋の削除"
        '
        'mnuAddTagIndex
        '
        Me.mnuAddTagIndex.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuYellowTag, Me.mnuRedTag})
        Me.mnuYellowTag.Name = "mnuYellowTag"
        Me.mnuYellowTag.Text = "黄色の付箋"
        Me.mnuRedTag.Name = "mnuRedTag"
        Me.mnuRedTag.Text = "赤色の付箋"
        '
        'mnuTagDelete
        '
        Me.mnuTagDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteThisTag, Me.mnuAllTagDelete})
        Me.mnuDeleteThisTag.Name = "mnuDeleteThisTag"
        Me.mnuDeleteThisTag.Text = "この付箋を削除"
        Me.mnuAllTagDelete.Name = "mnuAllTagDelete"
        Me.mnuAllTagDelete.Text = "すべての付箋を削除"
        '
        'mnuMultiPicSelect
        '
        Me.mnuMultiPicSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiPicCut, Me.mnuMultiPicCopy, Me.mnuMultiPicMoveForward, Me.mnuMultiPicMoveBackward, Me.ToolStripSeparator33, Me.mnuMultiPictureView, Me.mnuMultiPicDelete, Me.ToolStripSeparator35, Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem, Me.MultiPic撮影日等の挿入削除ToolStripMenuItem, Me.MultiPic撮影位置を表示ToolStripMenuItem, Me.ToolStripSeparator36, Me.mnuAlbumResizeShortCut1})
        Me.mnuMultiPicSelect.Name = "mnuMultiPicSelect"
        Me.mnuMultiPicCut.Name = "mnuMultiPicCut"
        Me.mnuMultiPicCut.Text = "写真の切り取り(&T)"
        Me.mnuMultiPicCopy.Name = "mnuMultiPicCopy"
        Me.mnuMultiPicCopy.Text = "写真のコピー(&C)"
        Me.mnuMultiPicMoveForward.Name = "mnuMultiPicMoveForward"
        Me.mnuMultiPicMoveForward.Text = "前に移動(&F)"
        Me.mnuMultiPicMoveBackward.Name = "mnuMultiPicMoveBackward"
        Me.mnuMultiPicMoveBackward.Text = "後ろに移動(&B)"
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.mnuMultiPictureView.Name = "mnuMultiPictureView"
        Me.mnuMultiPictureView.Text = "写真の回転・反転(&I)"
        Me.mnuMultiPicDelete.Name = "mnuMultiPicDelete"
        Me.mnuMultiPicDelete.Text = "削除(&D)"
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Name = "MultiPic画像を写真欄一杯に拡大するToolStripMenuItem"
        Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Text = "画像を写真欄一杯に拡大する"
        Me.MultiPic撮影日等の挿入削除ToolStripMenuItem.Name = "MultiPic撮影日等の挿入削除ToolStripMenuItem"
        Me.MultiPic撮影日等の挿入削除ToolStripMenuItem.Text = "撮影日等の挿入/削除"
        Me.MultiPic撮影位置を表示ToolStripMenuItem.Name = "MultiPic撮影位置を表示ToolStripMenuItem"
        Me.MultiPic撮影位置を表示ToolStripMenuItem.Text = "撮影位置を表示"
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.mnuAlbumResizeShortCut1.Name = "mnuAlbumResizeShortCut1"
        Me.mnuAlbumResizeShortCut1.Text = "アルバム写真のリサイズ(&Z)"
        '
        'mnuMultiPictureView
        '
        Me.mnuMultiPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiPicRotateLeft, Me.mnuMultiPicRotateRight, Me.mnuMultiPicRotate180, Me.ToolStripSeparator34, Me.mnuMultiPicInvertHorz, Me.mnuMultiPicInvertVert})
        Me.mnuMultiPicRotateLeft.Name = "mnuMultiPicRotateLeft"
        Me.mnuMultiPicRotateLeft.Text = "左90°回転(&L)"
        Me.mnuMultiPicRotateRight.Name = "mnuMultiPicRotateRight"
        Me.mnuMultiPicRotateRight.Text = "右90°回転(&R)"
        Me.mnuMultiPicRotate180.Name = "mnuMultiPicRotate180"
        Me.mnuMultiPicRotate180.Text = "180°回転(&I)"
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.mnuMultiPicInvertHorz.Name = "mnuMultiPicInvertHorz"
        Me.mnuMultiPicInvertHorz.Text = "左右反転(&H)"
        Me.mnuMultiPicInvertVert.Name = "mnuMultiPicInvertVert"
        Me.mnuMultiPicInvertVert.Text = "上下反転(&V)"
        '
        'mnuAlbumGroup
        '
        Me.mnuAlbumGroup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupName, Me.ToolStripMenuItem49, Me.mnuGroupReName, Me.mnuGroupCopy, Me.mnuGroupMove, Me.mnuGroupShowOrder, Me.ToolStripMenuItem50, Me.mnuGroupDelete})
        Me.mnuAlbumGroup.Name = "mnuAlbumGroup"
        Me.mnuGroupName.Name = "mnuGroupName"
        Me.mnuGroupName.Text = "グループ名"
        Me.ToolStripMenuItem49.Name = "ToolStripMenuItem49"
        Me.mnuGroupReName.Name = "mnuGroupReName"
        Me.mnuGroupReName.Text = "グループ名の変更(&R)"
        Me.mnuGroupCopy.Name = "mnuGroupCopy"
        Me.mnuGroupCopy.Text = "グループのコピー(&C)"
        Me.mnuGroupMove.Name = "mnuGroupMove"
        Me.mnuGroupMove.Text = "グループの移動(&M)"
        Me.mnuGroupShowOrder.Name = "mnuGroupShowOrder"
        Me.mnuGroupShowOrder.Text = "グループの表示順序(&O)"
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        Me.mnuGroupDelete.Name = "mnuGroupDelete"
        Me.mnuGroupDelete.Text = "グループ内全消去(&D)"
        '
        'mnuPicTag
        '
        Me.mnuPicTag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicTagEdit, Me.ToolStripMenuItem51, Me.mnuAlbumPicTagCut, Me.mnuPicTagCopy, Me.mnuPicTagPaste, Me.mnuPcTagDelete, Me.ToolStripMenuItem52, Me.mnuPicTagColor, Me.mnuPicTagSize, Me.ToolStripMenuItem54})
        Me.mnuPicTag.Name = "mnuPicTag"
        Me.mnuPicTagEdit.Name = "mnuPicTagEdit"
        Me.mnuPicTagEdit.Text = "付箋の編集(&E)"
        Me.ToolStripMenuItem51.Name = "ToolStripMenuItem51"
        Me.mnuAlbumPicTagCut.Name = "mnuAlbumPicTagCut"
        Me.mnuAlbumPicTagCut.Text = "付箋の切り取り(&T)"
        Me.mnuPicTagCopy.Name = "mnuPicTagCopy"
        Me.mnuPicTagCopy.Text = "付箋のコピー(&C)"
        Me.mnuPicTagPaste.Name = "mnuPicTagPaste"
        Me.mnuPicTagPaste.Text = "付箋の貼り付け(&P)"
        Me.mnuPcTagDelete.Name = "mnuPcTagDelete"
        Me.mnuPcTagDelete.Text = "付箋の削除(&D)"
        Me.ToolStripMenuItem52.Name = "ToolStripMenuItem52"
        Me.mnuPicTagColor.Name = "mnuPicTagColor"
        Me.mnuPicTagColor.Text = "付箋の色"
        Me.mnuPicTagSize.Name = "mnuPicTagSize"
        Me.mnuPicTagSize.Text = "付箋のサイズ"
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        '
        'mnuPcTagDelete
        '
        Me.mnuPcTagDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteThisPicTag, Me.mnuAllPicTagDelete})
        Me.mnuDeleteThisPicTag.Name = "mnuDeleteThisPicTag"
        Me.mnuDeleteThisPicTag.Text = "この付箋を削除"
        Me.mnuAllPicTagDelete.Name = "mnuAllPicTagDelete"
        Me.mnuAllPicTagDelete.Text = "すべての付箋を削除"
        '
        'mnuPicTagColor
        '
        Me.mnuPicTagColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicTagYellow, Me.mnuPicTagRed})
        Me.mnuPicTagYellow.Name = "mnuPicTagYellow"
        Me.mnuPicTagYellow.Text = "黄色"
        Me.mnuPicTagRed.Name = "mnuPicTagRed"
        Me.mnuPicTagRed.Text = "赤色"
        '
        'mnuPicTagSize
        '
        Me.mnuPicTagSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicTagStandardSize, Me.mnuPicTagSmallSize})
        Me.mnuPicTagStandardSize.Name = "mnuPicTagStandardSize"
        Me.mnuPicTagStandardSize.Text = "標準"
        Me.mnuPicTagSmallSize.Name = "mnuPicTagSmallSize"
        Me.mnuPicTagSmallSize.Text = "小"
        '
        'mnuRecentAlbumData
        '
        Me.mnuRecentAlbumData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開くToolStripMenuItem, Me.移動ToolStripMenuItem, Me.ToolStripSeparator42, Me.履歴全消去ToolStripMenuItem})
        Me.mnuRecentAlbumData.Name = "mnuRecentAlbumData"
        Me.開くToolStripMenuItem.Name = "開くToolStripMenuItem"
        Me.開くToolStripMenuItem.Text = "開く(&O)"
        Me.移動ToolStripMenuItem.Name = "移動ToolStripMenuItem"
        Me.移動ToolStripMenuItem.Text = "保存フォルダへ移動(&M)"
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.履歴全消去ToolStripMenuItem.Name = "履歴全消去ToolStripMenuItem"
        Me.履歴全消去ToolStripMenuItem.Text = "履歴全消去(&D)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.終了ToolStripButton1, Me.ToolStripSeparator40, Me.新規作成ToolStripButton1, Me.開くToolStripButton1, Me.上書き保存ToolStripButton1, Me.印刷プレビューToolStripButton1, Me.印刷ToolStripButton1, Me.サムネイル一覧印刷ToolStripButton1, Me.ToolStripSeparator1, Me.サムネイル主体モードToolStripButton1, Me.標準モードToolStripButton1, Me.アルバム主体モードToolStripButton1, Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1, Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1, Me.アルバム欄全表示ToolStripButton1, Me.アルバム欄分割表示ToolStripButton1, Me.ToolStripSeparator3, Me.撮影位置の表示ToolStripButton1, Me.ToolStripSeparator41, Me.動作設定ToolStripButton1, Me.ToolStripSeparator5, Me.ヘルプToolStripButton1, Me.使い方ナビToolStripButton1})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.終了ToolStripButton1.Name = "終了ToolStripButton1"
        Me.終了ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.終了ToolStripButton1.Text = "終了"
        Me.終了ToolStripButton1.ToolTipText = "終了"
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.新規作成ToolStripButton1.Name = "新規作成ToolStripButton1"
        Me.新規作成ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.新規作成ToolStripButton1.Text = "新規作成"
        Me.新規作成ToolStripButton1.ToolTipText = "アルバムの新規作成"
        Me.開くToolStripButton1.Name = "開くToolStripButton1"
        Me.開くToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.開くToolStripButton1.Text = "開く"
        Me.開くToolStripButton1.ToolTipText = "アルバムを開く"
        Me.上書き保存ToolStripButton1.Name = "上書き保存ToolStripButton1"
        Me.上書き保存ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.上書き保存ToolStripButton1.Text = "上書き保存"
        Me.上書き保存ToolStripButton1.ToolTipText = "アルバムを上書き保存"
        Me.印刷プレビューToolStripButton1.Name = "印刷プレビューToolStripButton1"
        Me.印刷プレビューToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.印刷プレビューToolStripButton1.Text = "印刷プレビュー"
        Me.印刷プレビューToolStripButton1.ToolTipText = "アルバムの印刷プレビュー"
        Me.印刷ToolStripButton1.Name = "印刷ToolStripButton1"
        Me.印刷ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.印刷ToolStripButton1.Text = "印刷"
        Me.印刷ToolStripButton1.ToolTipText = "アルバムの印刷"
        Me.サムネイル一覧印刷ToolStripButton1.Name = "サムネイル一覧印刷ToolStripButton1"
        Me.サムネイル一覧印刷ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.サムネイル一覧印刷ToolStripButton1.Text = "一覧印刷"
        Me.サムネイル一覧印刷ToolStripButton1.ToolTipText = "サムネイル一覧印刷"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.サムネイル主体モードToolStripButton1.Name = "サムネイル主体モードToolStripButton1"
        Me.サムネイル主体モードToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.サムネイル主体モードToolStripButton1.Text = "サムネイル主体"
        Me.サムネイル主体モードToolStripButton1.ToolTipText = "サムネイル主体モード"
        Me.標準モードToolStripButton1.Name = "標準モードToolStripButton1"
        Me.標準モードToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.標準モードToolStripButton1.Text = "標準"
        Me.標準モードToolStripButton1.ToolTipText = "標準モード"
        Me.アルバム主体モードToolStripButton1.Name = "アルバム主体モードToolStripButton1"
        Me.アルバム主体モードToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アルバム主体モードToolStripButton1.Text = "アルバム主体"
        Me.アルバム主体モードToolStripButton1.ToolTipText = "アルバム主体モード"
        Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.Name = "フォルダ欄とサムネイル欄を上下に表示ToolStripButton1"
        Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.Text = "上下表示"
        Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.ToolTipText = "フォルダ欄とサムネイル欄を上下に表示"
        Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1.Name = "フォルダ欄とサムネイル欄のみ表示ToolStripButton1"
        Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1.Text = "フォルダ・サムネイル"
        Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1.ToolTipText = "フォルダ欄とサムネイル欄のみ表示"
        Me.アルバム欄全表示ToolStripButton1.Name = "アルバム欄全表示ToolStripButton1"
        Me.アルバム欄全表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アルバム欄全表示ToolStripButton1.Text = "アルバム全表示"
        Me.アルバム欄全表示ToolStripButton1.ToolTipText = "アルバム欄全表示"
        Me.アルバム欄分割表示ToolStripButton1.Name = "アルバム欄分割表示ToolStripButton1"
        Me.アルバム欄分割表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アルバム欄分割表示ToolStripButton1.Text = "アルバム分割"
        Me.アルバム欄分割表示ToolStripButton1.ToolTipText = "アルバム欄分割表示"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.撮影位置の表示ToolStripButton1.Name = "撮影位置の表示ToolStripButton1"
        Me.撮影位置の表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.撮影位置の表示ToolStripButton1.Text = "撮影位置"
        Me.撮影位置の表示ToolStripButton1.ToolTipText = "撮影位置の表示"
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.動作設定ToolStripButton1.Name = "動作設定ToolStripButton1"
        Me.動作設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.動作設定ToolStripButton1.Text = "動作設定"
        Me.動作設定ToolStripButton1.ToolTipText = "動作設定"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ヘルプToolStripButton1.Name = "ヘルプToolStripButton1"
        Me.ヘルプToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ヘルプToolStripButton1.Text = "ヘルプ"
        Me.ヘルプToolStripButton1.ToolTipText = "ヘルプ"
        Me.使い方ナビToolStripButton1.Name = "使い方ナビToolStripButton1"
        Me.使い方ナビToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.使い方ナビToolStripButton1.Text = "使い方ナビ"
        Me.使い方ナビToolStripButton1.ToolTipText = "使い方ナビ"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドゥToolStripButton, Me.リドゥToolStripButton, Me.ToolStripSeparator43, Me.レイアウト変更ToolStripButton2, Me.ToolStripSeparator4, Me.左寄せToolStripButton2, Me.左右中央揃えToolStripButton2, Me.右寄せToolStripButton2, Me.ToolStripSeparator6, Me.上詰めToolStripButton2, Me.上下中央揃えToolStripButton2, Me.下詰めToolStripButton2, Me.ToolStripSeparator7, Me.ComboFontName2, Me.ComboFontSize2, Me.ToolStripSeparator8, Me.撮影日等の挿入削除ToolStripButton2, Me.ToolStripSeparator17, Me.下線ToolStripButton2, Me.文字太さToolStripButton2, Me.フォントの色ToolStripSplitButton2, Me.枠線の色ToolStripSplitButton2, Me.ToolStripSeparator9, Me.ComboOuterLine2, Me.ToolStripSeparator10, Me.単ページ表示ToolStripButton2, Me.複ページ表示ToolStripButton2, Me.見開き表示ToolStripButton2, Me.ToolStripSeparator11, Me.拡大ToolStripButton2, Me.縮小ToolStripButton2, Me.全体表示ToolStripButton2, Me.アルバム欄詳細表示ToolStripButton2, Me.ToolStripSeparator12, Me.RegWordListToolStripButton2, Me.ToolStripSeparator30, Me.ロゴマークToolStripButton2, Me.ToolStripSeparator39})
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.アンドゥToolStripButton.Name = "アンドゥToolStripButton"
        Me.アンドゥToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アンドゥToolStripButton.Text = "元に戻す"
        Me.アンドゥToolStripButton.ToolTipText = "元に戻す"
        Me.リドゥToolStripButton.Name = "リドゥToolStripButton"
        Me.リドゥToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.リドゥToolStripButton.Text = "やり直し"
        Me.リドゥToolStripButton.ToolTipText = "やり直し"
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.レイアウト変更ToolStripButton2.Name = "レイアウト変更ToolStripButton2"
        Me.レイアウト変更ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.レイアウト変更ToolStripButton2.Text = "レイアウト変更"
        Me.レイアウト変更ToolStripButton2.ToolTipText = "レイアウト変更"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.左寄せToolStripButton2.Name = "左寄せToolStripButton2"
        Me.左寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.左寄せToolStripButton2.Text = "左寄せ"
        Me.左寄せToolStripButton2.ToolTipText = "左寄せ"
        Me.左右中央揃えToolStripButton2.Name = "左右中央揃えToolStripButton2"
        Me.左右中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.左右中央揃えToolStripButton2.Text = "中央"
        Me.左右中央揃えToolStripButton2.ToolTipText = "左右中央揃え"
        Me.右寄せToolStripButton2.Name = "右寄せToolStripButton2"
        Me.右寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.右寄せToolStripButton2.Text = "右寄せ"
        Me.右寄せToolStripButton2.ToolTipText = "右寄せ"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.上詰めToolStripButton2.Name = "上詰めToolStripButton2"
        Me.上詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.上詰めToolStripButton2.Text = "上詰め"
        Me.上詰めToolStripButton2.ToolTipText = "上詰め"
        Me.上下中央揃えToolStripButton2.Name = "上下中央揃えToolStripButton2"
        Me.上下中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.上下中央揃えToolStripButton2.Text = "上下中央"
        Me.上下中央揃えToolStripButton2.ToolTipText = "上下中央揃え"
        Me.下詰めToolStripButton2.Name = "下詰めToolStripButton2"
        Me.下詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.下詰めToolStripButton2.Text = "下詰め"
        Me.下詰めToolStripButton2.ToolTipText = "下詰め"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ComboFontName2.Name = "ComboFontName2"
        Me.ComboFontName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontName2.Size = New System.Drawing.Size(120, 23)
        Me.ComboFontName2.ToolTipText = "フォント名"
        Me.ComboFontSize2.Name = "ComboFontSize2"
        Me.ComboFontSize2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontSize2.Size = New System.Drawing.Size(50, 23)
        Me.ComboFontSize2.ToolTipText = "フォントサイズ"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.撮影日等の挿入削除ToolStripButton2.Name = "撮影日等の挿入削除ToolStripButton2"
        Me.撮影日等の挿入削除ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.撮影日等の挿入削除ToolStripButton2.Text = "撮影日等"
        Me.撮影日等の挿入削除ToolStripButton2.ToolTipText = "撮影日等の挿入/削除"
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.下線ToolStripButton2.Name = "下線ToolStripButton2"
        Me.下線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.下線ToolStripButton2.Text = "下線"
        Me.下線ToolStripButton2.ToolTipText = "下線"
        Me.文字太さToolStripButton2.Name = "文字太さToolStripButton2"
        Me.文字太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.文字太さToolStripButton2.Text = "太字"
        Me.文字太さToolStripButton2.ToolTipText = "文字太さ"
        Me.フォントの色ToolStripSplitButton2.Name = "フォントの色ToolStripSplitButton2"
        Me.フォントの色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.フォントの色ToolStripSplitButton2.Text = "文字色"
        Me.フォントの色ToolStripSplitButton2.ToolTipText = "フォントの色"
        Me.枠線の色ToolStripSplitButton2.Name = "枠線の色ToolStripSplitButton2"
        Me.枠線の色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.枠線の色ToolStripSplitButton2.Text = "枠線色"
        Me.枠線の色ToolStripSplitButton2.ToolTipText = "枠線の色"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ComboOuterLine2.Name = "ComboOuterLine2"
        Me.ComboOuterLine2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboOuterLine2.Size = New System.Drawing.Size(50, 23)
        Me.ComboOuterLine2.ToolTipText = "枠線の太さ"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.単ページ表示ToolStripButton2.Name = "単ページ表示ToolStripButton2"
        Me.単ページ表示ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.単ページ表示ToolStripButton2.Text = "1頁"
        Me.単ページ表示ToolStripButton2.ToolTipText = "単ページ表示"
        Me.複ページ表示ToolStripButton2.Name = "複ページ表示ToolStripButton2"
        Me.複ページ表示ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.複ページ表示ToolStripButton2.Text = "2頁"
        Me.複ページ表示ToolStripButton2.ToolTipText = "複ページ表示"
        Me.見開き表示ToolStripButton2.Name = "見開き表示ToolStripButton2"
        Me.見開き表示ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.見開き表示ToolStripButton2.Text = "見開き"
        Me.見開き表示ToolStripButton2.ToolTipText = "見開き表示"
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.拡大ToolStripButton2.Name = "拡大ToolStripButton2"
        Me.拡大ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.拡大ToolStripButton2.Text = "拡大"
        Me.拡大ToolStripButton2.ToolTipText = "拡大"
        Me.縮小ToolStripButton2.Name = "縮小ToolStripButton2"
        Me.縮小ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.縮小ToolStripButton2.Text = "縮小"
        Me.縮小ToolStripButton2.ToolTipText = "縮小"
        Me.全体表示ToolStripButton2.Name = "全体表示ToolStripButton2"
        Me.全体表示ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.全体表示ToolStripButton2.Text = "全体表示"
        Me.全体表示ToolStripButton2.ToolTipText = "全体表示"
        Me.アルバム欄詳細表示ToolStripButton2.Name = "アルバム欄詳細表示ToolStripButton2"
        Me.アルバム欄詳細表示ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アルバム欄詳細表示ToolStripButton2.Text = "一覧"
        Me.アルバム欄詳細表示ToolStripButton2.ToolTipText = "アルバム欄詳細表示"
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.RegWordListToolStripButton2.Name = "RegWordListToolStripButton2"
        Me.RegWordListToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.RegWordListToolStripButton2.Text = "単語"
        Me.RegWordListToolStripButton2.ToolTipText = "単語登録リスト表示"
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ロゴマークToolStripButton2.Name = "ロゴマークToolStripButton2"
        Me.ロゴマークToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ロゴマークToolStripButton2.Text = "ロゴ"
        Me.ロゴマークToolStripButton2.ToolTipText = "ロゴマーク"
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.下線ToolStripButton3, Me.文字太さToolStripButton3, Me.フォントの色ToolStripSplitButton3, Me.枠線の色ToolStripSplitButton3, Me.ToolStripSeparator13, Me.ComboOuterLine3, Me.ToolStripSeparator14, Me.単ページ表示ToolStripButton3, Me.複ページ表示ToolStripButton3, Me.見開き表示ToolStripButton3, Me.ToolStripSeparator15, Me.拡大ToolStripButton3, Me.縮小ToolStripButton3, Me.全体表示ToolStripButton3, Me.アルバム欄詳細表示ToolStripButton3, Me.ToolStripSeparator16, Me.RegWordListToolStripButton3, Me.ToolStripSeparator2, Me.ロゴマークToolStripButton3})
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.下線ToolStripButton3.Name = "下線ToolStripButton3"
        Me.下線ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.下線ToolStripButton3.Text = "下線"
        Me.下線ToolStripButton3.ToolTipText = "下線"
        Me.文字太さToolStripButton3.Name = "文字太さToolStripButton3"
        Me.文字太さToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.文字太さToolStripButton3.Text = "太字"
        Me.文字太さToolStripButton3.ToolTipText = "文字太さ"
        Me.フォントの色ToolStripSplitButton3.Name = "フォントの色ToolStripSplitButton3"
        Me.フォントの色ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.フォントの色ToolStripSplitButton3.Text = "文字色"
        Me.フォントの色ToolStripSplitButton3.ToolTipText = "フォントの色"
        Me.枠線の色ToolStripSplitButton3.Name = "枠線の色ToolStripSplitButton3"
        Me.枠線の色ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.枠線の色ToolStripSplitButton3.Text = "枠線色"
        Me.枠線の色ToolStripSplitButton3.ToolTipText = "枠線の色"
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ComboOuterLine3.Name = "ComboOuterLine3"
        Me.ComboOuterLine3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboOuterLine3.Size = New System.Drawing.Size(50, 23)
        Me.ComboOuterLine3.ToolTipText = "枠線の太さ"
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.単ページ表示ToolStripButton3.Name = "単ページ表示ToolStripButton3"
        Me.単ページ表示ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.単ページ表示ToolStripButton3.Text = "1頁"
        Me.単ページ表示ToolStripButton3.ToolTipText = "単ページ表示"
        Me.複ページ表示ToolStripButton3.Name = "複ページ表示ToolStripButton3"
        Me.複ページ表示ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.複ページ表示ToolStripButton3.Text = "2頁"
        Me.複ページ表示ToolStripButton3.ToolTipText = "複ページ表示"
        Me.見開き表示ToolStripButton3.Name = "見開き表示ToolStripButton3"
        Me.見開き表示ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.見開き表示ToolStripButton3.Text = "見開き"
        Me.見開き表示ToolStripButton3.ToolTipText = "見開き表示"
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.拡大ToolStripButton3.Name = "拡大ToolStripButton3"
        Me.拡大ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.拡大ToolStripButton3.Text = "拡大"
        Me.拡大ToolStripButton3.ToolTipText = "拡大"
        Me.縮小ToolStripButton3.Name = "縮小ToolStripButton3"
        Me.縮小ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.縮小ToolStripButton3.Text = "縮小"
        Me.縮小ToolStripButton3.ToolTipText = "縮小"
        Me.全体表示ToolStripButton3.Name = "全体表示ToolStripButton3"
        Me.全体表示ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.全体表示ToolStripButton3.Text = "全体表示"
        Me.全体表示ToolStripButton3.ToolTipText = "全体表示"
        Me.アルバム欄詳細表示ToolStripButton3.Name = "アルバム欄詳細表示ToolStripButton3"
        Me.アルバム欄詳細表示ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アルバム欄詳細表示ToolStripButton3.Text = "一覧"
        Me.アルバム欄詳細表示ToolStripButton3.ToolTipText = "アルバム欄詳細表示"
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.RegWordListToolStripButton3.Name = "RegWordListToolStripButton3"
        Me.RegWordListToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.RegWordListToolStripButton3.Text = "単語"
        Me.RegWordListToolStripButton3.ToolTipText = "単語登録リスト表示"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ロゴマークToolStripButton3.Name = "ロゴマークToolStripButton3"
        Me.ロゴマークToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ロゴマークToolStripButton3.Text = "ロゴ"
        Me.ロゴマークToolStripButton3.ToolTipText = "ロゴマーク"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel8, Me.ToolStripStatusLabel9, Me.ToolStripStatusLabel10, Me.ToolStripStatusLabel11})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Text = ""
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Text = ""
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Text = ""
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Text = ""
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Text = ""
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Text = ""
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Text = ""
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Text = ""
        Me.ToolStripStatusLabel9.Name = "ToolStripStatusLabel9"
        Me.ToolStripStatusLabel9.Text = ""
        Me.ToolStripStatusLabel10.Name = "ToolStripStatusLabel10"
        Me.ToolStripStatusLabel10.Text = ""
        Me.ToolStripStatusLabel11.Name = "ToolStripStatusLabel11"
        Me.ToolStripStatusLabel11.Text = ""
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Split1
        '
        Me.Split1.Location = New System.Drawing.Point(0, 49)
        Me.Split1.Size = New System.Drawing.Size(1280, 789)
        Me.Split1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Split1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Split1.SplitterDistance = 520
        Me.Split1.SplitterWidth = 4
        Me.Split1.Panel1MinSize = 0
        Me.Split1.Panel2MinSize = 0
        Me.Split1.Name = "Split1"
        '
        'BackPanel5
        '
        Me.BackPanel5.Location = New System.Drawing.Point(0, 49)
        Me.BackPanel5.Size = New System.Drawing.Size(27, 789)
        Me.BackPanel5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.BackPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackPanel5.Visible = False
        Me.BackPanel5.Name = "BackPanel5"
        '
        'PanelColor
        '
        Me.PanelColor.Location = New System.Drawing.Point(300, 120)
        Me.PanelColor.Size = New System.Drawing.Size(170, 90)
        Me.PanelColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelColor.BackColor = System.Drawing.Color.White
        Me.PanelColor.Visible = False
        Me.PanelColor.Name = "PanelColor"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.ShowItemToolTips = True
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'btnWindow
        '
        Me.btnWindow.Location = New System.Drawing.Point(1, 3)
        Me.btnWindow.Size = New System.Drawing.Size(23, 23)
        Me.btnWindow.Text = "□"
        Me.btnWindow.UseVisualStyleBackColor = True
        Me.btnWindow.Name = "btnWindow"
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(0, 28)
        Me.TabControl1.Size = New System.Drawing.Size(520, 761)
        Me.TabControl1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Name = "TabControl1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(3, 5)
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.Name = "PictureBox1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(3, 5)
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.Visible = False
        Me.PictureBox2.Name = "PictureBox2"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(22, 6)
        Me.Label5.Size = New System.Drawing.Size(44, 16)
        Me.Label5.Text = "アドレス"
        Me.Label5.Name = "Label5"
        '
        'ComboAddress
        '
        Me.ComboAddress.Location = New System.Drawing.Point(68, 2)
        Me.ComboAddress.Size = New System.Drawing.Size(356, 20)
        Me.ComboAddress.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ComboAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.ComboAddress.Name = "ComboAddress"
        '
        'btnAddressMove
        '
        Me.btnAddressMove.Location = New System.Drawing.Point(426, 1)
        Me.btnAddressMove.Size = New System.Drawing.Size(30, 23)
        Me.btnAddressMove.Text = "移動"
        Me.btnAddressMove.UseVisualStyleBackColor = True
        Me.btnAddressMove.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnAddressMove.Name = "btnAddressMove"
        '
        'btnAddressCopy
        '
        Me.btnAddressCopy.Location = New System.Drawing.Point(457, 1)
        Me.btnAddressCopy.Size = New System.Drawing.Size(30, 23)
        Me.btnAddressCopy.Text = "ｺﾋﾟｰ"
        Me.btnAddressCopy.UseVisualStyleBackColor = True
        Me.btnAddressCopy.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnAddressCopy.Name = "btnAddressCopy"
        '
        'btnAddressPaste
        '
        Me.btnAddressPaste.Location = New System.Drawing.Point(488, 1)
        Me.btnAddressPaste.Size = New System.Drawing.Size(30, 23)
        Me.btnAddressPaste.Text = "貼付"
        Me.btnAddressPaste.UseVisualStyleBackColor = True
        Me.btnAddressPaste.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnAddressPaste.Name = "btnAddressPaste"
        '
        'btnFolderThumbnailMinimize
        '
        Me.btnFolderThumbnailMinimize.Location = New System.Drawing.Point(496, 28)
        Me.btnFolderThumbnailMinimize.Size = New System.Drawing.Size(22, 20)
        Me.btnFolderThumbnailMinimize.Text = "－"
        Me.btnFolderThumbnailMinimize.UseVisualStyleBackColor = True
        Me.btnFolderThumbnailMinimize.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnFolderThumbnailMinimize.Name = "btnFolderThumbnailMinimize"
        '
        'TabPage1
        '
        Me.TabPage1.Text = "フォルダ"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage1.Name = "TabPage1"
        '
        'TabPage2
        '
        Me.TabPage2.Text = "アルバムデータ"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabPage2.Name = "TabPage2"
        '
        'Split2
        '
        Me.Split2.Location = New System.Drawing.Point(0, 35)
        Me.Split2.Size = New System.Drawing.Size(512, 700)
        Me.Split2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Split2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Split2.SplitterDistance = 180
        Me.Split2.SplitterWidth = 4
        Me.Split2.Name = "Split2"
        '
        'BackPanel6
        '
        Me.BackPanel6.Location = New System.Drawing.Point(0, 35)
        Me.BackPanel6.Size = New System.Drawing.Size(27, 700)
        Me.BackPanel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackPanel6.Visible = False
        Me.BackPanel6.Name = "BackPanel6"
        '
        'btnMaximize
        '
        Me.btnMaximize.Location = New System.Drawing.Point(2, 40)
        Me.btnMaximize.Size = New System.Drawing.Size(22, 20)
        Me.btnMaximize.Text = "□"
        Me.btnMaximize.UseVisualStyleBackColor = True
        Me.btnMaximize.Visible = False
        Me.btnMaximize.Name = "btnMaximize"
        '
        'btnBreak
        '
        Me.btnBreak.Location = New System.Drawing.Point(150, 7)
        Me.btnBreak.Size = New System.Drawing.Size(26, 22)
        Me.btnBreak.Text = "中止"
        Me.btnBreak.UseVisualStyleBackColor = True
        Me.btnBreak.Visible = False
        Me.btnBreak.Name = "btnBreak"
        '
        'btnRefresh1
        '
        Me.btnRefresh1.Location = New System.Drawing.Point(3, 7)
        Me.btnRefresh1.Size = New System.Drawing.Size(24, 22)
        Me.btnRefresh1.Text = "更新"
        Me.btnRefresh1.UseVisualStyleBackColor = True
        Me.btnRefresh1.Name = "btnRefresh1"
        '
        'CheckFavorite
        '
        Me.CheckFavorite.Location = New System.Drawing.Point(30, 7)
        Me.CheckFavorite.Size = New System.Drawing.Size(24, 22)
        Me.CheckFavorite.Text = "☆"
        Me.CheckFavorite.UseVisualStyleBackColor = True
        Me.CheckFavorite.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckFavorite.Name = "CheckFavorite"
        '
        'CheckShowPicNum
        '
        Me.CheckShowPicNum.Location = New System.Drawing.Point(57, 7)
        Me.CheckShowPicNum.Size = New System.Drawing.Size(24, 22)
        Me.CheckShowPicNum.Text = "数"
        Me.CheckShowPicNum.UseVisualStyleBackColor = True
        Me.CheckShowPicNum.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShowPicNum.Name = "CheckShowPicNum"
        '
        'btnFolderMinimize
        '
        Me.btnFolderMinimize.Location = New System.Drawing.Point(155, 7)
        Me.btnFolderMinimize.Size = New System.Drawing.Size(22, 22)
        Me.btnFolderMinimize.Text = "－"
        Me.btnFolderMinimize.UseVisualStyleBackColor = True
        Me.btnFolderMinimize.Name = "btnFolderMinimize"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 11)
        Me.ProgressBar1.Size = New System.Drawing.Size(140, 14)
        Me.ProgressBar1.Visible = False
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'PanelThumbNail
        '
        Me.PanelThumbNail.Location = New System.Drawing.Point(184, 5)
        Me.PanelThumbNail.Size = New System.Drawing.Size(288, 26)
        Me.PanelThumbNail.Name = "PanelThumbNail"
        '
        'PanelComboSort
        '
        Me.PanelComboSort.Location = New System.Drawing.Point(480, 5)
        Me.PanelComboSort.Size = New System.Drawing.Size(190, 26)
        Me.PanelComboSort.Name = "PanelComboSort"
        '
        'btnThumbNailMinimize
        '
        Me.btnThumbNailMinimize.Location = New System.Drawing.Point(488, 7)
        Me.btnThumbNailMinimize.Size = New System.Drawing.Size(22, 22)
        Me.btnThumbNailMinimize.Text = "－"
        Me.btnThumbNailMinimize.UseVisualStyleBackColor = True
        Me.btnThumbNailMinimize.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnThumbNailMinimize.Name = "btnThumbNailMinimize"
        '
        'PanelThumbNailMode
        '
        Me.PanelThumbNailMode.Location = New System.Drawing.Point(680, 4)
        Me.PanelThumbNailMode.Size = New System.Drawing.Size(300, 28)
        Me.PanelThumbNailMode.Name = "PanelThumbNailMode"
        '
        '戻るButton1
        '
        Me.戻るButton1.Location = New System.Drawing.Point(1, 1)
        Me.戻るButton1.Size = New System.Drawing.Size(24, 24)
        Me.戻るButton1.Text = "←"
        Me.戻るButton1.UseVisualStyleBackColor = True
        Me.戻るButton1.Name = "戻るButton1"
        '
        '進むButton1
        '
        Me.進むButton1.Location = New System.Drawing.Point(26, 1)
        Me.進むButton1.Size = New System.Drawing.Size(24, 24)
        Me.進むButton1.Text = "→"
        Me.進むButton1.UseVisualStyleBackColor = True
        Me.進むButton1.Name = "進むButton1"
        '
        '一つ上の階層へButton1
        '
        Me.一つ上の階層へButton1.Location = New System.Drawing.Point(51, 1)
        Me.一つ上の階層へButton1.Size = New System.Drawing.Size(24, 24)
        Me.一つ上の階層へButton1.Text = "↑"
        Me.一つ上の階層へButton1.UseVisualStyleBackColor = True
        Me.一つ上の階層へButton1.Name = "一つ上の階層へButton1"
        '
        'btnAllSelect
        '
        Me.btnAllSelect.Location = New System.Drawing.Point(82, 1)
        Me.btnAllSelect.Size = New System.Drawing.Size(30, 24)
        Me.btnAllSelect.Text = "全選"
        Me.btnAllSelect.UseVisualStyleBackColor = True
        Me.btnAllSelect.Name = "btnAllSelect"
        '
        'btnAllReset
        '
        Me.btnAllReset.Location = New System.Drawing.Point(113, 1)
        Me.btnAllReset.Size = New System.Drawing.Size(30, 24)
        Me.btnAllReset.Text = "全解"
        Me.btnAllReset.UseVisualStyleBackColor = True
        Me.btnAllReset.Name = "btnAllReset"
        '
        'btnGPSSelect
        '
        Me.btnGPSSelect.Location = New System.Drawing.Point(144, 1)
        Me.btnGPSSelect.Size = New System.Drawing.Size(30, 24)
        Me.btnGPSSelect.Text = "GPS"
        Me.btnGPSSelect.UseVisualStyleBackColor = True
        Me.btnGPSSelect.Name = "btnGPSSelect"
        '
        'btnMakeGPSThumbNail
        '
        Me.btnMakeGPSThumbNail.Location = New System.Drawing.Point(175, 1)
        Me.btnMakeGPSThumbNail.Size = New System.Drawing.Size(30, 24)
        Me.btnMakeGPSThumbNail.Text = "位置図"
        Me.btnMakeGPSThumbNail.UseVisualStyleBackColor = True
        Me.btnMakeGPSThumbNail.Name = "btnMakeGPSThumbNail"
        '
        'btnThumbNailRefresh
        '
        Me.btnThumbNailRefresh.Location = New System.Drawing.Point(206, 1)
        Me.btnThumbNailRefresh.Size = New System.Drawing.Size(24, 24)
        Me.btnThumbNailRefresh.Text = "更新"
        Me.btnThumbNailRefresh.UseVisualStyleBackColor = True
        Me.btnThumbNailRefresh.Name = "btnThumbNailRefresh"
        '
        'btnSmaller
        '
        Me.btnSmaller.Location = New System.Drawing.Point(237, 1)
        Me.btnSmaller.Size = New System.Drawing.Size(24, 24)
        Me.btnSmaller.Text = "－"
        Me.btnSmaller.UseVisualStyleBackColor = True
        Me.btnSmaller.Name = "btnSmaller"
        '
        'btnBigger
        '
        Me.btnBigger.Location = New System.Drawing.Point(262, 1)
        Me.btnBigger.Size = New System.Drawing.Size(24, 24)
        Me.btnBigger.Text = "＋"
        Me.btnBigger.UseVisualStyleBackColor = True
        Me.btnBigger.Name = "btnBigger"
        '
        'ComboSortItem
        '
        Me.ComboSortItem.Location = New System.Drawing.Point(2, 3)
        Me.ComboSortItem.Size = New System.Drawing.Size(100, 20)
        Me.ComboSortItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSortItem.Name = "ComboSortItem"
        Me.ComboSortItem.Items.AddRange(New Object() {"名前順", "撮影日順", "更新日順", "サイズ順", "拡張子順", "ソートなし"})
        '
        'ComboSortOrder
        '
        Me.ComboSortOrder.Location = New System.Drawing.Point(106, 3)
        Me.ComboSortOrder.Size = New System.Drawing.Size(80, 20)
        Me.ComboSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSortOrder.Name = "ComboSortOrder"
        Me.ComboSortOrder.Items.AddRange(New Object() {"昇順", "降順"})
        '
        'CheckThumbNailMode1
        '
        Me.CheckThumbNailMode1.Location = New System.Drawing.Point(2, 2)
        Me.CheckThumbNailMode1.Size = New System.Drawing.Size(24, 24)
        Me.CheckThumbNailMode1.Text = "縮"
        Me.CheckThumbNailMode1.UseVisualStyleBackColor = True
        Me.CheckThumbNailMode1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckThumbNailMode1.Name = "CheckThumbNailMode1"
        '
        'CheckThumbNailMode2
        '
        Me.CheckThumbNailMode2.Location = New System.Drawing.Point(27, 2)
        Me.CheckThumbNailMode2.Size = New System.Drawing.Size(24, 24)
        Me.CheckThumbNailMode2.Text = "C1"
        Me.CheckThumbNailMode2.UseVisualStyleBackColor = True
        Me.CheckThumbNailMode2.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckThumbNailMode2.Name = "CheckThumbNailMode2"
        '
        'CheckThumbNailMode3
        '
        Me.CheckThumbNailMode3.Location = New System.Drawing.Point(52, 2)
        Me.CheckThumbNailMode3.Size = New System.Drawing.Size(24, 24)
        Me.CheckThumbNailMode3.Text = "C2"
        Me.CheckThumbNailMode3.UseVisualStyleBackColor = True
        Me.CheckThumbNailMode3.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckThumbNailMode3.Name = "CheckThumbNailMode3"
        '
        'CheckThumbNailMode4
        '
        Me.CheckThumbNailMode4.Location = New System.Drawing.Point(77, 2)
        Me.CheckThumbNailMode4.Size = New System.Drawing.Size(24, 24)
        Me.CheckThumbNailMode4.Text = "一覧"
        Me.CheckThumbNailMode4.UseVisualStyleBackColor = True
        Me.CheckThumbNailMode4.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckThumbNailMode4.Name = "CheckThumbNailMode4"
        '
        'btnPicResize
        '
        Me.btnPicResize.Location = New System.Drawing.Point(108, 2)
        Me.btnPicResize.Size = New System.Drawing.Size(40, 24)
        Me.btnPicResize.Text = "ﾘｻｲｽﾞ"
        Me.btnPicResize.UseVisualStyleBackColor = True
        Me.btnPicResize.Name = "btnPicResize"
        '
        'btnThumbAdded
        '
        Me.btnThumbAdded.Location = New System.Drawing.Point(155, 2)
        Me.btnThumbAdded.Size = New System.Drawing.Size(40, 24)
        Me.btnThumbAdded.Text = "追加済"
        Me.btnThumbAdded.UseVisualStyleBackColor = True
        Me.btnThumbAdded.Name = "btnThumbAdded"
        '
        'btnMakePanorama
        '
        Me.btnMakePanorama.Location = New System.Drawing.Point(202, 2)
        Me.btnMakePanorama.Size = New System.Drawing.Size(40, 24)
        Me.btnMakePanorama.Text = "ﾊﾟﾉﾗﾏ"
        Me.btnMakePanorama.UseVisualStyleBackColor = True
        Me.btnMakePanorama.Name = "btnMakePanorama"
        '
        'btnThumbNailAutoLevel
        '
        Me.btnThumbNailAutoLevel.Location = New System.Drawing.Point(249, 2)
        Me.btnThumbNailAutoLevel.Size = New System.Drawing.Size(24, 24)
        Me.btnThumbNailAutoLevel.Text = "AL"
        Me.btnThumbNailAutoLevel.UseVisualStyleBackColor = True
        Me.btnThumbNailAutoLevel.Name = "btnThumbNailAutoLevel"
        '
        'btnThumbNailPicEdit
        '
        Me.btnThumbNailPicEdit.Location = New System.Drawing.Point(274, 2)
        Me.btnThumbNailPicEdit.Size = New System.Drawing.Size(24, 24)
        Me.btnThumbNailPicEdit.Text = "編集"
        Me.btnThumbNailPicEdit.UseVisualStyleBackColor = True
        Me.btnThumbNailPicEdit.Name = "btnThumbNailPicEdit"
        '
        'btnReName
        '
        Me.btnReName.Location = New System.Drawing.Point(299, 2)
        Me.btnReName.Size = New System.Drawing.Size(24, 24)
        Me.btnReName.Text = "名前"
        Me.btnReName.UseVisualStyleBackColor = True
        Me.btnReName.Name = "btnReName"
        '
        'Split6
        '
        Me.Split6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split6.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.Split6.SplitterDistance = 450
        Me.Split6.SplitterWidth = 4
        Me.Split6.Name = "Split6"
        '
        'Split4
        '
        Me.Split4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.Split4.SplitterDistance = 120
        Me.Split4.SplitterWidth = 4
        Me.Split4.Name = "Split4"
        '
        'ListFavorite
        '
        Me.ListFavorite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListFavorite.View = System.Windows.Forms.View.Details
        Me.ListFavorite.FullRowSelect = True
        Me.ListFavorite.OwnerDraw = True
        Me.ListFavorite.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListFavorite.Name = "ListFavorite"
        '
        'PanelMessage3
        '
        Me.PanelMessage3.Location = New System.Drawing.Point(5, 27)
        Me.PanelMessage3.Size = New System.Drawing.Size(150, 60)
        Me.PanelMessage3.BackColor = System.Drawing.SystemColors.Window
        Me.PanelMessage3.Name = "PanelMessage3"
        '
        'lblMessage3
        '
        Me.lblMessage3.Location = New System.Drawing.Point(2, 2)
        Me.lblMessage3.Size = New System.Drawing.Size(146, 56)
        Me.lblMessage3.Text = "お気に入りフォルダは登録されていません。"
        Me.lblMessage3.Name = "lblMessage3"
        '
        'Tv1
        '
        Me.Tv1.AllowDrop = True
        Me.Tv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tv1.Name = "Tv1"
        '
        'Tv3
        '
        Me.Tv3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tv3.Name = "Tv3"
        '
        'PicThumbView
        '
        Me.PicThumbView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicThumbView.BackColor = System.Drawing.Color.White
        Me.PicThumbView.Name = "PicThumbView"
        '
        'PanelThumbView
        '
        Me.PanelThumbView.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelThumbView.Size = New System.Drawing.Size(180, 25)
        Me.PanelThumbView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelThumbView.Name = "PanelThumbView"
        '
        'btnThumbView
        '
        Me.btnThumbView.Location = New System.Drawing.Point(150, 1)
        Me.btnThumbView.Size = New System.Drawing.Size(22, 21)
        Me.btnThumbView.Text = ""
        Me.btnThumbView.UseVisualStyleBackColor = True
        Me.btnThumbView.Name = "btnThumbView"
        '
        'PicPanel
        '
        Me.PicPanel.Location = New System.Drawing.Point(0, 0)
        Me.PicPanel.Size = New System.Drawing.Size(330, 700)
        Me.PicPanel.BackColor = System.Drawing.Color.White
        Me.PicPanel.Name = "PicPanel"
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(0, 0)
        Me.ListView2.Size = New System.Drawing.Size(330, 700)
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.FullRowSelect = True
        Me.ListView2.Visible = False
        Me.ListView2.Name = "ListView2"
        '
        'VScroll1
        '
        Me.VScroll1.Location = New System.Drawing.Point(313, 0)
        Me.VScroll1.Size = New System.Drawing.Size(17, 683)
        Me.VScroll1.Visible = False
        Me.VScroll1.Name = "VScroll1"
        '
        'HScroll1
        '
        Me.HScroll1.Location = New System.Drawing.Point(0, 683)
        Me.HScroll1.Size = New System.Drawing.Size(313, 17)
        Me.HScroll1.Visible = False
        Me.HScroll1.Name = "HScroll1"
        '
        'PanelMessage1
        '
        Me.PanelMessage1.Location = New System.Drawing.Point(50, 200)
        Me.PanelMessage1.Size = New System.Drawing.Size(220, 200)
        Me.PanelMessage1.BackColor = System.Drawing.SystemColors.Window
        Me.PanelMessage1.Visible = False
        Me.PanelMessage1.Name = "PanelMessage1"
        '
        'lblMessage1
        '
        Me.lblMessage1.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage1.Size = New System.Drawing.Size(220, 200)
        Me.lblMessage1.Text = ""
        Me.lblMessage1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage1.Name = "lblMessage1"
        '
        'Split3
        '
        Me.Split3.Location = New System.Drawing.Point(0, 35)
        Me.Split3.Size = New System.Drawing.Size(512, 700)
        Me.Split3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Split3.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Split3.SplitterDistance = 180
        Me.Split3.SplitterWidth = 4
        Me.Split3.Name = "Split3"
        '
        'PanelFolder
        '
        Me.PanelFolder.Location = New System.Drawing.Point(3, 6)
        Me.PanelFolder.Size = New System.Drawing.Size(150, 24)
        Me.PanelFolder.Name = "PanelFolder"
        '
        'btnAlbumDataRefresh
        '
        Me.btnAlbumDataRefresh.Location = New System.Drawing.Point(190, 6)
        Me.btnAlbumDataRefresh.Size = New System.Drawing.Size(24, 22)
        Me.btnAlbumDataRefresh.Text = "更新"
        Me.btnAlbumDataRefresh.UseVisualStyleBackColor = True
        Me.btnAlbumDataRefresh.Name = "btnAlbumDataRefresh"
        '
        'btnAlbumFolderSearch
        '
        Me.btnAlbumFolderSearch.Location = New System.Drawing.Point(218, 6)
        Me.btnAlbumFolderSearch.Size = New System.Drawing.Size(40, 22)
        Me.btnAlbumFolderSearch.Text = "検索"
        Me.btnAlbumFolderSearch.UseVisualStyleBackColor = True
        Me.btnAlbumFolderSearch.Name = "btnAlbumFolderSearch"
        '
        'btnNewFolder
        '
        Me.btnNewFolder.Location = New System.Drawing.Point(0, 0)
        Me.btnNewFolder.Size = New System.Drawing.Size(24, 22)
        Me.btnNewFolder.Text = "新"
        Me.btnNewFolder.UseVisualStyleBackColor = True
        Me.btnNewFolder.Name = "btnNewFolder"
        '
        'btnRefresh2
        '
        Me.btnRefresh2.Location = New System.Drawing.Point(26, 0)
        Me.btnRefresh2.Size = New System.Drawing.Size(24, 22)
        Me.btnRefresh2.Text = "更新"
        Me.btnRefresh2.UseVisualStyleBackColor = True
        Me.btnRefresh2.Name = "btnRefresh2"
        '
        'CheckAlbumFavorite
        '
        Me.CheckAlbumFavorite.Location = New System.Drawing.Point(52, 0)
        Me.CheckAlbumFavorite.Size = New System.Drawing.Size(24, 22)
        Me.CheckAlbumFavorite.Text = "☆"
        Me.CheckAlbumFavorite.UseVisualStyleBackColor = True
        Me.CheckAlbumFavorite.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckAlbumFavorite.Name = "CheckAlbumFavorite"
        '
        'btnSync
        '
        Me.btnSync.Location = New System.Drawing.Point(78, 0)
        Me.btnSync.Size = New System.Drawing.Size(24, 22)
        Me.btnSync.Text = "同期"
        Me.btnSync.UseVisualStyleBackColor = True
        Me.btnSync.Name = "btnSync"
        '
        'CheckShowAlbumDataNum
        '
        Me.CheckShowAlbumDataNum.Location = New System.Drawing.Point(104, 0)
        Me.CheckShowAlbumDataNum.Size = New System.Drawing.Size(24, 22)
        Me.CheckShowAlbumDataNum.Text = "数"
        Me.CheckShowAlbumDataNum.UseVisualStyleBackColor = True
        Me.CheckShowAlbumDataNum.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShowAlbumDataNum.Name = "CheckShowAlbumDataNum"
        '
        'Split5
        '
        Me.Split5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split5.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.Split5.SplitterDistance = 120
        Me.Split5.SplitterWidth = 4
        Me.Split5.Name = "Split5"
        '
        'AlbumFavorite
        '
        Me.AlbumFavorite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlbumFavorite.View = System.Windows.Forms.View.Details
        Me.AlbumFavorite.FullRowSelect = True
        Me.AlbumFavorite.OwnerDraw = True
        Me.AlbumFavorite.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.AlbumFavorite.Name = "AlbumFavorite"
        '
        'PanelMessage4
        '
        Me.PanelMessage4.Location = New System.Drawing.Point(5, 27)
        Me.PanelMessage4.Size = New System.Drawing.Size(150, 60)
        Me.PanelMessage4.BackColor = System.Drawing.SystemColors.Window
        Me.PanelMessage4.Name = "PanelMessage4"
        '
        'lblMessage4
        '
        Me.lblMessage4.Location = New System.Drawing.Point(2, 2)
        Me.lblMessage4.Size = New System.Drawing.Size(146, 56)
        Me.lblMessage4.Text = "お気に入りフォルダは登録されていません。"
        Me.lblMessage4.Name = "lblMessage4"
        '
        'Tv2
        '
        Me.Tv2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tv2.Name = "Tv2"
        '
        'Tv4
        '
        Me.Tv4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tv4.Visible = False
        Me.Tv4.Name = "Tv4"
        '
        'PanelAlbumDataNumSearch
        '
        Me.PanelAlbumDataNumSearch.Location = New System.Drawing.Point(10, 100)
        Me.PanelAlbumDataNumSearch.Size = New System.Drawing.Size(160, 40)
        Me.PanelAlbumDataNumSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAlbumDataNumSearch.BackColor = System.Drawing.SystemColors.Info
        Me.PanelAlbumDataNumSearch.Visible = False
        Me.PanelAlbumDataNumSearch.Name = "PanelAlbumDataNumSearch"
        '
        'lblAlbumDataSearchTV2Busy
        '
        Me.lblAlbumDataSearchTV2Busy.AutoSize = True
        Me.lblAlbumDataSearchTV2Busy.Location = New System.Drawing.Point(4, 12)
        Me.lblAlbumDataSearchTV2Busy.Text = ""
        Me.lblAlbumDataSearchTV2Busy.Name = "lblAlbumDataSearchTV2Busy"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 12)
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.Text = ""
        Me.Label4.Name = "Label4"
        '
        'lblAlbumDataTV2Busy
        '
        Me.lblAlbumDataTV2Busy.Location = New System.Drawing.Point(10, 60)
        Me.lblAlbumDataTV2Busy.AutoSize = True
        Me.lblAlbumDataTV2Busy.Text = "アルバムデータを検索中です・・・"
        Me.lblAlbumDataTV2Busy.BackColor = System.Drawing.SystemColors.Info
        Me.lblAlbumDataTV2Busy.Visible = False
        Me.lblAlbumDataTV2Busy.Name = "lblAlbumDataTV2Busy"
        '
        'Split7
        '
        Me.Split7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split7.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.Split7.Size = New System.Drawing.Size(324, 700)
        Me.Split7.SplitterDistance = 500
        Me.Split7.SplitterWidth = 4
        Me.Split7.Name = "Split7"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(0, 96)
        Me.ListView1.Size = New System.Drawing.Size(324, 404)
        Me.ListView1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        ' アルバムデータ欄の一覧の列（SetListViewSubItem の並び。並べ替えは 5 列目まで、6 列目は対応しない版の印）
        Me.ListView1.Columns.Add("アルバムデータ", 120, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("更新日付", 120, System.Windows.Forms.HorizontalAlignment.Center)
        Me.ListView1.Columns.Add("写真枚数", 60, System.Windows.Forms.HorizontalAlignment.Center)
        Me.ListView1.Columns.Add("グループ数", 60, System.Windows.Forms.HorizontalAlignment.Center)
        Me.ListView1.Columns.Add("用紙", 60, System.Windows.Forms.HorizontalAlignment.Center)
        Me.ListView1.Columns.Add("備考", 120, System.Windows.Forms.HorizontalAlignment.Left)
        '
        'PicIcon
        '
        Me.PicIcon.Location = New System.Drawing.Point(3, 99)
        Me.PicIcon.Size = New System.Drawing.Size(16, 16)
        Me.PicIcon.Name = "PicIcon"
        '
        'PanelMessage2
        '
        Me.PanelMessage2.Location = New System.Drawing.Point(20, 140)
        Me.PanelMessage2.Size = New System.Drawing.Size(280, 120)
        Me.PanelMessage2.BackColor = System.Drawing.SystemColors.Window
        Me.PanelMessage2.Visible = False
        Me.PanelMessage2.Name = "PanelMessage2"
        '
        'lblMessage2
        '
        Me.lblMessage2.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage2.Size = New System.Drawing.Size(280, 120)
        Me.lblMessage2.Text = ""
        Me.lblMessage2.Name = "lblMessage2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Size = New System.Drawing.Size(324, 40)
        Me.GroupBox1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Text = "アルバムの種類"
        Me.GroupBox1.Name = "GroupBox1"
        '
        'OptAlbumData
        '
        Me.OptAlbumData.Location = New System.Drawing.Point(8, 15)
        Me.OptAlbumData.AutoSize = True
        Me.OptAlbumData.Text = "アルバムデータ"
        Me.OptAlbumData.Name = "OptAlbumData"
        '
        'OptAlbumTemplate
        '
        Me.OptAlbumTemplate.Location = New System.Drawing.Point(120, 15)
        Me.OptAlbumTemplate.AutoSize = True
        Me.OptAlbumTemplate.Text = "アルバムテンプレート"
        Me.OptAlbumTemplate.Name = "OptAlbumTemplate"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(270, 12)
        Me.btnHelp.Size = New System.Drawing.Size(24, 22)
        Me.btnHelp.Text = "？"
        Me.btnHelp.UseVisualStyleBackColor = True
        Me.btnHelp.Name = "btnHelp"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 42)
        Me.Panel1.Size = New System.Drawing.Size(324, 52)
        Me.Panel1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.Text = "アルバムデータ"
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(130, 4)
        Me.Label2.Size = New System.Drawing.Size(190, 16)
        Me.Label2.Text = "アルバムデータを検索中です・・・"
        Me.Label2.Name = "Label2"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Location = New System.Drawing.Point(4, 24)
        Me.btnSaveAs.Size = New System.Drawing.Size(70, 24)
        Me.btnSaveAs.Text = "新規保存"
        Me.btnSaveAs.UseVisualStyleBackColor = True
        Me.btnSaveAs.Name = "btnSaveAs"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(76, 24)
        Me.btnSave.Size = New System.Drawing.Size(70, 24)
        Me.btnSave.Text = "上書き保存"
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.Name = "btnSave"
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(148, 24)
        Me.btnRead.Size = New System.Drawing.Size(50, 24)
        Me.btnRead.Text = "読込"
        Me.btnRead.UseVisualStyleBackColor = True
        Me.btnRead.Name = "btnRead"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(200, 24)
        Me.btnDelete.Size = New System.Drawing.Size(50, 24)
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Name = "btnDelete"
        '
        'btnAlbumAdd
        '
        Me.btnAlbumAdd.Location = New System.Drawing.Point(252, 24)
        Me.btnAlbumAdd.Size = New System.Drawing.Size(34, 24)
        Me.btnAlbumAdd.Text = "追加"
        Me.btnAlbumAdd.UseVisualStyleBackColor = True
        Me.btnAlbumAdd.Name = "btnAlbumAdd"
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(288, 24)
        Me.btnPreview.Size = New System.Drawing.Size(34, 24)
        Me.btnPreview.Text = "ﾌﾟﾚﾋﾞｭｰ"
        Me.btnPreview.UseVisualStyleBackColor = True
        Me.btnPreview.Name = "btnPreview"
        '
        'LVRecentAlbumData
        '
        Me.LVRecentAlbumData.Location = New System.Drawing.Point(0, 28)
        Me.LVRecentAlbumData.Size = New System.Drawing.Size(324, 168)
        Me.LVRecentAlbumData.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVRecentAlbumData.View = System.Windows.Forms.View.Details
        Me.LVRecentAlbumData.FullRowSelect = True
        Me.LVRecentAlbumData.Name = "LVRecentAlbumData"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(3, 5)
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.Name = "PictureBox3"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 6)
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.Text = "最近使ったアルバム"
        Me.Label1.Name = "Label1"
        '
        'btnRecentAlbumFileOpen
        '
        Me.btnRecentAlbumFileOpen.Location = New System.Drawing.Point(150, 2)
        Me.btnRecentAlbumFileOpen.Size = New System.Drawing.Size(40, 23)
        Me.btnRecentAlbumFileOpen.Text = "開く"
        Me.btnRecentAlbumFileOpen.UseVisualStyleBackColor = True
        Me.btnRecentAlbumFileOpen.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRecentAlbumFileOpen.Name = "btnRecentAlbumFileOpen"
        '
        'btnRecentAlbumFoderMove
        '
        Me.btnRecentAlbumFoderMove.Location = New System.Drawing.Point(192, 2)
        Me.btnRecentAlbumFoderMove.Size = New System.Drawing.Size(40, 23)
        Me.btnRecentAlbumFoderMove.Text = "移動"
        Me.btnRecentAlbumFoderMove.UseVisualStyleBackColor = True
        Me.btnRecentAlbumFoderMove.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRecentAlbumFoderMove.Name = "btnRecentAlbumFoderMove"
        '
        'btnRecentAlbumFolderClean
        '
        Me.btnRecentAlbumFolderClean.Location = New System.Drawing.Point(234, 2)
        Me.btnRecentAlbumFolderClean.Size = New System.Drawing.Size(60, 23)
        Me.btnRecentAlbumFolderClean.Text = "履歴消去"
        Me.btnRecentAlbumFolderClean.UseVisualStyleBackColor = True
        Me.btnRecentAlbumFolderClean.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRecentAlbumFolderClean.Name = "btnRecentAlbumFolderClean"
        '
        'btnRecentAlbumDataVisibleChange
        '
        Me.btnRecentAlbumDataVisibleChange.Location = New System.Drawing.Point(298, 2)
        Me.btnRecentAlbumDataVisibleChange.Size = New System.Drawing.Size(24, 23)
        Me.btnRecentAlbumDataVisibleChange.Text = "－"
        Me.btnRecentAlbumDataVisibleChange.UseVisualStyleBackColor = True
        Me.btnRecentAlbumDataVisibleChange.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnRecentAlbumDataVisibleChange.Name = "btnRecentAlbumDataVisibleChange"
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Size = New System.Drawing.Size(1, 1)
        Me.PictureBox4.Visible = False
        Me.PictureBox4.Name = "PictureBox4"
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox5.Size = New System.Drawing.Size(1, 1)
        Me.PictureBox5.Visible = False
        Me.PictureBox5.Name = "PictureBox5"
        '
        'BackPanel3
        '
        Me.BackPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BackPanel3.Name = "BackPanel3"
        '
        'btnAlbumWindowMinimize
        '
        Me.btnAlbumWindowMinimize.Location = New System.Drawing.Point(730, 0)
        Me.btnAlbumWindowMinimize.Size = New System.Drawing.Size(22, 22)
        Me.btnAlbumWindowMinimize.Text = "－"
        Me.btnAlbumWindowMinimize.UseVisualStyleBackColor = True
        Me.btnAlbumWindowMinimize.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnAlbumWindowMinimize.Name = "btnAlbumWindowMinimize"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStrip3.Visible = False
        Me.ToolStrip3.ShowItemToolTips = True
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStrip2.ShowItemToolTips = True
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0, 0, 22, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'BackPanel4
        '
        Me.BackPanel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.BackPanel4.Size = New System.Drawing.Size(112, 789)
        Me.BackPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackPanel4.Name = "BackPanel4"
        '
        'PicLineButton2
        '
        Me.PicLineButton2.Size = New System.Drawing.Size(16, 4)
        Me.PicLineButton2.BackColor = System.Drawing.Color.Black
        Me.PicLineButton2.Name = "PicLineButton2"
        '
        'PicFontButton2
        '
        Me.PicFontButton2.Size = New System.Drawing.Size(16, 4)
        Me.PicFontButton2.BackColor = System.Drawing.Color.Black
        Me.PicFontButton2.Name = "PicFontButton2"
        '
        'PicLineButton3
        '
        Me.PicLineButton3.Size = New System.Drawing.Size(16, 4)
        Me.PicLineButton3.BackColor = System.Drawing.Color.Black
        Me.PicLineButton3.Visible = False
        Me.PicLineButton3.Name = "PicLineButton3"
        '
        'PicFontButton3
        '
        Me.PicFontButton3.Size = New System.Drawing.Size(16, 4)
        Me.PicFontButton3.BackColor = System.Drawing.Color.Black
        Me.PicFontButton3.Visible = False
        Me.PicFontButton3.Name = "PicFontButton3"
        '
        'Frame1
        '
        Me.Frame1.Location = New System.Drawing.Point(3, 2)
        Me.Frame1.Size = New System.Drawing.Size(104, 56)
        Me.Frame1.Text = "用紙/レイアウト"
        Me.Frame1.Name = "Frame1"
        '
        'LabelPaper
        '
        Me.LabelPaper.Location = New System.Drawing.Point(4, 16)
        Me.LabelPaper.Size = New System.Drawing.Size(96, 16)
        Me.LabelPaper.Text = ""
        Me.LabelPaper.Name = "LabelPaper"
        '
        'LabelLayoutName
        '
        Me.LabelLayoutName.Location = New System.Drawing.Point(4, 34)
        Me.LabelLayoutName.Size = New System.Drawing.Size(96, 16)
        Me.LabelLayoutName.Text = ""
        Me.LabelLayoutName.Name = "LabelLayoutName"
        '
        '新規作成
        '
        Me.新規作成.Location = New System.Drawing.Point(3, 62)
        Me.新規作成.Size = New System.Drawing.Size(104, 26)
        Me.新規作成.Text = "新規作成"
        Me.新規作成.UseVisualStyleBackColor = True
        Me.新規作成.Name = "新規作成"
        '
        'レイアウト設定
        '
        Me.レイアウト設定.Location = New System.Drawing.Point(3, 90)
        Me.レイアウト設定.Size = New System.Drawing.Size(104, 26)
        Me.レイアウト設定.Text = "レイアウト設定"
        Me.レイアウト設定.UseVisualStyleBackColor = True
        Me.レイアウト設定.Name = "レイアウト設定"
        '
        '表紙設定
        '
        Me.表紙設定.Location = New System.Drawing.Point(3, 118)
        Me.表紙設定.Size = New System.Drawing.Size(104, 26)
        Me.表紙設定.Text = "表紙設定"
        Me.表紙設定.UseVisualStyleBackColor = True
        Me.表紙設定.Name = "表紙設定"
        '
        '写真追加
        '
        Me.写真追加.Location = New System.Drawing.Point(3, 146)
        Me.写真追加.Size = New System.Drawing.Size(104, 26)
        Me.写真追加.Text = "写真追加"
        Me.写真追加.UseVisualStyleBackColor = True
        Me.写真追加.Name = "写真追加"
        '
        'コメント入力
        '
        Me.コメント入力.Location = New System.Drawing.Point(3, 174)
        Me.コメント入力.Size = New System.Drawing.Size(104, 26)
        Me.コメント入力.Text = "コメント入力"
        Me.コメント入力.UseVisualStyleBackColor = True
        Me.コメント入力.Name = "コメント入力"
        '
        'Excel保存
        '
        Me.Excel保存.Location = New System.Drawing.Point(3, 202)
        Me.Excel保存.Size = New System.Drawing.Size(104, 26)
        Me.Excel保存.Text = "Excel保存"
        Me.Excel保存.UseVisualStyleBackColor = True
        Me.Excel保存.Name = "Excel保存"
        '
        'Frame2
        '
        Me.Frame2.Location = New System.Drawing.Point(3, 232)
        Me.Frame2.Size = New System.Drawing.Size(104, 60)
        Me.Frame2.Text = "ページの表示"
        Me.Frame2.Name = "Frame2"
        '
        'Option1
        '
        Me.Option1.Location = New System.Drawing.Point(6, 16)
        Me.Option1.AutoSize = True
        Me.Option1.Text = "幅で見る"
        Me.Option1.Name = "Option1"
        '
        'Option2
        '
        Me.Option2.Location = New System.Drawing.Point(6, 36)
        Me.Option2.AutoSize = True
        Me.Option2.Text = "高さで見る"
        Me.Option2.Name = "Option2"
        '
        'Frame3
        '
        Me.Frame3.Location = New System.Drawing.Point(3, 296)
        Me.Frame3.Size = New System.Drawing.Size(104, 152)
        Me.Frame3.Text = "表示項目"
        Me.Frame3.Name = "Frame3"
        '
        'CheckHeader
        '
        Me.CheckHeader.Location = New System.Drawing.Point(6, 16)
        Me.CheckHeader.AutoSize = True
        Me.CheckHeader.Text = "ヘッダ"
        Me.CheckHeader.Name = "CheckHeader"
        '
        'CheckTitle
        '
        Me.CheckTitle.Location = New System.Drawing.Point(6, 34)
        Me.CheckTitle.AutoSize = True
        Me.CheckTitle.Text = "タイトル"
        Me.CheckTitle.Name = "CheckTitle"
        '
        'CheckComment
        '
        Me.CheckComment.Location = New System.Drawing.Point(6, 52)
        Me.CheckComment.AutoSize = True
        Me.CheckComment.Text = "コメント"
        Me.CheckComment.Name = "CheckComment"
        '
        'CheckMamezu
        '
        Me.CheckMamezu.Location = New System.Drawing.Point(22, 70)
        Me.CheckMamezu.AutoSize = True
        Me.CheckMamezu.Text = "豆図"
        Me.CheckMamezu.Name = "CheckMamezu"
        '
        'CheckFooter
        '
        Me.CheckFooter.Location = New System.Drawing.Point(6, 88)
        Me.CheckFooter.AutoSize = True
        Me.CheckFooter.Text = "フッタ"
        Me.CheckFooter.Name = "CheckFooter"
        '
        'CheckPageNumber
        '
        Me.CheckPageNumber.Location = New System.Drawing.Point(6, 106)
        Me.CheckPageNumber.AutoSize = True
        Me.CheckPageNumber.Text = "ページ番号"
        Me.CheckPageNumber.Name = "CheckPageNumber"
        '
        'CheckCommentKeisen
        '
        Me.CheckCommentKeisen.Location = New System.Drawing.Point(6, 124)
        Me.CheckCommentKeisen.AutoSize = True
        Me.CheckCommentKeisen.Text = "罫線"
        Me.CheckCommentKeisen.Name = "CheckCommentKeisen"
        '
        'CheckYohaku
        '
        Me.CheckYohaku.Location = New System.Drawing.Point(56, 124)
        Me.CheckYohaku.AutoSize = True
        Me.CheckYohaku.Text = "余白"
        Me.CheckYohaku.Name = "CheckYohaku"
        '
        'Frame4
        '
        Me.Frame4.Location = New System.Drawing.Point(3, 452)
        Me.Frame4.Size = New System.Drawing.Size(104, 58)
        Me.Frame4.Text = "コメント入力"
        Me.Frame4.Name = "Frame4"
        '
        'OptGyokan0
        '
        Me.OptGyokan0.Location = New System.Drawing.Point(6, 16)
        Me.OptGyokan0.AutoSize = True
        Me.OptGyokan0.Text = "1行"
        Me.OptGyokan0.Name = "OptGyokan0"
        '
        'OptGyokan1
        '
        Me.OptGyokan1.Location = New System.Drawing.Point(6, 36)
        Me.OptGyokan1.AutoSize = True
        Me.OptGyokan1.Text = "2行"
        Me.OptGyokan1.Name = "OptGyokan1"
        '
        'レイアウト既定登録
        '
        Me.レイアウト既定登録.Location = New System.Drawing.Point(3, 514)
        Me.レイアウト既定登録.Size = New System.Drawing.Size(104, 26)
        Me.レイアウト既定登録.Text = "レイアウト既定登録"
        Me.レイアウト既定登録.UseVisualStyleBackColor = True
        Me.レイアウト既定登録.Name = "レイアウト既定登録"
        '
        'btnPictureSort
        '
        Me.btnPictureSort.Location = New System.Drawing.Point(3, 542)
        Me.btnPictureSort.Size = New System.Drawing.Size(104, 26)
        Me.btnPictureSort.Text = "写真の並び替え"
        Me.btnPictureSort.UseVisualStyleBackColor = True
        Me.btnPictureSort.Name = "btnPictureSort"
        '
        'btnSearchAndReplace
        '
        Me.btnSearchAndReplace.Location = New System.Drawing.Point(3, 570)
        Me.btnSearchAndReplace.Size = New System.Drawing.Size(104, 26)
        Me.btnSearchAndReplace.Text = "検索と置換"
        Me.btnSearchAndReplace.UseVisualStyleBackColor = True
        Me.btnSearchAndReplace.Name = "btnSearchAndReplace"
        '
        'btnAlbumResize
        '
        Me.btnAlbumResize.Location = New System.Drawing.Point(3, 598)
        Me.btnAlbumResize.Size = New System.Drawing.Size(104, 26)
        Me.btnAlbumResize.Text = "写真のリサイズ"
        Me.btnAlbumResize.UseVisualStyleBackColor = True
        Me.btnAlbumResize.Name = "btnAlbumResize"
        '
        'btnAutoLevel
        '
        Me.btnAutoLevel.Location = New System.Drawing.Point(3, 626)
        Me.btnAutoLevel.Size = New System.Drawing.Size(104, 26)
        Me.btnAutoLevel.Text = "自動レベル補正"
        Me.btnAutoLevel.UseVisualStyleBackColor = True
        Me.btnAutoLevel.Name = "btnAutoLevel"
        '
        'PageBackPanel
        '
        Me.PageBackPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageBackPanel.BackColor = System.Drawing.Color.Gray
        Me.PageBackPanel.Name = "PageBackPanel"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Size = New System.Drawing.Size(17, 600)
        Me.Panel2.Name = "Panel2"
        '
        'VScroll2
        '
        Me.VScroll2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VScroll2.Visible = False
        Me.VScroll2.Name = "VScroll2"
        '
        'HScroll2
        '
        Me.HScroll2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScroll2.Size = New System.Drawing.Size(600, 17)
        Me.HScroll2.Visible = False
        Me.HScroll2.Name = "HScroll2"
        '
        'PanelButton
        '
        Me.PanelButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelButton.Size = New System.Drawing.Size(640, 32)
        Me.PanelButton.Name = "PanelButton"
        '
        'PanelButton2
        '
        Me.PanelButton2.Location = New System.Drawing.Point(3, 3)
        Me.PanelButton2.Size = New System.Drawing.Size(200, 26)
        Me.PanelButton2.Name = "PanelButton2"
        '
        'btnPageDelete
        '
        Me.btnPageDelete.Location = New System.Drawing.Point(0, 0)
        Me.btnPageDelete.Size = New System.Drawing.Size(32, 26)
        Me.btnPageDelete.Text = "削除"
        Me.btnPageDelete.UseVisualStyleBackColor = True
        Me.btnPageDelete.Name = "btnPageDelete"
        '
        'btnPageInsert
        '
        Me.btnPageInsert.Location = New System.Drawing.Point(33, 0)
        Me.btnPageInsert.Size = New System.Drawing.Size(32, 26)
        Me.btnPageInsert.Text = "挿入"
        Me.btnPageInsert.UseVisualStyleBackColor = True
        Me.btnPageInsert.Name = "btnPageInsert"
        '
        'btnPageAdd
        '
        Me.btnPageAdd.Location = New System.Drawing.Point(66, 0)
        Me.btnPageAdd.Size = New System.Drawing.Size(32, 26)
        Me.btnPageAdd.Text = "追加"
        Me.btnPageAdd.UseVisualStyleBackColor = True
        Me.btnPageAdd.Name = "btnPageAdd"
        '
        'btnAddPasteLastPage
        '
        Me.btnAddPasteLastPage.Location = New System.Drawing.Point(99, 0)
        Me.btnAddPasteLastPage.Size = New System.Drawing.Size(32, 26)
        Me.btnAddPasteLastPage.Text = "複写"
        Me.btnAddPasteLastPage.UseVisualStyleBackColor = True
        Me.btnAddPasteLastPage.Name = "btnAddPasteLastPage"
        '
        'btnPageMove
        '
        Me.btnPageMove.Location = New System.Drawing.Point(132, 0)
        Me.btnPageMove.Size = New System.Drawing.Size(32, 26)
        Me.btnPageMove.Text = "入替"
        Me.btnPageMove.UseVisualStyleBackColor = True
        Me.btnPageMove.Name = "btnPageMove"
        '
        'btnTurnPage
        '
        Me.btnTurnPage.Location = New System.Drawing.Point(165, 0)
        Me.btnTurnPage.Size = New System.Drawing.Size(32, 26)
        Me.btnTurnPage.Text = "改頁"
        Me.btnTurnPage.UseVisualStyleBackColor = True
        Me.btnTurnPage.Name = "btnTurnPage"
        '
        'PanelButton1
        '
        Me.PanelButton1.Location = New System.Drawing.Point(210, 3)
        Me.PanelButton1.Size = New System.Drawing.Size(330, 26)
        Me.PanelButton1.Name = "PanelButton1"
        '
        'btnPageIndicate
        '
        Me.btnPageIndicate.Location = New System.Drawing.Point(0, 0)
        Me.btnPageIndicate.Size = New System.Drawing.Size(40, 26)
        Me.btnPageIndicate.Text = "頁指定"
        Me.btnPageIndicate.UseVisualStyleBackColor = True
        Me.btnPageIndicate.Visible = False
        Me.btnPageIndicate.Name = "btnPageIndicate"
        '
        'PanelButton3
        '
        Me.PanelButton3.Location = New System.Drawing.Point(44, 0)
        Me.PanelButton3.Size = New System.Drawing.Size(130, 26)
        Me.PanelButton3.Name = "PanelButton3"
        '
        'btnFirstPage
        '
        Me.btnFirstPage.Location = New System.Drawing.Point(0, 0)
        Me.btnFirstPage.Size = New System.Drawing.Size(32, 26)
        Me.btnFirstPage.Text = "|<"
        Me.btnFirstPage.UseVisualStyleBackColor = True
        Me.btnFirstPage.Name = "btnFirstPage"
        '
        'btnBackWard
        '
        Me.btnBackWard.Location = New System.Drawing.Point(32, 0)
        Me.btnBackWard.Size = New System.Drawing.Size(32, 26)
        Me.btnBackWard.Text = "<"
        Me.btnBackWard.UseVisualStyleBackColor = True
        Me.btnBackWard.Name = "btnBackWard"
        '
        'btnForward
        '
        Me.btnForward.Location = New System.Drawing.Point(64, 0)
        Me.btnForward.Size = New System.Drawing.Size(32, 26)
        Me.btnForward.Text = ">"
        Me.btnForward.UseVisualStyleBackColor = True
        Me.btnForward.Name = "btnForward"
        '
        'btnLastPage
        '
        Me.btnLastPage.Location = New System.Drawing.Point(96, 0)
        Me.btnLastPage.Size = New System.Drawing.Size(32, 26)
        Me.btnLastPage.Text = ">|"
        Me.btnLastPage.UseVisualStyleBackColor = True
        Me.btnLastPage.Name = "btnLastPage"
        '
        'btnTagYellow
        '
        Me.btnTagYellow.Location = New System.Drawing.Point(180, 0)
        Me.btnTagYellow.Size = New System.Drawing.Size(32, 26)
        Me.btnTagYellow.Text = "付箋"
        Me.btnTagYellow.UseVisualStyleBackColor = True
        Me.btnTagYellow.BackColor = System.Drawing.Color.Yellow
        Me.btnTagYellow.Name = "btnTagYellow"
        '
        'btnTagRed
        '
        Me.btnTagRed.Location = New System.Drawing.Point(216, 0)
        Me.btnTagRed.Size = New System.Drawing.Size(32, 26)
        Me.btnTagRed.Text = "付箋"
        Me.btnTagRed.UseVisualStyleBackColor = True
        Me.btnTagRed.BackColor = System.Drawing.Color.Red
        Me.btnTagRed.Name = "btnTagRed"
        '
        'btnFlagReset
        '
        Me.btnFlagReset.Location = New System.Drawing.Point(252, 0)
        Me.btnFlagReset.Size = New System.Drawing.Size(40, 26)
        Me.btnFlagReset.Text = "解除"
        Me.btnFlagReset.UseVisualStyleBackColor = True
        Me.btnFlagReset.Name = "btnFlagReset"
        '
        'LabelAlbumData
        '
        Me.LabelAlbumData.Location = New System.Drawing.Point(4, 4)
        Me.LabelAlbumData.AutoSize = True
        Me.LabelAlbumData.ForeColor = System.Drawing.Color.White
        Me.LabelAlbumData.Text = ""
        Me.LabelAlbumData.Name = "LabelAlbumData"
        '
        'LabelGroupName
        '
        Me.LabelGroupName.Location = New System.Drawing.Point(4, 22)
        Me.LabelGroupName.AutoSize = True
        Me.LabelGroupName.ForeColor = System.Drawing.Color.White
        Me.LabelGroupName.Text = ""
        Me.LabelGroupName.Visible = False
        Me.LabelGroupName.Name = "LabelGroupName"
        Me.Controls.Add(Me.Split1)
        Me.Controls.Add(Me.BackPanel5)
        Me.Controls.Add(Me.PanelColor)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.BackPanel5.Controls.Add(Me.btnWindow)
        Me.Split1.Panel1.Controls.Add(Me.TabControl1)
        Me.Split1.Panel1.Controls.Add(Me.PictureBox1)
        Me.Split1.Panel1.Controls.Add(Me.PictureBox2)
        Me.Split1.Panel1.Controls.Add(Me.Label5)
        Me.Split1.Panel1.Controls.Add(Me.ComboAddress)
        Me.Split1.Panel1.Controls.Add(Me.btnAddressMove)
        Me.Split1.Panel1.Controls.Add(Me.btnAddressCopy)
        Me.Split1.Panel1.Controls.Add(Me.btnAddressPaste)
        Me.Split1.Panel1.Controls.Add(Me.btnFolderThumbnailMinimize)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabPage1.Controls.Add(Me.Split2)
        Me.TabPage1.Controls.Add(Me.BackPanel6)
        Me.TabPage1.Controls.Add(Me.btnMaximize)
        Me.TabPage1.Controls.Add(Me.btnBreak)
        Me.TabPage1.Controls.Add(Me.btnRefresh1)
        Me.TabPage1.Controls.Add(Me.CheckFavorite)
        Me.TabPage1.Controls.Add(Me.CheckShowPicNum)
        Me.TabPage1.Controls.Add(Me.btnFolderMinimize)
        Me.TabPage1.Controls.Add(Me.ProgressBar1)
        Me.TabPage1.Controls.Add(Me.PanelThumbNail)
        Me.TabPage1.Controls.Add(Me.PanelComboSort)
        Me.TabPage1.Controls.Add(Me.btnThumbNailMinimize)
        Me.TabPage1.Controls.Add(Me.PanelThumbNailMode)
        Me.PanelThumbNail.Controls.Add(Me.戻るButton1)
        Me.PanelThumbNail.Controls.Add(Me.進むButton1)
        Me.PanelThumbNail.Controls.Add(Me.一つ上の階層へButton1)
        Me.PanelThumbNail.Controls.Add(Me.btnAllSelect)
        Me.PanelThumbNail.Controls.Add(Me.btnAllReset)
        Me.PanelThumbNail.Controls.Add(Me.btnGPSSelect)
        Me.PanelThumbNail.Controls.Add(Me.btnMakeGPSThumbNail)
        Me.PanelThumbNail.Controls.Add(Me.btnThumbNailRefresh)
        Me.PanelThumbNail.Controls.Add(Me.btnSmaller)
        Me.PanelThumbNail.Controls.Add(Me.btnBigger)
        Me.PanelComboSort.Controls.Add(Me.ComboSortItem)
        Me.PanelComboSort.Controls.Add(Me.ComboSortOrder)
        Me.PanelThumbNailMode.Controls.Add(Me.CheckThumbNailMode1)
        Me.PanelThumbNailMode.Controls.Add(Me.CheckThumbNailMode2)
        Me.PanelThumbNailMode.Controls.Add(Me.CheckThumbNailMode3)
        Me.PanelThumbNailMode.Controls.Add(Me.CheckThumbNailMode4)
        Me.PanelThumbNailMode.Controls.Add(Me.btnPicResize)
        Me.PanelThumbNailMode.Controls.Add(Me.btnThumbAdded)
        Me.PanelThumbNailMode.Controls.Add(Me.btnMakePanorama)
        Me.PanelThumbNailMode.Controls.Add(Me.btnThumbNailAutoLevel)
        Me.PanelThumbNailMode.Controls.Add(Me.btnThumbNailPicEdit)
        Me.PanelThumbNailMode.Controls.Add(Me.btnReName)
        Me.Split2.Panel1.Controls.Add(Me.Split6)
        Me.Split6.Panel1.Controls.Add(Me.Split4)
        Me.Split4.Panel1.Controls.Add(Me.ListFavorite)
        Me.Split4.Panel1.Controls.Add(Me.PanelMessage3)
        Me.PanelMessage3.Controls.Add(Me.lblMessage3)
        Me.Split4.Panel2.Controls.Add(Me.Tv1)
        Me.Split4.Panel2.Controls.Add(Me.Tv3)
        Me.Split6.Panel2.Controls.Add(Me.PicThumbView)
        Me.Split6.Panel2.Controls.Add(Me.PanelThumbView)
        Me.PanelThumbView.Controls.Add(Me.btnThumbView)
        Me.Split2.Panel2.Controls.Add(Me.PicPanel)
        Me.Split2.Panel2.Controls.Add(Me.ListView2)
        Me.Split2.Panel2.Controls.Add(Me.VScroll1)
        Me.Split2.Panel2.Controls.Add(Me.HScroll1)
        Me.Split2.Panel2.Controls.Add(Me.PanelMessage1)
        Me.PanelMessage1.Controls.Add(Me.lblMessage1)
        Me.TabPage2.Controls.Add(Me.Split3)
        Me.TabPage2.Controls.Add(Me.PanelFolder)
        Me.TabPage2.Controls.Add(Me.btnAlbumDataRefresh)
        Me.TabPage2.Controls.Add(Me.btnAlbumFolderSearch)
        Me.PanelFolder.Controls.Add(Me.btnNewFolder)
        Me.PanelFolder.Controls.Add(Me.btnRefresh2)
        Me.PanelFolder.Controls.Add(Me.CheckAlbumFavorite)
        Me.PanelFolder.Controls.Add(Me.btnSync)
        Me.PanelFolder.Controls.Add(Me.CheckShowAlbumDataNum)
        Me.Split3.Panel1.Controls.Add(Me.Split5)
        Me.Split5.Panel1.Controls.Add(Me.AlbumFavorite)
        Me.Split5.Panel1.Controls.Add(Me.PanelMessage4)
        Me.PanelMessage4.Controls.Add(Me.lblMessage4)
        Me.Split5.Panel2.Controls.Add(Me.Tv2)
        Me.Split5.Panel2.Controls.Add(Me.Tv4)
        Me.Split5.Panel2.Controls.Add(Me.PanelAlbumDataNumSearch)
        Me.PanelAlbumDataNumSearch.Controls.Add(Me.lblAlbumDataSearchTV2Busy)
        Me.PanelAlbumDataNumSearch.Controls.Add(Me.Label4)
        Me.Split5.Panel2.Controls.Add(Me.lblAlbumDataTV2Busy)
        Me.Split3.Panel2.Controls.Add(Me.Split7)
        Me.Split7.Panel1.Controls.Add(Me.ListView1)
        Me.Split7.Panel1.Controls.Add(Me.PicIcon)
        Me.Split7.Panel1.Controls.Add(Me.PanelMessage2)
        Me.PanelMessage2.Controls.Add(Me.lblMessage2)
        Me.Split7.Panel1.Controls.Add(Me.GroupBox1)
        Me.GroupBox1.Controls.Add(Me.OptAlbumData)
        Me.GroupBox1.Controls.Add(Me.OptAlbumTemplate)
        Me.GroupBox1.Controls.Add(Me.btnHelp)
        Me.Split7.Panel1.Controls.Add(Me.Panel1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnSaveAs)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.btnRead)
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnAlbumAdd)
        Me.Panel1.Controls.Add(Me.btnPreview)
        Me.Split7.Panel2.Controls.Add(Me.LVRecentAlbumData)
        Me.Split7.Panel2.Controls.Add(Me.PictureBox3)
        Me.Split7.Panel2.Controls.Add(Me.Label1)
        Me.Split7.Panel2.Controls.Add(Me.btnRecentAlbumFileOpen)
        Me.Split7.Panel2.Controls.Add(Me.btnRecentAlbumFoderMove)
        Me.Split7.Panel2.Controls.Add(Me.btnRecentAlbumFolderClean)
        Me.Split7.Panel2.Controls.Add(Me.btnRecentAlbumDataVisibleChange)
        Me.Split7.Panel2.Controls.Add(Me.PictureBox4)
        Me.Split7.Panel2.Controls.Add(Me.PictureBox5)
        Me.Split1.Panel2.Controls.Add(Me.BackPanel3)
        Me.Split1.Panel2.Controls.Add(Me.btnAlbumWindowMinimize)
        Me.Split1.Panel2.Controls.Add(Me.ToolStrip3)
        Me.Split1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.Split1.Panel2.Controls.Add(Me.BackPanel4)
        Me.Split1.Panel2.Controls.Add(Me.PicLineButton2)
        Me.Split1.Panel2.Controls.Add(Me.PicFontButton2)
        Me.Split1.Panel2.Controls.Add(Me.PicLineButton3)
        Me.Split1.Panel2.Controls.Add(Me.PicFontButton3)
        Me.BackPanel4.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.LabelPaper)
        Me.Frame1.Controls.Add(Me.LabelLayoutName)
        Me.BackPanel4.Controls.Add(Me.新規作成)
        Me.BackPanel4.Controls.Add(Me.レイアウト設定)
        Me.BackPanel4.Controls.Add(Me.表紙設定)
        Me.BackPanel4.Controls.Add(Me.写真追加)
        Me.BackPanel4.Controls.Add(Me.コメント入力)
        Me.BackPanel4.Controls.Add(Me.Excel保存)
        Me.BackPanel4.Controls.Add(Me.Frame2)
        Me.Frame2.Controls.Add(Me.Option1)
        Me.Frame2.Controls.Add(Me.Option2)
        Me.BackPanel4.Controls.Add(Me.Frame3)
        Me.Frame3.Controls.Add(Me.CheckHeader)
        Me.Frame3.Controls.Add(Me.CheckTitle)
        Me.Frame3.Controls.Add(Me.CheckComment)
        Me.Frame3.Controls.Add(Me.CheckMamezu)
        Me.Frame3.Controls.Add(Me.CheckFooter)
        Me.Frame3.Controls.Add(Me.CheckPageNumber)
        Me.Frame3.Controls.Add(Me.CheckCommentKeisen)
        Me.Frame3.Controls.Add(Me.CheckYohaku)
        Me.BackPanel4.Controls.Add(Me.Frame4)
        Me.Frame4.Controls.Add(Me.OptGyokan0)
        Me.Frame4.Controls.Add(Me.OptGyokan1)
        Me.BackPanel4.Controls.Add(Me.レイアウト既定登録)
        Me.BackPanel4.Controls.Add(Me.btnPictureSort)
        Me.BackPanel4.Controls.Add(Me.btnSearchAndReplace)
        Me.BackPanel4.Controls.Add(Me.btnAlbumResize)
        Me.BackPanel4.Controls.Add(Me.btnAutoLevel)
        Me.BackPanel3.Controls.Add(Me.PageBackPanel)
        Me.BackPanel3.Controls.Add(Me.Panel2)
        Me.Panel2.Controls.Add(Me.VScroll2)
        Me.BackPanel3.Controls.Add(Me.HScroll2)
        Me.BackPanel3.Controls.Add(Me.PanelButton)
        Me.PanelButton.Controls.Add(Me.PanelButton2)
        Me.PanelButton2.Controls.Add(Me.btnPageDelete)
        Me.PanelButton2.Controls.Add(Me.btnPageInsert)
        Me.PanelButton2.Controls.Add(Me.btnPageAdd)
        Me.PanelButton2.Controls.Add(Me.btnAddPasteLastPage)
        Me.PanelButton2.Controls.Add(Me.btnPageMove)
        Me.PanelButton2.Controls.Add(Me.btnTurnPage)
        Me.PanelButton.Controls.Add(Me.PanelButton1)
        Me.PanelButton1.Controls.Add(Me.btnPageIndicate)
        Me.PanelButton1.Controls.Add(Me.PanelButton3)
        Me.PanelButton3.Controls.Add(Me.btnFirstPage)
        Me.PanelButton3.Controls.Add(Me.btnBackWard)
        Me.PanelButton3.Controls.Add(Me.btnForward)
        Me.PanelButton3.Controls.Add(Me.btnLastPage)
        Me.PanelButton1.Controls.Add(Me.btnTagYellow)
        Me.PanelButton1.Controls.Add(Me.btnTagRed)
        Me.PanelButton1.Controls.Add(Me.btnFlagReset)
        Me.PageBackPanel.Controls.Add(Me.LabelAlbumData)
        Me.PageBackPanel.Controls.Add(Me.LabelGroupName)
        '
        'components
        '
        Me.BackUpTimer.Interval = 100
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.Timer2.Interval = 100
        Me.ImageListOuterLine.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListOuterLine.ImageSize = New System.Drawing.Size(16, 16)
        ' The art is not in the files: 14 blank placeholder images keep the indexes that the frame-line
        ' combo's DrawItem reads (item, or item + 7 when disabled).
        For i As Integer = 0 To 13
            Me.ImageListOuterLine.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        Me.doubleClickTimer.Interval = 100
        Me.TimerSplit2.Interval = 100
        Me.TimerPageSlideView.Interval = 100
        Me.ImageListFolderIcon.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListFolderIcon.ImageSize = New System.Drawing.Size(16, 16)
        Me.Timer1.Interval = 100
        Me.Timer3.Interval = 100
        Me.Timer4.Interval = 100
        Me.BackUpTimer.Interval = 60000
        Me.doubleClickTimer.Interval = 100
        '
        'Thumbnail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 860)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Thumbnail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "フォトマスターII Pro"
        '
        'handlers that carry no Handles clause
        '
        AddHandler Me.Split2.SplitterMoved, AddressOf Me.Split2_SplitterMoved
        AddHandler Me.Split3.SplitterMoving, AddressOf Me.Split3_SplitterMoving
        AddHandler Me.Split3.SplitterMoved, AddressOf Me.Split3_SplitterMoved
        AddHandler Me.Split4.SplitterMoving, AddressOf Me.Split4_SplitterMoving
        AddHandler Me.Split4.SplitterMoved, AddressOf Me.Split4_SplitterMoved
        AddHandler Me.Split5.SplitterMoving, AddressOf Me.Split5_SplitterMoving
        AddHandler Me.Split5.SplitterMoved, AddressOf Me.Split5_SplitterMoved
        AddHandler Me.lblMessage3.DoubleClick, AddressOf Me.lblMessage3_DoubleClick
        AddHandler Me.lblMessage4.DoubleClick, AddressOf Me.lblMessage4_DoubleClick
        AddHandler Me.CheckFavorite.CheckedChanged, AddressOf Me.CheckFavorite_CheckedChanged
        AddHandler Me.mnuByPageWidth.Click, AddressOf Me.mnuByPageWidth_Click
        AddHandler Me.mnuByPageHeight.Click, AddressOf Me.mnuByPageHeight_Click
        AddHandler Me.Option1.CheckedChanged, AddressOf Me.Option1_CheckedChanged
        AddHandler Me.Option2.CheckedChanged, AddressOf Me.Option2_CheckedChanged
        AddHandler Me.写真追加.Paint, AddressOf Me.写真追加_Paint
        AddHandler Me.写真追加.MouseEnter, AddressOf Me.写真追加_MouseEnter
        AddHandler Me.写真追加.MouseLeave, AddressOf Me.写真追加_MouseLeave
        AddHandler Me.写真追加.MouseMove, AddressOf Me.写真追加_MouseMove
        AddHandler Me.BackPanel4.MouseMove, AddressOf Me.BackPanel4_MouseMove
        AddHandler Me.写真追加.MouseDown, AddressOf Me.写真追加_MouseDown
        AddHandler Me.btnBreak.MouseDown, AddressOf Me.btnBreak_MouseDown
        AddHandler Me.btnSmaller.MouseDown, AddressOf Me.btnSmaller_MouseDown
        AddHandler Me.btnBigger.MouseDown, AddressOf Me.btnBigger_MouseDown
        AddHandler Me.BackPanel3.MouseDown, AddressOf Me.BackPanel3_MouseDown
        AddHandler Me.BackPanel6.MouseDown, AddressOf Me.BackPanel6_MouseDown
        AddHandler Me.btnRefresh1.MouseDown, AddressOf Me.btnRefresh1_MouseDown
        AddHandler Me.btnRefresh2.MouseDown, AddressOf Me.btnRefresh2_MouseDown
        AddHandler Me.btnNewFolder.MouseDown, AddressOf Me.btnNewFolder_MouseDown
        AddHandler Me.CheckFavorite.MouseDown, AddressOf Me.CheckFavorite_MouseDown
        AddHandler Me.CheckAlbumFavorite.MouseDown, AddressOf Me.CheckAlbumFavorite_MouseDown
        AddHandler Me.TabPage2.MouseDown, AddressOf Me.TabPage2_MouseDown
        AddHandler Me.Frame2.Paint, AddressOf Me.Frame2_Paint
        AddHandler Me.サムネイル主体モードToolStripButton1.Click, AddressOf Me.サムネイル主体モードToolStripButton1_Click
        AddHandler Me.標準モードToolStripButton1.Click, AddressOf Me.標準モードToolStripButton1_Click
        AddHandler Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1.Click, AddressOf Me.フォルダ欄とサムネイル欄のみ表示ToolStripButton1_Click
        AddHandler Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.Click, AddressOf Me.フォルダ欄とサムネイル欄を上下に表示ToolStripButton1_Click
        AddHandler Me.アルバム主体モードToolStripButton1.Click, AddressOf Me.アルバム主体モードToolStripButton1_Click
        AddHandler Me.アルバム欄全表示ToolStripButton1.Click, AddressOf Me.アルバム欄全表示ToolStripButton1_Click
        AddHandler Me.アルバム欄分割表示ToolStripButton1.Click, AddressOf Me.アルバム欄分割表示ToolStripButton1_Click
        AddHandler Me.動作設定ToolStripButton1.Click, AddressOf Me.動作設定ToolStripButton1_Click
        AddHandler Me.ヘルプToolStripButton1.Click, AddressOf Me.ヘルプToolStripButton1_Click
        AddHandler Me.ComboSortOrder.SelectedIndexChanged, AddressOf Me.ComboSortOrder_SelectedIndexChanged
        AddHandler Me.ComboSortItem.SelectedIndexChanged, AddressOf Me.ComboSortItem_SelectedIndexChanged
        AddHandler Me.ComboSortOrder.MouseDown, AddressOf Me.ComboSortOrder_MouseDown
        AddHandler Me.btnBreak.Click, AddressOf Me.btnBreak_Click
        AddHandler Me.ListView2.DoubleClick, AddressOf Me.ListThumbNail_DoubleClick
        AddHandler Me.ListView2.DragDrop, AddressOf Me.ListThumbNail_DragDrop
        AddHandler Me.ToolStrip2.MouseDown, AddressOf Me.ToolStrip2_MouseDown
        AddHandler Me.ToolStrip3.MouseDown, AddressOf Me.ToolStrip3_MouseDown
        AddHandler Me.ComboFontName2.DropDown, AddressOf Me.ComboFontName2_DropDown
        AddHandler Me.ComboFontName2.MouseDown, AddressOf Me.ComboFontName2_MouseDown
        AddHandler Me.ComboFontSize2.MouseDown, AddressOf Me.ComboFontSize2_MouseDown
        AddHandler Me.ComboOuterLine2.Click, AddressOf Me.ComboOuterLine2_Click
        AddHandler Me.ComboOuterLine2.MouseDown, AddressOf Me.ComboOuterLine2_MouseDown
        AddHandler Me.ComboOuterLine3.MouseDown, AddressOf Me.ComboOuterLine3_MouseDown
        AddHandler Me.btnFolderThumbnailMinimize.Click, AddressOf Me.btnFolderThumbnailMinimize_Click
        AddHandler Me.btnFolderMinimize.Click, AddressOf Me.btnFolderMinimize_Click
        AddHandler Me.btnMaximize.Click, AddressOf Me.btnMaximize_Click
        AddHandler Me.btnAlbumWindowMinimize.Click, AddressOf Me.btnAlbumWindowMinimize_Click
        AddHandler Me.Tv2.AfterExpand, AddressOf Me.Tv2_AfterExpand
        AddHandler Me.Tv2.BeforeExpand, AddressOf Me.Tv2_BeforeExpand
        AddHandler Me.ToolStrip1.MouseMove, AddressOf Me.ToolStrip1_MouseMove
        AddHandler Me.Split1.MouseMove, AddressOf Me.Split1_MouseMove
        AddHandler Me.AlbumFavorite.DoubleClick, AddressOf Me.AlbumFavorite_DoubleClick
        AddHandler Me.AlbumFavorite.MouseDown, AddressOf Me.AlbumFavorite_MouseDown
        AddHandler Me.AlbumFavorite.MouseUp, AddressOf Me.AlbumFavorite_MouseUp
        AddHandler Me.AlbumFavorite.DrawItem, AddressOf Me.AlbumFavorite_DrawItem
        AddHandler Me.AlbumFavorite.DrawColumnHeader, AddressOf Me.AlbumFavorite_DrawColumnHeader
        AddHandler Me.TabControl1.Selecting, AddressOf Me.TabControl1_Selecting
        AddHandler Me.TabPage1.MouseMove, AddressOf Me.TabPage1_MouseMove
        AddHandler Me.TabControl1.MouseMove, AddressOf Me.TabControl1_MouseMove
        AddHandler Me.TabControl1.MouseLeave, AddressOf Me.TabControl1_MouseLeave
        AddHandler Me.ToolStrip1.Click, AddressOf Me.ToolStrip1_Click
        AddHandler Me.VScroll1.Scroll, AddressOf Me.VScroll1_Scroll
        AddHandler Me.VScroll1.ValueChanged, AddressOf Me.VScroll1_ValueChanged
        AddHandler Me.Split1.MouseDown, AddressOf Me.Split1_MouseDown
        AddHandler Me.Split1.RegionChanged, AddressOf Me.Split1_RegionChanged
        AddHandler Me.Split1.SizeChanged, AddressOf Me.Split1_SizeChanged
        AddHandler Me.Split1.SplitterMoving, AddressOf Me.Split1_SplitterMoving
        AddHandler Me.Split1.SplitterMoved, AddressOf Me.Split1_SplitterMoved
        AddHandler Me.Split2.MouseDown, AddressOf Me.Split2_MouseDown
        AddHandler Me.Split2.MouseUp, AddressOf Me.Split2_MouseUp
        AddHandler Me.Split2.Paint, AddressOf Me.Split2_Paint
        AddHandler Me.Split2.SplitterMoving, AddressOf Me.Split2_SplitterMoving
        AddHandler Me.左寄せToolStripButton2.Click, AddressOf Me.左寄せToolStripButton2_Click
        AddHandler Me.左右中央揃えToolStripButton2.Click, AddressOf Me.左右中央揃えToolStripButton2_Click
        AddHandler Me.単ページ表示ToolStripButton3.Click, AddressOf Me.単ページ表示ToolStripButton3_Click
        AddHandler Me.単ページ表示ToolStripButton2.Click, AddressOf Me.単ページ表示ToolStripButton2_Click
        AddHandler Me.複ページ表示ToolStripButton3.Click, AddressOf Me.複ページ表示ToolStripButton3_Click
        AddHandler Me.複ページ表示ToolStripButton2.Click, AddressOf Me.複ページ表示ToolStripButton2_Click
        AddHandler Me.見開き表示ToolStripButton3.Click, AddressOf Me.見開き表示ToolStripButton3_Click
        AddHandler Me.見開き表示ToolStripButton2.Click, AddressOf Me.見開き表示ToolStripButton2_Click
        AddHandler Me.BackgroundWorker1.DoWork, AddressOf Me.BackgroundWorker1_DoWork
        AddHandler Me.mnuAlbum.DropDownOpening, AddressOf Me.mnuAlbum_DropDownOpening
        AddHandler Me.ComboFontSize2.SelectedIndexChanged, AddressOf Me.ComboFontSize2_SelectedIndexChanged
        AddHandler Me.ComboOuterLine2.SelectedIndexChanged, AddressOf Me.ComboOuterLine2_SelectedIndexChanged
        AddHandler Me.ComboOuterLine3.SelectedIndexChanged, AddressOf Me.ComboOuterLine3_SelectedIndexChanged
        AddHandler Me.ComboFontName2.SelectedIndexChanged, AddressOf Me.ComboFontName2_SelectedIndexChanged
        AddHandler Me.右寄せToolStripButton2.Click, AddressOf Me.右寄せToolStripButton2_Click
        AddHandler Me.下詰めToolStripButton2.Click, AddressOf Me.下詰めToolStripButton2_Click
        AddHandler Me.上詰めToolStripButton2.Click, AddressOf Me.上詰めToolStripButton2_Click
        AddHandler Me.上下中央揃えToolStripButton2.Click, AddressOf Me.上下中央揃えToolStripButton2_Click
        AddHandler Me.下線ToolStripButton2.Click, AddressOf Me.下線ToolStripButton2_Click
        AddHandler Me.下線ToolStripButton3.Click, AddressOf Me.下線ToolStripButton3_Click
        AddHandler Me.文字太さToolStripButton2.Click, AddressOf Me.文字太さToolStripButton2_Click
        AddHandler Me.文字太さToolStripButton3.Click, AddressOf Me.文字太さToolStripButton3_Click
        AddHandler Me.ListView2.ColumnClick, AddressOf Me.ListThumbNail_ColumnClick
        AddHandler Me.mnuThumbnail.DropDownOpening, AddressOf Me.mnuThumbnail_DropDownOpening
        AddHandler Me.PanelButton3.MouseDown, AddressOf Me.PanelButton3_MouseDown
        AddHandler Me.BackPanel4.MouseDown, AddressOf Me.BackPanel4_MouseDown
        AddHandler Me.TabControl1.MouseDown, AddressOf Me.TabControl1_MouseDown
        AddHandler Me.btnRefresh2.Click, AddressOf Me.btnRefresh2_Click
        AddHandler Me.btnNewFolder.Click, AddressOf Me.btnNewFolder_Click
        AddHandler Me.CheckAlbumFavorite.CheckedChanged, AddressOf Me.CheckAlbumFavorite_CheckedChanged
        AddHandler Me.終了ToolStripButton1.Click, AddressOf Me.終了ToolStripButton1_Click
        AddHandler Me.新規作成ToolStripButton1.Click, AddressOf Me.新規作成ToolStripButton1_Click
        AddHandler Me.開くToolStripButton1.Click, AddressOf Me.開くToolStripButton1_Click
        AddHandler Me.上書き保存ToolStripButton1.Click, AddressOf Me.上書き保存ToolStripButton1_Click
        AddHandler Me.印刷プレビューToolStripButton1.Click, AddressOf Me.印刷プレビューToolStripButton1_Click
        AddHandler Me.印刷ToolStripButton1.Click, AddressOf Me.印刷ToolStripButton1_Click
        AddHandler Me.サムネイル一覧印刷ToolStripButton1.Click, AddressOf Me.サムネイル一覧印刷ToolStripButton1_Click
        AddHandler Me.btnAllReset.Click, AddressOf Me.btnAllReset_Click
        AddHandler Me.btnAllSelect.Click, AddressOf Me.btnAllSelect_Click
        AddHandler Me.btnThumbNailRefresh.Click, AddressOf Me.btnThumbNailRefresh_Click
        AddHandler Me.btnSmaller.Click, AddressOf Me.btnSmaller_Click
        AddHandler Me.btnBigger.Click, AddressOf Me.btnLarger_Click
        AddHandler Me.lblMessage1.DragDrop, AddressOf Me.lblMessage1_DragDrop
        AddHandler Me.lblMessage1.DragEnter, AddressOf Me.lblMessage1_DragEnter
        AddHandler Me.lblMessage1.DragOver, AddressOf Me.lblMessage1_DragOver
        AddHandler Me.写真追加.Click, AddressOf Me.写真追加_Click
        AddHandler Me.PanelThumbNail.Paint, AddressOf Me.PanelThumbNail_Paint
        AddHandler Me.TabPage1.Paint, AddressOf Me.TabPage1_Paint
        AddHandler Me.ListView2.GotFocus, AddressOf Me.ListThumbNail_GotFocus
        AddHandler Me.ListView2.LostFocus, AddressOf Me.ListThumbNail_LostFocus
        AddHandler Me.Split1.MouseUp, AddressOf Me.Split1_MouseUp
        AddHandler Me.ToolStripStatusLabel7.Click, AddressOf Me.ToolStripStatusLabel7_Click
        Me.PageBackPanel.ResumeLayout(False)
        Me.PageBackPanel.PerformLayout()
        Me.PanelThumbNailMode.ResumeLayout(False)
        Me.PanelThumbNailMode.PerformLayout()
        Me.mnuPicTag.ResumeLayout(False)
        Me.PanelButton3.ResumeLayout(False)
        Me.PanelButton3.PerformLayout()
        Me.mnu画面構成比を既定登録.ResumeLayout(False)
        Me.PanelAlbumDataNumSearch.ResumeLayout(False)
        Me.PanelAlbumDataNumSearch.PerformLayout()
        Me.mnuRecentAlbumData.ResumeLayout(False)
        Me.PanelMessage2.ResumeLayout(False)
        Me.PanelMessage2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.mnuFolderEdit.ResumeLayout(False)
        Me.mnuFavoriteList.ResumeLayout(False)
        Me.mnuPage.ResumeLayout(False)
        Me.mnuTextEdit.ResumeLayout(False)
        Me.mnuHeaderFooter.ResumeLayout(False)
        Me.mnuMamezu2.ResumeLayout(False)
        Me.mnuAlbumDataEdit.ResumeLayout(False)
        Me.mnuPicture.ResumeLayout(False)
        Me.PanelThumbView.ResumeLayout(False)
        Me.PanelThumbView.PerformLayout()
        Me.mnuScreenMode.ResumeLayout(False)
        Me.mnuDisplayMode.ResumeLayout(False)
        Me.mnuThumbnailMode.ResumeLayout(False)
        Me.mnuAlbumGroup.ResumeLayout(False)
        Me.mnuMultiPicSelect.ResumeLayout(False)
        Me.BackPanel5.ResumeLayout(False)
        Me.BackPanel5.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.PanelColor.ResumeLayout(False)
        Me.PanelColor.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.PanelButton.ResumeLayout(False)
        Me.PanelButton.PerformLayout()
        Me.PanelButton2.ResumeLayout(False)
        Me.PanelButton2.PerformLayout()
        Me.PanelButton1.ResumeLayout(False)
        Me.PanelButton1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.PanelThumbNail.ResumeLayout(False)
        Me.PanelThumbNail.PerformLayout()
        Me.mnuThumbNailEdit.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.BackPanel4.ResumeLayout(False)
        Me.BackPanel4.PerformLayout()
        Me.BackPanel6.ResumeLayout(False)
        Me.BackPanel6.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.BackPanel3.ResumeLayout(False)
        Me.BackPanel3.PerformLayout()
        Me.PanelFolder.ResumeLayout(False)
        Me.PanelFolder.PerformLayout()
        Me.PanelMessage4.ResumeLayout(False)
        Me.PanelMessage4.PerformLayout()
        Me.PanelMessage3.ResumeLayout(False)
        Me.PanelMessage3.PerformLayout()
        Me.PanelComboSort.ResumeLayout(False)
        Me.PanelComboSort.PerformLayout()
        Me.PanelMessage1.ResumeLayout(False)
        Me.PanelMessage1.PerformLayout()
        Me.mnuThumbnailOpenAlbumData.ResumeLayout(False)
        Me.mnuThumbNailPaste.ResumeLayout(False)
        Me.Split7.Panel1.ResumeLayout(False)
        Me.Split7.Panel2.ResumeLayout(False)
        Me.Split7.ResumeLayout(False)
        Me.Split6.Panel1.ResumeLayout(False)
        Me.Split6.Panel2.ResumeLayout(False)
        Me.Split6.ResumeLayout(False)
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        Me.Split1.ResumeLayout(False)
        Me.Split2.Panel1.ResumeLayout(False)
        Me.Split2.Panel2.ResumeLayout(False)
        Me.Split2.ResumeLayout(False)
        Me.Split3.Panel1.ResumeLayout(False)
        Me.Split3.Panel2.ResumeLayout(False)
        Me.Split3.ResumeLayout(False)
        Me.Split4.Panel1.ResumeLayout(False)
        Me.Split4.Panel2.ResumeLayout(False)
        Me.Split4.ResumeLayout(False)
        Me.Split5.Panel1.ResumeLayout(False)
        Me.Split5.Panel2.ResumeLayout(False)
        Me.Split5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
End Namespace
