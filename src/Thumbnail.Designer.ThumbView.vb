' Declares the Thumbnail form's buttons, check box, panels, picture boxes, menu items, separators,
' timers and image list as Friend WithEvents fields, so any method whose Handles clause names one
' of them receives that control's events. No object is created or configured here: each field
' stays Nothing until something assigns it. Assigning a new object moves every Handles binding
' from the old object to the new one. Friend access lets any code in the same assembly read or
' replace these fields.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckThumbNailMode1 As System.Windows.Forms.CheckBox
    Friend WithEvents btnPicResize As System.Windows.Forms.Button
    ''' <summary>
    ''' Visual Basic accepts identifiers with non-ASCII letters, but every Handles clause or
    ''' reference must spell this name exactly as declared.
    ''' </summary>
    Friend WithEvents アルバム欄詳細表示ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can update these
    ''' controls directly; it raises nothing until Enabled is True or Start is called.
    ''' </summary>
    Friend WithEvents TimerSplit2 As System.Windows.Forms.Timer
    Friend WithEvents 最新バージョンをチェックするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A SplitContainer holds Panel1 and Panel2 separated by a movable splitter.
    ''' </summary>
    Friend WithEvents Split6 As System.Windows.Forms.SplitContainer
    Friend WithEvents Tv1 As TV
    Friend WithEvents PicThumbView As System.Windows.Forms.PictureBox
    Friend WithEvents PanelThumbView As System.Windows.Forms.Panel
    Friend WithEvents btnThumbView As System.Windows.Forms.Button
    Friend WithEvents PicPanel As PictureBoxInPutKey
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuThumbnailResize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommentAlign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像を写真欄一杯に拡大するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicReSetSelect As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like TimerSplit2, this timer fires only while enabled, at an Interval given in milliseconds.
    ''' </summary>
    Friend WithEvents TimerPageSlideView As System.Windows.Forms.Timer
    Friend WithEvents mnuTextSetting210 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextSetting211 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTextSetting212 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPictureSort As System.Windows.Forms.Button
    Friend WithEvents btnSearchAndReplace As System.Windows.Forms.Button
    Friend WithEvents mnuPageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageCopy2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchAndReplace As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' An ImageList hands its images by index or key to any control whose ImageList property refers
    ''' to it.
    ''' </summary>
    Friend WithEvents ImageListFolderIcon As System.Windows.Forms.ImageList
    Friend WithEvents btnAlbumDataRefresh As System.Windows.Forms.Button
    Friend WithEvents mnuPicturePLusObjectSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPictureSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegWordListToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 撮影位置の表示ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegWordListToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
End Namespace
