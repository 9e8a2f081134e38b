' Declares the album form's event-capable controls: menu items, separators, page buttons, a label,
' toolbar buttons and a status label. Each field is WithEvents, so any method of the class whose
' Handles clause names it is attached to whatever control the field holds, and is moved to a new
' control when the field is reassigned. No field is created here, so each holds Nothing until
' something assigns it.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnu10Group As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu15Group As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Public, unlike the Friend fields around it, so code outside this assembly can also read or
    ''' replace the label. Replacing it moves its Handles-bound handlers to the new label.
    ''' </summary>
    Public WithEvents LabelGroupName As System.Windows.Forms.Label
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
    Friend WithEvents ToolStripMenuItem58 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureEdit10 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A separator is still a ToolStripItem, so declaring it WithEvents lets it take handlers for
    ''' item events such as Click.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' These are Button controls, not tool strip items, so they are placed in a Controls collection
    ''' rather than in a menu's item list.
    ''' </summary>
    Friend WithEvents btnPageIndicate As System.Windows.Forms.Button
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnForward As System.Windows.Forms.Button
    Friend WithEvents btnBackWard As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents mnuSelectedLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHeaderFooterEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Visual Basic accepts non-ASCII letters in identifiers as written. Renaming one means
    ''' changing every reference and Handles clause that names it.
    ''' </summary>
    Friend WithEvents ロゴマークToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ロゴマークToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPicInfoFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoShowChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit35 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripStatusLabel is the item type intended for a StatusStrip.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 写真の自動回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
