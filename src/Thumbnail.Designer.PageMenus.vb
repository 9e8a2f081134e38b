' Declares the Thumbnail form's menu items, separators, panels, a label, a timer, a button and
' check boxes as WithEvents fields. Each field is Nothing until an instance is assigned to it.
' Only then can methods declared with Handles on it receive its events, and reading a member of it
' earlier throws a NullReferenceException.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because these are WithEvents, assigning a new ToolStripMenuItem to a field detaches
    ''' Handles-bound methods from the old instance and attaches them to the new one, so replacing
    ''' an item at run time keeps its click wiring.
    ''' </summary>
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
    ''' These two are Public rather than Friend, so unlike every other field here they can be
    ''' reached from code outside this assembly.
    ''' </summary>
    Public WithEvents PageBackPanel As System.Windows.Forms.Panel
    Public WithEvents LabelAlbumData As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptionSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTempFolderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPhotomasterHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ホームページにＧＯToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllCTSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllHFSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アルバム欄詳細表示ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread through the message loop, so its handlers
    ''' can touch the form's controls directly, and it fires only while Enabled is True and messages
    ''' are being pumped.
    ''' </summary>
    Friend WithEvents BackUpTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents バックアップ設定アルバムToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These suffixed items are separate instances from their unsuffixed counterparts, since a
    ''' ToolStripItem has only one owning strip at a time. Showing a command in two menus therefore
    ''' takes two items, each needing its own handler binding.
    ''' </summary>
    Friend WithEvents mnuPageMove2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPageMove As System.Windows.Forms.Button
    Friend WithEvents PanelThumbNailMode As System.Windows.Forms.Panel
    ''' <summary>
    ''' CheckedChanged fires whenever Checked changes, including when code sets it, so any handler
    ''' on these check boxes also runs for programmatic updates and not only for user clicks.
    ''' </summary>
    Friend WithEvents CheckThumbNailMode4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckThumbNailMode3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckThumbNailMode2 As System.Windows.Forms.CheckBox
End Class
End Namespace
