' Declares the form's shared state for the rest of the partial class: boolean flags, column
' widths, menu item arrays, the drag start box and the page colour.
Imports System.Math
Imports CustomTabControl.Controls
Imports Microsoft.WindowsAPICodePack.Shell
Imports FreePhotomasterPro.NET.General.Windows7.Interop

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail

    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds seven widths, indexes 0 to 6, and each menu
    ''' array below holds one more item than its declared number.
    ''' </summary>
    Private ThumbNailDetailColWidth(6) As Integer

    Private FlagFormShown As Boolean = False
    Private PicQuality As Integer = 4 '画質
    Public FlagPaint As Boolean = False
    Private FlagPicThumbnailDetailGetFocus As Boolean = False
    Private FlagScroll As Boolean = False
    Private FlagBusy As Boolean = False
    Private PicLeft As Integer = 0

    Private FlagResizing As Boolean = False

    '腕章格納用コレクション
    Private colLayoutInfo As New System.Collections.Hashtable

    Private mnuPictureEdit(10) As System.Windows.Forms.ToolStripMenuItem
    Private mnuPictureChange(5) As System.Windows.Forms.ToolStripMenuItem
    Private mnuPictureAttribute(4) As System.Windows.Forms.ToolStripMenuItem
    Private mnuAlbumPageEdit(2) As System.Windows.Forms.ToolStripMenuItem

    Private mnuSelectedLayoutChange(4) As System.Windows.Forms.ToolStripMenuItem

    'Drag&Dropポイント保持用（起動点）
    Private dragBox As Rectangle = Rectangle.Empty

    Private FlagDropOver As Boolean = False

    Private FlagLineMove As Boolean = False

    Private FlagThumbnailNotRefresh As Boolean = False
    Public FlagTextNotRefresh As Boolean = False

    Private mnuSubAlbum2(7) As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This holds five items, indexes 0 to 4; below it, RGB puts red in the low byte, so RGB(192,
    ''' 192, 192) gives 192 + 192*256 + 192*65536 = 12632256.
    ''' </summary>
    Private mnuPictureViewChange(4) As System.Windows.Forms.ToolStripMenuItem
    '画面背景色
    Private PageColor As Integer = RGB(192, 192, 192)

    Private FlagTabControl2Changed As Boolean = True

    ''' <summary>
    ''' InitializeComponent builds the designer controls, so it must run before any code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
