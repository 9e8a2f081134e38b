' Declares, for one part of the partial Thumbnail form class, control fields that its other parts
' share: menu items (most named for tags), one context menu strip, separators, a label and a
' button. Each field is WithEvents, so any method of the class can attach to its events with a
' Handles clause. Assigning a new object to such a field moves those handlers to the new object.
' Only declarations live here, and each field is Nothing until something assigns it.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend makes these fields reachable from any code in the same assembly, not just from this
    ''' form.
    ''' </summary>
    Friend WithEvents mnuAlbumDeleteThisTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumAllTagDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumTagCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumAddTagIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumYellowTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumRedTag As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnuPicTag is the only ContextMenuStrip declared here; the other Pic-tag entries are
    ''' ToolStripMenuItem fields.
    ''' </summary>
    Friend WithEvents mnuPicTag As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPicTagEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicTagCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicTagPaste As System.Windows.Forms.ToolStripMenuItem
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
    ''' A ToolStripSeparator draws a dividing line between neighbouring items rather than offering a
    ''' command of its own.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumPicTagCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumTagCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAllTagStandard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllTagSmall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMaxGroupNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10Group As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu15Group As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the Friend fields around it, LabelGroupName is Public, so code in other assemblies
    ''' can read it or replace it. A replacement label still receives the Handles-clause handlers
    ''' because the field is WithEvents.
    ''' </summary>
    Public WithEvents LabelGroupName As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFusen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddTagIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYellowTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRedTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTagCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTagCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTagPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTagDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteThisTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllTagDelete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem58 is a menu item, not a separator, even though similarly numbered names
    ''' nearby are separators.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem58 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit10 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This identifier uses non-ASCII letters, which Visual Basic accepts in names, so refer to it
    ''' exactly as written.
    ''' </summary>
    Friend WithEvents サポートSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPCInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumDataCompress As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' btnFlagReset is the only Button declared here.
    ''' </summary>
    Friend WithEvents btnFlagReset As System.Windows.Forms.Button
End Class
End Namespace
