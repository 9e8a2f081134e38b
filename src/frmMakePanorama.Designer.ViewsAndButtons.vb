' Declares the panorama form's controls as Friend WithEvents fields: menu items for range, zoom,
' undo and image-quality commands, two button panels, picture boxes, a thumbnail panel and a
' horizontal scroll bar. Because each field is WithEvents, methods elsewhere in this partial class
' can bind to its events with Handles clauses. Assigning a new control to a field moves those
' handlers from the old control to the new one. Every field holds Nothing until it is assigned.
Namespace FreePhotomasterPro.NET
Partial Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    Friend WithEvents 範囲設定任意系ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 範囲設定解除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像トリミングToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 拡大ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 縮小ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全体表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画質調整ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アンドウ1つ前に戻るToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドウToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 現在の画像を画質調整前に戻すリセットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its name, this field is typed as a ToolStripSeparator, not a ToolStripMenuItem, so
    ''' it only divides groups of menu entries.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 明るさコントラストガンマ補正ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Also a ToolStripSeparator, like ToolStripMenuItem2.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents レベル補正ヒストグラムToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自動レベル補正ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自動コントラスト補正ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 黒つぶれ暗部補正ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents PicView1 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelButton2 As System.Windows.Forms.Panel
    Friend WithEvents btnSetPoint As System.Windows.Forms.Button
    Friend WithEvents btnNext2 As System.Windows.Forms.Button
    Friend WithEvents btnRetry As System.Windows.Forms.Button
    Friend WithEvents btnPanoramaSave As System.Windows.Forms.Button
    Friend WithEvents btnPointClear As System.Windows.Forms.Button
    Friend WithEvents btnClose2 As System.Windows.Forms.Button
    Friend WithEvents btnInstruction As System.Windows.Forms.Button
    Friend WithEvents GroupBoxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents PanoramaPreview As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxInstruction As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelButton1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose1 As System.Windows.Forms.Button
    Friend WithEvents btnNext1 As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    ''' <summary>
    ''' A ToolStripStatusLabel is hosted inside a StatusStrip or other ToolStrip rather than placed
    ''' directly on the form.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PanelThumbNail As System.Windows.Forms.Panel
    ''' <summary>
    ''' As with any HScrollBar, user scrolling keeps Value between Minimum and Maximum minus
    ''' LargeChange plus one, so code that reads it must allow for LargeChange.
    ''' </summary>
    Friend WithEvents HScroll0 As System.Windows.Forms.HScrollBar
End Class
End Namespace
