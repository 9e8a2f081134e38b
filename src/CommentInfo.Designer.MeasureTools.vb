' Holds the control fields for one part of the partial CommentInfo form: numbered pole-width
' picture boxes and labels, a toolbar and its buttons, menu and context-menu items, separators, a
' status label and a plain button. Every field is declared WithEvents. A handler in the class that
' names one of these fields in a Handles clause is therefore bound to whatever control the field
' holds. Each field is Nothing until a control is assigned, and assigning a different control
' moves those handlers to it.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The pole-width labels and picture boxes are Public, so code outside the assembly can reach
    ''' them. The Friend fields further down are visible only inside the assembly.
    ''' </summary>
    Public WithEvents lblPoleWidthName2 As System.Windows.Forms.Label
    Public WithEvents lblPoleWidthName4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The PoleWidth boxes and lblPoleWidthName labels each use the suffixes 0 through 6, but they
    ''' are declared out of order. Field order has no effect at run time, so a box and its label
    ''' match only by their shared suffix.
    ''' </summary>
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
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents 寸法作図ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 測量ポールToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 支柱の幅ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextTitle As RichTextBoxEx
    Friend WithEvents mnuAutoShapeReGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 引き出し線ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 赤白帯距離スケールToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuMeasureSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeMeasure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakePole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakePoleLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeLead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWhatsMeasure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 文字入力ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線水平ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線垂直ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線全消去ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線の設定ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' mnuAddLine is a ContextMenuStrip, which is a menu container. The fields around it are single
    ''' ToolStripMenuItem entries.
    ''' </summary>
    Friend WithEvents mnuAddLine As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteAddLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddLineSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 画像サイズ縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 画像サイズ拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 画像のトリミングToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' btnPicSizeChange is an ordinary Button rather than a ToolStrip item, so its events come from
    ''' the Control class, not from ToolStripItem.
    ''' </summary>
    Friend WithEvents btnPicSizeChange As System.Windows.Forms.Button
    Friend WithEvents 補助線の表示非表示ToolStripButton5 As System.Windows.Forms.ToolStripButton
End Class
End Namespace
