' Holds the field declarations of an album thumbnail form: its menu and toolbar items, window
' geometry shared across all instances, layout constants, selection arrays and drag-and-drop page
' numbers.
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO.FileSystem

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。

    Friend WithEvents mnuMultiPicCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumResize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumResizeShortCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム写真のリサイズToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumResizeShortCut1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'サムネイル画像の詳細表示
    Private Shared frmAlbumThumbnailLeft As Integer
    ''' <summary>
    ''' These geometry fields and the load flag below are Shared, so there is one copy for every
    ''' instance of the form, and values stored by one window remain when another opens in the same
    ''' process.
    ''' </summary>
    Private Shared frmAlbumThumbnailTop As Integer
    Private Shared frmAlbumThumbnailWidth As Integer
    Private Shared frmAlbumThumbnailHeight As Integer
    Private Shared frmAlbumThumbnailWindowState As FormWindowState
    ''' <summary>
    ''' Starts False, as every Boolean field does in Visual Basic, until code sets it.
    ''' </summary>
    Private Shared FlagfrmAlbumThumbnailOnceLoad As Boolean

    Private Const ThumbNailDetailHeaderHeight As Integer = 25

    Private Const MinWidth As Integer = 100
    Private Const MinHeight As Integer = 100

    Private m_ThumbNailDetailRow As Integer        '縦のブロック数

    Public m_strDateTime As String

    Private Const sngMargine As Double = 0.5  '白縁
    Private m_ThumbNailCol As Integer         '横のブロック数

    'サムネイル画像の作成に使用するパラメータ。
    'パラメータの設定の変更を、随時反映させるため、
    'サムネイル画像の作成時に参照している。

    '選択表示している領域が変更されるとtrue。
    '変更があった場合のみペイントする。


    Private OldMaxRow As Integer
    Private Oldm_ThumbNailDetailRow As Integer

    Private OldHeight As Integer


    'メニュー関係

    'ドラッグ＆ドロップ

    'Dropデータ受理
    Private DropOverNum As Integer

    Private ThumbNailDetailColWidth2PictureStyle As Integer 'サムネール詳細リストの列幅を変更前に保存しておくためのワーク
    Private ThumbNailDetailColWidth2PageStyle As Integer 'サムネール詳細リストの列幅を変更前に保存しておくためのワーク
    Private HeaderLineCol As Integer
    Private HeaderLineNo As Integer

    Private FlagCombo As Boolean

    Public SelectedDetailNum As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until code assigns or ReDims it, and
    ''' indexing it before then throws NullReferenceException.
    ''' </summary>
    Private SelectedDetailArray() As Integer
    Public SelectedPageNum As Integer
    ''' <summary>
    ''' Like the detail selection array, this stays Nothing until it is first sized.
    ''' </summary>
    Private SelectedPageArray() As Integer

    ''' <summary>
    ''' Also starts as Nothing, so it must be sized before any element is read.
    ''' </summary>
    Private PicRowCol() As RowColInfo

    Private SeparatorLeft As Integer

    ''' <summary>
    ''' These three page numbers are Public, so other classes can read and write them, and each
    ''' starts at zero.
    ''' </summary>
    Public DragDropMaxPicPageNum As Integer
    Public DragDropMinPicPageNum As Integer '削除、移動されたときの
    Public DragDropTargetPicPageNum As Integer

    Private emRowHeight As Integer
    Private FlagAlbumThumbNailDragDrop As Boolean

    ''' <summary>
    ''' Public like the page numbers, so code outside the form can set this flag and the drag-over
    ''' tab index directly.
    ''' </summary>
    Public FlagTab As Boolean
    Private emOldAlbumTabIndex As Integer
    Public emDragOverTabIndex As Integer
    Public PageDeleteInfo As structPageDeleteInfo

    Private Const AddHeight As Integer = 20
    Private Const AddWidth As Integer = 50
    Private Const AddRow As Integer = 2
    Private Const LABEL_EDGE As Integer = 10

End Class
End Namespace
