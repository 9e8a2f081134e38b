' Declares the menu strip, toolbar buttons, combo box, separators, close button and context menu
' items of this form as Friend WithEvents fields of one part of the partial class. Any procedure
' with a Handles clause naming one of these fields is attached to that control's events once an
' instance is assigned. The declarations create no controls, so each field stays Nothing until
' code assigns it and adds it to a container.
Namespace FreePhotomasterPro.NET
Partial Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reassigning a WithEvents field moves its Handles-clause handlers from the old control to the
    ''' new one, so replacing a control at run time keeps its event wiring.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ページ削除ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ページ前方挿入ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ページ追加ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ページ追加最終ページ情報複写ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 改ページToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ページ入れ替えToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Combo1 is a ToolStripComboBox, so it belongs in a ToolStrip's Items rather than the form's
    ''' Controls, and its SelectedIndex is -1 when nothing is chosen.
    ''' </summary>
    Friend WithEvents Combo1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Unlike the ToolStrip items around it, btnClose is an ordinary Button and shows only after it
    ''' is added to a Controls collection.
    ''' </summary>
    Friend WithEvents btnClose As System.Windows.Forms.Button
    ''' <summary>
    ''' This ContextMenuStrip stays hidden until it is assigned to a control's ContextMenuStrip
    ''' property or opened with Show.
    ''' </summary>
    Friend WithEvents mnuMultiPageSelect As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMultiPageForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiPageBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageShow As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem1 and ToolStripMenuItem5 are ToolStripSeparator objects, so they only draw
    ''' a dividing line and have no Checked property.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一列表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 三列表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 五列表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCopy2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 列幅拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 列幅縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMove3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCut3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagePaste3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteForward3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteBackward3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSubAlbum25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubAlbum27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewChange As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The four mnuPictureViewChange items are separate fields, with no array or collection holding
    ''' them.
    ''' </summary>
    Friend WithEvents mnuPictureViewChange0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureViewChange1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureViewChange2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureViewChange3 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
