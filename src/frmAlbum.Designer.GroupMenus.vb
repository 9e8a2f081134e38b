' Declares, as part of the album form, the fields that hold its context menus, their menu items
' and separators, and two matching sets of toolbar buttons. Each field stays Nothing until
' something assigns it. Because every field is WithEvents, any method whose Handles clause names
' one is attached to the object the field holds at that moment. If the field is assigned again,
' the method is moved over to the new object.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    Friend WithEvents アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム撮影位置を表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declaring a menu item next to a ContextMenuStrip does not place it in that menu; the menu
    ''' shows only what is in its Items collection.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 単ページ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 複ページ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 見開き表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' These generically named fields are ToolStripMenuItem and can raise Click, unlike the
    ''' generically named fields at ToolStripMenuItem49 and ToolStripMenuItem50, which are
    ''' separators.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前写真の豆図を貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コメント欄の行間隔ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コメント欄の配置を左右逆にするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 二行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These six buttons are Public rather than Friend, so code outside this assembly can reach
    ''' them through a form instance; the suffixes 2 and 3 only keep the two sets apart.
    ''' </summary>
    Public WithEvents 拡大ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 縮小ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 全体表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 拡大ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Public WithEvents 縮小ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Public WithEvents 全体表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAlbumGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGroupName As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators only divide the items around them; any Handles clause tied to one gets no Click
    ''' events.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGroupDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGroupShowOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumThumbNail As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The order of these declarations sets neither the order of items in this menu nor which of
    ''' them it contains.
    ''' </summary>
    Friend WithEvents mnuMultiPicSelect As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMultiPicCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicMoveForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicMoveBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMultiPictureView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicRotateLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicRotateRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicRotate180 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMultiPicInvertHorz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicInvertVert As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
