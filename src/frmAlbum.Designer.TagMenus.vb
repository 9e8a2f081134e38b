' Declares, as part of the album form, the menu items, separators, buttons and one context menu
' used for tags, picture numbers, resizing and multi-picture commands. Every field is left Nothing
' here until other parts of the class assign it.
Namespace FreePhotomasterPro.NET
    Partial Class frmAlbum
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' As Friend WithEvents fields, reassigning any of them moves every Handles-clause handler
        ''' to the new object, and touching one before assignment throws NullReferenceException.
        ''' </summary>
        Friend WithEvents mnuMultiPicDelete As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' A ToolStripSeparator cannot be selected, so it only divides neighbouring items.
        ''' </summary>
        Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents MultiPic画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents MultiPic撮影日等の挿入削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents MultiPic撮影位置を表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicCopy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuExcludePicNumSetting As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuIncludePicNum As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuExcludePicNum As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' A single handler's Handles clause can list both a button's Click and a menu item's
        ''' Click.
        ''' </summary>
        Friend WithEvents btnAlbumResize As System.Windows.Forms.Button
        Friend WithEvents mnuAlbumResize As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumResizeShortCut1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumResizeShortCut2 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents btnTagRed As System.Windows.Forms.Button
        Friend WithEvents btnTagYellow As System.Windows.Forms.Button
        Friend WithEvents ToolStripMenuItem52 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuAlbumAddTagIndex As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumYellowTag As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumRedTag As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumTagCopy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumTagPaste As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumTagDelete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumDeleteThisTag As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumAllTagDelete As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' mnuPicTag pops up only once a control's ContextMenuStrip property points to it or it is
        ''' shown explicitly. The items below appear only after being added to some Items
        ''' collection.
        ''' </summary>
        Friend WithEvents mnuPicTag As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents mnuPicTagEdit As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagCopy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagPaste As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Renaming this field means updating every Handles clause and reference that names it,
        ''' because VB binds them by name at compile time.
        ''' </summary>
        Friend WithEvents mnuPcTagDelete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuDeleteThisPicTag As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAllPicTagDelete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagColor As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagYellow As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagRed As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagSize As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagStandardSize As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicTagSmallSize As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Despite its name, this field is typed ToolStripSeparator, so it lacks members such as
        ''' Checked or DropDownItems.
        ''' </summary>
        Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuAlbumPicTagCut As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAlbumTagCut As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem54 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuAllTagStandard As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAllTagSmall As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
        ''' <summary>
        ''' Menu order comes from the order items are added to a collection, not from declaration
        ''' order.
        ''' </summary>
        Friend WithEvents mnuMaxGroupNum As System.Windows.Forms.ToolStripMenuItem
    End Class
End Namespace
