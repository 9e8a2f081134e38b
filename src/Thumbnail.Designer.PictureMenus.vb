' Declares the Friend WithEvents fields of the Thumbnail form class for one toolbar button, three
' ContextMenuStrip menus, and many menu items and separators. Because the fields are WithEvents,
' any method in the class whose Handles clause names one of them is attached to that object's
' events. Assigning a new object to a field moves that wiring to the new object. Each field is
' Nothing until an instance is assigned, so handlers and other code that use the fields rely on
' the form having built them first.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unlike the menu items declared below, this is a ToolStripButton, so it appears directly on a
    ''' ToolStrip rather than inside a drop-down.
    ''' </summary>
    Friend WithEvents 撮影日等の挿入削除ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ContextMenuStrip shows only when it is set as a control's ContextMenuStrip or opened with
    ''' Show. The item fields that follow are separate fields and are not attached to this menu
    ''' merely by being declared after it.
    ''' </summary>
    Friend WithEvents mnuMamezu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMamezuEdit20 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its name, this field is a ToolStripSeparator, so it shows a divider line and does
    ''' not carry a command. The same holds for the other ToolStripMenuItemNN fields.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 豆図切り取りToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 豆図貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit210 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit211 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit213 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit214 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Number suffixes such as H0 to H2 are only part of the names. Nothing here puts the items in
    ''' an array or gives them an order, so code must refer to each field by name.
    ''' </summary>
    Friend WithEvents mnuMamezuArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuAlignH0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuAlignH1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuAlignH2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' WithEvents requires a class or interface type, so the TV type of this field has to be one of
    ''' those for the declaration to compile.
    ''' </summary>
    Friend WithEvents Tv2 As TV
    Friend WithEvents mnuThumbNailPopUp5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumDataEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAlbumDataRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumDataSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumDataDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumDataNameChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicture As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPictureEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureEdit5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripSeparator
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
    ''' Removing this item from a menu's Items collection does not set this field to Nothing. The
    ''' Handles wiring stays until a different object is assigned to the field.
    ''' </summary>
    Friend WithEvents mnuTurnPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageInsertForward As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
