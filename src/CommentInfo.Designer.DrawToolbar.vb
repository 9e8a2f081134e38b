' Declares the control fields of the CommentInfo form as one part of its partial class. The fields
' are a row of ToolStripButtons split by separators, two ToolStripComboBoxes, three PictureBoxes,
' a status strip, a tooltip, a split container, and a tab control with two pages holding labels,
' buttons, a group box, radio buttons, panels and a list view. Each field is declared WithEvents,
' so methods anywhere in the partial class can bind to its events with Handles clauses. Every
' field stays Nothing until some code assigns it a control.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend fields are reachable from any code in the same assembly. Because of WithEvents,
    ''' assigning a new control to one of them moves any Handles-bound handlers from the old control
    ''' to the new one.
    ''' </summary>
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComboFontName2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComboFontSize2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 大括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 中括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左大括弧ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 直線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 矢印ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 長方形ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 楕円ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線吹き出しToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 横書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縦書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線の太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 線のスタイルToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 前面に移動ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 背面に移動ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents PicFontButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLineButton2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicBrushButton2 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ToolTip1 is a component rather than a control, and shows hint text for a control only after
    ''' SetToolTip links the two.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A SplitContainer holds two panels, Panel1 and Panel2, divided by a splitter the user can
    ''' drag.
    ''' </summary>
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' From here through btnExifCopy the fields are Public rather than Friend, so code in other
    ''' assemblies holding a CommentInfo instance can reach them too. Narrowing their access can
    ''' break any such callers.
    ''' </summary>
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnForBeforeComment As System.Windows.Forms.Button
    Public WithEvents btnForBeforeTitle As System.Windows.Forms.Button
    Public WithEvents btnAllPictureForPresentTitle As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OptGyokan1 As System.Windows.Forms.RadioButton
    Public WithEvents OptGyokan0 As System.Windows.Forms.RadioButton
    Public WithEvents PanelComment As System.Windows.Forms.Panel
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents btnExifCopy As System.Windows.Forms.Button
    Friend WithEvents PanelUnder As System.Windows.Forms.Panel
End Class
End Namespace
