' Declares, as fields of the CommentInfo form, the controls of a button panel, a vertical scroll
' bar and three context menus with their menu items and separators. Every field is WithEvents, so
' any method of the class whose Handles clause names a field is attached to that control's events.
' Assigning a new instance to a field detaches those handlers from the old object and attaches
' them to the new one. The Public fields can be reached from outside the assembly, the Friend ones
' only from inside it.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any caller can reassign a Public field, which moves the form's Handles-bound handlers to the
    ''' new control but does not add it to, or remove the old one from, the form's Controls
    ''' collection.
    ''' </summary>
    Public WithEvents btnPanel3 As System.Windows.Forms.Panel
    Public WithEvents btnDown As System.Windows.Forms.Button
    Public WithEvents btnMaximize As System.Windows.Forms.Button
    Public WithEvents btnMinimize As System.Windows.Forms.Button
    Public WithEvents btnMamezuOpenFile As System.Windows.Forms.Button
    Public WithEvents btnForBeforeMamezu As System.Windows.Forms.Button
    Public WithEvents lblMamezu As System.Windows.Forms.Label
    ''' <summary>
    ''' When the user drags this bar, its Value runs from Minimum to Maximum minus LargeChange plus
    ''' one. With Minimum 0, Maximum 100 and LargeChange 10, the highest reachable value is 91, not
    ''' 100.
    ''' </summary>
    Public WithEvents VScrollComment As System.Windows.Forms.VScrollBar
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents mnuMamezu2 As System.Windows.Forms.ContextMenuStrip

    Friend WithEvents 豆図ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A separator only draws a dividing line between the items on either side of it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 切り取りToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オートシェイプ貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 前写真の豆図を貼り付けF4キーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイルを指定して貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 拡大ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 縮小ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnUp As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip is shown either through a control's ContextMenuStrip property or by
    ''' calling its Show method, and a handler on its Opening event can cancel the display.
    ''' </summary>
    Friend WithEvents mnuPicEditShortCut As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuL90RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuR90RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu180RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateAngleInputShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLRInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUDInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicturePlusObjectCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPicDeleteShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSATUEIBI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFowardShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackwardShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCloseShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectPopUp As System.Windows.Forms.ContextMenuStrip
End Class
End Namespace
