' Holds the album form's event-bound controls for page moving, cutting, copying and pasting,
' picture sorting, search and replace, text and comment settings, a page slide timer and the page
' display mode choice. Every field is Friend WithEvents, so a frmAlbum method whose Handles clause
' names a field is attached to whatever instance the field holds, and assigning a new instance
' moves those handlers over to it. The page commands come in two parallel sets of menu items, so
' each handler bound to one set has a matching field in the other.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMamezuAlignH1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuAlignH2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Two toolbar buttons share this name stem and differ only by suffix; they are separate
    ''' instances, so each needs its own Handles entry or handler.
    ''' </summary>
    Friend WithEvents アルバム欄詳細表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAllCTSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllHFSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' First set of page commands: move, cut, copy and paste, with paste split into forward and
    ''' backward entries.
    ''' </summary>
    Friend WithEvents mnuPageMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Second set, one field per entry of the first set, distinguished only by the trailing 2.
    ''' </summary>
    Friend WithEvents mnuPageMove2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPageMove As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム欄詳細表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommentAlign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicReSetSelect As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may change these controls
    ''' directly. It ticks only while Enabled is set.
    ''' </summary>
    Friend WithEvents TimerPageSlideView As System.Windows.Forms.Timer
    Friend WithEvents mnuTextSetting210 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting212 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting211 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPictureSort As System.Windows.Forms.Button
    Friend WithEvents btnSearchAndReplace As System.Windows.Forms.Button
    Friend WithEvents mnuPageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCopy2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Like the paired toolbar buttons above, these two are distinct controls with separate events.
    ''' </summary>
    Friend WithEvents RegWordListToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RegWordListToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A context menu appears only when shown explicitly or when assigned to a control's
    ''' ContextMenuStrip property.
    ''' </summary>
    Friend WithEvents mnuDisplayMode As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' The three display mode items below are the entries of this context menu.
    ''' </summary>
    Friend WithEvents mnuSinglePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSingle_DoublePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoublePage As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
