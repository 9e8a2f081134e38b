' Declares, as fields of the CommentInfo form, its object-editing menu items, two context menus, a
' horizontal scroll bar, the comment text box, toolbar color buttons and a panel of ten
' line-weight picture boxes with ten labels. Each field is WithEvents, so any Handles clause in
' the class binds to whatever control the field currently holds. Nothing in this part creates a
' control, so each field stays Nothing until it is assigned.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replacing the object in a WithEvents field moves its Handles-bound handlers from the old
    ''' control to the new one, so a control should be swapped only through its field.
    ''' </summary>
    Friend WithEvents mnuAutoShape As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These numbered fields are separators that only divide groups of items and raise no useful
    ''' clicks.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuObjectCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToTopMostZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToBottomMostZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToTopZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToBottomZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuObjectFormat As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem23 is a clickable menu item, not a separator, despite its numbered name.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Public, unlike the Friend fields, makes this field reachable from outside the assembly.
    ''' </summary>
    Public WithEvents HScrollComment As System.Windows.Forms.HScrollBar
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuExifCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimCopyThisSize As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Typed as RichTextBoxEx, so handlers for this field see that class's events and members
    ''' rather than only the stock RichTextBox ones.
    ''' </summary>
    Friend WithEvents TextComment As FreePhotomasterPro.NET.RichTextBoxEx
    ''' <summary>
    ''' A split button raises a click on its main part and opens a drop-down from its arrow.
    ''' </summary>
    Friend WithEvents 塗りつぶしの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 線の色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents フォントの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 撮影日等の挿入削除ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Public WithEvents PanelLineWeight As System.Windows.Forms.Panel
    ''' <summary>
    ''' These are ten separate fields, not an array, so code that picks one weight by number must
    ''' map each index to its named field itself.
    ''' </summary>
    Public WithEvents LineWeight9 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight8 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight7 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight6 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight5 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight4 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight3 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight2 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight1 As System.Windows.Forms.PictureBox
    Public WithEvents LineWeight0 As System.Windows.Forms.PictureBox
    Public WithEvents lblName9 As System.Windows.Forms.Label
    Public WithEvents lblName8 As System.Windows.Forms.Label
    Public WithEvents lblName7 As System.Windows.Forms.Label
    Public WithEvents lblName6 As System.Windows.Forms.Label
    Public WithEvents lblName5 As System.Windows.Forms.Label
    Public WithEvents lblName4 As System.Windows.Forms.Label
    Public WithEvents lblName3 As System.Windows.Forms.Label
    Public WithEvents lblName2 As System.Windows.Forms.Label
    Public WithEvents lblName1 As System.Windows.Forms.Label
    Public WithEvents lblName0 As System.Windows.Forms.Label
End Class
End Namespace
