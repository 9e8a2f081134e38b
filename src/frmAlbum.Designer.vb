Namespace FreePhotomasterPro.NET
Partial Class frmAlbum
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuCommentStep0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommentStep1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextSetting21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextSetting26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextSetting28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRegWordChangeGroupe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHeaderFooter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuHFContentsEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHFContentsEdit8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFContentsEdit9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHFRegWordChangeGroupe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicFontButton3 As System.Windows.Forms.PictureBox
    Friend WithEvents VScroll2 As System.Windows.Forms.VScrollBar
    Friend WithEvents mnuPage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPageEdit0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEdit1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMamezuEdit20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 豆図切り取りToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 豆図貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit210 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit211 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuEdit213 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit214 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMamezuArrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuAlignH0 As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
