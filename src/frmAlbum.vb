' Declares the album editing window: a Windows Forms form whose designer controls sit in
' WithEvents fields. Beside them are arrays holding one control per page or photo slot, menu-item
' arrays sharing the stems of the numbered menu fields, and many Boolean flags and saved indices
' that carry focus, drag, resize and paint status from one event to the next. These declarations
' carry no behaviour of their own, so a flag read by one handler only holds what an earlier
' handler left there; each Boolean starts False and each Integer starts 0. FlagfrmAlbumOnceLoad is
' Shared, so its value is common to every instance of the form rather than kept per window.
Imports System.Runtime.InteropServices  'DLLインポート用
Imports System.Text  'ストリームライターに必要
Imports System.ComponentModel
Imports Microsoft.Office.Interop

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses. Assigning a new
    ''' object to one of these fields moves those Handles-wired handlers from the old control to the
    ''' new one, so replacing a control by assignment keeps its events connected.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BackSheet As System.Windows.Forms.Panel
    Friend WithEvents BackPanel3 As System.Windows.Forms.Panel
    Friend WithEvents PanelColor As System.Windows.Forms.Panel
    Friend WithEvents HScroll2 As System.Windows.Forms.HScrollBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PanelButton As System.Windows.Forms.Panel
    Friend WithEvents PanelButton2 As System.Windows.Forms.Panel
    Friend WithEvents btnTurnPage As System.Windows.Forms.Button
    Friend WithEvents btnAddPasteLastPage As System.Windows.Forms.Button
    Friend WithEvents btnPageAdd As System.Windows.Forms.Button
    Friend WithEvents btnPageInsert As System.Windows.Forms.Button
    Friend WithEvents btnPageDelete As System.Windows.Forms.Button
    Friend WithEvents PanelButton1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' The run of names starting with 下線 recurs below with the suffix 3, giving two parallel sets
    ''' of controls of identical types; a handler written for one set has a same-named partner in
    ''' the other.
    ''' </summary>
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComboFontName2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComboFontSize2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComboOuterLine2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 単ページ表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 複ページ表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 見開き表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents レイアウト変更ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents 下線ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComboOuterLine3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 単ページ表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 複ページ表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 見開き表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackPanel4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Visual Basic accepts Japanese characters as ordinary identifier letters, so these controls
    ''' are referenced by exactly these names, with no ASCII alias.
    ''' </summary>
    Friend WithEvents レイアウト既定登録 As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Excel保存 As System.Windows.Forms.Button
    Friend WithEvents コメント入力 As System.Windows.Forms.Button
    Friend WithEvents 表紙設定 As System.Windows.Forms.Button
    Friend WithEvents レイアウト設定 As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Unlike the Friend fields around it, LabelPaper is Public, so code outside this assembly can
    ''' reach it as well.
    ''' </summary>
    Public WithEvents LabelPaper As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents 写真追加 As System.Windows.Forms.Button
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcelSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicLineButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicFontButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton3 As System.Windows.Forms.PictureBox
    Friend WithEvents フォントの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 枠線の色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents フォントの色ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 枠線の色ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    ''' <summary>
    ''' An ImageList serves its images by index or key, so the order in which images are added fixes
    ''' which index gives which picture.
    ''' </summary>
    Friend WithEvents ImageListOuterLine As System.Windows.Forms.ImageList
    Friend WithEvents 撮影日等の挿入削除ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents 印刷ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 新規作成ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ファイルを開くToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上書き保存ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 印刷プレビューToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPicture As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' The suffixes here run 0, 2, 4, 5, 6, 7, skipping 1 and 3. They are labels, not positions in
    ''' an unbroken sequence, so they cannot be assumed to match indices in the mnuPictureEdit
    ''' array.
    ''' </summary>
    Friend WithEvents mnuPictureEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureView As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnuPictureChange skips suffix 3, with a separator declared between suffixes 2 and 4.
    ''' </summary>
    Friend WithEvents mnuPictureChange0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureChange4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureAttribute0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTurnPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsertForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsertBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLayoutChange As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Suffix 2 is absent, and in declaration order the separator ToolStripMenuItem42 sits where 2
    ''' would fall; the same gap pattern appears in mnuTextSetting10, 11 and 13 around
    ''' ToolStripMenuItem12.
    ''' </summary>
    Friend WithEvents mnuSelectedLayoutChange0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayoutChange1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectedLayoutChange3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayoutChange4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTextSetting10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextSetting13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示モードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム欄一覧表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ページビュー表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ページビュー表示段数ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 三段表示TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 五段表示FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' mnuSubAlbum10 to 13, and later 25 to 27, share a stem with the arrays mnuSubAlbum1 and
    ''' mnuSubAlbum2.
    ''' </summary>
    Friend WithEvents mnuSubAlbum10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuByPageWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuByPageHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMoveTitle As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The five fields suffixed 0 to 4 form a contiguous run with the same stem as the private
    ''' array mnuAlbumPageMove.
    ''' </summary>
    Friend WithEvents mnuAlbumPageMove0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSearchAndReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム写真の並び替えToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureViewChange0 As System.Windows.Forms.ToolStripMenuItem    '20131021
    Friend WithEvents mnuPictureViewChange1 As System.Windows.Forms.ToolStripMenuItem  '20140603
    Friend WithEvents mnuPictureViewChange2 As System.Windows.Forms.ToolStripMenuItem   '20140603
    Friend WithEvents mnuPictureViewChange3 As System.Windows.Forms.ToolStripMenuItem   '20153003
    ''' <summary>
    ''' Unlike the four fields above it, this last entry of the 0 to 4 run carries no trailing
    ''' comment; the run shares its stem with the array mnuPictureViewChange.
    ''' </summary>
    Friend WithEvents mnuPictureViewChange4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicMoveForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicMoveBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム写真欄の形状縦横比変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム撮影日等の挿入削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptimizeHF As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These are jagged arrays. Each outer element is its own Label array, which may differ in
    ''' length and must be created separately. The outer field is Nothing until assigned, and so is
    ''' every inner slot until it is filled.
    ''' </summary>
    Public PicSelectedRect()() As Label
    Public HeaderSelectedRect()() As Label
    Public FooterSelectedRect()() As Label
    Public DragOverRect() As Label
    ''' <summary>
    ''' Rectangle is a value type, so doubleClickRectangle and dragBox start as an empty rectangle
    ''' at the origin rather than Nothing. milliseconds starts at 0.
    ''' </summary>
    Private doubleClickRectangle As Rectangle
    Private isFirstClick As Boolean

    Private isDoubleClick As Boolean

    Private milliseconds As Integer

    Private dragBox As Rectangle

    ''' <summary>
    ''' Every array here is declared without bounds and stays Nothing until sized or assigned. The
    ''' Public ones, such as mnuTextSetting1, mnuGroupe and the HF and RegWord arrays, can also be
    ''' read or replaced from other classes.
    ''' </summary>
    Private mnuPictureEdit() As ToolStripMenuItem
    Private mnuPictureChange() As ToolStripMenuItem
    Private mnuPictureAttribute() As ToolStripMenuItem
    Private mnuAlbumPageEdit() As ToolStripMenuItem
    Private mnuSelectedLayoutChange() As ToolStripMenuItem
    Private mnuPageEdit() As ToolStripMenuItem
    Public mnuTextSetting1() As ToolStripMenuItem
    Private mnuTextSetting2() As ToolStripMenuItem
    Public mnuGroupe() As ToolStripMenuItem
    Private mnuCommentStep() As ToolStripMenuItem

    ''' <summary>
    ''' Each RegWord array has a single-item companion (mnuOtherRegWord, mnuHFOtherRegWord), and the
    ''' HF-prefixed members repeat the non-prefixed set.
    ''' </summary>
    Public mnuRegWord() As ToolStripMenuItem
    Public mnuOtherRegWord As ToolStripMenuItem
    Public mnuHFContentsEdit() As ToolStripMenuItem
    Public mnuHFGroupe() As ToolStripMenuItem
    Public mnuHFOtherRegWord As ToolStripMenuItem
    Public mnuHFRegWord() As ToolStripMenuItem

    Private mnuMamezuEdit2() As ToolStripMenuItem
    Private mnuMamezuEdit() As ToolStripMenuItem
    Private mnuMamezuAlignH() As ToolStripMenuItem
    Private mnuMamezuEdit3() As ToolStripMenuItem
    Public mnuSubAlbum1() As ToolStripMenuItem
    Private mnuAlbumPageMove() As ToolStripMenuItem
    Private mnuSubAlbum2() As ToolStripMenuItem
    Private mnuPictureViewChange() As ToolStripMenuItem
    Private mnuRecentAlbumFolder() As ToolStripMenuItem

    ''' <summary>
    ''' A single reset item and a separator are kept beside the mnuRecentAlbumFolder array rather
    ''' than inside it, so resizing that array does not touch them.
    ''' </summary>
    Private mnuRecentAlbumFolderReset As ToolStripMenuItem
    Private mnuRecentAlbumFolderSeparator As ToolStripSeparator
    '-------------------------------------------------------------------------------------------------------------------------
    'ページパネル関連バリアブル
    '
    Public PagePanel() As PanelEx
    ''' <summary>
    ''' These Public arrays are separate objects. Resizing one with ReDim Preserve leaves the others
    ''' at their old length, so any code that indexes them together must size each one.
    ''' </summary>
    Public LabelPageNum() As System.Windows.Forms.Label
    Public ExPic() As PictureBoxEx
    Public ExTitle() As RichTextBoxEx 'タイトル
    Public ExComment() As RichTextBoxEx 'コメント欄
    Public TextHeader() As RichTextBoxEx
    Public TextFooter() As RichTextBoxEx
    ''' <summary>
    ''' RadioButtons that share a parent container uncheck one another through AutoCheck. Checking
    ''' one element therefore clears any sibling in the same container, but not one placed
    ''' elsewhere.
    ''' </summary>
    Public OptGyokan() As System.Windows.Forms.RadioButton
    Public ExMamezu() As System.Windows.Forms.PictureBox 'ユーザーコントロールにするとパフォーマンス悪化のため普通のコントロールに戻す
    Public ExPicNum() As System.Windows.Forms.PictureBox
    Public PicTag() As System.Windows.Forms.PictureBox
    Public LabelIndex() As System.Windows.Forms.Label
    ''' <summary>
    ''' PanelSplitterBar is not declared WithEvents, so no Handles clause can name it; its events
    ''' can only be wired with AddHandler.
    ''' </summary>
    Private PanelSplitterBar As System.Windows.Forms.Panel
    Private FlagPanelSplitterBarMove As Boolean
    ''' <summary>
    ''' These indices start at 0, which is also a valid first array position, so nothing in the type
    ''' tells "unset" apart from "first item".
    ''' </summary>
    Private emExTitleIndex As Integer
    Private emExCommentBottomIndex As Integer
    Private emExCommentTopIndex As Integer
    Private emTextHeaderIndex As Integer
    Private emTextFooterIndex As Integer
    '20150422
    Private PanelSplitterBarMouseDownX As Single
    Private PanelSplitterBarMouseDownY As Single


    ''' <summary>
    ''' PageStripe and LabelColor are Public arrays that start as Nothing, like the page-panel
    ''' arrays.
    ''' </summary>
    Public PageStripe() As PictureBox
    Public LabelColor() As Label
    ''' <summary>
    ''' As a value type, SelectedLabelColorRect is an empty rectangle until assigned, never Nothing.
    ''' </summary>
    Private SelectedLabelColorRect As Rectangle

    ''' <summary>
    ''' Being plain Public fields rather than properties, these can be written from any class with
    ''' no notification to the form. The Integers start at 0 and FlagCheck and FlagScroll start
    ''' False.
    ''' </summary>
    Public OldKosuL As Integer
    Public OldKosuR As Integer
    Public FlagCheck As Boolean
    Public ChangeIndex As Integer
    Public FlagScroll As Boolean

    ''' <summary>
    ''' These indices also start at 0.
    ''' </summary>
    Private emExPicLeftIndex As Integer     '20160322（Editoptionクラス）
    Private emExPicRightIndex As Integer
    Private emExPicBottomIndex As Integer

    Public FlagExPicDrop As Boolean

    Private FlagCaptionTitleMouseDown As Boolean

    ''' <summary>
    ''' An enum field starts at the underlying value 0, whether or not the enum names a member with
    ''' that value.
    ''' </summary>
    Public FlagDeleteSelect As EnumDeleteSelect
    ''' <summary>
    ''' Thumbnail.FolderEditFrom is an enum type reached through Thumbnail; like the field above,
    ''' this one starts at 0.
    ''' </summary>
    Public FlagFolderEditFrom As Thumbnail.FolderEditFrom

    Public FlagCombo As Boolean     '20130604

    ''' <summary>
    ''' These six focus flags are independent Booleans rather than one enumerated value, so nothing
    ''' in their types stops several being True at once. Code that needs only one set must clear the
    ''' rest itself.
    ''' </summary>
    Public FlagHGetFocus As Boolean
    Public FlagFGetFocus As Boolean
    Public FlagTGetFocus As Boolean
    Public FlagCGetFocus As Boolean
    Public FlagMamezuGetFocus As Boolean
    Public FlagPicGetFocus As Boolean

    ''' <summary>
    ''' Both toolbar lengths start at 0 until assigned.
    ''' </summary>
    Private ToolBar2Length As Integer   '＊20141016

    Private ToolBar3Length As Integer    '＊20141016

    ''' <summary>
    ''' PageScale starts at 0, so any size multiplied by it is 0 until it is assigned; for example
    ''' 800 * 0 gives 0.
    ''' </summary>
    Public PageScale As Single         '20141107

    Private FlagPanelSlideButtonMouseDown As Boolean
    Public FlagLayoutChange As Boolean

    ''' <summary>
    ''' Each Boolean in this group starts False for every new instance of the form.
    ''' </summary>
    Public FlagFirstLayoutChanged As Boolean    '20150223
    Private OldScaleWidth As Integer
    Private OldScaleHeight As Integer
    Private FlagToolBar3 As Boolean
    Private FlagPanelColorShow As Boolean
    Private FlagfrmAlbumShown As Boolean
    ''' <summary>
    ''' FormWindowState.Normal has the value 0, so OldWindowState reads as Normal until it is
    ''' assigned.
    ''' </summary>
    Private OldWindowState As FormWindowState
    ''' <summary>
    ''' Shared makes this flag a single value for the whole application domain. It persists after a
    ''' form instance closes, and a later instance sees whatever an earlier one left.
    ''' </summary>
    Private Shared FlagfrmAlbumOnceLoad As Boolean
    Private FlagResizing As Boolean                     '20141208
    Private FlagExPicFocused As Boolean
    Private FlagExPicMouseDown As Boolean

    'Headerのマウスダウンとフッターのマウスダウンを区別する
    Private FlagHeaderMouseDown As Boolean
    ''' <summary>
    ''' FlagFooterMouseDown is the footer partner of FlagHeaderMouseDown.
    ''' </summary>
    Private FlagFooterMouseDown As Boolean
    Public FlagPagePanelGetFocus As Boolean
    '20150722
    Public FlagPaint As Boolean
    ''' <summary>
    ''' FlagPageBackPanelPaint, like FlagPaint above it, is Public and starts False.
    ''' </summary>
    Public FlagPageBackPanelPaint As Boolean
    'アルバム写真ドラッグドロップ中かを示すフラグ
    Public FlagAlbumPicDragDrop As Boolean
    'アルバム写真ドラッグ時のドラッグするインデックスを記録する
    Private DragIndex As Integer

    '20150807
    Public FlagFormActivated As Boolean

    '20150914
    Private FlagYohakuClick As Boolean

    ''' <summary>
    ''' m_DragOverIndex starts at 0 while FlagDragOverDrawRectangle starts False.
    ''' </summary>
    Public FlagDragOverDrawRectangle As Boolean
    Public m_DragOverIndex As Integer

    '20150922
    Private FlagTCGetFocus As Boolean

    ''' <summary>
    ''' None of these slide-bar controls is WithEvents. Their events need AddHandler, and a handler
    ''' added that way stays attached to the old control even if the field is later reassigned,
    ''' until RemoveHandler is called.
    ''' </summary>
    Public PanelSlideBar As Panel
    Public PanelFirstPageButton As Button
    Public PanelLastPageButton As Button
    Public PanelSlideButton As Button
    Public txtLeftPageNum As TextBox
    Public txtRightPageNum As TextBox
    Public PicSlideView As PictureBox
    Public PicSlideBar As PictureBox

    ''' <summary>
    ''' The page-view controls follow the same rule. PicPageView is an array of PictureBox that is
    ''' Nothing until created.
    ''' </summary>
    Public PanelPageView As Panel
    Public btnPageView As Button
    Public PicPageView() As PictureBox
    Public ComboPicPageViewRow As ComboBox
    Public LabelPicPageViewRow As Label
    ''' <summary>
    ''' SlideButtonMouseDownY, like OldPanelSlideButtonY below, is a Single that starts at 0.
    ''' </summary>
    Private SlideButtonMouseDownY As Single

    ''' <summary>
    ''' FlagPanelSlideBarSetted starts False, and OldSlidePageNum starts at 0.
    ''' </summary>
    Private FlagPanelSlideBarSetted As Boolean
    Private OldPanelSlideButtonY As Single
    Private OldSlidePageNum As Integer

    '20160614
    Public FlagTab As Boolean
    'タブクリック前のインデックスを記録しておく
    Private emOldAlbumTabIndex As Integer
    'タブ上のマウスカーソル
    Private GroupMoveCursor As Cursor
    '現在マウスがあたっているタブのインデックス
    Public emMouseOnTabIndex As Integer
    'グループタブをドラッグ中かを示す
    Private FlagGroupTabMove As Boolean
    ''' <summary>
    ''' FlagTabMouseDown and FlagGroupTabMove are separate Booleans, so either can be True without
    ''' the other.
    ''' </summary>
    Private FlagTabMouseDown As Boolean
    'ドラッグしている最中の、ドラッグ中のタブが乗ったタブインデックスを記録する
    Public emDragOverTabIndex As Integer
    ''' <summary>
    ''' These drag-and-drop and minimize flags start False, and DragDropPaintPicIndex starts at 0.
    ''' </summary>
    Private emFlagTabDragDrop As Boolean
    Private FlagOldWindowStateMinimized As Boolean
    Private FlagAlbumDragDropPaint As Boolean
    Private DragDropPaintPicIndex As Integer

    '20160718
    Public FlagPageBackPanelResize As Boolean

    ''' <summary>
    ''' TabControl2 is a CustomTabControl held in a Public field without WithEvents, so it is wired
    ''' with AddHandler rather than Handles and can be reached from other classes.
    ''' </summary>
    Public TabControl2 As CustomTabControl
    ''' <summary>
    ''' FlagTabControl2Changed and FlagResize both start False.
    ''' </summary>
    Private FlagTabControl2Changed As Boolean
    Private FlagResize As Boolean
    '＊20170209
    Private emFlagReserveThumbNailPicDragDrop As Boolean

    ''' <summary>
    ''' As a Const, PicMargin is fixed at compile time. Every use sees the same 5, it cannot differ
    ''' between instances, and because it is Private it is visible only inside this class.
    ''' </summary>
    Private Const PicMargin As Integer = 5

End Class
End Namespace
