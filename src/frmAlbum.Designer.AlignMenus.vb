' Declares part of the album form's controls as fields: menu items, toolbar buttons, a button,
' separators and a status label, all Friend so other code in the assembly can reach them. Because
' each is WithEvents, any handler whose Handles clause names one of these fields is attached when
' the field is assigned and detached when it is reassigned or set to Nothing. Every partial part
' of frmAlbum must name the same base class, so this part repeats Inherits Form.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Identifiers that mix Japanese text with a type suffix are ordinary VB identifiers; renaming
    ''' one means updating every Handles clause and reference that uses it.
    ''' </summary>
    Friend WithEvents 無効にする自動回転しないToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInputGroupName As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each name exists twice, with and without the HF prefix, as separate fields; a handler must
    ''' list both in its Handles clause to respond to either.
    ''' </summary>
    Friend WithEvents mnuGroupe3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ページToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum20 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Items with the same numeric suffix form a set, and changing one name without the others
    ''' breaks any handler that lists the whole set.
    ''' </summary>
    Friend WithEvents mnuPageMove3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward3 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator has no click behaviour of its own, so WithEvents here only matters if a
    ''' handler names it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アンドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These buttons are separate objects from the menu items above, so their Enabled states must
    ''' be set separately.
    ''' </summary>
    Friend WithEvents アンドゥToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Button and a ToolStripMenuItem raise Click with different sender types, so a handler
    ''' shared by both should not cast sender to just one of them.
    ''' </summary>
    Friend WithEvents btnAutoLevel As System.Windows.Forms.Button
    Friend WithEvents mnuAutoLevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Nothing in these declarations links parents to children; which item appears under which is
    ''' set by adding items to a DropDownItems collection.
    ''' </summary>
    Friend WithEvents mnuPicAlignV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMiddleVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomVSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottomVAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicAlignH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftHAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCenterHAllPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightHSelectedPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightHAllPic As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A status label only shows whatever text code assigns to it; nothing here gives it a value.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAllTextDelete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The uppercase L in PLus is part of the identifier, and every reference must use the same
    ''' name.
    ''' </summary>
    Friend WithEvents mnuPicturePLusObjectSave2 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
