' Declares, as WithEvents fields of the CommentInfo form, controls for pen styles, brush and font
' color panels, a progress bar, and a set of image-adjustment menu items and toolbar buttons.
' Because every field is WithEvents, methods elsewhere in the partial class can attach to their
' events through Handles clauses that name these fields. The declarations only reserve references:
' each field is Nothing until a control is assigned to it, so any handler or other code that uses
' a field must run after that assignment.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields such as this panel and its pen-style picture boxes can be reached from outside
    ''' the assembly, while the Friend fields are limited to it, so narrowing access would break
    ''' outside code that reads them.
    ''' </summary>
    Public WithEvents PanelPenStyle As System.Windows.Forms.Panel
    Public WithEvents PenStyle3 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle0 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle1 As System.Windows.Forms.PictureBox
    Public WithEvents PenStyle2 As System.Windows.Forms.PictureBox
    Public WithEvents PanelBrush As System.Windows.Forms.Panel
    Public WithEvents lblNoBrush As System.Windows.Forms.Label
    Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList
    Friend WithEvents ImageListPenStyle As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Renaming Timer1 or any other WithEvents field also means renaming it in every Handles clause
    ''' that refers to it, or those handlers stop compiling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuGroupe0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フリーフォーム閉合線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuVertex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PanelFontColor As System.Windows.Forms.Panel
    Friend WithEvents テキスト編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 切り取りToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' The separator fields among these menu items split undo, redo, reset and the tone and
    ''' sharpness commands into visual groups.
    ''' </summary>
    Friend WithEvents mnuPicArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnDo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReDo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHLSCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorBalance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLevelCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoLevelCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoContrastCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSharp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnSharpMask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharp1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharp2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBlur As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveNoize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicWrapUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像を写真枠一杯に拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Declaring ToolStrip4 and its buttons as fields does not add the buttons to its Items
    ''' collection; that has to be done separately for them to appear.
    ''' </summary>
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents アンドゥToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リセットToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
