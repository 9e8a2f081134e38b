' Declares, for one part of the partial Thumbnail form class, the WinForms controls behind its
' drop-down menus, three context menus, two scroll bars, a check box, a button and a timer. Every
' field is WithEvents, so a method anywhere in the class whose Handles clause names the field is
' attached to whatever control the field holds, and is detached when the field is reassigned.
' Until a field is assigned, it is Nothing and raises no events.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A split button raises ButtonClick for its main face, separately from the Click events of the
    ''' drop-down items it hosts.
    ''' </summary>
    Friend WithEvents 枠線の色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    ''' <summary>
    ''' The numeric suffixes 0 to 7 give each entry in this group a position, and slot 4 is the
    ''' separator ToolStripMenuItem4, so the clickable indices are not contiguous.
    ''' </summary>
    Friend WithEvents mnuNewAlbum0新規アルバムを作成 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum1アルバムを開く As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum2アルバムを上書き保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum3アルバムを名前を付けて保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNewAlbum5アルバムを印刷プレビュー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum6アルバムを印刷 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewAlbum7アルバムをExcel保存 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSplitAlbum0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSplitAlbum1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnThumbNailMinimize As System.Windows.Forms.Button
    Friend WithEvents mnuAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSorting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem0名前順 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem1撮影日順 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem2更新日順 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem3サイズ順 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem4拡張子順 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortItem5ソートなし As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSortMethod As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnuByInc and mnuByDec are two independent items, and nothing here makes them exclusive, so
    ''' handlers must switch their check states.
    ''' </summary>
    Friend WithEvents mnuByInc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuByDec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBigger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSmaller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuThumbnailPrint As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A user dragging the thumb reaches at most Maximum minus LargeChange plus one, so with
    ''' Maximum 100 and LargeChange 10 the Value stops at 91.
    ''' </summary>
    Friend WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Friend WithEvents mnuFolderEdit As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Suffix 1 is skipped because the separator ToolStripMenuItem10 sits between entries 0 and 2,
    ''' and the favorites group below follows the same pattern with ToolStripMenuItem11.
    ''' </summary>
    Friend WithEvents mnuFolderSetting0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFolderSetting2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSetting3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSetting4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderSetting5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckShowPicNum As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFavoriteList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFavoriteEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFavoriteEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFavoriteEdit3 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem13 is a clickable menu item, unlike the similarly named separators.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Forms Timer raises Tick on the UI thread, so its handler can touch these controls directly
    ''' but blocks the interface while it runs.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents VScroll2 As System.Windows.Forms.VScrollBar
    Friend WithEvents レイアウト変更ToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ContextMenuStrip appears on right-click only after it is assigned to a control's
    ''' ContextMenuStrip property or opened with Show.
    ''' </summary>
    Friend WithEvents mnuPage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPageEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEdit1 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
