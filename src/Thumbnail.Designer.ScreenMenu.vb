' Declares part of the Thumbnail form's fields: menu items, two popup context menus and separator
' entries, all typed from System.Windows.Forms and declared Friend WithEvents. Because they are
' WithEvents, any method of the class can bind to their events with a Handles clause, and
' assigning a new object to a field moves those bindings to it. Nothing here creates or arranges
' the controls, so each field holds Nothing until it is assigned. Every partial declaration of
' Thumbnail must agree with the Form base class named here.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these items, not only this form.
    ''' </summary>
    Friend WithEvents 画面ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ContextMenuStrip shows only when it is attached to a control's ContextMenuStrip property
    ''' or shown explicitly, unlike the ToolStripMenuItem fields around it.
    ''' </summary>
    Friend WithEvents mnuScreenMode As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' These numbered items share one type and differ only by name, so a single handler could list
    ''' them all in one Handles clause.
    ''' </summary>
    Friend WithEvents 画面モード1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画面モード7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダ欄表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サムネイル欄表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム欄表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents お気に入りフォルダ欄表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents お気に入りフォルダに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 登録フォルダの表示移動削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator draws a dividing line between neighbouring entries once it is placed in
    ''' a menu.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フォルダ内画像枚数表示非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダの名前変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新規フォルダの作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フォルダの表示更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダの削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイル画像の表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サムネイルExif撮影情報表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サムネイルクリップボードにコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイル撮影位置の表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サムネイルフォルダ内画像の一括リサイズToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the second popup menu declared here, separate from mnuScreenMode.
    ''' </summary>
    Friend WithEvents mnuDisplayMode As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 単ページ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 複ページ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 見開き表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示モードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アルバム欄一覧表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem46 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
