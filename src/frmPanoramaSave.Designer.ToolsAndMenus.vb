' Declares, as part of the form class, the controls and components the form holds: a panel with
' picture boxes and scroll bars, a toolbar of buttons and separators, a timer, two context menus
' with their items, and labels, a text box and buttons. Every field is declared WithEvents, so
' methods of the class can bind to their events with Handles clauses. No field is assigned here,
' so each stays Nothing until something creates and assigns its control.
Namespace FreePhotomasterPro.NET
Partial Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PicCorner As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Unlike most fields here, which are Friend, both scroll bars are Public, so code outside the
    ''' assembly can reach them through a form instance.
    ''' </summary>
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Pict As System.Windows.Forms.PictureBox
    Public WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Because each toolbar button field is WithEvents, assigning a new instance to it moves any
    ''' Handles-bound handlers to that instance.
    ''' </summary>
    Friend WithEvents アンドゥToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リセットToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 左90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 画像のトリミングToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 範囲枠取り消しToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 回転角入力ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 任意形範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全体表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 投げ縄ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can use these controls
    ''' without marshaling calls.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents mnuTrimPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimUndo As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This second context menu is separate from mnuTrimPopup, so the two can be shown at different
    ''' times with different items.
    ''' </summary>
    Friend WithEvents mnuTrimPolygonPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuVertex2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択範囲枠非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its menu-item name, this field is typed as a separator.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Like btnClose, both save buttons are Public rather than Friend.
    ''' </summary>
    Public WithEvents btnThisFolderSave As System.Windows.Forms.Button
    Public WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 明るさコントラストガンマ補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents レベル補正ヒストグラムToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動レベル補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動コントラスト補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 黒つぶれ暗部補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
End Class
End Namespace
