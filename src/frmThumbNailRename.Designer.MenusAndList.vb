' Declares the controls and components of the frmThumbNailRename form as WithEvents fields, so
' that Handles clauses anywhere in the partial class can bind event handlers to them by name. As
' class fields, they are shared by every method of the form. Nothing here creates them, so each
' holds Nothing until it is assigned, and code that reads one must run after that.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MenuStrip1, ToolStrip1 and StatusStrip1 only hold their items when those items are added to
    ''' their Items collections. Declaring the items here does not do that.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents 閉じるCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 編集EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 実行DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents PanelReName As System.Windows.Forms.Panel
    Friend WithEvents アンドウToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドウToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全ファイル名をリセットするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リネーム実行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Toolbar buttons are separate objects from the menu items. A handler meant for both must name
    ''' each one in its Handles clause.
    ''' </summary>
    Friend WithEvents アンドウToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドウToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全ファイル名をリセットするToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 実行ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnAllReset As System.Windows.Forms.Button
    Friend WithEvents btnThumbNailRefresh As System.Windows.Forms.Button
    Friend WithEvents btnAllSelect As System.Windows.Forms.Button
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    ''' <summary>
    ''' A ToolTip shows text for other controls only after SetToolTip has been called for each
    ''' control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' An ImageList can supply item images to a ListView through its SmallImageList or
    ''' LargeImageList property.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PicThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents CheckPreview As System.Windows.Forms.CheckBox
    Friend WithEvents CheckFileNameResetEnable As System.Windows.Forms.CheckBox
    Friend WithEvents btnAllFileNameReset As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread at each Interval, and only while Enabled
    ''' is True.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons that share a parent container uncheck one another automatically.
    ''' </summary>
    Friend WithEvents OptAllSelect As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelect As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllReset As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click only for controls whose ContextMenuStrip property is
    ''' set to it.
    ''' </summary>
    Friend WithEvents mnuReNameShow As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPic As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
