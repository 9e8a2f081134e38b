' Holds the WithEvents control fields of the CommentInfo form: menu items, separators, toolbar
' buttons, a context menu, a text box, a picture box and a button for sizing, edge trimming,
' blackboard editing and z-order, mosaic and slideshow commands. No behaviour lives here. The
' fields name the controls so the rest of the class can reach them and attach handlers. Because
' each field is WithEvents, a Handles clause on a field follows whatever control the field holds,
' so assigning a new control moves those handlers to it.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuSmaller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBigger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdgeTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotatedString As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasureRegrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 電子黒板ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Public rather than Friend, so code outside the assembly can read or replace this text box
    ''' through a CommentInfo instance.
    ''' </summary>
    Public WithEvents YokoText As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A ContextMenuStrip rather than a menu item, so it works as a standalone popup that a control
    ''' shows on right-click once it is assigned to that control's ContextMenuStrip property.
    ''' </summary>
    Friend WithEvents mnuBKBoard As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 電子黒板ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBKBoardSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBKBoardCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBKBoardCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBKBoardDelete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared as a ToolStripSeparator despite its menu-item name, so it only draws a dividing
    ''' line and can't be selected as a command.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBKBoardZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最前面へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最背面へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前面へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 背面へ移動BToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOthers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 撮影日等の挿入ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 電子黒板EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 単語登録リストWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 電子黒板ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBKBoadClipBoardCopy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Public like YokoText, so this picture box is also reachable from outside the assembly.
    ''' </summary>
    Public WithEvents PenStyle4 As System.Windows.Forms.PictureBox
    Public WithEvents btnAddGPSData As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents モザイク処理ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents モザイク処理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The slideshow has a parent menu item with forward, backward, halt and setting entries, and
    ''' separate toolbar buttons for forward and backward.
    ''' </summary>
    Friend WithEvents mnuSlideShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlideShowForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlideShowBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlideShowHalt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlideShowSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents スライドショー前方ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents スライドショー後方ToolStripButton1 As System.Windows.Forms.ToolStripButton
End Class
End Namespace
