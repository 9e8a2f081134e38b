Namespace FreePhotomasterPro.NET
Partial Class CommentInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuL90rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuR90Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu180Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRotateAngleInput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLRInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUDInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPictureCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicturePlusObjectCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicturePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainPicObjectPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPicDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFirst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents 左90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右90度ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 回転角入力ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 左右反転ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下反転ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents クリップボードToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 削除ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 範囲設定ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 範囲枠取り消しToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 全体表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
