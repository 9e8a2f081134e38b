' Declares the control and component fields of this form: a panel of five pen-style picture boxes,
' a panel of ten line-weight picture boxes, ten numbered labels, buttons, a progress bar panel,
' toolbar buttons, a tooltip, an image list and a context menu with its items. Every field is
' declared WithEvents, so a method in this class with a Handles clause naming a field is bound to
' whatever control that field currently holds. Reassigning a field moves those handlers to the new
' object. Each field is Nothing until a control is assigned to it.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"
    ''' <summary>
    ''' Public fields can be reached from outside this assembly, while the Friend fields below are
    ''' visible only within it.
    ''' </summary>
    Public WithEvents PanelPenStyle As System.Windows.Forms.Panel
    Public WithEvents PenStyle4 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle3 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle0 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle1 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle2 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The line-weight boxes are declared from 9 down to 0. Declaration order has no effect on
    ''' layout or z-order, which follow the order controls are added to their parent.
    ''' </summary>
    Public WithEvents PanelLineWeight As System.Windows.Forms.Panel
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
    ''' <summary>
    ''' These labels share the 0 to 9 suffix range of the line-weight boxes.
    ''' </summary>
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
    Friend WithEvents PanelUnder As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnDeleteAutoShape As System.Windows.Forms.Button
    Public WithEvents btnPanel2 As System.Windows.Forms.Panel
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PicBrushButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicFontButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Identifiers with Japanese characters are valid in Visual Basic and must be referenced
    ''' exactly as written.
    ''' </summary>
    Friend WithEvents 上書き保存ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 名前を付けて保存ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents アンドゥToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リセットToolStripButton4 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' ToolTip is a component rather than a control, and text is attached to each control
    ''' separately.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListPoleWidth As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A ContextMenuStrip appears on right-click only for controls whose ContextMenuStrip property
    ''' refers to it.
    ''' </summary>
    Friend WithEvents mnuTrimPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimCopyThisSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimCopyOrgSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲切り取りToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲に貼り付けToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲消去ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲の境界線と塗り潰しToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

#End Region
End Class
End Namespace
