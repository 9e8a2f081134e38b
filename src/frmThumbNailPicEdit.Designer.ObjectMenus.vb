' Declares the Friend WithEvents control fields for the form class frmThumbNailPicEdit: two
' toolbar buttons, a status strip with seven labels, and two context menus with their menu items
' and separators. Being WithEvents, each field lets methods in any partial part of the class
' handle its control's events through Handles clauses, while Friend lets code in the same assembly
' reach the controls. Each field is Nothing until an instance is assigned, and a Handles-based
' handler fires only once its field holds one.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a new button to a WithEvents field detaches Handles-based handlers from the old
    ''' instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents ノイズ除去ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents モザイク処理ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' The order of these declarations does not set the order the labels show in the strip; that
    ''' comes from the order they are added to its Items collection.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A ContextMenuStrip shows only when it is attached to a control's ContextMenuStrip property
    ''' or opened by a Show call.
    ''' </summary>
    Friend WithEvents mnuObjectPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAutoShape As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators get fields like the menu items do, so code can still reach them, for example to
    ''' hide one.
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
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declaring a field near mnuObjectPopUp or near this menu does not put its item in that menu;
    ''' an item belongs to whichever strip's Items collection it is added to.
    ''' </summary>
    Friend WithEvents mnuPicEditShortCut As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuL90RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuR90RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu180RotateShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateAngleInputShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLRInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUDInvertShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicturePlusObjectCopy As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
