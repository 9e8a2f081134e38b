' Declares part of the Thumbnail form's control fields: buttons, tool strip menu items, separators
' and tool strip buttons, all as WithEvents members of a Form subclass. WithEvents makes each
' field a property, so any Handles clause in the class binds to whichever control is currently
' assigned, and assigning a new control moves those handlers to it. Every field starts as Nothing,
' because nothing here creates or places the controls, so each must be assigned before use. Most
' of the fields are Friend, which makes them visible across the assembly.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are ordinary Button fields. A click reaches code only through a Handles clause that
    ''' names the field or through an explicit AddHandler.
    ''' </summary>
    Friend WithEvents btnPageIndicate As System.Windows.Forms.Button
    Friend WithEvents PanelButton3 As System.Windows.Forms.Panel
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnForward As System.Windows.Forms.Button
    Friend WithEvents btnBackWard As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    ''' <summary>
    ''' Separators carry no commands and only draw dividers between menu groups. Where a divider
    ''' appears depends on the separator's position in a menu's item collection, not on its numbered
    ''' name.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPhotomasterViewerDownLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem55 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents パノラマ写真の作成2点指示法ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMakePanorama As System.Windows.Forms.Button
    Friend WithEvents パノラマ写真の作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ページToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem56 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 撮影位置図の自動作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム撮影位置図の自動作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' This is the only Public field here, so code outside the assembly can read or replace this
    ''' button. Replacing it through the WithEvents property re-binds any Handles-based handlers to
    ''' the new button.
    ''' </summary>
    Public WithEvents btnMakeGPSThumbNail As System.Windows.Forms.Button
    Friend WithEvents 問い合わせメールToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFromCamera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem59 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettingFileReadWrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettingFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettingFileRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem60 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlbumFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHeaderFooterEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem61 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' This is a ToolStripButton rather than a menu item, so it sits directly on a tool strip and
    ''' raises Click without opening a drop-down.
    ''' </summary>
    Friend WithEvents ロゴマークToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ロゴマークToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
End Namespace
