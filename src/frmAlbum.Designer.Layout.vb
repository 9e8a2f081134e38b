' Builds the album window's controls, menus and tool bars, adds its own File menu, file buttons
' and page buttons, and wires their handlers; Dispose frees the component container holding the
' timers and context menus.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum

    ''' <summary>
    ''' The album window of the split mode (アルバム欄分割表示): the same album pane as the main
    ''' window's, with its own menu and tool bars.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Event wiring follows InitializeComponent, so each handler finds its controls already
        ' created.
        WireAlbumHandlers()
        AddHandler Me.Load, AddressOf frmAlbum_Load
        AddHandler Me.Shown, AddressOf frmAlbum_Shown
        AddHandler Me.Activated, AddressOf frmAlbum_Activated
        AddHandler Me.Resize, AddressOf frmAlbum_Resize
        AddHandler Me.ResizeBegin, AddressOf frmAlbum_ResizeBegin
        AddHandler Me.ResizeEnd, AddressOf frmAlbum_ResizeEnd
        AddHandler Me.FormClosing, AddressOf frmAlbum_FormClosing
        AddHandler Me.FormClosed, AddressOf frmAlbum_FormClosed
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is disposed even if freeing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.豆図削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackSheet = New System.Windows.Forms.Panel()
        Me.mnuNewAlbum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenAlbum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcelSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.新規作成ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ファイルを開くToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.上書き保存ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.印刷プレビューToolStripButton2 = New System.Windows.Forms.ToolStripButton()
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
        Me.mnuAllCTSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllHFSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.アルバム欄詳細表示ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.mnuAllTagStandard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllTagSmall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMaxGroupNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu15Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelGroupName = New System.Windows.Forms.Label()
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
        Me.btnPageIndicate = New System.Windows.Forms.Button()
        Me.btnLastPage = New System.Windows.Forms.Button()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.btnBackWard = New System.Windows.Forms.Button()
        Me.btnFirstPage = New System.Windows.Forms.Button()
        Me.mnuSelectedLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ページToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSubAlbum20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageMove3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageCut3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagePaste3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteForward3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteBackward3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHeaderFooterEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ロゴマークToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ロゴマークToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuPicInfoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoShowChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuEdit36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.btnAutoLevel = New System.Windows.Forms.Button()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuAutoLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.枠線の色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.mnuPicture = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPictureEdit0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureEdit2 = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.アルバム欄詳細表示ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegWordListToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegWordListToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDisplayMode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSinglePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSingle_DoublePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoublePage = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ページビュー表示非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ページビュー表示段数ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.三段表示TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.五段表示FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前写真の豆図を貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント欄の行間隔ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント欄の配置を左右逆にするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.btnAlbumResize = New System.Windows.Forms.Button()
        Me.mnuAlbumResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumResizeShortCut2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumResizeShortCut1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTagRed = New System.Windows.Forms.Button()
        Me.btnTagYellow = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlbumTagPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumTagDelete = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.印刷ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubAlbum10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByPageWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuByPageHeight = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.BackPanel3 = New System.Windows.Forms.Panel()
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
        Me.mnuPicturePLusObjectSave2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuOptimizeHF = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageBackPanel.SuspendLayout()
        Me.mnuPicTag.SuspendLayout()
        Me.mnuPage.SuspendLayout()
        Me.mnuTextEdit.SuspendLayout()
        Me.mnuHeaderFooter.SuspendLayout()
        Me.mnuMamezu2.SuspendLayout()
        Me.mnuPicture.SuspendLayout()
        Me.mnuDisplayMode.SuspendLayout()
        Me.mnuAlbumGroup.SuspendLayout()
        Me.mnuMultiPicSelect.SuspendLayout()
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
        Me.ToolStrip2.SuspendLayout()
        Me.BackPanel4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.BackPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuAlbum})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "ファイル(&F)"
        Me.mnuAlbum.Name = "mnuAlbum"
        Me.mnuAlbum.Text = "アルバム(&A)"
        '
        'mnuFile
        '
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.mnuAlbumFolder.Name = "mnuAlbumFolder"
        Me.mnuAlbumFolder.Text = "最近使ったアルバム(&L)"
        '
        'mnuSettingFileReadWrite
        '
        '
        '画面ToolStripMenuItem
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        '
        'フォルダToolStripMenuItem
        '
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        '
        'mnuThumbnail
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.写真の自動回転ToolStripMenuItem.Name = "写真の自動回転ToolStripMenuItem"
        Me.写真の自動回転ToolStripMenuItem.Text = "写真の自動回転(&U)"
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        '
        'mnuSorting
        '
        '
        'mnuSortMethod
        '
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
        Me.mnuAlbum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubAlbum10, Me.mnuSubAlbum11, Me.mnuSubAlbum12, Me.mnuSubAlbum13, Me.ToolStripMenuItem2, Me.ページToolStripMenuItem, Me.mnuSubAlbum25, Me.mnuSubAlbum26, Me.mnuSubAlbum27, Me.mnuViewChange, Me.mnuPicMove, Me.mnuPictureSort, Me.アルバム写真の並び替えToolStripMenuItem, Me.mnuAlbumResize, Me.mnuAutoLevel, Me.ToolStripSeparator20, Me.mnuSearchAndReplace, Me.mnuAllCTSelect, Me.mnuAllTextDelete, Me.コメント欄の配置を左右逆にするToolStripMenuItem, Me.コメント欄の行間隔ToolStripMenuItem, Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem, Me.前写真の豆図を貼り付けToolStripMenuItem, Me.ToolStripSeparator21, Me.mnuHeaderFooterEdit, Me.mnuAllHFSelect, Me.mnuOptimizeHF, Me.mnuPicInfoFormat, Me.ToolStripSeparator22, Me.mnuFusen, Me.mnuMaxGroupNum, Me.ToolStripSeparator23, Me.表示モードToolStripMenuItem, Me.mnuPageShow, Me.ページビュー表示非表示ToolStripMenuItem, Me.ページビュー表示段数ToolStripMenuItem, Me.アルバム欄一覧表示ToolStripMenuItem, Me.mnuAlbumThumbNail, Me.ToolStripSeparator26, Me.ToolStripSeparator27, Me.アンドゥToolStripMenuItem, Me.リドゥToolStripMenuItem})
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
        Me.mnuAllHFSelect.Name = "mnuAllHFSelect"
        Me.mnuAllHFSelect.Text = "すべて選択(全ヘッダ欄)"
        Me.mnuOptimizeHF.Name = "mnuOptimizeHF"
        Me.mnuOptimizeHF.Text = "ヘッダ高を自動調整する"
        Me.mnuPicInfoFormat.Name = "mnuPicInfoFormat"
        Me.mnuPicInfoFormat.Text = "ページ番号の書式設定(&N)"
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
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.アンドゥToolStripMenuItem.Name = "アンドゥToolStripMenuItem"
        Me.アンドゥToolStripMenuItem.Text = "元に戻す(&Z)"
        Me.リドゥToolStripMenuItem.Name = "リドゥToolStripMenuItem"
        Me.リドゥToolStripMenuItem.Text = "やり直し(&Y)"
        '
        'ページToolStripMenuItem
        '
        Me.ページToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubAlbum20, Me.mnuPageMove3, Me.mnuPageCut3, Me.mnuPagePaste3, Me.mnuSubAlbum21, Me.mnuSubAlbum22, Me.mnuSubAlbum23, Me.mnuPageMoveTitle})
        Me.mnuSubAlbum20.Name = "mnuSubAlbum20"
        Me.mnuSubAlbum20.Text = "改ページ(&T)"
        Me.mnuPageMove3.Name = "mnuPageMove3"
        Me.mnuPageMove3.Text = "ページの入れ替え(&X)"
        Me.mnuPageCut3.Name = "mnuPageCut3"
        Me.mnuPageCut3.Text = "ページの切り取り(&C)"
        Me.mnuPagePaste3.Name = "mnuPagePaste3"
        Me.mnuPagePaste3.Text = "ページの貼り付け(&P)"
        Me.mnuSubAlbum21.Name = "mnuSubAlbum21"
        Me.mnuSubAlbum21.Text = "ページの挿入(&I)"
        Me.mnuSubAlbum22.Name = "mnuSubAlbum22"
        Me.mnuSubAlbum22.Text = "ページの削除(&E)"
        Me.mnuSubAlbum23.Name = "mnuSubAlbum23"
        Me.mnuSubAlbum23.Text = "ページの追加(&Y)"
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
        Me.mnuLogoShowChange.Name = "mnuLogoShowChange"
        Me.mnuLogoShowChange.Text = "ロゴマークの表示"
        Me.mnuLogoFormat.Name = "mnuLogoFormat"
        Me.mnuLogoFormat.Text = "ロゴマークの書式設定"
        Me.mnuLogoSave.Name = "mnuLogoSave"
        Me.mnuLogoSave.Text = "ロゴマークの登録"
        '
        'mnuFusen
        '
        Me.mnuFusen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlbumAddTagIndex, Me.mnuAlbumTagCut, Me.mnuAlbumTagCopy, Me.mnuAlbumTagPaste, Me.mnuAlbumTagDelete, Me.mnuAllTagStandard, Me.mnuAllTagSmall})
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
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        '
        'ウィンドウToolStripMenuItem
        '
        Me.mnuAlbumDisplay.Name = "mnuAlbumDisplay"
        Me.mnuAlbumDisplay.Text = "撮影位置を表示(&M)"
        '
        'ヘルプToolStripMenuItem
        '
        '
        'サポートSToolStripMenuItem
        '
        '
        'mnuScreenMode
        '
        '
        'mnuDisplayMode
        '
        Me.mnuDisplayMode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSinglePage, Me.mnuSingle_DoublePage, Me.mnuDoublePage})
        Me.mnuDisplayMode.Name = "mnuDisplayMode"
        Me.mnuSinglePage.Name = "mnuSinglePage"
        Me.mnuSinglePage.Text = "単ページ表示"
        Me.mnuSingle_DoublePage.Name = "mnuSingle_DoublePage"
        Me.mnuSingle_DoublePage.Text = "複ページ表示"
        Me.mnuDoublePage.Name = "mnuDoublePage"
        Me.mnuDoublePage.Text = "見開き表示"
        '
        'mnuThumbnailMode
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        '
        'mnu画面構成比を既定登録
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        '
        'mnuThumbNailEdit
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'mnuThumbNailPaste
        '
        '
        'mnuThumbnailOpenAlbumData
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'mnuFolderEdit
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        '
        'mnuFavoriteList
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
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
        Me.mnuTextEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTextSetting10, Me.mnuTextSetting11, Me.ToolStripMenuItem12, Me.mnuTextSetting13, Me.mnuCommentAlign, Me.mnuComment, Me.ToolStripMenuItem14, Me.mnuTextSetting21, Me.mnuTextSetting22, Me.mnuTextSetting23, Me.mnuTextSetting24, Me.ToolStripMenuItem15, Me.mnuTextSetting26, Me.ToolStripMenuItem16, Me.mnuTextSetting28, Me.ToolStripMenuItem17, Me.mnuRegWordChangeGroupe, Me.mnuTextSetting210, Me.mnuTextSetting211, Me.mnuTextSetting212, Me.ToolStripMenuItem19, Me.mnuMamezu})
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
        Me.mnuMamezu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuEdit20, Me.ToolStripMenuItem24, Me.豆図切り取りToolStripMenuItem, Me.豆図コピーToolStripMenuItem, Me.画像コピーToolStripMenuItem, Me.ToolStripMenuItem26, Me.豆図貼り付けToolStripMenuItem, Me.画像貼り付けToolStripMenuItem, Me.ToolStripMenuItem27, Me.mnuMamezuEdit210, Me.mnuMamezuEdit211, Me.ToolStripMenuItem28, Me.mnuMamezuEdit213, Me.mnuMamezuEdit214, Me.ToolStripMenuItem29, Me.mnuMamezuArrange, Me.ToolStripMenuItem30, Me.mnuMamezuEdit31, Me.mnuMamezuEdit32, Me.ToolStripMenuItem31})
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
        Me.mnuMamezuEdit34.Name = "mnuMamezuEdit34"
        Me.mnuMamezuEdit34.Text = "この窓枠を削除する"
        Me.mnuMamezuEdit35.Name = "mnuMamezuEdit35"
        Me.mnuMamezuEdit35.Text = "この写真より後ろをすべて削除する"
        Me.mnuMamezuEdit36.Name = "mnuMamezuEdit36"
        Me.mnuMamezuEdit36.Text = "すべて削除する"
        '
        'mnuAlbumDataEdit
        '
        '
        'mnuPicture
        '
        Me.mnuPicture.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPictureEdit0, Me.ToolStripMenuItem33, Me.mnuPictureEdit2, Me.mnuPictureEdit4, Me.mnuPicCopy, Me.mnuPictureEdit5, Me.mnuPictureEdit6, Me.mnuPictureEdit7, Me.ToolStripMenuItem35, Me.mnuPictureEdit9, Me.mnuPictureEdit10, Me.ToolStripMenuItem36, Me.mnuPictureView, Me.mnuPicAlignV, Me.mnuPicAlignH, Me.画像を写真欄一杯に拡大するToolStripMenuItem, Me.ToolStripMenuItem38, Me.mnuPictureAttribute0, Me.mnuPictureAttribute1, Me.mnuPictureAttribute2, Me.mnuPictureAttribute3, Me.mnuAlbumResizeShortCut2, Me.mnuPictureAttribute4, Me.mnuExcludePicNumSetting, Me.ToolStripMenuItem39, Me.mnuTurnPage, Me.mnuPageMove2, Me.mnuPageCut2, Me.mnuPageCopy2, Me.mnuPagePaste2, Me.mnuPageInsert, Me.mnuAlbumPageEdit0, Me.mnuAlbumPageEdit1, Me.mnuAlbumPageEdit2, Me.ToolStripMenuItem40, Me.mnuLayoutChange, Me.ToolStripMenuItem41, Me.アルバム撮影位置を表示ToolStripMenuItem, Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem, Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem, Me.アルバム撮影日等の挿入削除ToolStripMenuItem, Me.アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem, Me.ToolStripMenuItem48, Me.mnuPicturePLusObjectSave2, Me.ToolStripMenuItem47, Me.ToolStripMenuItem58})
        Me.mnuPicture.Name = "mnuPicture"
        Me.mnuPictureEdit0.Name = "mnuPictureEdit0"
        Me.mnuPictureEdit0.Text = "写真情報(コメント等)入力/編集(&E)"
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.mnuPictureEdit2.Name = "mnuPictureEdit2"
        Me.mnuPictureEdit2.Text = "部分書式設定(&F)"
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
        Me.mnuMultiPicSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiPicCut, Me.mnuMultiPicCopy, Me.mnuMultiPicMoveForward, Me.mnuMultiPicMoveBackward, Me.ToolStripSeparator33, Me.mnuMultiPictureView, Me.mnuMultiPicDelete, Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem, Me.MultiPic撮影日等の挿入削除ToolStripMenuItem, Me.MultiPic撮影位置を表示ToolStripMenuItem, Me.mnuAlbumResizeShortCut1})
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
        Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Name = "MultiPic画像を写真欄一杯に拡大するToolStripMenuItem"
        Me.MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Text = "画像を写真欄一杯に拡大する"
        Me.MultiPic撮影日等の挿入削除ToolStripMenuItem.Name = "MultiPic撮影日等の挿入削除ToolStripMenuItem"
        Me.MultiPic撮影日等の挿入削除ToolStripMenuItem.Text = "撮影日等の挿入/削除"
        Me.MultiPic撮影位置を表示ToolStripMenuItem.Name = "MultiPic撮影位置を表示ToolStripMenuItem"
        Me.MultiPic撮影位置を表示ToolStripMenuItem.Text = "撮影位置を表示"
        Me.mnuAlbumResizeShortCut1.Name = "mnuAlbumResizeShortCut1"
        Me.mnuAlbumResizeShortCut1.Text = "アルバム写真のリサイズ(&Z)"
        '
        'mnuMultiPictureView
        '
        Me.mnuMultiPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiPicRotateLeft, Me.mnuMultiPicRotateRight, Me.mnuMultiPicRotate180, Me.mnuMultiPicInvertHorz, Me.mnuMultiPicInvertVert})
        Me.mnuMultiPicRotateLeft.Name = "mnuMultiPicRotateLeft"
        Me.mnuMultiPicRotateLeft.Text = "左90°回転(&L)"
        Me.mnuMultiPicRotateRight.Name = "mnuMultiPicRotateRight"
        Me.mnuMultiPicRotateRight.Text = "右90°回転(&R)"
        Me.mnuMultiPicRotate180.Name = "mnuMultiPicRotate180"
        Me.mnuMultiPicRotate180.Text = "180°回転(&I)"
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
        Me.mnuPicTag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPicTagEdit, Me.mnuAlbumPicTagCut, Me.mnuPicTagCopy, Me.mnuPicTagPaste, Me.mnuPcTagDelete, Me.ToolStripMenuItem52, Me.mnuPicTagColor, Me.mnuPicTagSize, Me.ToolStripMenuItem54})
        Me.mnuPicTag.Name = "mnuPicTag"
        Me.mnuPicTagEdit.Name = "mnuPicTagEdit"
        Me.mnuPicTagEdit.Text = "付箋の編集(&E)"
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
        '
        'ToolStrip1
        '
        Me.印刷ToolStripButton1.Name = "印刷ToolStripButton1"
        Me.印刷ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.印刷ToolStripButton1.Text = "印刷"
        Me.印刷ToolStripButton1.ToolTipText = "アルバムの印刷"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドゥToolStripButton, Me.リドゥToolStripButton, Me.レイアウト変更ToolStripButton2, Me.ToolStripSeparator4, Me.左寄せToolStripButton2, Me.左右中央揃えToolStripButton2, Me.右寄せToolStripButton2, Me.ToolStripSeparator6, Me.上詰めToolStripButton2, Me.上下中央揃えToolStripButton2, Me.下詰めToolStripButton2, Me.ToolStripSeparator7, Me.ComboFontName2, Me.ComboFontSize2, Me.ToolStripSeparator8, Me.撮影日等の挿入削除ToolStripButton2, Me.ToolStripSeparator17, Me.下線ToolStripButton2, Me.文字太さToolStripButton2, Me.フォントの色ToolStripSplitButton2, Me.枠線の色ToolStripSplitButton2, Me.ToolStripSeparator9, Me.ComboOuterLine2, Me.ToolStripSeparator10, Me.単ページ表示ToolStripButton2, Me.複ページ表示ToolStripButton2, Me.見開き表示ToolStripButton2, Me.ToolStripSeparator11, Me.拡大ToolStripButton2, Me.縮小ToolStripButton2, Me.全体表示ToolStripButton2, Me.アルバム欄詳細表示ToolStripButton2, Me.ToolStripSeparator12, Me.RegWordListToolStripButton2, Me.ToolStripSeparator30, Me.ロゴマークToolStripButton2})
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.アンドゥToolStripButton.Name = "アンドゥToolStripButton"
        Me.アンドゥToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.アンドゥToolStripButton.Text = "元に戻す"
        Me.アンドゥToolStripButton.ToolTipText = "元に戻す"
        Me.リドゥToolStripButton.Name = "リドゥToolStripButton"
        Me.リドゥToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.リドゥToolStripButton.Text = "やり直し"
        Me.リドゥToolStripButton.ToolTipText = "やり直し"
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
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7})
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
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Split1
        '
        '
        'BackPanel5
        '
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
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'btnWindow
        '
        '
        'TabControl1
        '
        '
        'PictureBox1
        '
        '
        'PictureBox2
        '
        '
        'Label5
        '
        '
        'ComboAddress
        '
        '
        'btnAddressMove
        '
        '
        'btnAddressCopy
        '
        '
        'btnAddressPaste
        '
        '
        'btnFolderThumbnailMinimize
        '
        '
        'TabPage1
        '
        '
        'TabPage2
        '
        '
        'Split2
        '
        '
        'BackPanel6
        '
        '
        'btnMaximize
        '
        '
        'btnBreak
        '
        '
        'btnRefresh1
        '
        '
        'CheckFavorite
        '
        '
        'CheckShowPicNum
        '
        '
        'btnFolderMinimize
        '
        '
        'ProgressBar1
        '
        '
        'PanelThumbNail
        '
        '
        'PanelComboSort
        '
        '
        'btnThumbNailMinimize
        '
        '
        'PanelThumbNailMode
        '
        '
        '戻るButton1
        '
        '
        '進むButton1
        '
        '
        '一つ上の階層へButton1
        '
        '
        'btnAllSelect
        '
        '
        'btnAllReset
        '
        '
        'btnGPSSelect
        '
        '
        'btnMakeGPSThumbNail
        '
        '
        'btnThumbNailRefresh
        '
        '
        'btnSmaller
        '
        '
        'btnBigger
        '
        '
        'ComboSortItem
        '
        '
        'ComboSortOrder
        '
        '
        'CheckThumbNailMode1
        '
        '
        'CheckThumbNailMode2
        '
        '
        'CheckThumbNailMode3
        '
        '
        'CheckThumbNailMode4
        '
        '
        'btnPicResize
        '
        '
        'btnThumbAdded
        '
        '
        'btnMakePanorama
        '
        '
        'btnThumbNailAutoLevel
        '
        '
        'btnThumbNailPicEdit
        '
        '
        'btnReName
        '
        '
        'Split6
        '
        '
        'Split4
        '
        '
        'ListFavorite
        '
        '
        'PanelMessage3
        '
        '
        'lblMessage3
        '
        '
        'Tv1
        '
        '
        'Tv3
        '
        '
        'PicThumbView
        '
        '
        'PanelThumbView
        '
        '
        'btnThumbView
        '
        '
        'PicPanel
        '
        '
        'ListView2
        '
        '
        'VScroll1
        '
        '
        'HScroll1
        '
        '
        'PanelMessage1
        '
        '
        'lblMessage1
        '
        '
        'Split3
        '
        '
        'PanelFolder
        '
        '
        'btnAlbumDataRefresh
        '
        '
        'btnAlbumFolderSearch
        '
        '
        'btnNewFolder
        '
        '
        'btnRefresh2
        '
        '
        'CheckAlbumFavorite
        '
        '
        'btnSync
        '
        '
        'CheckShowAlbumDataNum
        '
        '
        'Split5
        '
        '
        'AlbumFavorite
        '
        '
        'PanelMessage4
        '
        '
        'lblMessage4
        '
        '
        'Tv2
        '
        '
        'Tv4
        '
        '
        'PanelAlbumDataNumSearch
        '
        '
        'lblAlbumDataSearchTV2Busy
        '
        '
        'Label4
        '
        '
        'lblAlbumDataTV2Busy
        '
        '
        'Split7
        '
        '
        'ListView1
        '
        '
        'PicIcon
        '
        '
        'PanelMessage2
        '
        '
        'lblMessage2
        '
        '
        'GroupBox1
        '
        '
        'OptAlbumData
        '
        '
        'OptAlbumTemplate
        '
        '
        'btnHelp
        '
        '
        'Panel1
        '
        '
        'Label3
        '
        '
        'Label2
        '
        '
        'btnSaveAs
        '
        '
        'btnSave
        '
        '
        'btnRead
        '
        '
        'btnDelete
        '
        '
        'btnAlbumAdd
        '
        '
        'btnPreview
        '
        '
        'LVRecentAlbumData
        '
        '
        'PictureBox3
        '
        '
        'Label1
        '
        '
        'btnRecentAlbumFileOpen
        '
        '
        'btnRecentAlbumFoderMove
        '
        '
        'btnRecentAlbumFolderClean
        '
        '
        'btnRecentAlbumDataVisibleChange
        '
        '
        'PictureBox4
        '
        '
        'PictureBox5
        '
        '
        'BackPanel3
        '
        Me.BackPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BackPanel3.Name = "BackPanel3"
        '
        'btnAlbumWindowMinimize
        '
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
        Me.PanelButton1.Controls.Add(Me.btnTagYellow)
        Me.PanelButton1.Controls.Add(Me.btnTagRed)
        Me.PageBackPanel.Controls.Add(Me.LabelAlbumData)
        Me.PageBackPanel.Controls.Add(Me.LabelGroupName)
        '
        'components
        '
        Me.ImageListOuterLine.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListOuterLine.ImageSize = New System.Drawing.Size(16, 16)
        ' The art is not in the files: 14 blank placeholder images keep the indexes that the frame-line
        ' combo's DrawItem reads (item, or item + 7 when disabled).
        For i As Integer = 0 To 13
            Me.ImageListOuterLine.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        Me.doubleClickTimer.Interval = 100
        Me.TimerPageSlideView.Interval = 100
        Me.Timer3.Interval = 100
        '
        'frmAlbum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.PageBackPanel.ResumeLayout(False)
        Me.PageBackPanel.PerformLayout()
        Me.mnuPicTag.ResumeLayout(False)
        Me.mnuPage.ResumeLayout(False)
        Me.mnuTextEdit.ResumeLayout(False)
        Me.mnuHeaderFooter.ResumeLayout(False)
        Me.mnuMamezu2.ResumeLayout(False)
        Me.mnuPicture.ResumeLayout(False)
        Me.mnuDisplayMode.ResumeLayout(False)
        Me.mnuAlbumGroup.ResumeLayout(False)
        Me.mnuMultiPicSelect.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        '
        ' frmAlbum: the items that the main window's album pane doesn't have
        '
        ' 表示モード: the three view items this window checks (ToolStripPageChange)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.BackSheet.Name = "BackSheet"
        Me.BackSheet.Visible = False
        ' 豆図の削除 (mnuMamezuEdit3 items 4-6)
        Me.豆図削除ToolStripMenuItem.Name = "豆図削除ToolStripMenuItem"
        Me.豆図削除ToolStripMenuItem.Text = "豆図の削除(&D)"
        Me.豆図削除ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMamezuEdit34, Me.mnuMamezuEdit35, Me.mnuMamezuEdit36})
        Me.mnuMamezu2.Items.Add(Me.豆図削除ToolStripMenuItem)
        ' ファイル menu
        Me.mnuNewAlbum.Name = "mnuNewAlbum"
        Me.mnuNewAlbum.Text = "新規アルバムを作成(&N)"
        Me.mnuOpenAlbum.Name = "mnuOpenAlbum"
        Me.mnuOpenAlbum.Text = "アルバムを開く(&O)"
        Me.mnuDoSave.Name = "mnuDoSave"
        Me.mnuDoSave.Text = "アルバムを上書き保存(&S)"
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "アルバムを名前を付けて保存(&A)"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.mnuPreview.Name = "mnuPreview"
        Me.mnuPreview.Text = "アルバムを印刷プレビュー(&V)"
        Me.mnuDoPrint.Name = "mnuDoPrint"
        Me.mnuDoPrint.Text = "アルバムを印刷(&P)"
        Me.mnuExcelSave.Name = "mnuExcelSave"
        Me.mnuExcelSave.Text = "アルバムをExcel保存(&E)"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "閉じる(&C)"
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewAlbum, Me.mnuOpenAlbum, Me.mnuDoSave, Me.mnuSaveAs, Me.ToolStripSeparator1, Me.mnuPreview, Me.mnuDoPrint, Me.mnuExcelSave, Me.ToolStripMenuItem44, Me.mnuAlbumFolder, Me.ToolStripSeparator5, Me.mnuClose})
        ' アルバム menu: the logo items and the automatic rotation
        Me.ToolStripMenuItem13.Text = "ロゴマーク(&L)"
        Me.ToolStripMenuItem13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogoShowChange, Me.mnuLogoFormat, Me.mnuLogoSave})
        Me.mnuAlbum.DropDownItems.Insert(Me.mnuAlbum.DropDownItems.IndexOf(Me.mnuPicInfoFormat) + 1, Me.ToolStripMenuItem13)
        Me.mnuAlbum.DropDownItems.Insert(Me.mnuAlbum.DropDownItems.IndexOf(Me.ToolStripSeparator26) + 1, Me.写真の自動回転ToolStripMenuItem)
        ' the album buttons of the tool bar
        Me.新規作成ToolStripButton5.Name = "新規作成ToolStripButton5"
        Me.新規作成ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.新規作成ToolStripButton5.Text = "新規作成"
        Me.新規作成ToolStripButton5.ToolTipText = "アルバムの新規作成"
        Me.ファイルを開くToolStripButton4.Name = "ファイルを開くToolStripButton4"
        Me.ファイルを開くToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ファイルを開くToolStripButton4.Text = "開く"
        Me.ファイルを開くToolStripButton4.ToolTipText = "アルバムを開く"
        Me.上書き保存ToolStripButton3.Name = "上書き保存ToolStripButton3"
        Me.上書き保存ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.上書き保存ToolStripButton3.Text = "上書き保存"
        Me.上書き保存ToolStripButton3.ToolTipText = "アルバムを上書き保存"
        Me.印刷プレビューToolStripButton2.Name = "印刷プレビューToolStripButton2"
        Me.印刷プレビューToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.印刷プレビューToolStripButton2.Text = "印刷プレビュー"
        Me.印刷プレビューToolStripButton2.ToolTipText = "アルバムの印刷プレビュー"
        Me.ToolStrip2.Items.Insert(0, Me.ToolStripSeparator19)
        Me.ToolStrip2.Items.Insert(0, Me.印刷ToolStripButton1)
        Me.ToolStrip2.Items.Insert(0, Me.印刷プレビューToolStripButton2)
        Me.ToolStrip2.Items.Insert(0, Me.上書き保存ToolStripButton3)
        Me.ToolStrip2.Items.Insert(0, Me.ファイルを開くToolStripButton4)
        Me.ToolStrip2.Items.Insert(0, Me.新規作成ToolStripButton5)
        ' page buttons (in the main window they sit in PanelButton3 at 44,0)
        Me.PanelButton1.Controls.Add(Me.btnFirstPage)
        Me.PanelButton1.Controls.Add(Me.btnBackWard)
        Me.PanelButton1.Controls.Add(Me.btnForward)
        Me.PanelButton1.Controls.Add(Me.btnLastPage)
        Me.btnFirstPage.Location = New System.Drawing.Point(44, 0)
        Me.btnBackWard.Location = New System.Drawing.Point(76, 0)
        Me.btnForward.Location = New System.Drawing.Point(108, 0)
        Me.btnLastPage.Location = New System.Drawing.Point(140, 0)
        '
        ' frmAlbum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.Controls.Add(Me.BackPanel3)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.BackPanel4)
        Me.Controls.Add(Me.PicLineButton2)
        Me.Controls.Add(Me.PicFontButton2)
        Me.Controls.Add(Me.PicLineButton3)
        Me.Controls.Add(Me.PicFontButton3)
        Me.Controls.Add(Me.BackSheet)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.PicLineButton2.BringToFront()
        Me.PicFontButton2.BringToFront()
        Me.PicLineButton3.BringToFront()
        Me.PicFontButton3.BringToFront()
        Me.MainMenuStrip = Me.MenuStrip1
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Name = "frmAlbum"
        Me.Text = "アルバム"
        ' menu items that share a handler with a tool bar button
        AddHandler Me.mnuNewAlbum.Click, AddressOf Me.新規作成ToolStripButton5_Click
        AddHandler Me.mnuOpenAlbum.Click, AddressOf Me.ファイルを開くToolStripButton4_Click
        AddHandler Me.mnuDoSave.Click, AddressOf Me.上書き保存ToolStripButton3_Click
        AddHandler Me.mnuPreview.Click, AddressOf Me.印刷プレビューToolStripButton2_Click
        AddHandler Me.mnuDoPrint.Click, AddressOf Me.印刷ToolStripButton1_Click
        ' methods of this window that name their control and event
        AddHandler Me.doubleClickTimer.Tick, AddressOf Me.doubleClickTimer_Tick
        AddHandler Me.btnPageDelete.Click, AddressOf Me.btnPageDelete_Click
        AddHandler Me.btnPageInsert.Click, AddressOf Me.btnPageInsert_Click
        AddHandler Me.btnPageAdd.Click, AddressOf Me.btnPageAdd_Click
        AddHandler Me.btnTurnPage.Click, AddressOf Me.btnTurnPage_Click
        AddHandler Me.PageBackPanel.MouseMove, AddressOf Me.PageBackPanel_MouseMove
        AddHandler Me.PageBackPanel.Paint, AddressOf Me.PageBackPanel_Paint
        AddHandler Me.mnuAlbum.DropDownOpening, AddressOf Me.mnuAlbum_DropDownOpening
        AddHandler Me.アルバム欄一覧表示ToolStripMenuItem.Click, AddressOf Me.アルバム欄一覧表示ToolStripMenuItem_Click
        AddHandler Me.mnuByPageWidth.Click, AddressOf Me.mnuByPageWidth_Click
        AddHandler Me.mnuByPageHeight.Click, AddressOf Me.mnuByPageHeight_Click
        AddHandler Me.mnuSearchAndReplace.Click, AddressOf Me.mnuSearchAndReplace_Click
        AddHandler Me.アルバム写真の並び替えToolStripMenuItem.Click, AddressOf Me.アルバム写真の並び替えToolStripMenuItem_DropDownOpening
        AddHandler Me.mnuPicMoveForward.Click, AddressOf Me.mnuPicMoveForward_Click
        AddHandler Me.mnuPicMoveBackward.Click, AddressOf Me.mnuPicMoveBackward_Click
        AddHandler Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Click, AddressOf Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem_Click
        AddHandler Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Click, AddressOf Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem_Click
        AddHandler Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Click, AddressOf Me.アルバム撮影日等の挿入削除ToolStripMenuItem_Click
        AddHandler Me.ページビュー表示非表示ToolStripMenuItem.Click, AddressOf Me.ページビュー表示非表示ToolStripMenuItem_Click
        AddHandler Me.三段表示TToolStripMenuItem.Click, AddressOf Me.三段表示TToolStripMenuItem_Click
        AddHandler Me.五段表示FToolStripMenuItem.Click, AddressOf Me.五段表示FToolStripMenuItem_Click
        AddHandler Me.見開き表示ToolStripButton2.Click, AddressOf Me.見開き表示ToolStripButton2_Click
        AddHandler Me.見開き表示ToolStripButton3.Click, AddressOf Me.見開き表示ToolStripButton3_Click
        AddHandler Me.写真追加.Paint, AddressOf Me.写真追加_Paint
        AddHandler Me.写真追加.MouseEnter, AddressOf Me.写真追加_MouseEnter
        AddHandler Me.写真追加.MouseLeave, AddressOf Me.写真追加_MouseLeave
        AddHandler Me.写真追加.MouseMove, AddressOf Me.写真追加_MouseMove
        AddHandler Me.BackPanel4.MouseDown, AddressOf Me.BackPanel4_MouseDown
        AddHandler Me.BackPanel4.MouseMove, AddressOf Me.BackPanel4_MouseMove
        AddHandler Me.PanelColor.Paint, AddressOf Me.PanelColor_Paint
        AddHandler Me.Option1.CheckedChanged, AddressOf Me.Option1_CheckedChanged
        AddHandler Me.Option2.CheckedChanged, AddressOf Me.Option2_CheckedChanged
        AddHandler Me.CheckHeader.CheckedChanged, AddressOf Me.CheckHeader_CheckedChanged
        AddHandler Me.CheckTitle.CheckedChanged, AddressOf Me.CheckTitle_CheckedChanged
        AddHandler Me.CheckComment.CheckedChanged, AddressOf Me.CheckComment_CheckedChanged
        AddHandler Me.CheckMamezu.CheckedChanged, AddressOf Me.CheckMamezu_CheckedChanged
        AddHandler Me.CheckFooter.CheckedChanged, AddressOf Me.CheckFooter_CheckedChanged
        AddHandler Me.CheckPageNumber.CheckedChanged, AddressOf Me.CheckPageNumber_CheckedChanged
        AddHandler Me.CheckCommentKeisen.CheckedChanged, AddressOf Me.CheckCommentKeisen_CheckedChanged
        AddHandler Me.CheckYohaku.CheckedChanged, AddressOf Me.CheckYohaku_CheckedChanged
        AddHandler Me.ComboFontSize2.MouseDown, AddressOf Me.ComboFontSize2_MouseDown
        AddHandler Me.ComboFontName2.MouseDown, AddressOf Me.ComboFontName2_MouseDown
        AddHandler Me.ComboOuterLine2.MouseDown, AddressOf Me.ComboOuterLine2_MouseDown
        AddHandler Me.ComboOuterLine3.MouseDown, AddressOf Me.ComboOuterLine3_MouseDown
        AddHandler Me.新規作成ToolStripButton5.Click, AddressOf Me.新規作成ToolStripButton5_Click
        AddHandler Me.ファイルを開くToolStripButton4.Click, AddressOf Me.ファイルを開くToolStripButton4_Click
        AddHandler Me.上書き保存ToolStripButton3.Click, AddressOf Me.上書き保存ToolStripButton3_Click
        AddHandler Me.印刷プレビューToolStripButton2.Click, AddressOf Me.印刷プレビューToolStripButton2_Click
        AddHandler Me.印刷ToolStripButton1.Click, AddressOf Me.印刷ToolStripButton1_Click
        AddHandler Me.左寄せToolStripButton2.Click, AddressOf Me.左寄せToolStripButton2_Click
        AddHandler Me.左右中央揃えToolStripButton2.Click, AddressOf Me.左右中央揃えToolStripButton2_Click
        AddHandler Me.StatusStrip1.Paint, AddressOf Me.StatusStrip1_Paint
        AddHandler Me.右寄せToolStripButton2.Click, AddressOf Me.右寄せToolStripButton2_Click
        AddHandler Me.上詰めToolStripButton2.Click, AddressOf Me.上詰めToolStripButton2_Click
        AddHandler Me.上下中央揃えToolStripButton2.Click, AddressOf Me.上下中央揃えToolStripButton2_Click
        AddHandler Me.下詰めToolStripButton2.Click, AddressOf Me.下詰めToolStripButton2_Click
        AddHandler Me.下線ToolStripButton2.Click, AddressOf Me.下線ToolStripButton2_Click
        AddHandler Me.下線ToolStripButton3.Click, AddressOf Me.下線ToolStripButton3_Click
        AddHandler Me.文字太さToolStripButton2.Click, AddressOf Me.文字太さToolStripButton2_Click
        AddHandler Me.文字太さToolStripButton3.Click, AddressOf Me.文字太さToolStripButton3_Click
        AddHandler Me.枠線の色ToolStripSplitButton2.ButtonClick, AddressOf Me.枠線の色ToolStripSplitButton2_ButtonClick
        AddHandler Me.枠線の色ToolStripSplitButton3.ButtonClick, AddressOf Me.枠線の色ToolStripSplitButton3_ButtonClick
        AddHandler Me.単ページ表示ToolStripButton2.Click, AddressOf Me.単ページ表示ToolStripButton2_Click
        AddHandler Me.単ページ表示ToolStripButton3.Click, AddressOf Me.単ページ表示ToolStripButton3_Click
        AddHandler Me.複ページ表示ToolStripButton2.Click, AddressOf Me.複ページ表示ToolStripButton2_Click
        AddHandler Me.複ページ表示ToolStripButton3.Click, AddressOf Me.複ページ表示ToolStripButton3_Click
        AddHandler Me.ComboOuterLine2.SelectedIndexChanged, AddressOf Me.ComboOuterLine2_SelectedIndexChanged
        AddHandler Me.ComboOuterLine3.SelectedIndexChanged, AddressOf Me.ComboOuterLine3_SelectedIndexChanged
        AddHandler Me.ページビュー表示段数ToolStripMenuItem.DropDownOpening, AddressOf Me.ページビュー表示段数ToolStripMenuItem_DropDownOpening
        AddHandler Me.LabelAlbumData.SizeChanged, AddressOf Me.LabelAlbumData_SizeChanged
        AddHandler Me.mnuClose.Click, AddressOf Me.mnuClose_Click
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
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.BackPanel4.ResumeLayout(False)
        Me.BackPanel4.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.BackPanel3.ResumeLayout(False)
        Me.BackPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
End Namespace
