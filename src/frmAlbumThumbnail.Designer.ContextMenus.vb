' Declares the controls of the album thumbnail form as fields: a status strip with a progress bar
' and two text labels, a toolbar, and two context menus, one for pictures and one for page
' editing. Every field is Friend WithEvents, so code in the same assembly can reach it, and any
' handler declared with a Handles clause on it follows whatever instance the field holds. Nothing
' here creates or arranges the controls, and each field stays Nothing until an instance is
' assigned.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The progress bar and both labels are typed as ToolStrip items, so they show only inside a
    ''' strip's Items collection, not directly on the form.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' mnuPicture is a ContextMenuStrip, and the menu item fields after it are separate objects. An
    ''' item appears in it only once it is added to its Items or to a parent item's DropDownItems.
    ''' </summary>
    Friend WithEvents mnuPicture As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPictureEdit0 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem33 and the other ToolStripMenuItemNN fields are typed as ToolStripSeparator
    ''' despite their names. They draw dividing lines, cannot be selected, and a DirectCast of one
    ''' to ToolStripMenuItem throws InvalidCastException.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureEdit4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureEdit9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureChange4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureChange5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureAttribute0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureAttribute4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Assigning a new item to a WithEvents field such as mnuTurnPage detaches its Handles-bound
    ''' handlers from the old item and attaches them to the new one.
    ''' </summary>
    Friend WithEvents mnuTurnPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPageInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsertForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsertBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLayoutChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayoutChange0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayoutChange1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectedLayoutChange3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayoutChange4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumDisplay As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The mnuPageEdit items are declared apart from the similarly named cut, paste and insert
    ''' items under mnuPicture. Each is its own object with its own Click event and Enabled state,
    ''' so changing one leaves its counterpart as it was.
    ''' </summary>
    Friend WithEvents mnuPageEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPageEditCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePasteForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePasteBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEditInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEditInsertForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEditInsertBackward As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnuSinglePageEditDelete has no counterpart among the items declared for mnuPicture.
    ''' </summary>
    Friend WithEvents mnuSinglePageEditDelete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStrip1 is declared last, but declaration order sets neither layout nor z-order. Docking
    ''' follows the order in which controls are added to the form's Controls collection.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip

End Class
End Namespace
