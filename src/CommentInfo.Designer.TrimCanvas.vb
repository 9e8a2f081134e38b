' Declares, in one part of the partial CommentInfo form, the toolbar buttons, menu items,
' separators, status label, checkbox and timer as WithEvents fields. Any method of the class with
' a Handles clause for one of these names is hooked to that control's events whenever a control is
' assigned to its field.
Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field holds Nothing until a control is assigned to it. Assigning a different control
    ''' later detaches the Handles-bound methods from the old control and attaches them to the new
    ''' one.
    ''' </summary>
    Friend WithEvents スライドショー停止ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents スライドショー設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick through the form's message loop on the UI thread, and only
    ''' while Enabled is True. Its handlers can therefore use the controls declared here without
    ''' marshalling.
    ''' </summary>
    Friend WithEvents SlideShowTimer As System.Windows.Forms.Timer
    Friend WithEvents mnuDeleteThisBKBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBKBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択範囲コピーToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 範囲内に貼り付けToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択範囲消去ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field is named like a menu item but is typed ToolStripSeparator, and so are the fields
    ''' declared the same way below. They raise no menu Click, and casting them to ToolStripMenuItem
    ''' fails.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 境界線と塗り潰しToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 選択範囲切り取りToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲切り取りToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲に貼り付けToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲消去ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 矩形選択範囲の境界線と塗り潰しToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuBKBoardSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents コピー画像のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除この豆図のみDELキーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除これより後方全部ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除全豆図ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 画像貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' This is the only Public field here, since every other member is Friend. Code outside the
    ''' assembly can therefore reach this checkbox, while Handles clauses in this class still
    ''' receive its events.
    ''' </summary>
    Public WithEvents CheckShowTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents アンドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リセットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents カンバスサイズToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAutoShapeEx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents カンバスサイズToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
