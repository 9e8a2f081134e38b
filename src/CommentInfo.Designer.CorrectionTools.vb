' Declares controls of a Windows Forms form as fields: toolbar buttons, separators, menu items, a
' context menu strip, an image list and a panel. Each field is declared WithEvents, so methods
' elsewhere in the partial class can handle its events with Handles clauses. Those handlers attach
' only once an instance is assigned to the field. Until then the field is Nothing and no handler
' runs.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend lets any code in the assembly reach these buttons. Because of WithEvents, assigning a
    ''' new button to the field unhooks Handles-based handlers from the old instance and hooks them
    ''' to the new one.
    ''' </summary>
    Friend WithEvents 明るさコントラストガンマ補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 色相彩度明度補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents カラーバランス調整ToolStripButton4 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A separator is declared WithEvents like the buttons, so its events can still be handled even
    ''' though it only divides groups of toolbar items.
    ''' </summary>
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents レベル補正ヒストグラムToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動レベル補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動コントラスト補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アンシャープマスクToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents シャープToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents シャープ強ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ぼかしガウスToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ノイズ除去ToolStripButton4 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Menu items raise Click like toolbar buttons, so one method can list both a menu item and a
    ''' button in its Handles clause.
    ''' </summary>
    Friend WithEvents mnuPicWrapUpShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フリーフォーム連続線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuTrimCopyOrgSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAllObjectSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllObjectSelect2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 任意形範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' This ContextMenuStrip is a separate menu holding its own item collection, unlike the menu
    ''' items declared around it.
    ''' </summary>
    Friend WithEvents mnuTrimPolygonPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuVertex2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オブジェクトを選択ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 選択範囲枠非表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 投げ縄ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーハンドToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegWordListToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoShapeGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoShapeUnGrouping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents グループ化ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents グループ解除ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 曲線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' An ImageList stores images by index or key, which other controls can draw from.
    ''' </summary>
    Friend WithEvents ImageListPoleWidth As System.Windows.Forms.ImageList
    ''' <summary>
    ''' This panel is Public while every other field here is Friend, so code outside the assembly
    ''' can also reach it through a form instance.
    ''' </summary>
    Public WithEvents PanelPoleWidth As System.Windows.Forms.Panel
End Class
End Namespace
