' Declares the state of a Windows Forms form as one part of a partial class: designer-managed
' controls, a few layout constants, and many private and public fields holding flags, indices,
' per-item arrays, and dynamically built controls and menu items. The controls are declared
' WithEvents, so any procedure in the class that names them in a Handles clause is attached and
' detached automatically whenever the field is assigned. Option Strict Off permits implicit
' narrowing and late binding. For example, assigning the Double 2.5 to an Integer field compiles
' and stores 2, while 3.5 stores 4, because VB rounds half to even. The Imports of System.Math and
' System.Drawing.Bitmap make their shared members, such as Abs or FromHbitmap, callable without
' qualification.
Option Strict Off
Imports System.ComponentModel

Imports System.Threading

Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging

Imports System.Math
Imports System.Management
Imports Microsoft.Win32

Imports Microsoft.WindowsAPICodePack.Shell

Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from any code in the same assembly, not only from this
    ''' form. Each field is Nothing until the control is created, so touching one earlier throws
    ''' NullReferenceException. Because each is WithEvents, assigning a new control moves the
    ''' Handles procedures to it, and assigning Nothing leaves them unhooked.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Split2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' A ToolTip is a component rather than a control. One instance can carry text for many
    ''' controls through SetToolTip, and it never appears in any Controls collection.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PanelThumbNail As System.Windows.Forms.Panel
    Friend WithEvents btnGPSSelect As System.Windows.Forms.Button
    Friend WithEvents btnAllSelect As System.Windows.Forms.Button
    Friend WithEvents btnBigger As System.Windows.Forms.Button
    Friend WithEvents btnSmaller As System.Windows.Forms.Button
    Friend WithEvents btnThumbNailRefresh As System.Windows.Forms.Button
    Friend WithEvents btnAllReset As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip appears only when assigned to a control's ContextMenuStrip property or
    ''' opened explicitly with Show. Declaring it here attaches it to nothing.
    ''' </summary>
    Friend WithEvents mnuThumbNailEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuThumbNailPopUp0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPopUp2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPopUp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPopUp4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPopUp6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPopUp7 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its name, this field is a ToolStripSeparator. It draws a divider line and is not a
    ''' clickable menu item.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' VB identifiers may contain Japanese characters. Handles clauses and designer code refer to
    ''' these fields by exactly these names, so renaming one means renaming every reference to it.
    ''' </summary>
    Friend WithEvents 終了ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 新規作成ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 開くToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上書き保存ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 印刷プレビューToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 印刷ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents サムネイル一覧印刷ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイル主体モードToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 標準モードToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents アルバム主体モードToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フォルダ欄とサムネイル欄を上下に表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フォルダ欄とサムネイル欄のみ表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents アルバム欄全表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents アルバム欄分割表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 動作設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ヘルプToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripComboBox wraps an ordinary ComboBox, exposed through its ComboBox property. Its
    ''' SelectedIndex is -1 while no item is chosen, so code indexing with it has to allow for that
    ''' value.
    ''' </summary>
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
    Friend WithEvents BackPanel4 As System.Windows.Forms.Panel
    Friend WithEvents 写真追加 As System.Windows.Forms.Button
    Friend WithEvents btnFolderThumbnailMinimize As System.Windows.Forms.Button
    Friend WithEvents btnMaximize As System.Windows.Forms.Button
    Friend WithEvents BackPanel6 As System.Windows.Forms.Panel
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons that share one parent container uncheck one another automatically. Option1 and
    ''' Option2 therefore behave as an exclusive pair only while both sit in the same container.
    ''' </summary>
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbnail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuByPageWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuByPageHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オプションToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ウィンドウToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents PicFontButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton3 As System.Windows.Forms.PictureBox
    Friend WithEvents PicFontButton3 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnAlbumWindowMinimize As System.Windows.Forms.Button
    Friend WithEvents BackPanel3 As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh1 As System.Windows.Forms.Button
    Friend WithEvents Split3 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelFolder As System.Windows.Forms.Panel
    Friend WithEvents Split4 As System.Windows.Forms.SplitContainer
    Friend WithEvents Split5 As System.Windows.Forms.SplitContainer
    Friend WithEvents AlbumFavorite As System.Windows.Forms.ListView
    Friend WithEvents PanelMessage4 As System.Windows.Forms.Panel
    Friend WithEvents lblMessage4 As System.Windows.Forms.Label
    Friend WithEvents PanelMessage3 As System.Windows.Forms.Panel
    Friend WithEvents CheckFavorite As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAlbumFavorite As System.Windows.Forms.CheckBox
    Friend WithEvents btnBreak As System.Windows.Forms.Button
    Friend WithEvents btnFolderMinimize As System.Windows.Forms.Button
    Friend WithEvents PanelComboSort As System.Windows.Forms.Panel
    Friend WithEvents ComboSortItem As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSortOrder As System.Windows.Forms.ComboBox
    Friend WithEvents PanelMessage1 As System.Windows.Forms.Panel
    Friend WithEvents lblMessage1 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh2 As System.Windows.Forms.Button
    Friend WithEvents btnNewFolder As System.Windows.Forms.Button
    Friend WithEvents lblMessage3 As System.Windows.Forms.Label
    Friend WithEvents mnuThumbNailAutolevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeft90RotateSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRight90RotateSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailLeft90RotateSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailRight90RotateSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一つ上の階層へButton1 As System.Windows.Forms.Button
    Friend WithEvents フリー版PhotomasterProに関するお知らせToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnThumbNailPicEdit As System.Windows.Forms.Button
    Friend WithEvents mnuThumbNailPicEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPicEditShortCut As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop. Tick handlers
    ''' can therefore touch controls directly, but they run only while messages are being pumped,
    ''' and the firing interval is not precise.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnRecentAlbumFolderClean As System.Windows.Forms.Button
    Friend WithEvents mnuThumbnailOpenAlbumData As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents アルバムデータを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPicAlignV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicAlignH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftHAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterHAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightHAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllTextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPerfectRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem62 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteCatalogFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicturePLusObjectSave2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Each timer has its own Interval and Enabled state, so starting or stopping one has no effect
    ''' on the others.
    ''' </summary>
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents mnuThumbNailRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuThumbNailPaste As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileFolderCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFolderPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileFolderCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileFolderCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFolderCopy2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFolderPaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptimizeHF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tv4 As TV
    Friend WithEvents Tv3 As TV
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents mnuMakeCatalogFile As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This field is Public but not WithEvents. Events on the RichTextBoxEx it holds must be
    ''' attached with AddHandler, and any code that can reach the form may replace the instance.
    ''' </summary>
    Public rtb As RichTextBoxEx

    ''' <summary>
    ''' A Const with no access modifier inside a class is Private. Its value is fixed at compile
    ''' time and copied into every expression that uses it.
    ''' </summary>
    Const SplitterTop As Integer = 35
    ''' <summary>
    ''' Because this constant is Public, other types can read Thumbnail.PicMargin. Each use site
    ''' compiles in the literal 3, so code built against an older value keeps that value until it is
    ''' rebuilt.
    ''' </summary>
    Public Const PicMargin As Integer = 3
    Const ListFavoriteBT As Integer = 5
    Const CatalogModeBT As Integer = 4
    Const ListRowHeight As Integer = 16

    Const EllapsedTimeLimit As Integer = 6000

    Const AlbumDataIndex As Integer = 0 'アルバムデータアルバムの場合のコンボインデックス'20170514
    Const AlbumTemplateIndex As Integer = 1 'フォルダサムネイルアルバムの場合のコンボインデックス'20170514

    ''' <summary>
    ''' A class-level Dim is Private to this class across all its partial parts. Font implements
    ''' IDisposable and wraps a GDI+ font. The field is Nothing until a Font is assigned.
    ''' </summary>
    Dim tagFont As System.Drawing.Font

    ''' <summary>
    ''' These are jagged arrays: each outer element is its own Label array, and inner lengths may
    ''' differ. ReDim of the outer array creates no inner arrays, so each row stays Nothing until an
    ''' array is assigned to it.
    ''' </summary>
    Public PicSelectedRect()() As Label
    Public HeaderSelectedRect()() As Label
    Public FooterSelectedRect()() As Label
    ''' <summary>
    ''' Unlike the three jagged arrays above, this is a flat one-dimensional Label array.
    ''' </summary>
    Public DragOverRect() As Label

    ''' <summary>
    ''' Every Boolean field in the class starts as False when the form is constructed, so each flag
    ''' reads as not set until some code sets it.
    ''' </summary>
    Dim FlagPaint2 As Boolean
    ''' <summary>
    ''' Rectangle is a structure, so these fields start as Rectangle.Empty and copying one gives an
    ''' independent value. Contains on an empty rectangle is False for every point, for example
    ''' Rectangle(0,0,0,0).Contains(0,0).
    ''' </summary>
    Dim hitTestRectangle As Rectangle
    Dim doubleClickRectangle As Rectangle

    Dim isFirstClick As Boolean
    Dim isDoubleClick As Boolean

    Dim milliseconds As Integer

    ''' <summary>
    ''' An array declared without bounds is Nothing until ReDim or assignment, and reading Length or
    ''' an element before then throws. ReDim Preserve keeps existing elements when resizing, while a
    ''' plain ReDim discards them.
    ''' </summary>
    Dim mnuSortItem() As ToolStripMenuItem 'ソート項目のメニュー
    Dim currPicPanelLeft As Integer

    ''' <summary>
    ''' A ToolStripItem belongs to at most one owner at a time. Adding one of these items to another
    ''' DropDownItems collection removes it from the collection it was in.
    ''' </summary>
    Dim mnuRecentFolder() As ToolStripMenuItem
    Dim mnuFolderSetting() As ToolStripMenuItem
    Dim mnuFavoriteEdit() As ToolStripMenuItem
    Dim mnuPageEdit() As ToolStripMenuItem

    ''' <summary>
    ''' This is a single separator instance, so under the ownership rule above it can appear in only
    ''' one menu at any moment.
    ''' </summary>
    Dim mnuSeparator As ToolStripSeparator
    Dim mnuExit As ToolStripMenuItem

    Dim mnuRecentAlbumFolder() As ToolStripMenuItem

    Dim mnuRecentAlbumFolderReset As ToolStripMenuItem
    Dim mnuRecentFolderReset As ToolStripMenuItem

    Dim mnuRecentFolderSeparator As ToolStripSeparator
    Dim mnuRecentAlbumFolderSeparator As ToolStripSeparator

    ''' <summary>
    ''' Public arrays like this one can be replaced wholesale by outside code. Any reference taken
    ''' earlier keeps pointing at the old array.
    ''' </summary>
    Public mnuSubAlbum1() As ToolStripMenuItem
    Dim mnuAlbumPageMove() As ToolStripMenuItem
    Dim mnuSubAlbum2() As ToolStripMenuItem
    Dim mnuPictureViewChange() As ToolStripMenuItem
    Public mnuTextSetting1() As ToolStripMenuItem
    Dim mnuCommentStep() As ToolStripMenuItem
    Dim mnuTextSetting2() As ToolStripMenuItem
    Dim mnuMamezuEdit() As ToolStripMenuItem
    Public mnuGroupe() As ToolStripMenuItem
    Public mnuRegWord() As ToolStripMenuItem 'ﾕｰｻﾞｰ単語登録
    Public mnuOtherRegWord As ToolStripMenuItem

    Public mnuHFOtherRegWord As ToolStripMenuItem
    Public mnuHFRegWord() As ToolStripMenuItem 'ﾕｰｻﾞｰ単語登録
    Public mnuHFGroupe() As ToolStripMenuItem

    Public mnuHFContentsEdit() As ToolStripMenuItem


    Dim mnuMamezuEdit2() As ToolStripMenuItem

    '2017.10.05 ↓
    Dim mnuMamezuAlignH() As ToolStripMenuItem
    '2017.10.05 ↑
    Dim mnuMamezuEdit3() As ToolStripMenuItem
    Dim mnuThumbNailPopUp() As ToolStripMenuItem
    '2017.12.28 ↓
    Dim mnuPictureEdit() As ToolStripMenuItem
    '2017.12.28 ↑
    Dim mnuPictureChange() As ToolStripMenuItem
    Dim mnuPictureAttribute() As ToolStripMenuItem
    Dim mnuAlbumPageEdit() As ToolStripMenuItem
    Dim mnuSelectedLayoutChange() As ToolStripMenuItem
    Public mnuSplitAlbum() As ToolStripMenuItem 'アルバムの分割メニュー（最大10個）

    ''' <summary>
    ''' Integer fields start at 0, which is also a valid value here, so the default does not mark an
    ''' unset state.
    ''' </summary>
    Public OldKosuL As Integer 'Z-panoで最後にコンボで指定した戻り先のレイアウト枚数を記録
    Public OldKosuR As Integer 'Z-panoで最後にコンボで指定した送り先のレイアウト枚数を記録
    Public Q() As Integer 'ｗ方向の構成比指数
    ''' <summary>
    ''' Arrays are reference types. Assigning one array field to another makes both names refer to
    ''' the same elements, so holding an untouched original beside a working copy requires a real
    ''' copy such as Clone.
    ''' </summary>
    Dim QEx() As Integer 'ｗ方向の構成比指数加工前（オリジナル）
    Dim FolderInitQ() As Integer 'ｗ方向の構成比指数フォルダ状態　リセット時に使用

    Friend L() As Integer 'ｗ方向の分割位置

    Dim strMyFileEx() As String

    Dim myUrl As Uri 'URL移動用
    Dim HBT As Integer 'Picture間の左右間隔
    Dim VBT As Integer 'Picture間の上下間隔
    Dim LBT As Integer 'ページｗ計算時用左右間隔(実質的に２ｘHBT

    Dim totalBT As Integer

    Dim MyH0 As Integer '' '計算用最小値
    Dim MyH As Integer
    Dim MyW As Integer
    Dim MyLH As Integer

    ''' <summary>
    ''' These counts are Public Integers, so other forms can read and overwrite them directly, with
    ''' no property to check the values.
    ''' </summary>
    Public intTotalKen As Integer '=PhotoMasterP2.lstAlbum.Items.Count
    Public intFileKen As Integer 'PhotoMasterP2.BackColor()配列用パラメータ
    Public intFolderKen As Integer 'PhotoMasterP2.BackColor()配列用パラメータ

    ''' <summary>
    ''' Public flags like this can be set from outside the form as well as inside it.
    ''' </summary>
    Public FlagFormShown As Boolean 'フォームが表示されたかどうかを判断

    ''' <summary>
    ''' Private fields such as these are visible to members of this class in any of its partial
    ''' files, but to nothing else.
    ''' </summary>
    Private FlagFormLoad As Boolean 'ロード処理中
    Private FlagFormClosed As Boolean '閉じる処理中を判断

    Public FlagThumbnailSelected As Boolean
    Public FlagPaint As Boolean
    Public FlagPageBackPanelPaint As Boolean

    Dim FlagSplitter As Boolean

    Dim m_PicRow As Integer
    Dim m_colConst As Integer

    ''' <summary>
    ''' After a ReDim, Integer array elements are 0, String elements are Nothing, and Boolean
    ''' elements are False. These per-item arrays therefore hold those defaults until filled.
    ''' </summary>
    Dim ThumbBitmap() As Integer
    Dim FolderBitmapIndex() As Integer
    Dim FolderBitmapImage() As Integer
    Dim ThumbFileName() As String
    Dim ThumbDateTime() As String
    Dim ThumbPicDateTime() As String
    Dim ThumbBitCount() As Integer
    Dim ThumbPicSize() As String
    Dim ListThumbPicDate() As String
    Dim ListThumbPicSize() As String
    Dim ListThumbFileSize() As String
    Dim FolderhIconIndex() As Integer
    Dim FolderhIcon() As Integer
    Dim FilehBitmap() As Integer
    Dim FlagDate As Boolean
    Dim ThumbGPS() As Boolean
    ''' <summary>
    ''' After ReDim, every element of this Boolean array is False until set.
    ''' </summary>
    Public ThumbAdded() As Boolean 'ｱﾙﾊﾞﾑﾋﾞｭｰに登録済みか否かを表示
    Dim hThumbAddedMarkerBitmap As Integer

    Dim intThumbKen As Integer


    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. VB's = treats Nothing and "" as
    ''' equal and Len(Nothing) returns 0, but calling .Length on Nothing throws.
    ''' </summary>
    Dim klmFilePath As String

    Dim FlagThumbnailMouseDown As Boolean
    Dim FlagThumbNailShowCompleted As Boolean
    Dim Vs As Single
    Dim OldLabelIndex As Integer

    ''' <summary>
    ''' This flag, the path and the Integer handle form one group of catalog-file state, all zero,
    ''' False or Nothing at construction.
    ''' </summary>
    Dim emFlagCatalogOpen As Boolean 'ｶﾀﾛｸﾞﾌｧｲルが開いているかどうかを表示
    Dim emCatalogFilePath As String
    Dim emFileHandle As Integer

    Dim emFlagCatalogListOpen As Boolean 'ｶﾀﾛｸﾞListﾌｧｲルが開いているかどうかを表示
    Dim emCatalogListFilePath As String
    Dim emListFileHandle As Integer

    Public PresentCatalogFilePath As String

    Public UDValue As Integer 'Z-Panoでのレイアウト変更時のパラメータ
    Dim StepUDValue As Integer

    ''' <summary>
    ''' IntPtr elements are native-sized, 4 bytes in a 32-bit process and 8 in a 64-bit one. After
    ''' ReDim each element is IntPtr.Zero.
    ''' </summary>
    Dim ThumbNailpidlFQ() As IntPtr 'サムネイル用pidl配列
    Dim ThumbNailFormerIndex() As Integer 'サムネイル用pidl配列

    Dim VirtualFolderPoint As Integer 'サムネイル用pidl配列へのポインタ
    Dim FlagDoUnDoFunction As Boolean 'アンドゥリドゥ処理中を示す
    Dim FlagUnDo As Boolean 'アンドゥ－処理＝true リドゥ処理ーtrue

    Dim FlagProcedureComleted As Boolean 'コマンドを迅速に処理する制御

    '2015.11.01処理順序の変更に対応↓
    Dim m_nodeDrag As TreeNode
    ''' <summary>
    ''' A TreeNode reference keeps the node object alive even after it leaves its TreeView. A
    ''' detached node's TreeView property returns Nothing.
    ''' </summary>
    Dim m_nodeHighlight As TreeNode
    Dim m_OldnodeHighlight As TreeNode
    '2017,04,06↓
    Public m_Csh1 As cShItem
    Public m_Csh2 As cShItem
    '2017,04,06↑
    '2015.11.01処理順序の変更に対応↑
    Public FlagFolderLabelNameSelected As Boolean
    Private FolderLabelNameIndex As Integer

    ''' <summary>
    ''' These Private fields are visible only within this class.
    ''' </summary>
    Private m_FlagReadOnly As Boolean
    Private Split2Panel2Width As Integer

    Dim strExifInfo As String

    ''' <summary>
    ''' These ratios are Single. Under Option Strict Off, multiplying one back into an Integer pixel
    ''' size rounds half to even, so 0.25 times 410 gives 102.5 and is stored as 102.
    ''' </summary>
    Dim BP0ratio As Single
    Dim Tree1ratio As Single
    Dim Tree2ratio As Single

    Public ToolBar2Length As Integer
    Public ToolBar3Length As Integer

    Dim FlagToolBar3 As Boolean

    ''' <summary>
    ''' Public layout flags can be raised or cleared by other forms, so their value at any moment
    ''' depends on every writer.
    ''' </summary>
    Public FlagLayoutChange As Boolean 'レイアウト変更中の制御
    Public FlagFirstLayoutChanged As Boolean 'フォームロード直後のレイアウト変更
    Public FlagfrmAlbumLoadJustOver As Boolean 'frmAlbumLoad終了直後0true

    Public FlagFirstThumbNailShoudShow As Boolean 'フォームが数回Activateされるうちの最初の一回目にtrue２回目以降false

    Dim OldScaleWidth As Integer
    Dim OldScaleHeight As Integer
    ''' <summary>
    ''' FormWindowState defaults to Normal, whose value is 0. Minimized is 1 and Maximized is 2.
    ''' </summary>
    Dim OldWindowState As System.Windows.Forms.FormWindowState
    Public FlagTab As Boolean
    Public FlagNewTab1 As Boolean
    Dim FlagTab1Change As Boolean
    Dim FlagTab0Change As Boolean
    Public FlagFormActivated As Boolean
    Dim ThumbNailArcIndex As Integer
    Dim FlagExPicFocused As Boolean
    Dim FlagExPicMouseDown As Boolean
    Dim FlagHeaderMouseDown As Boolean
    Dim FlagFooterMouseDown As Boolean
    Public FlagPagePanelGetFocus As Boolean
    Private emDisplayTool As DisplayTool
    Dim FlagGPSSearchingCompleted As Boolean
    Public FlagGPSTempMarker As Boolean

    Dim FlagFavoriteButtonPress As Boolean
    Dim ListFavoriteMargin As Integer

    Public FlagFolderMinimized As Boolean
    Public FlagThumbNailMinimized As Boolean

    Public FlagAlbumPicDragDrop As Boolean 'ｱﾙﾊﾞﾑのドラッグドロップの制御 2017.07.28
    Public FlagThumbNailFolderDragDrop As Boolean '2017.09.03
    Public FlagTV1ItemDragDrop As Boolean
    ''' <summary>
    ''' DragIndex starts at 0, the same value as the first item's index.
    ''' </summary>
    Dim DragIndex As Integer
    Public FlagExPicDrop As Boolean
    Dim hGPSMarkerBitmap As Integer

    Dim ThumbNailShownNodePath As String '開かれているサムネイル
    Dim FlagAlbumSearchDoEvents As Boolean

    Public strMdlNodePath As String 'サムネイルのドラッグドロップ処理中のフォルダノードのパスを確保する

    Public WorkIndex As Integer 'サムネイル右クリックメニュー中の選択写真インデックスを確保

    Public strModuleFolderName As String 'ﾌｫﾙﾀﾞ一括編集の際に書き込み先ファイル名を確保，戻る操作の際に使用
    ''' <summary>
    ''' Private Rectangle and Boolean fields start as Rectangle.Empty and False.
    ''' </summary>
    Private dragBox As Rectangle
    Private FlagResize As Boolean
    ''' <summary>
    ''' Single defaults to 0. Dividing by PageScale before it is assigned yields Infinity or NaN
    ''' instead of throwing an exception.
    ''' </summary>
    Public PageScale As Single  'ページの表示縮小尺度（画面上）選択時に初期状態では印刷用紙ｺｰﾄﾞから得られるが，ページリサイズ時にユ－ザーサイズを取る 初期値270*1000/360
    Public ChangeIndex As Integer 'Z-panoでのレイアウト変更テンポラリーインデックス

    Public FlagScroll As Boolean 'マウスホイールでスクロール中　正しい写真サイズでの印刷を実行中

    Dim FlagPanelColorShow As Boolean

    Public FlagCombo As Boolean 'ｺﾝﾎﾞボックスからテキストにﾌｫｰｶｽが送られた------------------------------------

    Public FlagCheck As Boolean 'ｺﾝﾎﾞボックスからテキストにﾌｫｰｶｽが送らａれた-------------------------------------

    Public FlagHGetFocus As Boolean 'ヘッダーヘフォーカスがある（日付入れる写真選択)
    Public FlagFGetFocus As Boolean 'フッターフォーカスがある（日付入れる写真選択）
    Public FlagTGetFocus As Boolean 'テキストにフォーカスがある（コメントに日付入れる写真選択）
    Public FlagCGetFocus As Boolean 'コメントにフォーカスがある
    Public FlagPicGetFocus As Boolean '写真にフォーカスがある
    Public FlagMamezuGetFocus As Boolean
    ''' <summary>
    ''' Creating these arrays creates no controls: each element is Nothing until a control is
    ''' assigned. A control becomes visible only after it is added to some parent's Controls
    ''' collection.
    ''' </summary>
    Public PagePanel() As PanelEx 'ページｗ分灘数ページ
    Public LabelPageNum() As Label 'ページ番号表示ラベル
    Public ExPic() As PictureBoxEx
    Public ExTitle() As RichTextBoxEx
    Public ExComment() As RichTextBoxEx
    Public TextHeader() As RichTextBoxEx
    Public TextFooter() As RichTextBoxEx
    ''' <summary>
    ''' Under the same grouping rule as Option1 and Option2, radio buttons held in this array
    ''' exclude one another only when they share a parent container.
    ''' </summary>
    Public OptGyokan() As RadioButton
    Public ExMamezu() As PictureBox

    Public ExPicNum() As PictureBox
    Public PicTag() As PictureBox
    Public LabelIndex() As Label

    ''' <summary>
    ''' This panel is a plain Dim rather than WithEvents, so its mouse events must be wired with
    ''' AddHandler.
    ''' </summary>
    Dim PanelSplitterBar As Panel
    Dim FlagPanelSplitterBarMove As Boolean
    Dim emExTitleIndex As Integer
    Dim emExCommentBottomIndex As Integer
    Dim emExCommentTopIndex As Integer
    Dim emTextHeaderIndex As Integer
    Dim emTextFooterIndex As Integer
    Dim PanelSplitterBarMouseDownX As Single
    Dim PanelSplitterBarMouseDownY As Single


    Dim emExPicLeftIndex As Integer
    Dim emExPicRightIndex As Integer
    Dim emExPicBottomIndex As Integer



    ''' <summary>
    ''' Like the other control arrays, this one starts as Nothing and then holds Nothing elements
    ''' until PictureBoxes are assigned.
    ''' </summary>
    Public PageStripe() As PictureBox

    Public LabelColor() As Label
    Dim SelectedLabelColorRect As Rectangle
    Public FlagResizing As Boolean
    Dim FlagCaptionTitleMouseDown As Boolean
    '2015.10.28↓
    Public FlagFolderEditFrom As FolderEditFrom  '＝0:ﾌｫﾙﾀﾞ欄からのｺﾒﾝﾄからの編集　 ＝１:ﾌｫﾙﾀﾞｰｻﾑﾈｲﾙからのｺﾒﾝﾄからの編集
    ''' <summary>
    ''' An enum-typed field starts at the underlying value 0, whether or not the enum names a member
    ''' for 0.
    ''' </summary>
    Public FlagThumbNailEditFrom As ThumbNailEditFrom
    ''' <summary>
    ''' Public TreeNode fields let other code both read and replace the node this form refers to.
    ''' </summary>
    Public clickedNode As TreeNode
    Public FavoriteRegFolderVirtualPath As String
    Public FavoriteRegFolderPath As String
    Public FlagAlreadyReged As Boolean
    Dim RegFavoriteFromWhere As FolderEditFrom
    Dim FlagListViewItemClick As Boolean
    Dim FavoriteSelectedIndex As Integer
    Dim OldFavoriteSelectedIndex As Integer
    Public FavoriteIndex As Integer

    Dim ListFavoriteText As String

    Public FlagFavoriteRightButton As Boolean
    Public CommentInfoHeight As Integer
    Public CommentInfoWidth As Integer

    Dim FlagTv1GetFocus As Boolean
    Dim FlagTv2GetFocus As Boolean
    Dim FlagPicPanelGetFocus As Boolean
    '2016.02.29ｸﾘｯﾌﾟボード直接貼付処理に対応↓
    Dim FlagListThumbNailGetFocus As Boolean
    '2016.02.29ｸﾘｯﾌﾟボード直接貼付処理に対応↑
    Dim FlagYohakuClick As Boolean
    '2017.10.03 ↓
    Public RightButtonClickedNode As TreeNode
    '2017.10.03 ↑
    '列のソート順を変更するための配列.
    Dim ColumnSortOrder() As SortOrder
    ''' <summary>
    ''' This is a field of the form, not the ListView.ListViewItemSorter property. Storing a
    ''' comparer here sorts nothing until it is assigned to a ListView.
    ''' </summary>
    Public ListViewItemSorter As ListViewItemComparer
    Dim ListThumbNailItemSorter As ListThumbNailItemComparer
    Public ThumbNailPageIndex As Integer '初期値=0:サムネイル表示，=1:カタログ１表示,=2:カタログ2表示，=3:リスト表示
    Public ThumbNailTateNum As Integer 'カタログ表示の１ページ縦のサムネイル数
    Public ThumbNailYokoNum As Integer 'カタログ表示の１ページ横のサムネイル数
    Public ThumbNailPrintTargetIndex As Integer
    Public FlagThumbNailFileName As Boolean
    ''' <summary>
    ''' Like the other enum fields, this one starts at value 0.
    ''' </summary>
    Public FlagDeleteSelect As EnumDeleteSelect
    Dim PicQuality As Integer

    Dim FlagVBReportDLLExist As Boolean
    '2017.08.23 ↓
    Dim FlagExpandFromListItem As Boolean '0:ToolBar3.top=0 ,1：ToolBar3.top=menustrip3.bottom
    '2017.08.23 ↑

    Dim m_LabelFileNameIndex As Integer '0:一行表示，=1:二行表示
    Dim m_LabelFileDateIndex As Integer '0:一行表示，=1:二行表示
    ''' <summary>
    ''' The type name is used exactly as declared, so references elsewhere must spell it the same
    ''' way.
    ''' </summary>
    Public m_Exception As ExeptionMessage
    Dim CatalogModeColWidth1() As Integer '一ページ目の列幅
    Dim CatalogModeRowHeight As Integer

    Dim CatalogModeColWidth2() As Integer '二ページ目の列幅

    Dim FlagFolderThumbNailShown As Boolean 'フォルダサムネイルを読み込んでいるかどうかを記録　読み込んでいる場合＝True
    Dim FlagListThumbNailShown As Boolean

    ''' <summary>
    ''' SortOrder.None is 0, Ascending is 1 and Descending is 2. After ReDim, every element of these
    ''' SortOrder arrays is None.
    ''' </summary>
    Dim ListColumnSortOrder() As SortOrder
    Dim ListColWidth() As Integer

    Dim Catalog2ColumnSortOrder() As SortOrder



    Dim FlagTVBusy As Boolean

    ''' <summary>
    ''' This nested enum field also starts at value 0.
    ''' </summary>
    Dim m_OldThumbNailMode As cPublicVar.EnumThumbNailMode

    Dim FlagLineMove As Boolean
    Dim HeaderLineNO As Integer

    Dim HighlightColor As Integer

    Dim HScrollValue As Integer
    Dim InHeaderNo As Integer
    Dim VScrollLargeChange As Integer
    Dim m_OldTree1LastVirtualPath As String
    Dim Split2UpSideDownSplitterMoving As Boolean

    'キャプションモードでドラッグオーバーした時にインデックスラベルを中に表す四角を描く場合

    Public FlagDragOverDrawRectangle As Boolean
    Public m_DragOverIndex As Integer 'キャプションモードでドラッグオーバーした時に表す四角が描かれるインデックス

    Dim FlagTCGetFocus As Boolean
    ''' <summary>
    ''' The WebClient field is Private and not WithEvents, so its completion and progress events
    ''' must be hooked with AddHandler. Asynchronous calls started from the UI thread raise those
    ''' events back on that thread. WebClient implements IDisposable.
    ''' </summary>
    Private downloadClient As System.Net.WebClient
    Private FlagUpDateInfoFileDownLoaded As Boolean
    Private FlagDownLoadFileChecked As Boolean

    Public DownLoadedNewVerName As String
    Public DownLoadedUpDateInfo As String
    Public FlagInstall As Boolean
    Dim FlagRunningVersionCheck As Boolean
    Dim FlagPicThumbViewPaint As Boolean
    ''' <summary>
    ''' This is an Integer field like the other Integer fields named as handles, and it starts at 0.
    ''' </summary>
    Dim ThumbViewhBitmap As Integer
    Public ThumbViewMouseDownIndex As Integer
    Dim ThumbViewFileName As String
    Dim emTempPHFTCSelect As cPublicVar.EnumPHFTC
    Public m_strNewFolderName As String
    Public m_strNewFolderPath As String
    Public FlagMouseOnPicPanel As Boolean
    'ページパネルのスライドビュー用ボタン

    Public PanelSlideBar As Panel

    ''' <summary>
    ''' These slide-view controls are Public and not WithEvents. Their Click and mouse events need
    ''' AddHandler, and outside code can reposition or replace them.
    ''' </summary>
    Public PanelFirstPageButton As Button

    Public PanelLastPageButton As Button
    Public PanelSlideButton As Button
    Public txtLeftPageNum As TextBox
    Public txtRightPageNum As TextBox
    Public PicSlideView As PictureBox '次ページ表示用
    Public PicSlideBar As PictureBox '次ページ表示用
    '2017.06.04↓
    Public PanelPageView As Panel
    Public btnPageView As Button
    ''' <summary>
    ''' Declared with upper bound 4, this array exists at construction with five elements, indexed 0
    ''' through 4, each Nothing until a PictureBox is assigned.
    ''' </summary>
    Public PicPageView(4) As PictureBox        'ページビュー（三段・五段表示の5枠まで）
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 while nothing is selected.
    ''' </summary>
    Public ComboPicPageViewRow As ComboBox
    Public LabelPicPageViewRow As Label
    '2017.06.04↑
    Dim SlideButtonMouseDownY As Single
    Dim FlagPanelSlideBarSetted As Boolean
    Dim OldPanelSlideButtonY As Single
    Dim OldSlidePageNum As Integer
    Dim FlagPanelSlideButtonMouseDown As Boolean
    Dim emOldFlagMode As cPublicVar.AlbumModeSelection
    Dim ThumbAddedMarkerWidth As Integer
    Dim ThumbAddedBackColor As Integer
    Dim emOldAlbumTabIndex As Integer
    ''' <summary>
    ''' Cursors taken from the Cursors class are shared instances. A Cursor built from a file or
    ''' stream owns its handle until it is disposed.
    ''' </summary>
    Dim GroupMoveCursor As Cursor
    Public emMouseOnTabIndex As Integer
    Dim FlagGroupTabMove As Boolean

    Dim FlagTabMouseDown As Boolean
    ''' <summary>
    ''' This Public index starts at 0, like the other index fields.
    ''' </summary>
    Public emDragOverTabIndex As Integer
    Dim emFlagTabDragDrop As Boolean
    Public emOverWriteListViewIndex As Integer
    Dim FlagLabelFileNameMouseOn As Boolean
    Dim FlagAlbumDragDropPaint As Boolean
    Dim DragDropPaintPicIndex As Integer

    Public emFlagSaveType As FlagSaveType '0:Excel形式保存　１：テキスト形式保存

    Public FlagSaveAs As Boolean 'SaveAsMode=True

    Public FlagThumbNailRenameDirty As Boolean
    Dim FlagOldWindowStateMinimized As Boolean

    Public ListViewSelectedName As String

    Public FlagPageBackPanelResize As Boolean

    '2016.10.06↓
    Public TabControl2 As CustomTabControl
    Dim emAlbumDataFolderhBitmap As Integer
    ''' <summary>
    ''' Icon implements IDisposable and wraps a native icon handle. These fields are Nothing until
    ''' assigned.
    ''' </summary>
    Dim emAlbumDataFolderIcon As System.Drawing.Icon
    Dim emAlbumDataTreeViewIcon As System.Drawing.Icon

    Dim emSmallIconWidth As Integer
    Dim emSmallIconHeight As Integer

    Dim emOldTree2LastVirtualPath As String
    Dim emOldTree2NodePath As String
    Dim FlagAlbumFavorite As Boolean

    Dim FlagMouseTabIn As Boolean
    Dim FlagDrawItem As Boolean

    Dim emDropNode As TreeNode
    Dim emTargetDirPath As String

    Public emSrcFileFolderPath As String
    Public emDestFileFolderPath As String
    ''' <summary>
    ''' This enum field starts at value 0 until it is assigned.
    ''' </summary>
    Public emFileFolderOverWrite As EnumFileFolderOverWrite

    Dim FlagTV1NewNodeSelected As Boolean

    Dim emLVHeaderHeight As Integer
    Dim emFlagComboAddressToolTipShow As Boolean
    '2017.03.09写真縮小リサイズ対応↓
    Dim ThumbNailnRatioArray() As Single
    '2017.03.09写真縮小リサイズ対応↑
    Dim emstrBeforeFolderName As String
    Dim emstrNextFolderName As String
    ' ''2017.06.20シェイクリサイズ対応↓

    Dim FlagTabControl2Changed As Boolean
    ''' <summary>
    ''' These Private Boolean guards all start False.
    ''' </summary>
    Dim emFlagBusy As Boolean
    Dim emFlagReserveThumbNailPicDragDrop As Boolean
    '2017.06.20シェイクリサイズ対応↑
    Dim HEICIcon As System.Drawing.Icon
    Dim emFlagLoadCompleted As Boolean
    ''' <summary>
    ''' This field is an Integer like the other handle-named fields and starts at 0.
    ''' </summary>
    Dim NoImagehBitmap As Integer
End Class
End Namespace
