' Declares, as one part of the partial form class, the form's menu items, separators, a context
' menu strip, a buffer panel, a tab control with ten tab pages, scroll bars and a thumbnail detail
' picture box. Every field is Friend and WithEvents, so other code in the assembly can reach these
' controls, and handlers anywhere in the class can bind to them with Handles clauses. The fields
' stay Nothing until assigned, so any code using them relies on that assignment having run first.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuPictureViewChange4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new item moves any Handles-bound handlers
    ''' from the old item to the new one.
    ''' </summary>
    Friend WithEvents mnuPicMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicMoveForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicMoveBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1ColShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3ColShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu5ColShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailBigger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailSmaller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuColWidthBigger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColWidthSmaller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSearchAndReplace As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This button is a separate field from mnuSearchAndReplace, so it needs its own Handles entry
    ''' to share a handler with it.
    ''' </summary>
    Friend WithEvents 検索と置換ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPageMove4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSinglePageForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSinglePageBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPageDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' mnuMultiPicSelect is a ContextMenuStrip, not a menu item, so it is shown by attaching it to
    ''' a control rather than by nesting it in a menu.
    ''' </summary>
    Friend WithEvents mnuMultiPicSelect As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMultiPicForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelBuffer As System.Windows.Forms.Panel
    ''' <summary>
    ''' TabControl2 is typed as CustomTabControl, not the standard TabControl.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.CustomTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Declaring these fields after TabPage1 does not place them on it; each control's parent is
    ''' set only where it is added to a container.
    ''' </summary>
    Friend WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Friend WithEvents picThumbNailDetail As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Like every WithEvents field here, these raise no handled events until an instance is
    ''' assigned.
    ''' </summary>
    Friend WithEvents mnuPictureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicCut As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
