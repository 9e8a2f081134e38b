' Holds the form's references to its pop-up menus, buttons and line-weight picker controls, each
' declared WithEvents. The fields start as Nothing. Once a control is stored in one, any method of
' the class with a matching Handles clause is hooked to that control's events, and storing a
' different instance unhooks the old control and hooks the new one. Friend members are reachable
' only within the assembly, while the Public ones can be reached by any caller holding the form.
Namespace FreePhotomasterPro.NET
Partial Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    Friend WithEvents 背面に移動ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents btnPicPaste As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    ''' <summary>
    ''' The menu item and separator fields below are plain references, so an item shows in this menu
    ''' only once it is added to its Items or to a parent item's DropDownItems.
    ''' </summary>
    Friend WithEvents mnuObjectPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAutoShape As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Named like a menu item but typed as ToolStripSeparator, so code treating it as a
    ''' ToolStripMenuItem, such as reading Checked, would not compile.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuObjectCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVertex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoShapeGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoShapeUnGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoShapeReGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToTopMostZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToBottomMostZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToTopZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveToBottomZorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuObjectFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasureRegrouping As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the numbered separators around it, this numbered field is a real ToolStripMenuItem.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A second context menu strip. A ToolStripItem instance can belong to only one owner at a
    ''' time, so the same item cannot appear in both menus.
    ''' </summary>
    Friend WithEvents mnuBKBoard As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 電子黒板ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicturePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' From here on the fields are Public rather than Friend, so code outside the assembly can read
    ''' or replace them, and replacing one also rewires its WithEvents handlers.
    ''' </summary>
    Public WithEvents PanelBrush As System.Windows.Forms.Panel
    Public WithEvents lblNoBrush As System.Windows.Forms.Label
    Public WithEvents PanelLineWeight As System.Windows.Forms.Panel
    ''' <summary>
    ''' Ten picture boxes, numbered 9 down to 0. The digit exists only in the field name, so code
    ''' that picks one by number must map that number to the field itself.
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
    ''' <summary>
    ''' The labels here run from 9 down to 4, six in all.
    ''' </summary>
    Public WithEvents lblName9 As System.Windows.Forms.Label
    Public WithEvents lblName8 As System.Windows.Forms.Label
    Public WithEvents lblName7 As System.Windows.Forms.Label
    Public WithEvents lblName6 As System.Windows.Forms.Label
    Public WithEvents lblName5 As System.Windows.Forms.Label
    Public WithEvents lblName4 As System.Windows.Forms.Label
End Class
End Namespace
