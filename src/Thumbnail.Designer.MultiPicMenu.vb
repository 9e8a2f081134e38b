' Declares the controls behind the Thumbnail form's multi-picture and album menus as fields of the
' partial class: menu items, separators, buttons and one context menu strip. Every field is Friend
' WithEvents, so any method in the class whose Handles clause names a field is attached when a
' control is assigned to that field. It is detached again when the field is reassigned or set to
' Nothing. The fields start as Nothing, so the controls must be created and assigned before their
' events can fire or their properties can be read.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls directly, so renaming
    ''' or retyping a field can break callers outside this class as well as its Handles clauses.
    ''' </summary>
    Friend WithEvents mnuGroupDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupCopy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its menu-item-style name, this field is typed as a ToolStripSeparator, so it only
    ''' draws a divider and cannot be cast to ToolStripMenuItem.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGroupShowOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumThumbNail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイル名の一括リネームMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Handles clause on this button follows whichever Button instance the field currently holds,
    ''' not the first one assigned.
    ''' </summary>
    Friend WithEvents btnReName As System.Windows.Forms.Button
    Friend WithEvents mnuThumbNailReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the only ContextMenuStrip declared here. Declaration order does not put the
    ''' mnuMultiPic items into it; they appear only once they are added to its Items collection.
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
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMultiPicInvertHorz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicInvertVert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPicDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MultiPic画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiPic撮影日等の挿入削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiPic撮影位置を表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcludePicNumSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIncludePicNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcludePicNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAlbumFolderSearch As System.Windows.Forms.Button
    Friend WithEvents btnAlbumResize As System.Windows.Forms.Button
    Friend WithEvents mnuAlbumResize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumResizeShortCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumResizeShortCut1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTagRed As System.Windows.Forms.Button
    Friend WithEvents btnTagYellow As System.Windows.Forms.Button
    ''' <summary>
    ''' This is also a separator despite its numbered menu-item name.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumTagPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumTagDelete As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
