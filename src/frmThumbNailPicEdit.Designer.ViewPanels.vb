' Declares fields for a partial Windows Forms form class: menu entries and separators, a popup
' menu with its own entries, two image lists, two timers, and panels, labels, picture boxes,
' scroll bars and a text box. Every field is declared WithEvents, so any method of the class can
' handle its events through a Handles clause, and assigning a new control to a field moves those
' handlers to that control.
Namespace FreePhotomasterPro.NET
    Partial Class frmThumbNailPicEdit
        Inherits System.Windows.Forms.Form

        Friend WithEvents mnuPicturePaste As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' A ToolStripSeparator only draws a divider between neighbouring menu entries and raises
        ''' no command of its own.
        ''' </summary>
        Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuAllObjectSelect2 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPicObjectPaste As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents 画像トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCanvasShortCut As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
        ''' <summary>
        ''' A ContextMenuStrip is not a fixed menu bar; it opens as a popup, either when the user
        ''' right-clicks a control that has it as its ContextMenuStrip or when Show is called.
        ''' </summary>
        Friend WithEvents mnuTrimPolygonPopUp As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents mnuVertex2 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents 選択範囲枠非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents 選択範囲切り取りToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents 選択範囲コピーToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents 範囲内に貼り付けToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents 選択範囲消去ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents 境界線と塗り潰しToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' An ImageList holds its images by index or key and scales all of them to its one
        ''' ImageSize.
        ''' </summary>
        Friend WithEvents ImageListPenStyle As System.Windows.Forms.ImageList
        Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList
        ''' <summary>
        ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so Tick handlers can change
        ''' these controls directly without Invoke.
        ''' </summary>
        Friend WithEvents Timer2 As System.Windows.Forms.Timer
        Friend WithEvents Timer1 As System.Windows.Forms.Timer
        ''' <summary>
        ''' Unlike the Friend fields above, Public fields from here on can also be reached from
        ''' outside the assembly.
        ''' </summary>
        Public WithEvents BackPanel As System.Windows.Forms.Panel
        Public WithEvents PanelPoleWidth As System.Windows.Forms.Panel
        ''' <summary>
        ''' PoleWidth0 to PoleWidth6 and lblPoleWidthName0 to lblPoleWidthName6 are separate fields
        ''' rather than an array, so any loop over them needs its own list of them.
        ''' </summary>
        Public WithEvents lblPoleWidthName2 As System.Windows.Forms.Label
        Public WithEvents lblPoleWidthName4 As System.Windows.Forms.Label
        Public WithEvents PoleWidth6 As System.Windows.Forms.PictureBox
        Public WithEvents PoleWidth5 As System.Windows.Forms.PictureBox
        Public WithEvents lblPoleWidthName6 As System.Windows.Forms.Label
        Public WithEvents lblPoleWidthName5 As System.Windows.Forms.Label
        Public WithEvents lblPoleWidthName3 As System.Windows.Forms.Label
        Public WithEvents lblPoleWidthName1 As System.Windows.Forms.Label
        Public WithEvents lblPoleWidthName0 As System.Windows.Forms.Label
        Public WithEvents PoleWidth4 As System.Windows.Forms.PictureBox
        Public WithEvents PoleWidth0 As System.Windows.Forms.PictureBox
        Public WithEvents PoleWidth1 As System.Windows.Forms.PictureBox
        Public WithEvents PoleWidth2 As System.Windows.Forms.PictureBox
        Public WithEvents PoleWidth3 As System.Windows.Forms.PictureBox
        Public WithEvents YokoText As System.Windows.Forms.TextBox
        Friend WithEvents PanelCorner As System.Windows.Forms.Panel
        Friend WithEvents PicView As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' When the user moves these scroll bars, their Value stays between Minimum and Maximum
        ''' minus LargeChange plus one, not up to Maximum itself.
        ''' </summary>
        Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
        Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
        Public WithEvents PanelFontColor As System.Windows.Forms.Panel
        Public WithEvents PanelBrush As System.Windows.Forms.Panel
        Public WithEvents lblNoBrush As System.Windows.Forms.Label
    End Class
End Namespace
