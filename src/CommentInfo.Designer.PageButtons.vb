' Declares the controls of the CommentInfo form as WithEvents fields, so event handlers with
' Handles clauses in other parts of this partial class attach automatically. The fields hold only
' Nothing until code assigns controls to them.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields can be read and replaced from any assembly, while the Friend fields below are
    ''' limited to this assembly. Assigning a new control to a WithEvents field detaches handlers
    ''' from the old control and attaches them to the new one.
    ''' </summary>
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents chkDeleteTitleComment As System.Windows.Forms.CheckBox
    Public WithEvents chkDeleteObject As System.Windows.Forms.CheckBox
    Public WithEvents btnThisPic As System.Windows.Forms.Button
    Public WithEvents btnAllPage As System.Windows.Forms.Button
    Public WithEvents btnPanel2 As System.Windows.Forms.Panel
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnPanel1 As System.Windows.Forms.Panel
    Public WithEvents btnForward As System.Windows.Forms.Button
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents btnLast As System.Windows.Forms.Button
    Public WithEvents btnFirst As System.Windows.Forms.Button
    Public WithEvents LabelPageNum As System.Windows.Forms.Label
    ''' <summary>
    ''' The menu items and separators below take effect only once they are added to this
    ''' ContextMenuStrip's Items collection and the strip is attached to a control.
    ''' </summary>
    Friend WithEvents mnuTextEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBeforeTC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllPictureForPresentTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAllTextSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegWordChangeGroupe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' without Invoke.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents BackPanel As System.Windows.Forms.Panel
    Friend WithEvents PanelCorner As System.Windows.Forms.Panel
    Friend WithEvents PicView As System.Windows.Forms.PictureBox
    Public WithEvents lblKUHAKU As System.Windows.Forms.Label
    ''' <summary>
    ''' A PictureBox does not scroll its image by itself, so moving the view with these bars depends
    ''' on handlers for their Scroll or ValueChanged events.
    ''' </summary>
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' ToolStripStatusLabel items appear only when placed in a StatusStrip's Items collection.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ExMamezuPanel As System.Windows.Forms.Panel
    Public WithEvents lblNoMamezu As System.Windows.Forms.Label
End Class
End Namespace
