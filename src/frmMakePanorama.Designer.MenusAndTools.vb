' Declares the controls of a panorama form's menu bar, toolbar, status strip and picture box as
' fields of a partial Form class. Every field is Friend WithEvents, so any part of the class can
' attach handlers with Handles clauses, and other code in the same assembly can reach the
' controls. Each field is Nothing until it is assigned, so the controls must be created and
' assigned before any handler or other code uses them.
Namespace FreePhotomasterPro.NET
Partial Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With WithEvents, assigning a new object to one of these fields unhooks the Handles-bound
    ''' handlers from the old object and hooks them to the new one. Renaming a field breaks every
    ''' Handles clause that names it.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPic As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The separator fields between the toolbar buttons only draw dividers that group neighbouring
    ''' buttons, and their events are seldom handled.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The toolbar buttons keep their names as declared, including the trailing 1. Any handler
    ''' bound to them must use these exact identifiers.
    ''' </summary>
    Friend WithEvents 開くToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents アンドゥToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 全選択ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全解除ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 左90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 回転角入力ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 削除ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 任意形範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 範囲枠取り消しToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 画像のトリミングToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全体表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 明るさコントラストガンマ補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents レベル補正ヒストグラムToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動レベル補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動コントラスト補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 黒つぶれ暗部補正ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' StatusStrip1 is typed as a bare StatusStrip, with no item fields for it here.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' PicPanorama is a plain PictureBox whose events can be bound through WithEvents like the
    ''' strip items.
    ''' </summary>
    Friend WithEvents PicPanorama As System.Windows.Forms.PictureBox
    Friend WithEvents 新規作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 合成写真を保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 本画面を閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左90回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右90回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 回転角入力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem1 is a ToolStripSeparator despite its name, so in a menu it draws a
    ''' divider, not a clickable item.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 写真を削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 範囲設定矩形ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
