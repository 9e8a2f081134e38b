' Declares the menu bar, menu entries, dividers and toolbar buttons of a Windows Forms window as
' fields of a partial Form class, so that every other part of the same class can reach them. Each
' field is Friend WithEvents. Methods can therefore attach to its events with Handles clauses, and
' those handlers follow the field when it is set to a new object. The fields start as Nothing, and
' nothing here creates, arranges or configures them.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで必要です。"
    ''' <summary>
    ''' A ToolStripMenuItem appears in this menu bar only after it is added to the bar's Items or to
    ''' another item's DropDownItems.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuL90rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuR90Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu180Rotate As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators only draw a dividing line between neighbouring entries. They carry no command of
    ''' their own.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRotateAngleInput As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field is declared as a separator even though its name resembles a menu item, so it
    ''' cannot be used where a ToolStripMenuItem is expected.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLRInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUDInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アンドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リセットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPictureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicturePlusObjectCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicturePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllObjectSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdgeTrim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCanvas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHLSCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorBalance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLevelCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoLevelCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoContrastCorrect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnSharpMask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharp1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharp2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBlur As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveNoize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents モザイク処理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This toolbar is separate from MenuStrip1. Its buttons have no drop-down list, unlike the
    ''' menu items above.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents 左90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 回転角入力ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 左右反転ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Friend access exposes these controls to any code in the same assembly, not only to this
    ''' form.
    ''' </summary>
    Friend WithEvents 上下反転ToolStripButton1 As System.Windows.Forms.ToolStripButton
#End Region
End Class
End Namespace
