' Holds part of the Thumbnail form's control references: menu items, separators, two buttons,
' toolbar buttons and two context menus. Every field is declared WithEvents, so any method of the
' class with a matching Handles clause is hooked to a control's events when the control is
' assigned to the field, and unhooked when the field is reassigned. Until assigned, each field is
' Nothing.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend visibility lets code elsewhere in the same assembly reach these items, but not code
    ''' outside it.
    ''' </summary>
    Friend WithEvents アルバム写真欄の形状縦横比変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム撮影日等の挿入削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its item-style name this is a ToolStripSeparator, so a loop that casts every menu
    ''' entry to ToolStripMenuItem has to skip it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム撮影位置を表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム写真の並び替えToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ショートカットキーの設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サムネイル表示モードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' As a ContextMenuStrip this is its own popup rather than an entry in a menu bar, and its
    ''' items appear only while it is open.
    ''' </summary>
    Friend WithEvents mnuThumbnailMode As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents サムネイル表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents カタログ表示1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents カタログ表示2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リスト表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ページビュー表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ページビュー表示段数ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 三段表示TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 五段表示FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSync As System.Windows.Forms.Button
    Friend WithEvents btnThumbAdded As System.Windows.Forms.Button
    Friend WithEvents アルバム追加済チェックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前写真の豆図を貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コメント欄の行間隔ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コメント欄の配置を左右逆にするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 名前の変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 二行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These six toolbar buttons are Public, unlike the other fields, so code outside the assembly
    ''' can also reach them; renaming or removing them can break such callers.
    ''' </summary>
    Public WithEvents 拡大ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 縮小ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 全体表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Public WithEvents 拡大ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Public WithEvents 縮小ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Public WithEvents 全体表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' This is the form's second ContextMenuStrip, declared with its item mnuGroupName and a
    ''' separator.
    ''' </summary>
    Friend WithEvents mnuAlbumGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGroupName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem49 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
