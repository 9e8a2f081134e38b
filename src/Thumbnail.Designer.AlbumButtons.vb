' Declares, in one part of the partial Thumbnail form, the form's buttons, labels, picture box,
' list view, menu items, toolbar buttons and status labels as Friend WithEvents fields. No control
' is created here: each field stays Nothing until an instance is assigned, and WithEvents sends
' that instance's events to any method whose Handles clause names the field.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new RadioButton to it detaches Handles-clause
    ''' handlers from the old instance and attaches them to the new one; with AutoCheck on, checking
    ''' it unchecks sibling radio buttons in the same container.
    ''' </summary>
    Friend WithEvents OptAlbumData As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnAlbumAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnRecentAlbumDataVisibleChange As System.Windows.Forms.Button
    ''' <summary>
    ''' Friend access lets any code in the same assembly reach this ListView and its Items
    ''' collection, not only code inside the form.
    ''' </summary>
    Friend WithEvents LVRecentAlbumData As System.Windows.Forms.ListView
    Friend WithEvents btnRecentAlbumFoderMove As System.Windows.Forms.Button
    Friend WithEvents btnRecentAlbumFileOpen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStripSeparator only draws a dividing line between neighbouring items and carries no
    ''' command.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 写真の自動回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 無効にする自動回転しないToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInputGroupName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupe5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFGroupe5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents アンドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リドゥToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageMoveTitle As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These five items are separate fields, so a handler for all of them must name each one in its
    ''' Handles clause.
    ''' </summary>
    Friend WithEvents mnuAlbumPageMove0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlbumPageMove4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These ToolStripButton fields are objects distinct from any menu item, so their Enabled state
    ''' is not shared unless code sets both.
    ''' </summary>
    Friend WithEvents アンドゥToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents リドゥToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAutoLevel As System.Windows.Forms.Button
    Friend WithEvents 戻るButton1 As System.Windows.Forms.Button
    Friend WithEvents 進むButton1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Each status label shows its Text only once it is in a StatusStrip's Items and is updated
    ''' independently of the others.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel8 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel9 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel10 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel11 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAutoLevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnThumbNailAutoLevel As System.Windows.Forms.Button
End Class
End Namespace
