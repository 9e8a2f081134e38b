' Declares the control and component fields of the Thumbnail form, split across partial class
' files: menu items and separators, toolbar buttons, a background worker, context menus,
' album-data search and address-bar controls, picture boxes, a split container, an image list, a
' list view and a radio button. Each field is Friend WithEvents, so Handles clauses anywhere in
' the Thumbnail partial class can bind to its events, and code elsewhere in the assembly can reach
' it. The file only declares fields and runs no code.
Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents fields are Nothing until assigned. Assigning a new object moves every
    ''' Handles-bound handler from the old object to the new one, so replacing a control at run time
    ''' keeps its event wiring.
    ''' </summary>
    Friend WithEvents mnuPicInfoFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem64 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem65 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem63 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoShowChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogoSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 使い方ナビ動画解説ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 豆図削除ToolStripMenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit35 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMamezuEdit36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 画像コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 使い方ナビToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' After RunWorkerAsync, DoWork runs on a thread-pool thread. ProgressChanged and
    ''' RunWorkerCompleted are raised through the synchronization context captured at that call,
    ''' which is the UI thread when called from form code, so only those two handlers should touch
    ''' controls.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A ContextMenuStrip shows only after it is set as some control's ContextMenuStrip or its Show
    ''' method is called.
    ''' </summary>
    Friend WithEvents mnu画面構成比を既定登録 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 現在の画面構成比を既定登録するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckShowAlbumDataNum As System.Windows.Forms.CheckBox
    Friend WithEvents lblAlbumDataTV2Busy As System.Windows.Forms.Label
    Friend WithEvents PanelAlbumDataNumSearch As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblAlbumDataSearchTV2Busy As System.Windows.Forms.Label
    Friend WithEvents ComboAddress As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddressPaste As System.Windows.Forms.Button
    Friend WithEvents btnAddressCopy As System.Windows.Forms.Button
    Friend WithEvents btnAddressMove As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' One ToolTip component serves any number of controls, because text is set per control with
    ''' SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTipComboAddress As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Split7 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' An ImageList hands out images by index or key, so reordering its images changes what every
    ''' control using it shows.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuRecentAlbumData As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 履歴全消去ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelMessage2 As System.Windows.Forms.Panel
    Friend WithEvents lblMessage2 As System.Windows.Forms.Label
    Friend WithEvents PicIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons with AutoCheck on clear each other only within the same parent container.
    ''' </summary>
    Friend WithEvents OptAlbumTemplate As System.Windows.Forms.RadioButton
End Class
End Namespace
