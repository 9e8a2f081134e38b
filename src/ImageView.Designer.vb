Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageView
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents btn縮小 As System.Windows.Forms.Button
    Public WithEvents btn拡大 As System.Windows.Forms.Button
    Public WithEvents btn全体表示 As System.Windows.Forms.Button
    Public WithEvents btnPic2 As System.Windows.Forms.Panel
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents btnFirst As System.Windows.Forms.Button
    Public WithEvents btnLast As System.Windows.Forms.Button
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents btnForward As System.Windows.Forms.Button
    Public WithEvents btnPic1 As System.Windows.Forms.Panel
    Public WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents mnuListViewPopUp As System.Windows.Forms.ContextMenuStrip
    Public WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Split As System.Windows.Forms.SplitContainer
    Public WithEvents panelExif As System.Windows.Forms.Panel
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Public WithEvents LabelMessage As System.Windows.Forms.Label
    Public WithEvents Pict As System.Windows.Forms.PictureBox
    Public WithEvents PicCorner As System.Windows.Forms.PictureBox
    Public WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents mnuPicEditShortCut As System.Windows.Forms.ContextMenuStrip
    Public WithEvents mnuCopyShortCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPicDeleteShortCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuForwardShortCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBackwardShortCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuShowMap2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoogle_Earth2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoogle_Map2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuThumbNailPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExifAllCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPicDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuShow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuForward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBackward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuShowMap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDenshiMap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoogle_Earth As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoogle_Map As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDenshi_Map2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents btnThumbNailPrint As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents btnExifShowToggle As System.Windows.Forms.Button
    Public WithEvents mnuMovie As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNextPic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrePic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMultiFrameSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AnimationTimer As System.Windows.Forms.Timer
    Public WithEvents mnuPlay As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHalt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeedSelect As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpeed5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLoop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnRectOn As System.Windows.Forms.Button
    Public WithEvents btnRectOff As System.Windows.Forms.Button
    Public WithEvents mnuRectOn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRectOff As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents mnuTrimPopup As System.Windows.Forms.ContextMenuStrip
    Public WithEvents mnuTrimCopyThisSize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTrimCopyOrgSize As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PanelThumbView As System.Windows.Forms.Panel
    Public WithEvents btnThumbView As System.Windows.Forms.Button
    Public WithEvents PicView As System.Windows.Forms.PictureBox
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnExifCopy As System.Windows.Forms.Button
    Public WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExif As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExifInfoCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddGPSData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDeleteGPSData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnAddGPSData As System.Windows.Forms.Button
    Public WithEvents btnPic3 As System.Windows.Forms.Panel
    Public WithEvents btnSlideShowSetting As System.Windows.Forms.Button
    Public WithEvents btnSlideShowHalt As System.Windows.Forms.Button
    Public WithEvents btnSlideShowBackward As System.Windows.Forms.Button
    Public WithEvents btnSlideShowForward As System.Windows.Forms.Button
    Public WithEvents SlideShowTimer As System.Windows.Forms.Timer
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSlideShow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSlideShowForward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSlideShowBackward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSlideShowHalt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSlideShowSetting As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPictureView As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLeft90Rotate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRight90Rotate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnu180Rotate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLRInvert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUDInvert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPictureViewEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLeft90RotateEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRight90RotateEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnu180RotateEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLRInvertEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUDInvertEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnThumbNailPicEdit As System.Windows.Forms.Button

    Private Shared FlagImageViewOnceLoad As Boolean
    Private Shared PanelExifWidth As Integer
    Private Shared FlagExifDataShow As Boolean
    Private Shared OldScaleWidth As Integer
    Private Shared OldScaleHeight As Integer
    Private FlagProcessing As Boolean
    Private FlagResize As Boolean
    Private FlagScroll As Boolean
    Private bW As Integer
    Private bH As Integer
    Private bitCount As Integer
    Public PicNumIndex As Integer
    Private FlagFormShown As Boolean
    Private FlaghBitMapSuccess As Boolean
    Private hDIB As Integer
    Private hBitmap As Integer
    Private HScrollValue As Single
    Private VScrollvalue As Single
    Private HMaxValue As Integer
    Private VMaxValue As Integer
    Private OldVScrollValue As Single
    Private OldHScrollValue As Single
    Private MaxPictW As Integer
    Private MaxPictH As Integer
    Private PictW As Integer
    Private PictH As Integer
    Private PicLeft As Integer
    Private PicTop As Integer
    Private PicWidth As Integer
    Private PicHeight As Integer
    Private ChangeSizeRate As Single
    Private emDblIndex As Double
    Private DblNmin As Double
    Private FlagPicMoveX As Boolean
    Private FlagPicMoveY As Boolean
    Private OldWindowState As System.Windows.Forms.FormWindowState
    Private OldX As Single
    Private OldY As Single
    Private DblNmax As Double
    Private strExifInfo As String
    Private FlagPictHasFocus As Boolean
    Private SectionPictLine1 As Integer
    Private FlagLineMove1 As Boolean
    Private MouseDownX1 As Integer
    Private FlagSplitter As Boolean
    Private FlagMiddleMoveX As Boolean
    Private FlagMiddleMoveY As Boolean
    Private MiddleMouseDownX As Integer
    Private MiddleMouseDownY As Integer
    Private MiddleHshift As Integer
    Private MiddleVshift As Integer
    Private emTiffPageNum As Integer
    Private emMaxTiffPageNum As Integer
    Private AnimationImage As System.Drawing.Image = Nothing
    Private FlagAnimationGIF As Boolean = False
    Private mnuSpeed(5) As System.Windows.Forms.ToolStripMenuItem
    Private AnimationSpeed(5) As Single
    Private AnimationSpeedIndex As Integer
    Private FlagAnimationLoop As Boolean
    Private FlagTrimDrawStart As Boolean
    Private FlagTrimMoveReady As Boolean
    Private FlagTrimMove As Boolean
    Private FlagTrimDraw As Boolean
    Private FlagTrimShown As Boolean
    Private TrimRectHandlePos As mRectObject.EnumRectHandlePos
    Private TrimMoveRect As cAPIFunctions.RECTEx
    Private FlagBusy As Boolean = False
    Private emKeyValues As System.Windows.Forms.Keys
    Private ReadOnly FrameDelay As Integer = System.Convert.ToInt32("0x5100", 16)
    Private ReadOnly Frames As Integer = System.Convert.ToInt32("0x5101", 16)
    Private Dimension As System.Drawing.Imaging.FrameDimension
    Private PItemDelay As System.Drawing.Imaging.PropertyItem
    Private PItemLenDelay As Integer
    Private FrameDelays() As Integer
    Private PItemLoopCnt As System.Drawing.Imaging.PropertyItem
    Private PItemLenLoop As Integer
    Private MaxLoopCnt As Short
    Private MaxFrameCount As Integer
    Private LoopCnt As Short = 0
    Private FrameCount As Integer = 0
    Private NoMove2DCursor As System.Windows.Forms.Cursor = Nothing
    Private NoMoveRectangle As System.Drawing.Rectangle = System.Drawing.Rectangle.Empty
    Private ThumbViewhBitmap As Integer
    Private FlagPicThumbViewPaint As Boolean = False
    Private PicViewLeft As Integer
    Private PicViewTop As Integer
    Private PicViewWidth As Integer
    Private PicViewHeight As Integer
    Private PinkBox As System.Drawing.Rectangle
    Private FlagPicViewMoveX As Boolean
    Private FlagPicViewMoveY As Boolean
    Private PicViewOldX As Single
    Private PicViewOldY As Single
    Public m_GPSSelectedFilePath As String
    Private FlagSlideShow As Boolean
    Private emFlagMultiFramePic As Boolean
    Public emSaveQuality As Integer
    Public emFlagSaveExif As Boolean
    Public emFlagSaveExifThumbNail As Boolean
    Public emSubSampling As cPublicVar.EnumSubSampling
    Public emJPEGProgressive As Integer
    Private emSaveFolderPath As String
    Private emFilePath As String
    Private emFlagViewChanged As Boolean
    Public emSaveOption As EnumSaveOption
    Private FlagPaint As Boolean = False
    Private Const cmdBTratio As Single = 0.86F
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
End Namespace
