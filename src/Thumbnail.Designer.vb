Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListFavorite As System.Windows.Forms.ListView
    Friend WithEvents BackPanel5 As System.Windows.Forms.Panel
    Friend WithEvents btnWindow As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Excel保存 As System.Windows.Forms.Button
    Public WithEvents コメント入力 As System.Windows.Forms.Button
    Public WithEvents 表紙設定 As System.Windows.Forms.Button
    Public WithEvents レイアウト設定 As System.Windows.Forms.Button
    Public WithEvents 新規作成 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents LabelLayoutName As System.Windows.Forms.Label
    Public WithEvents LabelPaper As System.Windows.Forms.Label
    Friend WithEvents PanelColor As System.Windows.Forms.Panel
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CheckCommentKeisen As System.Windows.Forms.CheckBox
    Public WithEvents CheckHeader As System.Windows.Forms.CheckBox
    Public WithEvents CheckPageNumber As System.Windows.Forms.CheckBox
    Public WithEvents CheckYohaku As System.Windows.Forms.CheckBox
    Public WithEvents レイアウト既定登録 As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents OptGyokan1 As System.Windows.Forms.RadioButton
    Public WithEvents OptGyokan0 As System.Windows.Forms.RadioButton
    Public WithEvents CheckTitle As System.Windows.Forms.CheckBox
    Public WithEvents CheckFooter As System.Windows.Forms.CheckBox
    Public WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents PanelButton As System.Windows.Forms.Panel
    Friend WithEvents PanelButton2 As System.Windows.Forms.Panel
    Friend WithEvents btnTurnPage As System.Windows.Forms.Button
    Friend WithEvents btnAddPasteLastPage As System.Windows.Forms.Button
    Friend WithEvents btnPageAdd As System.Windows.Forms.Button
    Friend WithEvents btnPageInsert As System.Windows.Forms.Button
    Friend WithEvents btnPageDelete As System.Windows.Forms.Button
    Friend WithEvents PanelButton1 As System.Windows.Forms.Panel
    Friend WithEvents HScroll2 As System.Windows.Forms.HScrollBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuSubAlbum11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォントの色ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 枠線の色ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents フォントの色ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
End Class
End Namespace
